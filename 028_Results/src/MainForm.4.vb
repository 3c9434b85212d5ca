' Routes a menu or ribbon command name from the main window to the action it stands for. Before
' routing, when a licensed user count applies and the process is not in isResults mode, it reads
' the SecUsers row for the signed-in user and ends the application if a newer login with the same
' user id is recorded. A first Select Case, in two copies chosen by Program.IsAPC(), handles
' utility, help, support and time-tracking names; cases that set blnProcessed end the call there.
' Every other name reaches a second Select Case that opens data centers, calendars, add/edit
' screens, reports, the query builder and administrative tools, most of them behind license or
' access-right checks. A name matching no case opens a data entry form only when a nonzero table
' number was passed in.
Imports System.ServiceProcess
Imports System.Text

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs one command chosen by name. menuName must equal a case label exactly, including
    ''' ampersands and trailing "..." where the label has them. tableNumberToAutoLoad is read only
    ''' in the final Case Else, so with the default of 0 an unrecognised name does nothing.
    ''' </summary>
    Private Sub ProcessMenuOption(menuName As String, Optional tableNumberToAutoLoad As Int32 = 0)
        Dim SQL As String
        ' Filled by OpenArraySet in the session check below and read only when that call returns
        ' True.
        Dim ADORst As CommonDBLayer.Arrayset = Nothing
        ' Set True by the cases of the first Select that fully handle a name; when True the method
        ' returns before the second Select is reached.
        Dim blnProcessed As Boolean

        blnProcessed = False

        ' The session check runs only for a logged-in user, only when the licence has a user-count
        ' type other than None, and never in isResults mode; in every other case no SQL is sent.
        If Program.IsLoggedIn Then
            If Program.Sys.LIC_UserCountType <> LicUserCountType.None AndAlso Not Program.isResults Then
                'Test to see if this session has not been cancelled
                SQL = String.Format("SELECT LastLogin, LastLogout FROM SecUsers WHERE UserID = '{0}'", Replace(Program.Security.UserID, "'", "''"))
                ' Single quotes in the user id are doubled before it is placed in the SQL literal,
                ' so an id such as O'Neil becomes O''Neil and the WHERE clause stays one string.
                ' The recordset is read and closed only inside this If, so a failed open leaves
                ' nothing to close.
                If Program.CommonDB.OpenArraySet(SQL, ADORst) Then
                    ' An empty result means no row for this user id, and the session is left
                    ' running.
                    If Not ADORst.IsEmptySet Then
                        ' LastLogin must parse as a date; then Program.DateLastLogin is subtracted
                        ' and the Seconds part of the TimeSpan is compared with 1. For example, a
                        ' stored login 5 seconds later than this session's login gives 5 and shows
                        ' the warning, while a null or non-date value skips the check.
                        If IsDate(ADORst.Fields("LastLogin").Value) AndAlso CDate(ADORst.Fields("LastLogin").Value).Subtract(Program.DateLastLogin).Seconds > 1 Then
                            MsgBox("WARNING: " &
                                  "This session has been cancelled or terminated by someone else that has logged" &
                                  " into Results at " & ADORst.Fields("LastLogin").Value & " using this UserId." &
                                  vbNewLine & vbNewLine &
                                  "Click 'OK' to Exit Results.", MsgBoxStyle.Exclamation, "This session has been cancelled/terminated.")
                            ' The flag is cleared before SystemExit so that anything reading
                            ' IsLoggedIn during shutdown sees the session as ended.
                            Program.IsLoggedIn = False
                            Program.SystemExit(True, Program.SystemExitType.NORMAL)
                        End If
                    End If
                    ADORst.CloseArraySet()  'always use Close or CloseArrayset so that we maintaing a normal TotalReaders count
                End If  'UID exists
            End If    'OK to call SQL server to record user login info???
        End If    'END Is Logged In?

        ' The two branches below carry the same case labels and bodies, except that only the
        ' non-APC branch has "Online Updates... (Customer Care)"; a change to one case generally
        ' has to be repeated in the other branch.
        If Not Program.IsAPC() Then

            ' Cases here that set blnProcessed end the method after this Select; the time-tracking
            ' cases and "Exit" do not set it, so those names continue to the second Select.
            Select Case menuName

                ' Opens a linked-record picker on the contacts table with fixed arguments.
                Case "CMDLOOKUPCONTACTS"
                    Dim lawSW As TorviLin.clsSW
                    Dim intLawSWRecNum As Integer
                    Dim strOutputValues As String
                    Dim varLawSWParentRow As Object

                    ' The helper object, record number, output string and parent row are fresh
                    ' locals, so whatever the picker leaves in them is discarded when this case
                    ' ends.
                    lawSW = New TorviLin.clsSW
                    intLawSWRecNum = 0
                    strOutputValues = ""
                    varLawSWParentRow = Nothing

                    SWResults.SelectLinkedRecord(-977, lawSW, 41,
                                         "CMD_LINK_CONTACT", "Results_Contacts", True, "", intLawSWRecNum,
                                         strOutputValues, varLawSWParentRow, False, "", False)
                    blnProcessed = True

                Case "CMDWEBSEARCH"
                    ' StartNewBrowser reports failure by returning False, and only then is the
                    ' error box shown; the address comes from the stored configuration, so an
                    ' empty or bad value there shows the same message.
                    If Not WinAPIUtilities.StartNewBrowser(Program.Sys.Configuration.URLForWebSearch) Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "CMDFAVORITEWEBSITE"
                    If Not WinAPIUtilities.StartNewBrowser(Program.Sys.Configuration.URLForFavoriteWebsite) Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "CMDINSTANTSEARCH"
                    ' Passes the current text of the instant-search box as it stands, which may be
                    ' empty.
                    PerformInstantSearch(InstantSearchTextBox.Text)
                    blnProcessed = True

                Case "Calculator"
                    DisplayWindowsCalculator()
                    blnProcessed = True

                Case "Word Processor/Editor"
                    DisplayWindowsNotepad()
                    blnProcessed = True

                Case "Login as a different User"
                    ' False is passed as the only argument; the same call appears in the APC
                    ' branch.
                    SystemLoginAsDifferentUser(False)
                    blnProcessed = True

                Case "Results Online Help"
                    SWUtilities.ResultsHelp(Me)
                    blnProcessed = True

                Case "Results Users Guide", "Results User Manual"
                    WinAPIUtilities.ShowUserGuide()
                    blnProcessed = True

                Case "Online How To Videos..."
                    ' This name and the next one open the same address.
                    If Not WinAPIUtilities.StartNewBrowser("http://www.crm-vendor.example/Customer_Care/Tutorial/Index.aspx") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "Online Tutorial... (Customer Care)"
                    If Not WinAPIUtilities.StartNewBrowser("http://www.crm-vendor.example/Customer_Care/Tutorial/Index.aspx") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "Online Updates... (Customer Care)"

                    ' versionComparison picks which of the two update dialogs is shown; both paths
                    ' wait on the same event before showing their dialog.
                    If Program.versionComparison Then
                        Dim optionalUpdateForm = New FrameworkOptionalUpdate
                        ' WaitOne(-1) waits with no timeout, so the UI thread blocks here until
                        ' _apiInitialized is signalled, and the dialog is never shown before that;
                        ' if the event is never set, this call does not return.
                        ResultsAPIController._apiInitialized.WaitOne(-1)
                        optionalUpdateForm.ShowDialog(Program._mainForm)
                    Else
                        Dim releaseNotesForm = New FrameworkUpdateReleaseNotes
                        ResultsAPIController._apiInitialized.WaitOne(-1)
                        releaseNotesForm.ShowDialog(Program._mainForm)
                    End If
                    blnProcessed = True

                ' Builds a support e-mail with a subject, a body and, when it exists, the
                ' application log file as an attachment, then hands it to MAPIHelper.SendMail.
                Case "Contact Support"
                    'Send an email to Results support
                    Dim tmpPath As String
                    Dim tmpBody As New StringBuilder
                    Dim tmpContactAddress As String
                    Dim tmpOptionalMessage As String

                    ' Stays empty when no log file exists, so SendMail receives "" for the
                    ' attachment path.
                    tmpPath = ""
                    tmpContactAddress = "support@crm-vendor.example"
                    ' The subject holds the trimmed registered company and the serial number; a
                    ' serial that is empty after trimming is shown as "-Not Available-".
                    tmpOptionalMessage = String.Format("Results Support Request from {0} (S/N: {1})", WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)), IIf(Len(Trim(Program.Sys.LIC_Serial)) > 0, Program.Sys.LIC_Serial, "-Not Available-"))

                    tmpBody.AppendLine("Dear Results Support,")
                    tmpBody.AppendLine()
                    ' The version is written as four dotted parts, Major.Minor.Build.Revision,
                    ' taken from the assembly info; AppendFormat adds no line break, so the
                    ' AppendLine calls that follow end the line and leave blank lines for the
                    ' user's text.
                    tmpBody.AppendFormat("I am having the following issue with Results v{0}:", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision)
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    ' The company and the registered name are joined by Chr(10) only when both are
                    ' non-empty after trimming; if either is empty they are concatenated directly.
                    ' The four address lines follow, each preceded by vbNewLine, even when a line
                    ' is empty.
                    tmpBody.AppendFormat("{0}", WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)) &
                                         IIf(Len(Trim(Program.Sys.LIC_RegName)) > 0 And Len(Trim(Program.Sys.LIC_RegCompany)) > 0, Chr(10), "") &
                                         WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegName)) & vbNewLine &
                                        Program.Sys.LIC_RegAddress1 & vbNewLine &
                                        Program.Sys.LIC_RegAddress2 & vbNewLine &
                                        Program.Sys.LIC_RegAddress3 & vbNewLine &
                                        Program.Sys.LIC_RegAddress4)

                    ' The log file is attached only if the default file log writer's file exists
                    ' on disk at this moment.
                    If My.Computer.FileSystem.FileExists(My.Application.Log.DefaultFileLogWriter.FullLogFileName) Then
                        tmpPath = My.Application.Log.DefaultFileLogWriter.FullLogFileName
                    End If

                    MAPIHelper.SendMail(tmpContactAddress, tmpOptionalMessage, tmpBody.ToString, tmpPath, Nothing, False, "", "", "", "", Nothing, Nothing)

                    blnProcessed = True

                Case "Contact Results", "Online Technical Support", "Technical Support"
                    If Not WinAPIUtilities.StartNewBrowser("https://www.crm-vendor-parent.example/support") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "About Results..."
                    ' Using disposes the About dialog once it closes.
                    Using AboutForm As New AboutForm
                        AboutForm.ShowDialog(Me)
                    End Using
                    blnProcessed = True

                Case "ClockIn"
                    ' Both public fields are set before Show, so the form has its mode and user id
                    ' when it loads; Show is modeless and this method continues at once.
                    Dim tsw As New TSheetsWeb
                    tsw.m_strAutoWhat = "ClockInOut"
                    tsw.m_strUserID = Program.Security.ProperUserID

                    tsw.Show()

                Case "WhoIsWorking"
                    Dim tsw2 As New TSheetsWeb
                    tsw2.m_strAutoWhat = "WhosWorking"
                    tsw2.m_strUserID = Program.Security.ProperUserID

                    tsw2.Show()

                ' The list form's mode is set through m_strDoWhat before the modal ShowDialog;
                ' this case does not set blnProcessed.
                Case "NotifyStaff"
                    Dim myListViewForm As New ListViewForm
                    myListViewForm.m_strDoWhat = "TSNOTIFY"
                    myListViewForm.ShowDialog()

                Case "ExporttoTSheets"
                    Dim myListViewForm As New ListViewForm
                    myListViewForm.m_strDoWhat = "TSSYNCH"
                    myListViewForm.ShowDialog()

                ' Close is requested and execution continues after it returns; blnProcessed stays
                ' False, so the name is also passed to the second Select, where only Case Else can
                ' match it.
                Case "Exit"
                    Me.Close()

            End Select
        Else

            'Security check to see if user is APC

            Select Case menuName

                ' Same handling as the non-APC branch. This branch has no "Online Updates...
                ' (Customer Care)" case, so in APC mode that name goes on to the second Select,
                ' where only Case Else can match it.
                Case "CMDLOOKUPCONTACTS"
                    Dim lawSW As TorviLin.clsSW
                    Dim intLawSWRecNum As Integer
                    Dim strOutputValues As String
                    Dim varLawSWParentRow As Object

                    lawSW = New TorviLin.clsSW
                    intLawSWRecNum = 0
                    strOutputValues = ""
                    varLawSWParentRow = Nothing

                    SWResults.SelectLinkedRecord(-977, lawSW, 41,
                                         "CMD_LINK_CONTACT", "Results_Contacts", True, "", intLawSWRecNum,
                                         strOutputValues, varLawSWParentRow, False, "", False)
                    blnProcessed = True

                Case "CMDWEBSEARCH"
                    If Not WinAPIUtilities.StartNewBrowser(Program.Sys.Configuration.URLForWebSearch) Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "CMDFAVORITEWEBSITE"
                    If Not WinAPIUtilities.StartNewBrowser(Program.Sys.Configuration.URLForFavoriteWebsite) Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                ' As in the other branch, the instant-search text is passed unchanged.
                Case "CMDINSTANTSEARCH"
                    PerformInstantSearch(InstantSearchTextBox.Text)
                    blnProcessed = True

                Case "Calculator"
                    DisplayWindowsCalculator()
                    blnProcessed = True

                Case "Word Processor/Editor"
                    DisplayWindowsNotepad()
                    blnProcessed = True

                Case "Login as a different User"
                    SystemLoginAsDifferentUser(False)
                    blnProcessed = True

                Case "Results Online Help"
                    SWUtilities.ResultsHelp(Me)
                    blnProcessed = True

                Case "Results Users Guide", "Results User Manual"
                    WinAPIUtilities.ShowUserGuide()
                    blnProcessed = True

                Case "Online How To Videos..."
                    If Not WinAPIUtilities.StartNewBrowser("http://www.crm-vendor.example/Customer_Care/Tutorial/Index.aspx") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "Online Tutorial... (Customer Care)"
                    If Not WinAPIUtilities.StartNewBrowser("http://www.crm-vendor.example/Customer_Care/Tutorial/Index.aspx") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                ' Builds the same support e-mail as the non-APC branch: serial fallback,
                ' conditional name separator and optional log attachment.
                Case "Contact Support"
                    'Send an email to Results support
                    Dim tmpPath As String
                    Dim tmpBody As New StringBuilder
                    Dim tmpContactAddress As String
                    Dim tmpOptionalMessage As String

                    tmpPath = ""
                    tmpContactAddress = "support@crm-vendor.example"
                    tmpOptionalMessage = String.Format("Results Support Request from {0} (S/N: {1})", WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)), IIf(Len(Trim(Program.Sys.LIC_Serial)) > 0, Program.Sys.LIC_Serial, "-Not Available-"))

                    tmpBody.AppendLine("Dear Results Support,")
                    tmpBody.AppendLine()
                    tmpBody.AppendFormat("I am having the following issue with Results v{0}:", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision)
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    tmpBody.AppendLine()
                    tmpBody.AppendFormat("{0}", WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)) &
                                         IIf(Len(Trim(Program.Sys.LIC_RegName)) > 0 And Len(Trim(Program.Sys.LIC_RegCompany)) > 0, Chr(10), "") &
                                         WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegName)) & vbNewLine &
                                        Program.Sys.LIC_RegAddress1 & vbNewLine &
                                        Program.Sys.LIC_RegAddress2 & vbNewLine &
                                        Program.Sys.LIC_RegAddress3 & vbNewLine &
                                        Program.Sys.LIC_RegAddress4)

                    If My.Computer.FileSystem.FileExists(My.Application.Log.DefaultFileLogWriter.FullLogFileName) Then
                        tmpPath = My.Application.Log.DefaultFileLogWriter.FullLogFileName
                    End If

                    MAPIHelper.SendMail(tmpContactAddress, tmpOptionalMessage, tmpBody.ToString, tmpPath, Nothing, False, "", "", "", "", Nothing, Nothing)

                    blnProcessed = True

                Case "Contact Results", "Online Technical Support", "Technical Support"
                    If Not WinAPIUtilities.StartNewBrowser("https://www.crm-vendor-parent.example/support") Then
                        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.", MsgBoxStyle.Critical)
                    End If
                    blnProcessed = True

                Case "About Results..."
                    Using AboutForm As New AboutForm
                        AboutForm.ShowDialog(Me)
                    End Using
                    blnProcessed = True

                ' As in the other branch, the time-tracking and list cases leave blnProcessed
                ' False.
                Case "ClockIn"
                    Dim tsw As New TSheetsWeb
                    tsw.m_strAutoWhat = "ClockInOut"
                    tsw.m_strUserID = Program.Security.ProperUserID
                    tsw.Show()

                Case "WhoIsWorking"
                    Dim tsw2 As New TSheetsWeb
                    tsw2.m_strAutoWhat = "WhosWorking"
                    tsw2.m_strUserID = Program.Security.ProperUserID
                    tsw2.Show()

                Case "NotifyStaff"
                    Dim myListViewForm As New ListViewForm
                    myListViewForm.m_strDoWhat = "TSNOTIFY"
                    myListViewForm.ShowDialog()

                Case "ExporttoTSheets"
                    Dim myListViewForm As New ListViewForm
                    myListViewForm.m_strDoWhat = "TSSYNCH"
                    myListViewForm.ShowDialog()

                Case "Exit"
                    Me.Close()

            End Select
        End If

        ' Only names fully handled above stop here; names set aside above continue below.
        If blnProcessed Then Exit Sub

        Dim menuTitle As String       'Used to strip of punctuation or strip off "..." For Menus that are dimensioned or undimensioned
        Dim menuTitleComparison As String     'Used to set a propper case to the menuTtitle variable before assigning a TableNumber

        ' Removes ampersands and "..." and folds double spaces to single ones, then upper-cases
        ' the result; for example "Mass &Invoicing..." becomes "Mass Invoicing" and then "MASS
        ' INVOICING". The Select below still matches the raw menuName.
        menuTitle = Replace(Replace(Replace(menuName, "&", ""), "  ", " "), "...", "")
        menuTitleComparison = UCase(menuTitle)

        ' Most cases below check a license or an access right first and do nothing, or show a
        ' message, when the check fails.
        Select Case menuName

            Case "My Home Page", "Show Home Page..."
                SWResults.OpenHomePage(True)

            Case "ViewBelnoRenDocs"
                BelnoRen.BelnoRen_View("Home", "", Me)

            Case "AttachBelnoRenDocs"
                BelnoRen.BelnoRen_Note("Home", "", Me)

            ' The "My" cases pass RENVAREL.ViewMode.My; the matching "Management" cases leave the
            ' view mode to OpenDataCenter's default.
            Case "My Contacts"
                SWResults.OpenDataCenter("Contacts", RENVAREL.ViewMode.My)

            Case "Contacts Management"
                SWResults.OpenDataCenter("Contacts")

            Case "Associates Management"
                SWResults.OpenDataCenter("Associates")

            Case "My Calendar"
                ' "My Calendar" and "Daily View" both open the day view; they differ only in the
                ' My versus All view mode.
                SWResults.OpenCalendar(CalendarForm.ViewMode.Day, False, RENVAREL.ViewMode.My, "")

            Case "Daily View"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Day, False, RENVAREL.ViewMode.All, "")

            Case "My Activities (To-Do List)"
                SWResults.OpenDataCenter("Activities", RENVAREL.ViewMode.My)

            Case "Activities Management"
                SWResults.OpenDataCenter("Activities")

            Case "My Sales Opportunities"
                SWResults.OpenDataCenter("Sales Opportunities", RENVAREL.ViewMode.My)

            Case "Sales Opportunities Management"
                SWResults.OpenDataCenter("Sales Opportunities")

            Case "My Quotes"
                SWResults.OpenDataCenter("Quotes", RENVAREL.ViewMode.My)

            Case "Quotes Management"
                SWResults.OpenDataCenter("Quotes")

            Case "My Documents"
                SWResults.OpenDataCenter("Documents", RENVAREL.ViewMode.My)

            Case "Documents Management"
                SWResults.OpenDataCenter("Documents")

            Case "My Service Orders"
                SWResults.OpenDataCenter("Service Orders", RENVAREL.ViewMode.My)

            Case "Service Orders Management"
                SWResults.OpenDataCenter("Service Orders")

            Case "My Projects & Contracts"
                SWResults.OpenDataCenter("Projects", RENVAREL.ViewMode.My)

            Case "Projects & Contracts Management"
                SWResults.OpenDataCenter("Projects")

            Case "My Timesheets", "Timesheets..."
                ' The timesheet dialog opens only when the TIMESHEET license check passes; the
                ' True argument is passed to that check as well.
                If Program.CheckIfHasLicense("TIMESHEET", True) Then
                    Dim frmTimesheet As New TimesheetForm
                    frmTimesheet.ShowDialog(Me)
                    frmTimesheet = Nothing
                End If

            Case "My Expenses"
                SWResults.OpenDataCenter("Expenses", RENVAREL.ViewMode.My)

            Case "DORLEDEXReceipting"
                ' Users without the DORLEDEX receipting right get a message instead of the form.
                If Program.DORLEDEX_CanAccess_AR Then
                    Dim frmDORLEDEXReceipting As New DORLEDEX_Remittance
                    frmDORLEDEXReceipting.Show()
                Else
                    MsgBox("You do not have Access Rights to the DORLEDEX Receipting module.  Please check with your system administrator.")
                End If
                ' This check is separate from the access test above, so when fnDMATesting returns
                ' True the disburse form opens whether or not the receipting form was allowed.
                If QBIGlobals.fnDMATesting() Then
                    Dim dorledexDisburseTool As New DORLEDEXDisburseForm
                    dorledexDisburseTool.Show()
                End If

            Case "RelationType"
                ' Opens screen 135 with the caption "Contact &Types", the same screen the default
                ' branch of "ContactUser02" uses. The seventh argument is True whenever
                ' OpenMultipleFormsFromRENVAREL is anything other than "Y".
                SWResults.OpenDataEntryForm(Me, 135, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", False, False, "", True, Nothing)

            Case "Expenses Management"
                SWResults.OpenDataCenter("Expenses")

            Case "My Sales Orders"
                SWResults.OpenDataCenter("Sales Orders", RENVAREL.ViewMode.My)

            Case "Sales Orders Management"
                ' Two gates apply: a Sales Orders access right other than None for "D", and
                ' UseSalesOrders; if either fails, nothing happens and no message is shown.
                If Program.AccessRights("Sales Orders", "D", False, False) <> AccessRightType.None Then
                    If Program.UseSalesOrders Then
                        SWResults.OpenDataCenter("Sales Orders")
                    End If
                End If

            ' Purchase orders use their own access right but are gated on UseSalesOrders as well.
            Case "Purchase Orders Management", "QB Purchase Orders Details"
                If Program.AccessRights("Purchase Orders", "D", False, False) <> AccessRightType.None Then
                    If Program.UseSalesOrders Then
                        SWResults.OpenDataCenter("Purchase Orders")
                    End If
                End If

            Case "My Invoices"
                SWResults.OpenDataCenter("Invoices", RENVAREL.ViewMode.My)

            Case "Invoices Management"
                SWResults.OpenDataCenter("Invoices")

            Case "Payments", "Payments Management"
                SWResults.OpenDataCenter("Payments")

            Case "Products & Pricing", "Products & Pricing Management"
                SWResults.OpenDataCenter("Products")

            Case "My Configuration Options...", "Configuration Options..."
                ' The ribbon is updated only after the modal dialog closes, so settings changed
                ' there are applied at once.
                Using configForm As New ConfigOptionsForm
                    configForm.ShowDialog(Me)
                End Using
                ' A new clsTSheets is read after the dialog closes, and its isEnabled value
                ' decides whether the TSheetsIntegrationGroup group on the "Time & Expenses Tab"
                ' ribbon tab is shown or hidden.
                Dim tSheet As New clsTSheets

                If tSheet.isEnabled Then
                    UltraToolbarsManager1.Ribbon.Tabs("Time & Expenses Tab").Groups("TSheetsIntegrationGroup").Visible = True
                Else
                    UltraToolbarsManager1.Ribbon.Tabs("Time & Expenses Tab").Groups("TSheetsIntegrationGroup").Visible = False
                End If


            ' Unlike the StartNewBrowser cases there is no failure message here; Process.Start
            ' opens the address with the shell's default handler, and any exception it throws
            ' leaves this method.
            Case "Feature Upvote"
                'open link to featureupvote
                System.Diagnostics.Process.Start("https://resultscrm.featureupvote.com/")

            Case "Install RA"
                ' Set True only when a service named ResultsService is found in the Running state;
                ' a service with that name that is stopped leaves it False, so the install path is
                ' taken.
                Dim raInstalled As Boolean = False
                ' GetServices lists the services on the local machine, and every entry is checked
                ' because the loop has no early exit.
                For Each service As ServiceController In ServiceController.GetServices()
                    If service.ServiceName = "ResultsService" AndAlso service.Status = ServiceControllerStatus.Running Then
                        raInstalled = True
                    End If
                Next
                If raInstalled = True Then
                    System.Windows.Forms.MessageBox.Show("Warning: ResultsService has already been installed. Please remove from existing programs if you wish to re-install.")
                Else
                    'check to see if they are running results as an admin. If not, stop
                    Dim myIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
                    Dim myPrincipal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(myIdentity)
                    If Not myPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
                        System.Windows.Forms.MessageBox.Show("You must run the Results application as an Administrator in order to install Results Anywhere.")
                    Else
                        InstallResultsAnywhere()
                    End If
                End If

            Case "Add a Contact"
                ' GetContactScreenToUse supplies the screen number, so the add form can differ
                ' between installations.
                SWResults.AddEditRecord(Me, SWResults.GetContactScreenToUse(), "Contacts", True, "", True, True)

            ' Every name listed here, including the e-mail, mail-merge, mass-update and duplicate
            ' entries, opens the Contacts data center in standard search mode.
            Case "Find / Search", "Quick Search...", "Standard / Quick Search...", "Standard Search...", "Contacts Email", "Contacts Mail Merge", "Contacts Mass Update", "Contacts Find Duplicates", "Contacts Combine Contacts"
                SWResults.OpenDataCenter("Contacts", RENVAREL.SearchMode.Standard)

            Case "Advanced / Named Search..."
                SWResults.OpenDataCenter("Contacts", RENVAREL.SearchMode.Advanced)

            Case "Add an Associate"
                SWResults.AddEditRecord(Me, Program.G_con_intTableContactAssociates, "Associates", True, "", True, True)

            Case "Associate Standard Search"
                SWResults.OpenDataCenter("Associates", RENVAREL.SearchMode.Standard)

            Case "Associate Advanced Search"
                SWResults.OpenDataCenter("Associates", RENVAREL.SearchMode.Advanced)

            Case "InvoiceLineItems"
                SWResults.OpenDataCenter("InvoiceLineItems")

            Case "Weekly View"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Week, False, RENVAREL.ViewMode.All, "")

            Case "Monthly View"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Month, False, RENVAREL.ViewMode.All, "")

            Case "Planning View"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Planning, False, RENVAREL.ViewMode.All, "")

            Case "Tasks View"
                SWResults.OpenCalendar(CalendarForm.ViewMode.Tasks, False, RENVAREL.ViewMode.All, "")

            Case "Schedule an Appointment / Activity"
                ' Opens a new appointment through LoadActivityRecord with "ADD_APPT" and fixed
                ' values for every other argument.
                SWResults.LoadActivityRecord("ADD_APPT", 0, Nothing, "", Date.MinValue, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999.0, "", "", 0, "", "")

            Case "Create a Sales Opportunity"
                SWResults.AddEditRecord(Me, 89, "Sales Opportunities", True, "", True, True)

            Case "Create a Quote"
                ' The quotes table constant is passed through SwapTableNumbers before
                ' AddEditRecord, so the screen used comes from that mapping; projects use the same
                ' pattern below.
                SWResults.AddEditRecord(Me, SWResults.SwapTableNumbers(Program.G_con_intTableQuotes), "Quotes", True, "", True, True)

            Case "Create a Sales Order"
                ' Same two gates as "Sales Orders Management": a Sales Orders right other than
                ' None, then UseSalesOrders.
                If Program.AccessRights("Sales Orders", "D", False, False) <> AccessRightType.None Then
                    If Program.UseSalesOrders Then
                        SWResults.AddEditRecord(Me, 124, "Sales Orders", True, "", True, True)
                    End If
                End If

            ' All of these mail-merge names simply open the Contacts data center.
            Case "Mail-Merge Letters & Templates", "Mail-Merge with Contacts...", "Mail-Merge with Contacts", "Mail-Merge from Contacts Management"
                SWResults.OpenDataCenter("Contacts")

            Case "Schedule a Service Order", "Create / Schedule a Service Order"
                SWResults.AddEditRecord(Me, Program.G_con_intTableActivityServices, "Service Orders", True, "", True, True)

            Case "Create a Project / Contract"
                SWResults.AddEditRecord(Me, SWResults.SwapTableNumbers(Program.G_con_intTableProjects), "Projects", True, "", True, True)

            Case "Add a Product"
                SWResults.AddEditRecord(Me, 44, "Products", True, "", True, True)

            Case "Add an Expense"
                SWResults.AddEditRecord(Me, 42, "Expenses", True, "", True, True)

            Case "Create an Invoice"
                SWResults.AddEditRecord(Me, 43, "Invoices", True, "", True, True)

            Case "Add a Payment"
                SWResults.AddEditRecord(Me, Program.G_con_intTablePayments, "Payments", True, "", True, True)

            Case "Mass Invoicing..."
                ' Access is tested with ValidUser against the menu caption "&Invoices Management",
                ' ampersand included, and not with AccessRights; Mass Renewal uses the same test.
                If Program.Security.ValidUser("&Invoices Management", False) Then
                    Using MassInvoicingForm As New MassInvoicingForm
                        MassInvoicingForm.ShowDialog(Me)
                    End Using
                Else
                    MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", , "No Access Rights")
                End If


            Case "Mass Renewal..."
                If Program.Security.ValidUser("&Invoices Management", False) Then
                    Using MassRenewalForm As New MassRenewalForm
                        MassRenewalForm.ShowDialog(Me)
                    End Using
                Else
                    MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine &
                           "Please contact your System Administrator.", , "No Access Rights")
                End If

            Case "Print Invoices"
                ' Needs an Invoices right other than None for "R". The list form runs in TMPLTDATE
                ' mode for INVOICE and returns its choice in m_strOutput.
                If Program.AccessRights("Invoices", "R", False, False) <> AccessRightType.None Then
                    Dim strOutputValue As String = ""
                    Dim ListOfOrders As New ListViewForm

                    ListOfOrders.m_strDoWhat = "TMPLTDATE"
                    ListOfOrders.m_strTransType = "INVOICE"
                    ListOfOrders.ShowDialog()
                    strOutputValue = ListOfOrders.m_strOutput
                    ' "*CANCEL*" in m_strOutput means the dialog was cancelled; any other value,
                    ' even an empty one, is passed to LoadReports as the selection.
                    If strOutputValue <> "*CANCEL*" Then
                        SWResults.LoadReports("ORDERS-INVOICES", strOutputValue, False, "", False, 0, "", 0)
                    End If
                End If

            Case "QuickBooks Integration Module (QBI)...", "QuickBooks Synchronization..."
                ' The QBI license check comes first; after it, either the user's QBI security
                ' right or administrator status is enough to start QBIMain.
                If Program.CheckIfHasLicense("QBI", True) Then
                    If Program.Security.QBI Or (Program.Security.IsAdministrator) Then

                        QBIMain.Main()

                    Else
                        MsgBox("You do not currently have specific access rights to the QuickBooks Synchronization module." &
                               vbNewLine & vbNewLine &
                               "Please contact your System Administrator to provide you that specific security right.", MsgBoxStyle.OkOnly, "No Access Rights to QBI")
                    End If
                End If


            Case "Invoice Migration...", "Transfer Invoices & Payments..."
                ' Requires an Invoices right other than None for "D"; otherwise nothing is shown.
                If (Program.AccessRights("Invoices", "D", False, False) <> AccessRightType.None) Then
                    Using invoicemigration As New InvoiceMigrationForm
                        invoicemigration.ShowDialog(Me)
                    End Using
                End If

            Case "Reset Year-To-Date Counters"
                ' Administrators only; everyone else sees the no-access message and no SQL is
                ' sent.
                If Program.Security.IsAdministrator = False Then
                    MsgBox("You do not have access rights to this menu option." & vbNewLine & vbNewLine &
                           "Please contact your System Administrator.", , "No Access Rights")
                Else
                    If MsgBox("This utility will reset to zero the 'Year-to-Date' Billed & Paid fields that appear on the" &
                              " Finances Tab." & vbNewLine & vbNewLine &
                              "This utility should be run once a year to help keep the Year-To-Date" &
                              " fields true to their name." & vbNewLine & vbNewLine &
                              "WARNING: The update cannot be reversed -- it is recommended that you create a backup of your data files, before you proceed." & vbNewLine & vbNewLine &
                              "Do you want to proceed with the Update?", MsgBoxStyle.YesNo, "Reset Year-To-Date Counters") = MsgBoxResult.Yes Then
                        ' The update runs only when SystemLock(True) succeeds; if the lock cannot
                        ' be taken, nothing happens and no further message is shown here.
                        If Program.SystemLock(True) Then
                            ' Only rows with a positive paid or billed year-to-date value are
                            ' updated; rows where both are zero or negative are left as they are.
                            SQL = "UPDATE Results_Contacts SET InvYTDPaid = 0, InvYTDBilled = 0 WHERE ( InvYTDPaid > 0 OR InvYTDBilled > 0 )"
                            If Not Program.CommonDB.ExecuteSQL(SQL) Then MsgBox("Could not reset the Year-to-Date fields on the Finances tab." & vbNewLine & "Try again later!", MsgBoxStyle.Critical, "Critical Error")
                            ' The unlock runs whether or not ExecuteSQL succeeded, so a failed
                            ' update does not leave the system locked.
                            Program.SystemUnLock()
                        End If
                    End If
                End If

            ' Each report entry below checks a read ("R") right for the named area and silently
            ' does nothing when it is None; the first argument of LoadReports selects the report
            ' group.
            Case "Standard Reports", "Contacts Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("CONTACTS", "", False, "", False, 0, "", 0)

            Case "Summary Reports", "Contacts Summary Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("CONTACTS-SUMMARY", "", False, "", False, 0, "", 0)

            Case "Labels", "Contacts Labels"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("CONTACTS-LABELS", "", False, "", False, 0, "", 0)

            Case "Potential Duplicates Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("CONTACTS-DUPLICATES", "", False, "", False, 0, "", 0)

            Case "Activities / Calendar Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("ACTIVITIES", "", False, "", False, 0, "", 0)

            Case "Sales Opportunities Reports"
                If Program.AccessRights("Sales Opportunities", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("SALES-OPPORTUNITIES", "", False, "", False, 0, "", 0)

            Case "Quotes Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("QUOTES", "", False, "", False, 0, "", 0)

            Case "Service Orders Reports"
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("SERVICE-ORDERS", "", False, "", False, 0, "", 0)

            Case "Projects & Contracts Reports"
                If Program.AccessRights("Projects", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("PROJECTS", "", False, "", False, 0, "", 0)

            Case "Expenses Reports"
                If Program.AccessRights("Expenses", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("EXPENSES", "", False, "", False, 0, "", 0)

            Case "Timesheets Reports"
                If Program.AccessRights("Activities", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("TIMESHEETS", "", False, "", False, 0, "", 0)

            Case "Sales Orders Reports"
                ' Sales order reports add the UseSalesOrders gate on top of the read right.
                If Program.AccessRights("Sales Orders", "R", False, False) <> AccessRightType.None Then
                    If Program.UseSalesOrders Then
                        SWResults.LoadReports("SALES-ORDERS", "", False, "", False, 0, "", 0)
                    End If
                End If

            Case "Invoices Reports"
                If Program.AccessRights("Invoices", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("ORDERS", "", False, "", False, 0, "", 0)

            Case "Invoices Detail (line items) Reports"
                If Program.AccessRights("Invoices", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("ORDERSDETAIL", "", False, "", False, 0, "", 0)

            Case "Payments Reports"
                If Program.AccessRights("Payments", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("PAYMENTS", "", False, "", False, 0, "", 0)

            Case "Products Reports", "Products & Pricing Reports"
                If Program.AccessRights("Products", "R", False, False) <> AccessRightType.None Then SWResults.LoadReports("PRODUCTS", "", False, "", False, 0, "", 0)

            ' Each ad-hoc entry opens the query builder at the Advanced level on one table, some
            ' given by Program constants and some by literal table numbers, after the same
            ' read-right check as the reports.
            Case "Ad-Hoc Reports...", "Query Builder...", "Ad-Hoc Reports (Query Builder)..."
                If Program.AccessRights("Contacts", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableContacts, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Activities Ad-Hoc Reports"
                If Program.AccessRights("Activities", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableActivities, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Sales Opportunities Ad-Hoc Reports"
                If Program.AccessRights("Sales Opportunities", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(89, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Quotes Ad-Hoc Reports"
                If Program.AccessRights("Quotes", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableQuotes, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Sales Orders Ad-Hoc Reports"
                If Program.AccessRights("Sales Orders", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(124, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Service Orders Ad-Hoc Reports"
                If Program.AccessRights("Service Orders", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableActivityServices, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Projects & Contracts Ad-Hoc Reports"
                If Program.AccessRights("Projects", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableProjects, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Timesheets Ad-Hoc Reports"
                If Program.AccessRights("Activities", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTableActivities, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Expenses Ad-Hoc Reports"
                If Program.AccessRights("Expenses", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(42, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Invoices Ad-Hoc Reports"
                If Program.AccessRights("Invoices", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(43, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Invoices Detail Ad-Hoc Reports"
                If Program.AccessRights("Invoices", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(45, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Payments Ad-Hoc Reports"
                If Program.AccessRights("Payments", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(Program.G_con_intTablePayments, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Products & Pricing Ad-Hoc Reports"
                If Program.AccessRights("Products", "R", False, False) <> AccessRightType.None Then SWResults.QueryBuilder(44, "", False, ValvoTo.CommonQuery.LevelType.Advanced)

            Case "Security Maintenance", "Users Maintenance"
                ' Only administrators reach SecurityUsers; False is its only argument.
                If Program.Security.IsAdministrator = False Then
                    MsgBox("You do not have access rights to this menu option." & vbNewLine & vbNewLine &
                           "Please contact your System Administrator.", , "No Access Rights")
                Else
                    SWResults.SecurityUsers(False)
                End If

            ' Listed so that this name returns without reaching Case Else.
            Case "Menu Maintenance & Assignments"
                Exit Sub

            Case "System Maintenance", "Clear all Record Locks for Current User"
                ' ClearLocks(False) runs for any user; the True variant below, for all users, is
                ' limited to administrators.
                SWUtilities.ClearLocks(False)

            Case "Clear all Record Locks for All Users"
                If Program.Security.IsAdministrator = False Then
                    MsgBox("You do not have access rights to this menu option." & vbNewLine & vbNewLine &
                           "Please contact your System Administrator.", , "No Access Rights")
                Else
                    SWUtilities.ClearLocks(True)
                End If

            Case "Import..."
                Using ImportForm As New ImportForm
                    ImportForm.ShowDialog(Me)
                End Using

            Case "Export..."
                ' Export is allowed only when AllowExportForUser is exactly "Y"; any other value,
                ' including an empty one, shows the refusal message.
                If Program.AllowExportForUser <> "Y" Then
                    MsgBox("You do not have access rights to Export Records." & vbNewLine & vbNewLine &
                           "Please contact your System Administrator to change your User Record and grant you access rights to this functionality.", , "No Access Rights to Export Records")
                Else
                    Using ExportForm As New ExportForm
                        ExportForm.ShowDialog(Me)
                    End Using
                End If

            Case "Outlook Integration Module (OIM)...", "Outlook Integration...", "Export to Outlook"
                ' The OIM license check comes first, then the same exact-"Y" export permission as
                ' the "Export..." case.
                If Program.CheckIfHasLicense("OIM", True) Then
                    If Program.AllowExportForUser <> "Y" Then
                        MsgBox("You do not have access rights to Export Records." & vbNewLine & vbNewLine &
                               "Please contact your System Administrator to change your User Record and grant you access rights to this functionality.", , "No Access Rights to Export Records")
                    Else
                        SWResults.RunOutlookExport()
                    End If
                End If

            Case "Constant Contact Campaign", "ConstantContactCampaign"
                ' Requires the CCI license; there is no separate access-right check.
                If Program.CheckIfHasLicense("CCI", True) Then
                    SWResults.ConstantContactCampaign()
                End If

            Case "Startup Wizard"
                Using StartWizardForm As New StartWizardForm
                    ' DisplayCheck is set before ShowDialog so the wizard has it when it opens.
                    StartWizardForm.DisplayCheck = True
                    StartWizardForm.ShowDialog(Me)
                End Using

            Case "Product Activation..."
                Using ActivationForm As New ActivationForm
                    ' FromMain tells the activation form it was opened from the main window; it is
                    ' set before the modal ShowDialog.
                    ActivationForm.FromMain = True
                    Call ActivationForm.ShowDialog(Me)
                End Using

            ' The variant flags are tested in order, and the first True one picks the screen
            ' number. Under isBriraLin this item opens no form and only calls
            ' SetTerritoryFromActivities.
            Case "ContactUser01"  'Contact Types
                If Program.isDORLEDEX Then
                    ' Every branch of the ContactUser cases passes the caption "Contact &Types"
                    ' and the same remaining arguments; they differ only in the screen number.
                    SWResults.OpenDataEntryForm(Me, 145, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                ElseIf Program.isBriraLin Then
                    QBIDAO.SetTerritoryFromActivities()
                ElseIf Program.SpecialCustomerOptions = "BRINOZO" Then
                    SWResults.OpenDataEntryForm(Me, 153, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                ElseIf Program.isAGILE Then
                    SWResults.OpenDataEntryForm(Me, 173, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                ElseIf Program.isIntuitFENMEDOR Then
                    SWResults.OpenDataEntryForm(Me, 203, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                Else
                    SWResults.OpenDataEntryForm(Me, 134, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If


            ' Under isDORLEDEX the territory update runs after the data entry call returns.
            Case "ContactUser02"  'Contact Sources
                If Program.isDORLEDEX Then
                    SWResults.OpenDataEntryForm(Me, 171, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",   'SQL Stable Screen # DORLEDEX Customer Sources
                                                False, False, "", True, Nothing)
                    QBIDAO.SetTerritoryFromActivities()   'FOR DORLEDEX ONLY - SET TERRITORY ON CONTACTS FROM USER
                ElseIf Program.SpecialCustomerOptions = "BRINOZO" Then
                    SWResults.OpenDataEntryForm(Me, 154, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                ElseIf Program.isIntuitFENMEDOR Then
                    SWResults.OpenDataEntryForm(Me, 204, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                Else
                    SWResults.OpenDataEntryForm(Me, 135, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If

            ' Only isDORLEDEX and isIntuitFENMEDOR are tested here, so the BRINOZO, isAGILE and
            ' isBriraLin variants get the default screen 137.
            Case "ContactUser03"
                If Program.isDORLEDEX Then
                    SWResults.OpenDataEntryForm(Me, 169, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                ElseIf Program.isIntuitFENMEDOR Then
                    SWResults.OpenDataEntryForm(Me, 205, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                Else
                    SWResults.OpenDataEntryForm(Me, 137, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If

            Case "ContactUser04"
                ' Only isDORLEDEX changes the screen for this item; every other variant gets 138.
                If Program.isDORLEDEX Then
                    SWResults.OpenDataEntryForm(Me, 170, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                Else
                    SWResults.OpenDataEntryForm(Me, 138, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If

            Case "ContactUser05"
                ' Only isDORLEDEX changes the screen for this item; every other variant gets 139.
                If Program.isDORLEDEX Then
                    SWResults.OpenDataEntryForm(Me, 141, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                Else
                    SWResults.OpenDataEntryForm(Me, 139, "Contact &Types", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If

            Case "FENMEDOR Products"
                ' Opens a data center by the name "FENMEDOR Products"; unlike most cases above, no
                ' license or access check is made here.
                SWResults.OpenDataCenter("FENMEDOR Products")

            Case Else
                ' With the default tableNumberToAutoLoad of 0, an unmatched name, including names
                ' passed on from the first Select, does nothing. A nonzero value opens that
                ' table's data entry form with menuName as its caption, e.g. 57 with "Vendors"
                ' opens table 57 titled "Vendors".
                If tableNumberToAutoLoad <> 0 Then
                    SWResults.OpenDataEntryForm(Me, tableNumberToAutoLoad, menuName, "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y",
                                                False, False, "", True, Nothing)
                End If
        End Select

    End Sub
End Class
