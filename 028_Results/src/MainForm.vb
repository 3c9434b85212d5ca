' Partial piece of the main MDI window, which builds the title text from licensing and login state
' and runs the startup sequence. That sequence is driven by the positional flag string
' Sys.Configuration.CalendarIsAutoStartDaily and opens the home page, calendar, dashboard or data
' centers. It also paints the MDI background and launches Calculator or Notepad. On close it may
' prompt the user, then save the window bounds and exit. LoadStartups finishes by clearing
' PROGRAM.StartupProcessing and setting PROGRAM.IsMainFormOpen, and the _isClosing flag is shared
' by LoadStartups and the FormClosing handler.
Imports System.Windows.Forms

Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    ''' <summary>
    ''' Owns the ribbon, whose caption DisplayCaption copies from Me.Text, and the "Search For" tool
    ''' exposed through InstantSearchTextBox.
    ''' </summary>
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    ''' <summary>
    ''' Dock host for the MDI child tabs; LoadStartups passes it through Program.MainForm to
    ''' GetLastTabNumber to number new tabs.
    ''' </summary>
    Friend WithEvents TabbedView As Telerik.WinControls.UI.Docking.RadDock
    Friend WithEvents InboxControlStyler1 As Infragistics.Win.AppStyling.Runtime.InboxControlStyler
    Friend WithEvents DocumentContainer1 As Telerik.WinControls.UI.Docking.DocumentContainer
    Friend WithEvents DocumentContainer2 As Telerik.WinControls.UI.Docking.DocumentContainer

    Public ReadOnly Property InstantSearchTextBox As Infragistics.Win.UltraWinToolbars.TextBoxTool
        Get
            ' TryCast yields Nothing instead of throwing when the "Search For" tool is not a
            ' TextBoxTool.
            Return TryCast(UltraToolbarsManager1.Tools("Search For"), Infragistics.Win.UltraWinToolbars.TextBoxTool)
        End Get
    End Property

    Public Property StatusBarMessage As String
        Get
            ' Panel 0 holds the general message; because the setter trims, a value read back never
            ' has surrounding spaces.
            Return UltraStatusBar1.Panels(0).Text
        End Get
        Set(value As String)
            UltraStatusBar1.Panels(0).Text = Trim(value)
        End Set
    End Property
    '=============================================================================================
    '   Update Caption and the Version Information
    '=============================================================================================
    Public Sub DisplayCaption()

        ' Starts from the assembly title, which is kept as the caption when Sys is Nothing.
        Me.Text = My.Application.Info.Title

        If Sys IsNot Nothing Then
            If Program.DisableLicensing Then
                ' With licensing disabled, the caption shows the version and company name; a
                ' logged-in user is appended in parentheses, or "MASTER" when the back-door
                ' password was used. IIf evaluates both of its arms, so each user-name expression
                ' is built whether or not it is shown.
                Me.Text = Sys.EXE_Version & " Business Suite for " & My.Application.Info.CompanyName & " " & IIf(Len(Security.ProperUserID) > 0, " (" & IIf(Security.BackDoorPasswordUsed, "MASTER", Security.ProperUserID) & ")", "")
            ElseIf Not isTALTATRA Then
                ' Drops " Edition" from the license type name. Evaluation or demo licenses get
                ' activation text instead of a company, and the unregistered placeholder company
                ' yields no " for" part.
                Me.Text = Sys.EXE_Version & " " & Replace(Sys.LIC_TypeName, " Edition", "") & " " & IIf(Sys.LIC_TypeCode = "EVL" OrElse Sys.LIC_IsDemo, "  800-555-0100 to Activate ", IIf(Trim(Sys.LIC_RegCompany) = "<<Evaluation Edition -- Not Registered>>", "", " for " & DPS_FixLabelText(Trim(Sys.LIC_RegCompany)))) & IIf(Len(Security.ProperUserID) > 0, " (" & IIf(Security.BackDoorPasswordUsed, "MASTER", Security.ProperUserID) & ")", "")
            Else
                'Enterprise/Purchased ACCOUNT 
                Sys.EXE_Version = String.Format("{0} v{1} ({2})", "Resultados por Socio", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build, Sys.EXE_Released)
                ' Sys.EXE_Version was just rebuilt from the major, minor and build numbers, for
                ' example 4.1.230 gives "v4.1.230", so other readers of Sys.EXE_Version see this
                ' new value after this call.
                Me.Text = Sys.EXE_Version & "  Agente" & IIf(Len(Security.ProperUserID) > 0, " (" & IIf(Security.BackDoorPasswordUsed, "MASTER", Security.ProperUserID) & ")", "")
            End If
        End If
        ' The ribbon caption mirrors whichever branch set Me.Text, so it must stay after all three
        ' branches.
        UltraToolbarsManager1.Ribbon.Caption = Me.Text
    End Sub
    '=============================================================================================
    '   Command Line Switch Processing
    '=============================================================================================
    Public Sub LoadStartups()
        ' Set when preview mode replaces the home page, and forces the dashboard to open further
        ' down.
        Dim bPreviewNewScreens As Boolean = False


        'InstantSearchTextBox  ------------------------------------------------------------------------=
        InstantSearchTextBox.EditAppearance.BackColor = Color.LightGoldenrodYellow
        InstantSearchTextBox.EditAppearance.BackColor2 = Color.LightGoldenrodYellow
        InstantSearchTextBox.EditAppearance.BackColorAlpha = 0
        InstantSearchTextBox.EditAppearance.BackColorDisabled = Color.LightGoldenrodYellow
        InstantSearchTextBox.EditAppearance.BackColorDisabled2 = Color.LightGoldenrodYellow
        InstantSearchTextBox.EditAppearance.ForeColor = Color.Black
        InstantSearchTextBox.EditAppearance.ForeColorDisabled = Color.Black
        InstantSearchTextBox.EditAppearance.ForegroundAlpha = 0
        InstantSearchTextBox.EditAppearance.ForegroundAlpha = 2
        ' Security is applied and the layout customized before any startup form opens below.
        ApplySecurities()


        CustomizeLayout()

        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   HOME PAGE
        '---|------------------------------------------------------------------------------------------------------------------------------
        If Mid(Sys.Configuration.CalendarIsAutoStartDaily, 3, 1) <> "N" Then
            ' Character 3 of the flag string gates the home page. Mid returns an empty string past
            ' the end, so a flag string shorter than 3 characters still opens it. In preview mode
            ' ("Y") the dashboard opens instead.
            If Sys.Configuration.PreviewNewScreens = "Y" Then bPreviewNewScreens = True Else SWResults.OpenHomePage(True)
        End If
        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   FIRST FORM
        '---|------------------------------------------------------------------------------------------------------------------------------
        If Strings.Left(Sys.Configuration.CalendarIsAutoStartDaily, 1) = "Y" OrElse Mid(Sys.Configuration.CalendarIsAutoStartDaily, 2, 1) = "C" Then SWResults.OpenCalendar(CalendarForm.ViewMode.Day, False, RENVAREL.ViewMode.All, "")

        ' Character 4 equal to "D", or preview mode, opens a dashboard tab. For example, "YNND"
        ' opens the calendar (character 1 is "Y"), skips the home page (character 3 is "N") and
        ' opens the dashboard.
        If Mid(Sys.Configuration.CalendarIsAutoStartDaily, 4, 1) = "D" OrElse bPreviewNewScreens Then
            Dim sTypeName As String = "Dashboard"
            Dim iNoTabs As Integer = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, sTypeName)
            ' A nonzero result from GetLastTabNumber is appended to keep tab names distinct; 2
            ' gives "Dashboard2".
            If iNoTabs > 0 Then sTypeName &= iNoTabs
            Dim oForm = New FrameworkDisplay(sTypeName, "dashboard.html", Nothing, False, True, Nothing)
            ' The form must be an MDI child before Show and before AddToTabbedView hands it to the
            ' tab host.
            oForm.MdiParent = Program.MainForm
            oForm.Show()

            AddToTabbedView(oForm)
        End If

        Select Case Strings.Left(Sys.Configuration.CalendarIsAutoStartDaily, 1)
            Case "C"
                SWResults.OpenDataCenter("Contacts", RENVAREL.ViewMode.My)
            Case "S", "A"
                SWResults.OpenDataCenter("Activities", RENVAREL.ViewMode.My)
            Case "P"
                SWResults.OpenDataCenter("Projects", RENVAREL.ViewMode.My)
            Case "B"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Day, False, RENVAREL.ViewMode.All, "")
                SWResults.OpenDataCenter("Contacts", RENVAREL.ViewMode.My)
            Case "T"
                Dim sTypeName As String = "My To-Do Board"
                ' Same naming scheme as the dashboard; 1 gives "My To-Do Board1".
                Dim iNoTabs As Integer = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, sTypeName)
                If iNoTabs > 0 Then sTypeName &= iNoTabs
                Dim oForm = New FrameworkDisplay(sTypeName, "task-board.html", Nothing, False, True, Nothing)
                oForm.MdiParent = Program.MainForm
                oForm.Show()

                AddToTabbedView(oForm)
        End Select

        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   FIX THE STATUS BAR!!! AND CLEAR THE MESSAGE
        '---|------------------------------------------------------------------------------------------------------------------------------
        Me.StatusBarMessage = "Ready"

        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   RELEASE THE PROGRAM TO THE REST OF THE SYSTEM!!
        '---|------------------------------------------------------------------------------------------------------------------------------
        PROGRAM.StartupProcessing = False

        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   WE ARE FINALLY READY TO RECEIVE THE DATA!!!!   LOAD ALL THOSE TEXT BOXES!!!
        '---|------------------------------------------------------------------------------------------------------------------------------
        PROGRAM.IsMainFormOpen = True
        ' Clears any leftover exit-prompt state so the first close request prompts normally.
        _isClosing = False
    End Sub
    '=============================================================================================
    '   Display Background
    '=============================================================================================
    Private Sub DisplayBackground()
        Dim c As Control

        '---|------------------------------------------------------------------------------------------------------------------------------
        '---|   Set the Background
        '---|------------------------------------------------------------------------------------------------------------------------------
        For Each c In Controls
            ' Only the first MdiClient, the area hosting child forms, is recolored to match the
            ' form.
            If TypeOf (c) Is MdiClient Then
                c.BackColor = Me.BackColor
                Exit For
            End If
        Next c

        ' A blank path is skipped, and Dir returns an empty string for a missing file, so only an
        ' existing image is loaded. Image.FromFile keeps that file locked while the image is in
        ' use.
        If Len(Trim(Sys.Configuration.SplashImageFile)) > 0 Then
            If Len(Dir(Sys.Configuration.SplashImageFile)) > 0 Then
                Me.BackgroundImage = System.Drawing.Image.FromFile(Sys.Configuration.SplashImageFile)
                Me.BackgroundImageLayout = ImageLayout.Center
            End If
        End If
    End Sub
    '=============================================================================================
    '   Launch Windows Calculator
    '=============================================================================================
    Private Sub DisplayWindowsCalculator()
        Dim sDir As String

        ' Looks in the system directory first and then in the Windows directory; if neither holds
        ' CALC.EXE, it shows a message and launches nothing.
        sDir = GetWindowsSystemDirectory()
        If Dir(sDir & "\CALC.EXE") <> "" Then
            sDir = sDir & "\CALC.EXE"
        Else
            sDir = GetWindowsDirectory(False)
            If Dir(sDir & "\CALC.EXE") <> "" Then
                sDir = sDir & "\CALC.EXE"
            Else
                MsgBox("Windows Calculator cannot be located at this time.")
                Exit Sub
            End If
        End If
        OpenAnyFile(sDir)
    End Sub
    '=============================================================================================
    '   Launch Windows Notepad
    '=============================================================================================
    Private Sub DisplayWindowsNotepad()
        Dim sDir As String

        ' Same two-directory search as the calculator launcher, applied to NOTEPAD.EXE.
        sDir = GetWindowsSystemDirectory()
        If Dir(sDir & "\NOTEPAD.EXE") <> "" Then
            sDir = sDir & "\NOTEPAD.EXE"
        Else
            sDir = GetWindowsDirectory(False)
            If Dir(sDir & "\NOTEPAD.EXE") <> "" Then
                sDir = sDir & "\NOTEPAD.EXE"
            Else
                MsgBox("Windows Notepad cannot be located at this time.")
                Exit Sub
            End If
        End If
        OpenAnyFile(sDir)
    End Sub
    '=============================================================================================
    '   Handles saving configuration settings
    '=============================================================================================
    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Window bounds are saved only when the user closed the form, and the configuration is
        ' written before SystemExit runs.
        If e.CloseReason = CloseReason.UserClosing Then
            '-- Save Window Positions
            Sys.Configuration.MDITop = Me.Top
            Sys.Configuration.MDILeft = Me.Left
            Sys.Configuration.MDIWidth = Me.Width
            Sys.Configuration.MDIHeight = Me.Height
            Sys.SaveConfiguration(False)

            SystemExit(False, PROGRAM.SystemExitType.NORMAL)
        End If
    End Sub
    ''' <summary>
    ''' True while the exit confirmation box is open; it blocks a second close request from stacking
    ''' another prompt.
    ''' </summary>
    Private _isClosing As Boolean
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The prompt appears only for a user close, with a logged-in user and PromptBeforeExit set
        ' to "Y"; otherwise closing proceeds without asking.
        If e.CloseReason = CloseReason.UserClosing Then
            '-- Prompt before Exit
            If Len(Security.ProperUserID) > 0 Then
                If e.CloseReason = CloseReason.UserClosing Then
                    If Sys.Configuration.PromptBeforeExit = "Y" Then
                        If Not _isClosing Then
                            _isClosing = True
                            ' "No" cancels the close and clears the flag so a later attempt
                            ' prompts again.
                            If MsgBox("Are you sure you want to exit Results?", MsgBoxStyle.YesNo, "Exit Results") = MsgBoxResult.No Then
                                _isClosing = False
                                e.Cancel = True
                            Else
                                'Secure the System During the Exit Process!!
                                _isClosing = False
                                ' Hides the window at once while the close continues into
                                ' FormClosed.
                                Me.Visible = False
                            End If
                        Else
                            ' A close request that arrives while the prompt is still open is
                            ' cancelled.
                            e.Cancel = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for the older Closing event; it performs no work, and all close logic lives in
    ''' FormClosing and FormClosed.
    ''' </summary>
    Private Sub MainForm_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closing

    End Sub
End Class
