' Places each detail grid and its action buttons inside a group box or tab page, sizes the
' control's frame, tabs and toolbar, runs a drag splitter, and resets per-record state.
' SetUDFContainersGrid parents every grid and its buttons, then calls ResizeGridButtons to centre
' the buttons under the grid, and raises a ByRef maximum height that the caller reads back. Layout
' data is shared through row-by-column arrays (arrGrids, arrGridProp, arrFieldProp,
' arrMasterGrids) addressed by fixed column positions. The constructor runs InitializeComponent,
' then InitControls, then the remaining defaults.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports CommonDBLayer.clsConstants

Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports CommonDBLayer
Imports ValvoTo
Imports VALROTIA_Search
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl
#Region "Declarations"

    Public objSWCommonDB As New clsCommonDBLayer()
    Public objRefCommonDB As New clsCommonDBLayer()
    Public objQBCommonDB As New clsCommonDBLayer()

    'Sets the default level to show in the QB

    Private m_blnListView As Boolean = False
    Private m_blnAuditTable As Boolean = False

    ''' <summary>
    ''' Drag state for picSplitter: set on mouse down, read on each mouse move, cleared on mouse up.
    ''' </summary>
    Private spVSet As New VSplit

    ''' <summary>
    ''' Handles every row of arrGrids. Column 14 picks the container kind: "F" uses the arrFieldProp
    ''' column 44 control directly as parent, and "T" treats it as a TabControl whose page is column
    ''' 13, counted from 1. r_lngMaxHeight is only ever raised, never lowered, so the caller must
    ''' seed it.
    ''' </summary>
    Private Sub SetUDFContainersGrid(ByRef arrGrids As Object, ByRef arrGridProp As Object, ByRef r_lngMaxHeight As Long)
        Dim intCounter As Integer
        Dim intCounter2 As Integer
        Dim intMaxCounter As Integer
        Dim ctlControl As Control = Nothing
        Dim objTabPage As TabPage = Nothing
        Dim objTabControl As TabControl = Nothing
        Dim objDGV As DataGridView

        ' Raised before any column is read, so handlers can change arrGrids first.
        RaiseEvent ChangeBaseProperties(TableNumber, arrGrids, False, True)
        For intCounter = 0 To UBound(arrGrids)
            'Determine MasterGrid information
            For intCounter2 = 0 To UBound(arrMasterGrids)
                ' Only the first master row whose column 15 matches this grid's column 0 is
                ' updated.
                If arrMasterGrids(intCounter2, 15) = arrGrids(intCounter, 0) Then
                    arrMasterGrids(intCounter2, 11) = arrGrids(intCounter, 7)
                    arrMasterGrids(intCounter2, 12) = arrGrids(intCounter, 13)
                    Exit For
                End If
            Next intCounter2

            ' A column 12 value not above zero leaves the grid unplaced and out of the height
            ' total.
            If NC(arrGrids(intCounter, 12)) > 0 Then
                intMaxCounter = UBound(arrFieldProp)
                For intCounter2 = 0 To intMaxCounter
                    Select Case CC(arrGrids(intCounter, 14))
                        Case "F"
                            If arrFieldProp(intCounter2, 10) = NC(arrGrids(intCounter, 12)) Then
                                'Set Group Box
                                ctlControl = arrFieldProp(intCounter2, 44)
                                Exit For
                            End If
                        Case "T"
                            If arrFieldProp(intCounter2, 10) = NC(arrGrids(intCounter, 12)) Then
                                'Set Tab Control
                                objTabControl = arrFieldProp(intCounter2, 44)
                                ' Column 13 is converted to the zero-based TabPages index, so a
                                ' page number of 0 or past the last page throws here.
                                objTabPage = objTabControl.TabPages(CInt(arrGrids(intCounter, 13)) - 1)
                                Exit For
                            End If
                    End Select
                Next intCounter2

                'Set Detail Grid Parent Control and container information
                If intCounter2 <= intMaxCounter Then
                    ' Column 13 holds the grid and columns 14 to 18 its Add, Edit, Delete, View
                    ' and Clone buttons, which are moved along with it so they share its
                    ' container.
                    objDGV = arrGridProp(intCounter, 13)
                    Select Case CC(arrGrids(intCounter, 14))
                        Case "F"
                            objDGV.Parent = ctlControl
                            arrGridProp(intCounter, 14).Parent = ctlControl
                            arrGridProp(intCounter, 15).Parent = ctlControl
                            arrGridProp(intCounter, 16).Parent = ctlControl
                            arrGridProp(intCounter, 17).Parent = ctlControl
                            arrGridProp(intCounter, 18).Parent = ctlControl
                            objDGV.Top = Twips2Pixel(arrGrids(intCounter, 3))
                        Case "T"
                            objDGV.Parent = objTabPage
                            arrGridProp(intCounter, 14).Parent = objTabPage
                            arrGridProp(intCounter, 15).Parent = objTabPage
                            arrGridProp(intCounter, 16).Parent = objTabPage
                            arrGridProp(intCounter, 17).Parent = objTabPage
                            arrGridProp(intCounter, 18).Parent = objTabPage
                            Dim intRows As Integer = 1
                            ' intRows is column 20 over column 21 plus 0.5, rounded by CInt. For
                            ' example, 7 over 3 gives 2.83, so 3 rows. It stays 1 when column 20
                            ' does not exceed column 21.
                            If NC(arrGridProp(intCounter, 20)) > NC(arrGridProp(intCounter, 21)) Then
                                intRows = CInt(NC(arrGridProp(intCounter, 20)) / NC(arrGridProp(intCounter, 21)) + 0.5)
                            End If
                            ' Each row lifts the grid by pGRIDTABADJUST less 3 pixels. With 2 rows
                            ' it moves up 2 * pGRIDTABADJUST - 6.
                            objDGV.Top = Twips2Pixel(arrGrids(intCounter, 3)) - pGRIDTABADJUST * intRows + 3 * intRows
                    End Select

                    objDGV.Left = Twips2Pixel(arrGrids(intCounter, 4))

                    ' Must follow the Parent, Top and Left settings, because the buttons are
                    ' placed from the grid's final position.
                    ResizeGridButtons(objDGV, intCounter)
                    ' Adds the container's own Top, plus the tab strip height for tabs, so the
                    ' grid bottom is measured from the container's parent rather than from inside
                    ' the container.
                    Dim intTopOffset As Long = 0
                    Select Case CC(arrGrids(intCounter, 14))
                        Case "F"
                            intTopOffset = ctlControl.Top
                        Case "T"
                            intTopOffset = objTabControl.Top + objTabControl.ItemSize.Height
                    End Select
                    ' When column 0 (the Delete flag) is not "Y", the Add button's height and a
                    ' 20-pixel margin are counted below the grid. For example, offset 40, top 100,
                    ' grid 150 and button 23 give 333.
                    If arrGridProp(intCounter, 0) <> "Y" Then 'Hide
                        If intTopOffset + objDGV.Top + objDGV.Height + arrGridProp(intCounter, 14).Height + 20 > r_lngMaxHeight Then
                            r_lngMaxHeight = intTopOffset + objDGV.Top + objDGV.Height + arrGridProp(intCounter, 14).Height + 20
                        End If
                    Else
                        If intTopOffset + objDGV.Top + objDGV.Height > r_lngMaxHeight Then
                            r_lngMaxHeight = intTopOffset + objDGV.Top + objDGV.Height
                        End If
                    End If
                End If
            End If
        Next intCounter
    End Sub

    ''' <summary>
    ''' Positions only the buttons whose flag column is not "Y": column 5 for Add, 6 for Edit (which
    ''' also needs Add), 0 for Delete, 7 for View and 8 for Clone. Buttons are placed in that order,
    ''' 3 pixels below the grid, as a block centred on it.
    ''' </summary>
    Private Sub ResizeGridButtons(ByRef r_objGrid As DataGridView, ByVal v_intGridRow As Integer)
        Dim intCount As Integer
        Dim intButtonWidth As Integer
        Dim lngCurrLeft As Long
        Dim objAdd As Button
        Dim objEdit As Button
        Dim objDelete As Button
        Dim objView As Button
        Dim objClone As Button
        Dim objDGV As DataGridView

        objAdd = arrGridProp(v_intGridRow, 14)
        objEdit = arrGridProp(v_intGridRow, 15)
        objDelete = arrGridProp(v_intGridRow, 16)
        objView = arrGridProp(v_intGridRow, 17)
        objClone = arrGridProp(v_intGridRow, 18)
        objDGV = r_objGrid

        'Determine number of buttons for the given grid
        intCount = 0
        If arrGridProp(v_intGridRow, 5) <> "Y" Then intCount = intCount + 1
        If arrGridProp(v_intGridRow, 6) <> "Y" And arrGridProp(v_intGridRow, 5) <> "Y" Then intCount = intCount + 1
        If arrGridProp(v_intGridRow, 0) <> "Y" Then intCount = intCount + 1
        If arrGridProp(v_intGridRow, 7) <> "Y" Then intCount = intCount + 1
        If arrGridProp(v_intGridRow, 8) <> "Y" Then intCount = intCount + 1

        lngCurrLeft = 0
        ' The block width assumes every button is as wide as Add, plus 6 pixels each. For example,
        ' 3 buttons of 75 give 243. A grid at left 10 and 400 wide then starts at 10 + 200 - 121 =
        ' 89, and the next button goes at 89 + 81 = 170.
        intButtonWidth = (objAdd.Width + 6) * intCount
        If arrGridProp(v_intGridRow, 5) <> "Y" Then
            objAdd.Top = objDGV.Top + objDGV.Height + 3
            lngCurrLeft = objDGV.Left + Int(objDGV.Width / 2) - Int(intButtonWidth / 2)
            objAdd.Left = lngCurrLeft
        End If
        If arrGridProp(v_intGridRow, 6) <> "Y" And arrGridProp(v_intGridRow, 5) <> "Y" Then
            objEdit.Top = objDGV.Top + objDGV.Height + 3
            ' A lngCurrLeft of 0 serves as the sign that no earlier button was placed, so this
            ' button takes the centred start position.
            If lngCurrLeft = 0 Then
                lngCurrLeft = objDGV.Left + Int(objDGV.Width / 2) - Int(intButtonWidth / 2)
            Else
                lngCurrLeft = lngCurrLeft + objEdit.Width + 6
            End If
            objEdit.Left = lngCurrLeft
        End If
        If arrGridProp(v_intGridRow, 0) <> "Y" Then
            objDelete.Top = objDGV.Top + objDGV.Height + 3
            If lngCurrLeft = 0 Then
                lngCurrLeft = objDGV.Left + Int(objDGV.Width / 2) - Int(intButtonWidth / 2)
            Else
                lngCurrLeft = lngCurrLeft + objDelete.Width + 6
            End If
            objDelete.Left = lngCurrLeft
        End If
        If arrGridProp(v_intGridRow, 7) <> "Y" Then
            objView.Top = objDGV.Top + objDGV.Height + 3
            If lngCurrLeft = 0 Then
                lngCurrLeft = objDGV.Left + Int(objDGV.Width / 2) - Int(intButtonWidth / 2)
            Else
                lngCurrLeft = lngCurrLeft + objView.Width + 6
            End If
            objView.Left = lngCurrLeft
        End If
        If arrGridProp(v_intGridRow, 8) <> "Y" Then
            objClone.Top = objDGV.Top + objDGV.Height + 3
            If lngCurrLeft = 0 Then
                lngCurrLeft = objDGV.Left + Int(objDGV.Width / 2) - Int(intButtonWidth / 2)
            Else
                lngCurrLeft = lngCurrLeft + objClone.Width + 6
            End If
            objClone.Left = lngCurrLeft
        End If
        objDGV = Nothing
    End Sub

    ''' <summary>
    ''' Skipped while the form is unloading or before the control has a parent form.
    ''' </summary>
    Private Sub ctlReference_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not UnloadForm And Not IsNothing(Me.ParentForm()) Then
            ResizeControl(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' The getter returns the derived total, not the value last set. A nonzero lngDefHeight
    ''' overrides Value. For example, with Frame1.Top 30, tabReference.Top 20, Value 400 and no
    ''' default, Frame1 becomes 420 high, the tabs 300, and CalcHeight 450 plus the status strip if
    ''' shown.
    ''' </summary>
    Public Property CalcHeight() As Long
        Get
            CalcHeight = lngCalcHeight
        End Get
        Set(ByVal Value As Long)
            lngCalcHeight = lngDefHeight
            If lngDefHeight = 0 Then lngCalcHeight = Value
            Frame1.Height = tabReference.Top + lngCalcHeight
            tabReference.Height = Frame1.Height - tabReference.Top - 100
            lngCalcHeight = Frame1.Top + Frame1.Height + IIf(m_blnUseDetailStatus, picDetailStatus.Height, 0)
            ' In grid-only mode the total is rebuilt from the default height instead of from the
            ' frame.
            If bolGridOnly Then
                lngCalcHeight = lngDefHeight + fraReference.Top + IIf(m_blnUseDetailStatus, picDetailStatus.Height, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Widens the frame to at least the sum of the visible toolbar items, plus extra width when
    ''' IsWindowsVista returns True. The value reported back depends on the grid-only and form-only
    ''' modes.
    ''' </summary>
    Public Property CalcWidth() As Long
        Get
            CalcWidth = lngCalcWidth
        End Get
        Set(ByVal Value As Long)
            lngCalcWidth = lngDefWidth
            ' Value is used only while lngDefWidth is 0.
            If lngCalcWidth = 0 Then lngCalcWidth = Value
            Dim lngTotalWidth As Long = 0
            Dim lngCount As Integer

            For lngCount = 0 To SWToolBar.Items.Count - 1
                If SWToolBar.Items.Item(lngCount).Visible Then
                    lngTotalWidth += SWToolBar.Items.Item(lngCount).Width
                End If
            Next lngCount
            If lngCalcWidth < lngTotalWidth Then
                lngCalcWidth = lngTotalWidth
            End If

            With tabReference
                Frame1.Width = lngCalcWidth + IIf(IsWindowsVista(), Twips2Pixel(350), 0)
                If Not bolGridOnly Then
                    SWToolBar.Width = Frame1.Width
                End If
                .Width = Frame1.Width
                lblTitle.Width = .Width
            End With
            If bolGridOnly Then
                lngCalcWidth = lngDefWidth
            Else
                If bolFormOnly Then
                    lngCalcWidth = Frame1.Width + grdReference.Left + 21
                Else
                    lngCalcWidth = Frame1.Left + Frame1.Width + 3
                End If
            End If
            ' Once set, lngDefWidth is nonzero, so later assignments ignore Value and reuse this
            ' frame width.
            lngDefWidth = Me.Frame1.Width
            ' cmdExit2 is centred in Frame1 using cmdExit's size, not its own.
            cmdExit2.Left = Frame1.Left + (Frame1.Width \ 2) - (cmdExit.Width \ 2)
            cmdExit2.Top = Frame1.Top + (Frame1.Height \ 2) - (cmdExit.Height \ 2)
        End Set
    End Property

    ''' <summary>
    ''' Dragging is started only when the parent form is not maximised.
    ''' </summary>
    Private Sub picSplitter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseDown
        'Change MousePointer to indicate that the user is resizing
        If ParentForm().WindowState <> FormWindowState.Maximized Then
            spVSet.SplitOn = True
        End If
    End Sub
    Private Sub picSplitter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseMove
        ' e.X is relative to the splitter, so adding it to Left follows the pointer. The bar stays
        ' 2 pixels wide and as tall as the control.
        If spVSet.SplitOn Then picSplitter.SetBounds(picSplitter.Left + e.X, 0, 2, Height)
    End Sub
    Private Sub picSplitter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseUp
        If spVSet.SplitOn Then
            ' If the form was maximised during the drag, SplitOn stays set and no resize happens.
            If ParentForm.WindowState <> FormWindowState.Maximized Then
                ResizeControl(e.X, e.Y)
                spVSet.SplitOn = False
            End If
        End If
    End Sub
#End Region

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Set Defaults for all public variables
        FirstName = ""
        LastName = ""
        StationID = ""
        arrStack = Nothing
        pintBegRow = 1

        ' Must follow InitializeComponent, because InitControls clears grdReference and walks
        ' tabReference's pages.
        InitControls()
        m_colCustomMergeFields = New Collection

        Default2Search = False
        DefaultTab = 1
        FocusSelect = True
        ForceAddInFormOnly = False
        Title = ""
        m_intAutoTab = -1
        HourFormat = HourFormatType.Format12Hour
        m_blnSearchByOR = False
        m_lngTotalRecords = 0
        MSWordSupport = True

        HideAdd = False
        HideDelete = False
        HidePrint = False
        SilentCount = False
        SilentSort = False
        SnapToIncr = 4
        m_blnUseDetailStatus = False
        QBLevelToShow = CommonQuery.LevelType.ltAllSavedQueries
        UseAsWizard = False
        UseQueryBuilder = False
        UseLetters = False
        UseSpellChecker = True
        UseThesaurus = True
        UseSWFields = False
        WildChar = ""
        m_blnDontUnloadAutoControls = False
        RefreshGridAfterSave = False
        Flags = ""
        CustomTabs = ""

        UseWhereForJoins = True

        ' The cast needs the designer image to be a Bitmap. Magenta pixels become transparent.
        Dim bmp As Bitmap = CType(Me.cmdExit2.Image, Bitmap)
        bmp.MakeTransparent(Color.Magenta)
        Me.cmdExit2.Image = bmp
    End Sub
    Public Property QBAdvFindName() As String
        Get
            QBAdvFindName = m_strQBAdvFindName
        End Get
        Set(ByVal Value As String)
            m_strQBAdvFindName = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets record, grid and clause state between uses and caps MaxRows at 200. It drops
    ''' arrGridProp and arrFieldProp, so grid layout must be rebuilt afterwards.
    ''' </summary>
    Public Sub InitControls()
        'Set defaults for all the variables used.
        bolOK2Exit = False
        grdReference.Items.Clear()
        strActivity = "NOACT"
        m_intCurrRow = 0
        bolModifyRow = False
        MaxRows = 200
        bolUseSysRowID = False
        AllowMove = False
        Default2New = False
        Default2Replicate = False
        arrGridProp = Nothing
        objNewDefaults = New DefFields
        WhereClause = ""
        WhereClauseInitial = ""
        strDefWhereClause = ""
        m_strQBWhere = ""
        QBAdvFindName = ""
        m_strQBFROM = ""
        bolCheckControl = False
        bolControlChanged = False
        arrFieldProp = Nothing
        bolFirstControlSet = False 'Used for TABS
        bolctlFirstHasBeenSet = False
        bolFirstTime = True
        Dim intCounter As Integer
        For intCounter = 0 To tabReference.TabPages.Count - 1
            ' A Tag of 0 marks each page as not yet built.
            tabReference.TabPages(intCounter).Tag = 0 'Used to see if the tabs have already been created
        Next intCounter
    End Sub

    ''' <summary>
    ''' Linear search for the first row whose column 10 equals v_intCol_ID. It returns that row's
    ''' column 44 control and puts its column 45 label in r_objLabel. Both are Nothing when no row
    ''' matches, since they are cleared before the search.
    ''' </summary>
    Private Function GetControl(ByVal arrFieldProp As Object, ByVal v_intCol_ID As Integer, Optional ByRef r_objLabel As Label = Nothing) As Control
        GetControl = Nothing
        r_objLabel = Nothing
        Dim intCounter As Integer
        For intCounter = 0 To UBound(arrFieldProp)
            If arrFieldProp(intCounter, 10) = v_intCol_ID Then
                GetControl = arrFieldProp(intCounter, 44)
                r_objLabel = arrFieldProp(intCounter, 45)
                Exit For
            End If
        Next intCounter
    End Function
End Class
