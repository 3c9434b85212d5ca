' Hosts a RENVAREL's standard search, advanced search, grid and optional FENMEDOR product search
' controls as Infragistics dock panes on one form. Most properties forward straight to the
' RENVAREL passed to the constructor, so they should be set before Load, when Initialize reads
' PanelMode and the controls to build the panes. Initialize groups the search panes as vertical
' tabs in a left dock area and puts the grid alone in a locked bottom area, then registers both
' areas with UltraDockManager1. The BeforeDockChange handler keeps other panes from being docked
' into that bottom area.
Imports Infragistics.Win
Imports System.Threading
Imports Infragistics.Win.UltraWinDock

Public Class RENVARELForm
    ''' <summary>
    ''' renvarel must not be Nothing: the title, every forwarded property and Initialize read it.
    ''' </summary>
    Sub New(ByVal renvarel As RENVAREL)
        ' Runs the private constructor first, so components and paint styles exist before the
        ' RENVAREL is stored and its title applied.
        MyClass.New()
        _renvarel = renvarel
        Me.Text = _renvarel.FormTitle
    End Sub

    ''' <summary>
    ''' Private, so every instance gets a RENVAREL through the public constructor.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
        'How to create a Friendly Flicker Free WinForms Control: The Good and the Bad
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Together with OptimizedDoubleBuffer, this paints everything in WM_PAINT into an
        ' offscreen buffer and skips the separate background erase, which reduces flicker while
        ' the dock panes lay out.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    End Sub

#Region " Public Properties "
    ''' <summary>
    ''' AccessRights is the only settable property held on the form itself; every other settable
    ''' property reads and writes the RENVAREL, so values set here are seen by that object directly.
    ''' </summary>
    Public Property AccessRights As AccessRightType
        Get
            Return _accessRights
        End Get
        Set(ByVal value As AccessRightType)
            _accessRights = value
        End Set
    End Property
    ''' <summary>
    ''' The pane properties return Nothing until Load has run Initialize. FENMEDORProductsSearchPane
    ''' stays Nothing unless the Contacts center is used with the integration enabled.
    ''' </summary>
    Public ReadOnly Property AdvancedSearchPane As DockableControlPane
        Get
            Return _dcpAdvancedSearch
        End Get
    End Property
    Public Property AutoFill As Boolean
        Get
            Return _renvarel.AutoFill
        End Get
        Set(ByVal value As Boolean)
            _renvarel.AutoFill = value
        End Set
    End Property
    Public Overridable Property DataTable As DataTable
        Get
            Return _renvarel.DataTable
        End Get
        Set(ByVal value As DataTable)
            _renvarel.DataTable = value
        End Set
    End Property
    Public Property NamedSearch As String
        Get
            Return _renvarel.NamedSearch
        End Get
        Set(ByVal value As String)
            _renvarel.NamedSearch = value
        End Set
    End Property
    ''' <summary>
    ''' Initialize reads this once during Load, so a change made afterwards does not rearrange the
    ''' panes.
    ''' </summary>
    Public Overridable Property PanelMode As RENVAREL.PanelMode
        Get
            Return _renvarel.Panel
        End Get
        Set(ByVal value As RENVAREL.PanelMode)
            _renvarel.Panel = value
        End Set
    End Property
    Public Property SearchMode As RENVAREL.SearchMode
        Get
            Return _renvarel.Search
        End Get
        Set(ByVal value As RENVAREL.SearchMode)
            _renvarel.Search = value
        End Set
    End Property
    Public ReadOnly Property StandardSearchPane As DockableControlPane
        Get
            Return _dcpStandardSearch
        End Get
    End Property

    Public ReadOnly Property FENMEDORProductsSearchPane As DockableControlPane
        Get
            Return _dcpFENMEDORProductsSearch
        End Get

    End Property
    Public Property ViewMode As RENVAREL.ViewMode
        Get
            Return _renvarel.View
        End Get
        Set(ByVal value As RENVAREL.ViewMode)
            _renvarel.View = value
        End Set
    End Property

#End Region

#Region " Control Access - Not the best way to do this "

#End Region

#Region " Private Variables and Controls "
    Private _accessRights As AccessRightType
    Private _dapDataManagementCenter As DockAreaPane
    Private _dapSearch As DockAreaPane
    ''' <summary>
    ''' These panes and areas are created only in Initialize and are Nothing before Load.
    ''' </summary>
    Private _dcpAdvancedSearch, _dcpDataManagementCenter, _dcpStandardSearch As DockableControlPane
    Private _dcpFENMEDORProductsSearch As DockableControlPane
    Private _dgpSearch As DockableGroupPane
    Private _renvarel As RENVAREL
