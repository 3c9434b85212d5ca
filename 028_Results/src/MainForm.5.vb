' Collects behaviours of the main window. It restores window size and position from configuration,
' sends toolbar clicks to framework HTML screens or legacy menu options after rights checks,
' refreshes open calendars after activity saves, switches users, and keeps the tabbed MDI area
' sized and focused. It also installs the ResultsAnywhere server in a fixed order: it runs setup,
' finds the install folder through the registry uninstall keys, writes a config.json built from
' results.ini into that folder, installs and starts the Windows service, and then contacts it over
' WCF. Calendar refreshes and tab activation are queued onto the form's thread with BeginInvoke.
Imports System.IO
Imports System.Net.NetworkInformation
Imports LorraTia.Results.BusinessLogic
Imports LorraTia.Results.Framework
Imports LorraTia.Results.Licensing.Client
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports System.Threading
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Legacy.Controls
Imports Legacy.ScreenWizard
Imports Newtonsoft.Json
Imports SKCLNET
Imports SVAULTCLIENTLib
Imports SVAULTUTILSLib
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking
Imports ResultsServer
Imports System.ServiceModel
Imports Microsoft.Win32
Imports System.ServiceProcess


Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A MaxAtStartup value of "Y" takes priority. Otherwise a saved position is used only when
    ''' both MDITop and MDILeft are above zero, so a window saved exactly at the top or left edge is
    ''' treated as unsaved. Any failure, such as a configuration value that CInt cannot convert,
    ''' ends in the Catch fallback.
    ''' </summary>
    Sub SetWindowDimensions()

        ' Limits come from the primary screen's working area, which leaves out the taskbar.
        Dim screenWidth As Integer = Screen.PrimaryScreen.WorkingArea.Size.Width
        Dim screenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Size.Height
        Try
            If Sys.Configuration.MaxAtStartup = "Y" Then
                WindowState = FormWindowState.Maximized
            Else
                'Size and Position are saved apart from each other, need to make sure both saved...
                If CInt(Sys.Configuration.MDITop) > 0 AndAlso CInt(Sys.Configuration.MDILeft) > 0 Then
                    WindowState = FormWindowState.Normal
                    Top = CInt(Sys.Configuration.MDITop)
                    Left = CInt(Sys.Configuration.MDILeft)

                    'Make sure the width and height are within the screen we're currently displaying on.
                    Width = CInt(SWUtilities.Min(CInt(Sys.Configuration.MDIWidth), screenWidth))
                    ' Only the size is clamped, not the position. For example, a saved width of
                    ' 2500 on a 1920-wide working area gives 1920, while a saved height of 700 on
                    ' a 1040-high area stays 700.
                    Height = CInt(SWUtilities.Min(CInt(Sys.Configuration.MDIHeight), screenHeight))


                Else
                    ' With no usable saved position, the window fills the working area and is
                    ' centred.
                    Width = screenWidth
                    Height = screenHeight
                    CenterToScreen()

                End If
            End If
        Catch
            ' Same result as the no-saved-position case, so a bad setting never leaves the window
            ' unsized.
            Width = screenWidth
            Height = screenHeight
            CenterToScreen()
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when UpdateCalendarAfterActivitySave is "Y" and the modified model is
    ''' "activities", compared without regard to case.
    ''' </summary>
    Private Sub UpdateAllOpenCalendars(args As IDataModifiedArgs)

        If Not Sys.Configuration.UpdateCalendarAfterActivitySave = "Y" Then Exit Sub
        If Not args.Model.ToLower = "activities" Then Exit Sub

        ' BeginInvoke queues the refresh on the thread that owns _mainForm and returns at once, so
        ' the caller does not wait for the calendars to rebind.
        _mainForm.BeginInvoke(
            Sub()
                ' Task being saved could affect the following - update them with the latest.
                For i As Integer = 0 To (TabbedView.MdiChildren.Count - 1) Step 1
                    ' Children are matched by runtime type name in upper case, so every open
                    ' CalendarForm is rebound and every other child is skipped.
                    If TypeName(TabbedView.MdiChildren(i)).ToUpper = "CALENDARFORM" Then
                        Dim screenform = TryCast(TabbedView.MdiChildren(i), CalendarForm)
                        screenform.BindAppointments()
                    End If
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' In framework mode the licence session is ended before the login prompt. Both paths finish by
    ''' reapplying rights and the caption, so menus reflect whoever is signed in afterwards.
    ''' </summary>
    Private Sub SystemLoginAsDifferentUser(Optional switchUser As Boolean = False)
        initial = False

        If ResultsAPIController.FrameworkEnabled Then

            ' Captured before logout so it can be compared with the user that ShowLogin leaves in
            ' Security.
            Dim previousUser = Security.UserID

            LicensingClient.Logout()
            IsLoggedIn = False
            ShowLogin(False)

            ' Open forms are closed only when a different user signs in; logging back in as the
            ' same user keeps them open.
            If Not String.Equals(previousUser, Security.UserID) Then
                SystemCloseAllForms()
            End If

        Else
            SystemLogin(False)
            ShowLogin(False)
        End If

        ApplySecurities()
        DisplayCaption()
    End Sub

    ''' <summary>
    ''' Branches are tested in order and the first match wins. For example, a "Users" click with
    ''' PreviewNewScreens not "Y" fails both the Users test and the lookup test, and ends in the
    ''' Tag-based menu handling.
    ''' </summary>
    Private Sub UltraToolbarsManager_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        ' A tool with this caption but the key SalesOpportunitiesStandardReport skips this branch
        ' and reaches the later branches instead.
        If e.Tool.CaptionResolved = "Sales Opportunities" AndAlso e.Tool.Key <> "SalesOpportunitiesStandardReport" Then
            If Security.ValidUser("&Sales Opportunities Management", False) Then

                Dim title = "Sales Opportunities"
                ' Numbers repeated tabs: if GetLastTabNumber returns 2 the title becomes "Sales
                ' Opportunities2", while 0 keeps the plain title.
                Dim ll = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, title)
                If ll > 0 Then title &= ll

                ' The FrameworkDisplay hosts the named HTML page. It is parented to MainForm
                ' before Show and then handed to AddToTabbedView.
                Dim contactsManagementForm As New FrameworkDisplay(title, "sales-board.html", Nothing, False, True, Nothing)

                contactsManagementForm.MdiParent = Program.MainForm
                contactsManagementForm.Show()
                AddToTabbedView(contactsManagementForm)
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf e.Tool.CaptionResolved = "FENMEDOR Master Settings" Then
            ' Only administrators may open the modal settings dialog.
            If Program.Security.IsAdministrator Then
                Dim fenmedorSettingForm As New FENMEDORSettingsForm()
                fenmedorSettingForm.ShowDialog()
            Else
                MessageBox.Show(Me, "You do not have the necessary permissions to change these settings. Please contact your system Administrator.", "Permission Denied", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        ElseIf e.Tool.CaptionResolved = "Dashboard" Then
            ' The dashboard is gated by the Contacts Management right, not by a right of its own.
            If Security.ValidUser("&Contacts Management", False) Then

                Dim title = "Dashboard"
                Dim ll = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, title)
                If ll > 0 Then title &= ll

                Dim contactsManagementForm As New FrameworkDisplay(title, "dashboard.html", Nothing, False, True, Nothing)

                contactsManagementForm.MdiParent = Program.MainForm
                contactsManagementForm.Show()
                AddToTabbedView(contactsManagementForm)
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf e.Tool.CaptionResolved = "Projects" Then
            If Security.ValidUser("&Projects && Contracts Management", False) Then

                Dim title = "Projects"
                Dim ll = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, title)
                If ll > 0 Then title &= ll

                Dim contactsManagementForm As New FrameworkDisplay(title, "projects-board.html", Nothing, False, True, Nothing)

                contactsManagementForm.MdiParent = Program.MainForm
                contactsManagementForm.Show()
                AddToTabbedView(contactsManagementForm)
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf e.Tool.CaptionResolved = "My To-Do Board" Then
            If Security.ValidUser("&Activities Management", False) Then

                ' When the framework is disabled, a permitted click does nothing and shows no
                ' message; the same holds for the next three branches.
                If ResultsAPIController.FrameworkEnabled Then
                    Dim title = "My To-Do Board"
                    Dim ll = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, title)
                    If ll > 0 Then title &= ll

                    Dim contactsManagementForm As New FrameworkDisplay(title, "task-board.html", Nothing, False, True, Nothing)

                    contactsManagementForm.MdiParent = Program.MainForm
                    contactsManagementForm.Show()
                    AddToTabbedView(contactsManagementForm)
                End If
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf e.Tool.CaptionResolved = "Maintain Processes" Then
            ' Uses the manager role instead of a named ValidUser right.
            If Program.Security.IsManager Then
                If ResultsAPIController.FrameworkEnabled Then
                    ResultsFrameworkInterfaceControl.openScreen(Me, "processes.html", Nothing, False, Nothing, False)
                End If
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf e.Tool.CaptionResolved = "Users" AndAlso Sys.Configuration.PreviewNewScreens = "Y" Then

            ' Reached only when PreviewNewScreens is "Y"; otherwise the click goes to the
            ' Tag-based menu handling.
            If Security.ValidUser("&Users Maintenance", False) Then
                If ResultsAPIController.FrameworkEnabled Then
                    ResultsFrameworkInterfaceControl.openScreen(Me, "lookup.html?url=users", Nothing, False, Nothing, False)
                End If
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        ElseIf ResultsFrameworkInterfaceControl._frameworkLookups.ContainsKey(e.Tool.CaptionResolved) AndAlso Sys.Configuration.PreviewNewScreens = "Y" Then
            ' The caption is a key of _frameworkLookups, and its value becomes the url query part
            ' of lookup.html.
            If Security.ValidUser("&Lookup Table Maintenance", False) Then
                If ResultsAPIController.FrameworkEnabled Then
                    ResultsFrameworkInterfaceControl.openScreen(Me, "lookup.html?url=" & ResultsFrameworkInterfaceControl._frameworkLookups(e.Tool.CaptionResolved), Nothing, False, Nothing, False)
                End If
            Else
                MsgBox("You do not have Access Rights to this Option." & vbNewLine & vbNewLine & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")

            End If

        Else
            ' The remaining tools are legacy menu items, identified by a non-empty Tag on the tool
            ' or on its shared properties; tools with neither are ignored.
            If (Not e.Tool.Tag Is Nothing AndAlso Not e.Tool.Tag.ToString = "") OrElse
               (Not e.Tool.SharedProps.Tag Is Nothing AndAlso Not e.Tool.SharedProps.Tag.ToString = "") Then
                'Must be a Menu Item
                If Not e.Tool.InstanceProps.Tag Is Nothing Then
                    ' If an instance tag exists, it must parse as an integer, for example "3"
                    ' gives ProcessMenuOption(shared tag, 3), and a non-numeric instance tag does
                    ' nothing. Without one, the shared tag is used with 0, then the tool's own tag
                    ' with 0.
                    Dim instanceNumber As Integer
                    If Integer.TryParse(e.Tool.InstanceProps.Tag.ToString, instanceNumber) Then
                        ProcessMenuOption(e.Tool.SharedProps.Tag.ToString, instanceNumber)
                    End If
                ElseIf Not e.Tool.SharedProps.Tag Is Nothing AndAlso Not e.Tool.SharedProps.Tag.ToString = "" Then
                    ProcessMenuOption(e.Tool.SharedProps.Tag.ToString, 0)
                Else
                    ProcessMenuOption(e.Tool.Tag.ToString, 0)
                End If
            End If
        End If
    End Sub

    Public Sub AddToTabbedView(form As Form)
    End Sub

    ''' <summary>
    ''' Returns the value GetDeviceCaps gives at index 117 divided by the value at index 10, both
    ''' read from the desktop device context. For example, 1080 over 720 gives 1.5.
    ''' </summary>
    Public Function CalculateDPI() As Double
        ' Get the DPI from the screen

        ' Get graphics for the desktop

        Dim g As Graphics = Graphics.FromHwnd(IntPtr.Zero)

        ' Get the desktop's handle to the device context

        Dim desktop As IntPtr = g.GetHdc()
        Dim LogicalScreenHeight As Double = GetDeviceCaps(desktop, 10)

        Dim deviceHeight As Double = GetDeviceCaps(desktop, 117)
        ' Both operands are Double, so a zero divisor yields Infinity or NaN rather than an
        ' exception.
        Dim ScreenScalingFactor As Double = deviceHeight / LogicalScreenHeight

        Return ScreenScalingFactor


        ' Windows DPI from the screen - pixels etc.
        'http://www.codeproject.com/Articles/132995/SP1637-Understanding-Vertical-Screen-Size-in-DPI
    End Function

    Private Sub MainForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' Only HostWindow documents are handled. A worker thread waits 100 ms and then queues the
    ''' activation, so the new window becomes active after the add event has finished rather than
    ''' during it.
    ''' </summary>
    Private Sub TabbedView_DockWindowAdded(sender As Object, e As DockWindowEventArgs) Handles TabbedView.DockWindowAdded

        If TypeOf e.DockWindow Is HostWindow Then

            Dim setActive = New Thread(Sub()

                Thread.Sleep(100)

                ' Controls must be changed on the form's thread, so the sleeping worker only
                ' schedules the change through BeginInvoke.
                BeginInvoke(Sub()
                    TabbedView.ActiveWindow = e.DockWindow
                End Sub)
            End Sub)

            setActive.Start()


        End If

    End Sub

    Private Sub TabbedView_FloatingWindowCreated(sender As Object, e As FloatingWindowEventArgs) Handles TabbedView.FloatingWindowCreated
        Dim floatingWindow = e.Window
        If Not floatingWindow Is Nothing Then
            ' Floating windows take the main form's icon; DirectCast assumes every floating window
            ' is a Form.
            DirectCast(floatingWindow, Form).Icon = Me.Icon
        End If
    End Sub


    ''' <summary>
    ''' Keeps TabbedView just below the top toolbar dock area whenever that area changes height. The
    ''' guard returns while _mainForm is not yet set.
    ''' </summary>
    Private Sub _MainForm_Toolbars_Dock_Area_Top_Resize(sender As Object, e As EventArgs) Handles _MainForm_Toolbars_Dock_Area_Top.Resize
        If _mainForm Is Nothing Then Return
        Dim newTop As Integer = TabbedView.Top
        ' Suspending layout lets the three size changes apply in one layout pass.
        TabbedView.SuspendLayout()

        TabbedView.Top = _MainForm_Toolbars_Dock_Area_Top.Size.Height
        TabbedView.Width = _mainForm.Width - 16
        ' Worked example: a 1200 by 800 form with a 60-high toolbar area gives Top 60, Width 1184
        ' and Height 704.
        TabbedView.Height = _mainForm.Height - TabbedView.Top - 36

        TabbedView.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The order matters. Setup must exit before the install folder is looked up, and config.json
    ''' must be in that folder before the service is installed and started. WCF_Client runs last.
    ''' </summary>
    Private Sub InstallResultsAnywhere()
        Dim installPath As String = ""
        Dim companyIDQuery As String = "SELECT CustomerID FROM Results_SystemConfiguration"
        Dim companyid = DatabaseHelper.ReadScalar(companyIDQuery, Nothing)
        ' An empty CustomerID stops the installation after the message, and nothing is run.
        If String.IsNullOrEmpty(companyid) Then
            MessageBox.Show("If you do not know your CompanyID, please contact support at support@helpdesk.example, +1-555-0100")
        Else
            'creates a new config.json file in the temp folder, get the results.ini file from the data directory
            Dim procInstallStart As New ProcessStartInfo()
            procInstallStart.FileName = Path.Combine(Sys.Configuration.DataDirectory, "Updates\setup.exe")
            Dim procInstall As New Process()
            procInstall.StartInfo = procInstallStart
            procInstall.Start()
            ' Waiting for exit means getPathHelper searches the registry only after setup has
            ' finished.
            procInstall.WaitForExit()
            installPath = getPathHelper()
            If File.Exists(Path.Combine(Path.GetTempPath(), "config.json")) Then
                File.Delete(Path.Combine(Path.GetTempPath(), "config.json"))
            End If
            Dim initiationFile As String = Path.Combine(Sys.Configuration.DataDirectory, "results.ini")
            Dim dict As New Dictionary(Of String, Object)
            Dim encrypted As Boolean = False
            Dim AppSettingsValue As String
            ' The first pass looks only for DBENCRYPTVALUES, because the flag must be known before
            ' any connection value is read and it can appear anywhere in the file. Substring(16)
            ' skips the 15-letter key plus one separator, so "DBENCRYPTVALUES=Y" gives "Y".
            For Each line In File.ReadAllLines(initiationFile)
                If line.Contains("DBENCRYPTVALUES") Then
                    If line.Substring(16) = "Y" Then
                        encrypted = True
                    End If
                End If
            Next
            ' Each offset is the key length plus one separator: SQLSERVERNAME 13+1=14, SQLSERVERDB
            ' 11+1=12, SQLSERVERTRUSTED 16+1=17, DBUSERID 8+1=9 and DBPASSWORD 10+1=11. If a key
            ' repeats, Dictionary.Add throws; if a line is shorter than its offset, Substring
            ' throws. Neither case is caught here.
            For Each line In File.ReadAllLines(initiationFile)
                If line.Contains("SQLSERVERNAME") Then
                    ' Server, database and user ID are decrypted when the file is encrypted, so
                    ' config.json holds their plain values.
                    If encrypted = True Then
                        AppSettingsValue = ResultsDesktopAuthProvider.r4w_uncrypt(line.Substring(14))
                        dict.Add("server", AppSettingsValue)
                    Else
                        dict.Add("server", line.Substring(14))
                    End If
                ElseIf line.Contains("SQLSERVERDB") Then
                    If encrypted = True Then
                        AppSettingsValue = ResultsDesktopAuthProvider.r4w_uncrypt(line.Substring(12))
                        dict.Add("database", AppSettingsValue)
                    Else
                        dict.Add("database", line.Substring(12))
                    End If
                ElseIf line.Contains("SQLSERVERTRUSTED") Then
                    ' Only "N" turns Windows authentication off; any other value gives True.
                    If line.Substring(17) = "N" Then
                        dict.Add("windows_authentication", False)
                    Else
                        dict.Add("windows_authentication", True)
                    End If
                ElseIf line.Contains("DBUSERID") Then
                    If encrypted = True Then
                        AppSettingsValue = ResultsDesktopAuthProvider.r4w_uncrypt(line.Substring(9))
                        dict.Add("userid", AppSettingsValue)
                    Else
                        dict.Add("userid", line.Substring(9))
                    End If
                ElseIf line.Contains("DBPASSWORD") Then
                    ' The password is handled the opposite way. An already-encrypted value is
                    ' copied unchanged, and a plain one is encrypted with r4w_crypt, so
                    ' config.json always holds an encrypted password, matching the "encryption"
                    ' entry added below.
                    If encrypted = True Then
                        dict.Add("password", line.Substring(11))
                    Else
                        AppSettingsValue = ResultsDesktopAuthProvider.r4w_crypt(line.Substring(11))
                        dict.Add("password", AppSettingsValue)
                    End If
                End If
            Next
            dict.Add("encryption", True)
            Dim dictFinal As New Dictionary(Of String, Dictionary(Of String, Object))

            ' The serialized shape is a single "connection" object holding server, database,
            ' windows_authentication, userid, password and encryption, as far as those keys were
            ' found.
            dictFinal.Add("connection", dict)


            Using sw As New StreamWriter(Path.Combine(Path.GetTempPath(), "config.json"), False)
                Dim serializer As New JsonSerializer()
                serializer.Serialize(sw, dictFinal)
            End Using
            ' An existing config.json is deleted first because File.Move throws when the
            ' destination already exists.
            If File.Exists(Path.Combine(installPath, "config.json")) Then
                File.Delete(Path.Combine(installPath, "config.json"))
            End If
            File.Move(Path.Combine(Path.GetTempPath(), "config.json"), Path.Combine(installPath, "config.json"))

            'install using the server installer utils that are now included in setup
            Try

                Dim procServerInstallStart As New ProcessStartInfo()
                Dim currPath = installPath

                procServerInstallStart.FileName = Path.Combine(currPath, "ResultsServerService.exe")
                ' The installer receives /i followed by the quoted install path, so a path
                ' containing spaces stays one argument. UseShellExecute must be False for
                ' CreateNoWindow to take effect.
                procServerInstallStart.Arguments = "/i """ & currPath & """"
                procServerInstallStart.LoadUserProfile = False
                procServerInstallStart.UseShellExecute = False
                procServerInstallStart.WindowStyle = ProcessWindowStyle.Hidden
                procServerInstallStart.CreateNoWindow = True
                Dim procServerInstall As New Process()
                procServerInstall.StartInfo = procServerInstallStart
                procServerInstall.Start()
                procServerInstall.WaitForExit()

                'start service
                Dim sc As ServiceProcess.ServiceController = New ServiceProcess.ServiceController("ResultsService")
                ' The service is started only from Stopped or StopPending; a running or starting
                ' service is left alone. A missing service makes Status throw, which lands in the
                ' Catch.
                If sc.Status.Equals(System.ServiceProcess.ServiceControllerStatus.Stopped) Or sc.Status.Equals(System.ServiceProcess.ServiceControllerStatus.StopPending) Then
                    sc.Start()
                End If
            Catch
                ' Appends a timestamp, a header, the stack and an end marker to
                ' RA_InstallError.log. Environment.StackTrace is the call stack at this point in
                ' the handler, not the stack of the caught exception.
                RA_InstallFailOutput(System.DateTime.Now.ToString())
                RA_InstallFailOutput("ResultsAnywhere installation failure stacktrace:")
                RA_InstallFailOutput(Environment.StackTrace.ToString())
                RA_InstallFailOutput("End of fail log")
                MessageBox.Show("The ResultsAnywhere installer was unable to install correctly. Please review the logs in RA_InstallError.log in your Results Data folder, as well as the InstallUtil.InstallLog and ResultsServerService.InstallLog in the install folder for further information.")
            End Try

            ' Runs whether or not the service installation succeeded.
            WCF_Client()
        End If


    End Sub

    ''' <summary>
    ''' Looks for an uninstall entry whose DisplayName is exactly "ResultsService" and returns its
    ''' install location, or "" when none matches.
    ''' </summary>
    Function getPathHelper() As String
        Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Uninstall")
        Dim registryKeyComponent = getInstallPath(RegKey, "ResultsService")
        Return registryKeyComponent
    End Function

    ''' <summary>
    ''' Returns InstallLocation from the first subkey whose DisplayName equals name, dropping its
    ''' final character whatever it is; for example "C:\Apps\Results\" becomes "C:\Apps\Results".
    ''' Subkeys missing either value throw inside the Try and are skipped.
    ''' </summary>
    Function getInstallPath(ByVal parentKey As RegistryKey, ByVal name As String) As String
        Dim subKeyNames As String() = parentKey.GetSubKeyNames()

        For Each subKeyName As String In subKeyNames
            Dim regKey As Microsoft.Win32.RegistryKey = parentKey.OpenSubKey(subKeyName)
            Try
                If regKey.GetValue("DisplayName").ToString() = name Then
                    Dim path As String = regKey.GetValue("InstallLocation").ToString().Substring(0, regKey.GetValue("InstallLocation").Length - 1)
                    Return path
                End If
            Catch
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Each call opens the log in append mode, writes one line and closes it, so every line is
    ''' written out before the next step runs.
    ''' </summary>
    Sub RA_InstallFailOutput(ByVal text As String)
        Dim File As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Path.Combine(Sys.Configuration.DataDirectory, "RA_InstallError.log"), True)
        File.WriteLine(text)
        File.Close()
    End Sub

    Sub WCF_Client()
        Try

            ' Port 49275 is used unless the query returns exactly one row with a port.
            Dim clientport As Object = 49275

            Dim clientPortQuery As String = "SELECT client_port FROM Results_SystemConfiguration"
            Dim clientPorts As List(Of Dictionary(Of String, Object)) = DatabaseHelper.Read(clientPortQuery, Nothing)
            If clientPorts.Count = 1 AndAlso clientPorts(0)("client_port") IsNot Nothing Then
                clientport = clientPorts(0)("client_port")
            End If

            Dim wcfurl As String = $"net.tcp://localhost:{clientport}/Service"
            Dim clientbind As NetTcpBinding = New NetTcpBinding()
            ' The reliable session and receive timeouts are set to their maximum, so an idle
            ' channel is not dropped. The 5-second send timeout limits how long ReadResponse can
            ' block while sending.
            clientbind.ReliableSession.Enabled = True
            clientbind.ReliableSession.InactivityTimeout = TimeSpan.MaxValue
            clientbind.Security.Mode = SecurityMode.None
            clientbind.SendTimeout = New TimeSpan(0, 0, 5)
            clientbind.ReceiveTimeout = TimeSpan.MaxValue
            Dim clientAddress As EndpointAddress = New EndpointAddress(wcfurl)
            Dim client As ServerClient = New ServerClient(clientbind, clientAddress)
            ' Sends the "StartService" request to the local server.
            client.ReadResponse("StartService")
        Catch ex As Exception
            ' Failures in the port query, connection or call are written only to the console; the
            ' user sees no message.
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

End Class