#End Region

#Region " Events "

    Private Sub RENVARELForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Initialize()
    End Sub

    Private Sub RENVARELForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Processes pending window messages once the form is first shown, letting queued painting
        ' and layout from Initialize run right away.
        Application.DoEvents()
    End Sub

#End Region

#Region " Methods "
    Private Sub Initialize()
        Me.SuspendLayout()

        ' Each pane wraps a control owned by the RENVAREL; the string keys identify panes to the
        ' dock manager.
        _dcpStandardSearch = New Infragistics.Win.UltraWinDock.DockableControlPane("StandardSearch", "Standard Search", _renvarel.StandardSearchControl)

        _dcpAdvancedSearch = New Infragistics.Win.UltraWinDock.DockableControlPane("AdvancedSearch", "Advanced Search", _renvarel.AdvancedSearchControl)

        ' Falls back to the default caption when DataCenterTitle equals String.Empty; in VB a
        ' Nothing string also compares equal to String.Empty here, so it gets the default too.
        _dcpDataManagementCenter = _
            New Infragistics.Win.UltraWinDock.DockableControlPane("DataManagementCenter", IIf(_renvarel.DataCenterTitle <> String.Empty, _renvarel.DataCenterTitle, "Data Management Center"), _renvarel.GridControl)

        ' This Contacts-plus-integration test appears three times and must stay identical in all
        ' of them: when it is false, _dcpFENMEDORProductsSearch stays Nothing and must not be added,
        ' unpinned or sized.
        If _renvarel.DataCenterName = "Contacts" AndAlso Program.isIntuitFENMEDOR = True Then

            _dcpFENMEDORProductsSearch = New Infragistics.Win.UltraWinDock.DockableControlPane("FENMEDORProductSearch", "FENMEDOR Product Search", _renvarel.FENMEDORProductsSearchControl)

        End If

        _dgpSearch = New Infragistics.Win.UltraWinDock.DockableGroupPane()
        With _dgpSearch
            .Key = "SearchGroupPane"
            .ChildPaneStyle = ChildPaneStyle.VerticalTabGroup
            .DefaultPaneSettings.AllowClose = Infragistics.Win.DefaultableBoolean.[False]
            .Panes.Add(_dcpStandardSearch)
            If _renvarel.DataCenterName = "Contacts" AndAlso Program.isIntuitFENMEDOR = True Then
                .Panes.Add(_dcpFENMEDORProductsSearch)
            End If
            ' Panes are added in tab order: Standard, then FENMEDOR Product Search when present, then
            ' Advanced.
            .Panes.Add(_dcpAdvancedSearch)

        End With
        _dapSearch = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft)
        With _dapSearch
            .Key = "SearchAreaPane"
            .Panes.Add(_dgpSearch)
            ' The area is 300 pixels wide; in Hidden mode the same Size is copied to each unpinned
            ' pane's FlyoutSize, so flyouts open at that width.
            .Size = New Size(300, 0)
            ' In Hidden mode every search pane is unpinned, leaving only tabs on the left edge;
            ' with UnpinnedTabHoverAction.OpenFlyout and an AutoHideDelay of 0, hovering a tab
            ' opens its flyout.
            If PanelMode = RENVAREL.PanelMode.Hidden Then
                _dcpStandardSearch.Unpin()
                If _renvarel.DataCenterName = "Contacts" AndAlso Program.isIntuitFENMEDOR = True Then
                    _dcpFENMEDORProductsSearch.Unpin()
                    _dcpFENMEDORProductsSearch.FlyoutSize = .Size
                End If
                _dcpAdvancedSearch.Unpin()
                _dcpStandardSearch.FlyoutSize = .Size
                _dcpAdvancedSearch.FlyoutSize = .Size
            End If
        End With

        _dapDataManagementCenter = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedBottom)
        With _dapDataManagementCenter
            ' The grid pane is locked in place: it cannot be closed, dragged or pinned, and
            ' double-clicking it toggles between floating and collapsed.
            .ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.VerticalTabGroup     '.TabGroup
            .DefaultPaneSettings.AllowClose = Infragistics.Win.DefaultableBoolean.[False]
            .DefaultPaneSettings.AllowDragging = Infragistics.Win.DefaultableBoolean.[False]
            .DefaultPaneSettings.AllowPin = Infragistics.Win.DefaultableBoolean.[False]
            .DefaultPaneSettings.DoubleClickAction = Infragistics.Win.UltraWinDock.PaneDoubleClickAction.FloatCollapse
            .GroupSettings.TabSizing = Infragistics.Win.UltraWinTabs.TabSizing.[Fixed]
            ' This key is what UltraDockManager_BeforeDockChange checks to refuse docking into the
            ' grid area.
            .Key = "FillDockArea"
            .Panes.Add(_dcpDataManagementCenter)
        End With

        With UltraDockManager1
            ' BeginUpdate and EndUpdate bracket the area additions and settings so the dock
            ' manager applies them together rather than after each change.
            .BeginUpdate()
            With .DockAreas
                .Add(_dapSearch)
                .Add(_dapDataManagementCenter)

            End With
            .AnimationEnabled = True
            .AutoHideDelay = 0
            .AnimationSpeed = AnimationSpeed.Normal
            .CaptionButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Toolbox
            .CaptionStyle = CaptionStyle.VS2005
            .HostControl = Me
            .LayoutStyle = DockAreaLayoutStyle.RowLayout
            .SaveSettingsFormat = Infragistics.Win.SaveSettingsFormat.Xml
            .ShowDisabledButtons = False
            .WindowStyle = WindowStyle.MultipleDocumentWindows
            .UnpinnedTabHoverAction = UnpinnedTabHoverAction.OpenFlyout
            .EndUpdate()
        End With

        ' Standard activates and shows the Standard tab at once; Hidden matches neither branch, so
        ' no pane is activated and all stay unpinned.
        If PanelMode = RENVAREL.PanelMode.Standard Then
            _dcpStandardSearch.Activate()
            CType(_dcpStandardSearch, Infragistics.Win.UltraWinDock.DockablePaneBase).Show()
        ElseIf PanelMode = RENVAREL.PanelMode.Advanced Then
            ' Advanced activation is deferred: a background thread sleeps 50 ms, then Invoke runs
            ' the activation on the UI thread, which cannot happen until Load has returned there.
            ' IsDisposed skips a form closed in the meantime, and the two caught exceptions,
            ' raised when Invoke targets a disposed form or one without a handle, are swallowed so
            ' the thread ends quietly.
            Dim t As New Threading.Thread(Sub()
                                              Thread.Sleep(50)
                                              Try
                                                  Me.Invoke(Sub()
                                                                If Me.IsDisposed Then Return
                                                                _dcpAdvancedSearch.Activate()
                                                                CType(_dcpAdvancedSearch, Infragistics.Win.UltraWinDock.DockablePaneBase).Show()
                                                            End Sub)
                                              Catch ex As ObjectDisposedException
                                              Catch ex As InvalidOperationException
                                              End Try
                                          End Sub)
            t.Start()
        End If
        ' Applies inbox control styling to the form with styling enabled, after the panes exist so
        ' their controls are included.
        InboxControlStyler1.SetStyleSettings(Me, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me.ResumeLayout()
    End Sub

    Private Sub UltraDockManager_BeforeDockChange(ByVal sender As Object, ByVal e As BeforeDockChangeEventArgs) Handles UltraDockManager1.BeforeDockChange
        ' Cancels any dock change whose target parent lies in the grid's FillDockArea, so only the
        ' grid pane stays there; a Nothing parent, such as a pane being floated, is let through.
        If e.Parent IsNot Nothing AndAlso e.Parent.DockAreaPane.Key = "FillDockArea" Then e.Cancel = True
    End Sub

    Private Sub UltraDockManager_BeforeToggleDockState(ByVal sender As Object, ByVal e As CancelablePaneEventArgs) Handles UltraDockManager1.BeforeToggleDockState
    End Sub

    Private Sub ultraDockManager1_BeforeShowFlyout(sender As Object, e As CancelableControlPaneEventArgs) Handles UltraDockManager1.BeforeShowFlyout

    End Sub

#End Region

End Class
