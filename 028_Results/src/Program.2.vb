' Handles application startup, the login path and the self-update check for the desktop client.
' Startup runs configuration defaults, diagnostics, data conversion, API setup, login and per-user
' setup in a fixed order, then hands the UI thread to the main form's message loop. The update
' path compares the running assembly version with a remote JSON manifest (VersionCompare) and with
' a version stored in the keyvaluestore table (dbComparison). The results go into the shared flags
' criticalUpdate, chooseToUpdate and addToDB, and decide whether the FrameworkUpdate or the
' FrameworkOptionalUpdate dialog is shown. A background thread repeats the check once a day, and
' connection strings and license fields come from Sys.Configuration, decrypted when encryption is
' turned on.
Imports System.Runtime.InteropServices
Imports CefSharp.WinForms
Imports Infragistics.Win
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports ResultsServer
Imports System.IO
Imports System.Configuration.ConfigurationSettings
Imports System.Threading
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports System.Net
Imports System.Text
Imports System.Threading.Thread
Imports System.Data.SqlClient
Imports CommonDBLayer
Imports LorraTia.Results.Framework.DatabaseHelper
Imports System.Security.Permissions
Imports System.Security.Principal


Partial Module Program

    ''' <summary>
    ''' Created in Startup after RunDataConvert and before SetCustomVariables, so it is Nothing
    ''' during the early startup steps.
    ''' </summary>
    Public license As License
    Public AutoQBI As Boolean
    Public CommonDB As clsCommonDBLayer
    Public DateLastLogin As Date
    Public DisableLogin As Boolean
    Public isLanroVio, isDORLEDEX, isResults As Boolean
    Public UsePriceLevelControl As Boolean
    Public ShortDateFormat, ShortDateTimeFormat As String
    Public CurrentUserDepartment, DisableRecordDeletionForUser, AllowMassUpdateForUser, AllowContactCombinationForUser, AllowExportForUser As String
    Public IsLoggedIn As Boolean
    Public QuickAdd As Boolean
    Public Security As ResultsSecurity
    Public Sys As ResultsSystem
    ''' <summary>
    ''' When True, Startup creates no main form, skips API setup and login, and hands off to
    ''' SystemExit with DB_CONNECT once license, custom variables and price-level settings are in
    ''' place.
    ''' </summary>
    Public _dbConnect As Boolean
    ''' <summary>
    ''' Copied into StartWizardForm.DisplayCheck just before the wizard dialog is shown.
    ''' </summary>
    Private _displayCheck As Boolean
    ''' <summary>
    ''' Created in Startup unless _dbConnect is set; it is the owner of every dialog shown here and
    ''' the target of the daily update thread's Invoke.
    ''' </summary>
    Public _mainForm As MainForm
    Public isAdmin As Boolean
    ''' <summary>
    ''' Holds the last VersionCompare result: True means the remote manifest lists a newer version
    ''' than the running assembly.
    ''' </summary>
    Public versionComparison As Boolean
    ''' <summary>
    ''' Set from the manifest's "Version" field on each successful VersionCompare call.
    ''' </summary>
    Public current_version As String
    ''' <summary>
    ''' Set by VersionCompare and dbComparison; DisplayAutoUpdate reads it to choose between the
    ''' required and the optional update dialog.
    ''' </summary>
    Public criticalUpdate As Boolean
    ''' <summary>
    ''' Set True when the user confirms an install in UpdateWithEndpoint or UpdateWithLocalPath, and
    ''' False on cancel or on an exception; DisplayAutoUpdate reads it after the optional dialog
    ''' closes.
    ''' </summary>
    Public chooseToUpdate As Boolean
    Public autoUpdateDownloaded As Boolean
    ''' <summary>
    ''' True when keyvaluestore has no 'version' row yet, which marks that the version row still has
    ''' to be added.
    ''' </summary>
    Public addToDB As Boolean

    Private _resetContacts As Boolean
    Private _startupWizard As Boolean
    ''' <summary>
    ''' Copied into Sys.Configuration.DefaultUserID at the start of Startup.
    ''' </summary>
    Private _LoginUserID As String


    ''' <summary>
    ''' The order matters: the main form must exist before data conversion and API setup, login must
    ''' run before per-user INI and ribbon settings, and the update check runs before the message
    ''' loop starts. Each early-exit branch (DB connect, quick add, auto QBI, reset contacts) calls
    ''' SystemExit, and a failed login returns without entering Application.Run.
    ''' </summary>
    Public Sub Startup()
        EventController.Init()

        ' Both grid formats are overwritten together when either one is blank, so a
        ' half-configured pair is replaced by the short date and date-time formats.
        If Sys.Configuration.GridsFormatDate = "" OrElse Sys.Configuration.GridsFormatDateTime = "" Then
            Sys.Configuration.GridsFormatDate = ShortDateFormat
            Sys.Configuration.GridsFormatDateTime = ShortDateTimeFormat
        End If
        Sys.Configuration.DefaultUserID = _LoginUserID

        ' When startup is being aborted, the diagnostic dialog opens with canStart False.
        ' Otherwise it opens only if the key combination checked in RunDiagnosticsIfRequested is
        ' held down.
        If AbortStartup Then
            RunDiagnostics(False)
        Else
            RunDiagnosticsIfRequested()
        End If

        If Not QBIOptimization.DisableQBIOptimization Then
            QBIOptimization.Init()
        End If
        If Not _dbConnect Then
            _mainForm = New MainForm
        End If
        RunDataConvert()
        If Not _dbConnect Then
            ' The API initializes only with the framework enabled; the dialogs below wait on its
            ' _apiInitialized handle, so they block until this initialization signals it.
            If ResultsAPIController.FrameworkEnabled Then
                If Sys.Configuration.PreviewNewScreens = "Y" Then
                    ResultsAPIController.DataScreensEnabled = True
                End If
                ResultsAPIController.InitializeAPI()
            End If
        End If
        license = New License
        SetCustomVariables()
        If Not _dbConnect Then
            _mainForm.UltraToolbarsManager1.Ribbon.IsMinimized = True
            _mainForm.Show()
            _mainForm.DisplayCaption()
        End If
        ' Price-level control is on if any one source enables it: the LanroVio edition flag, the
        ' QBI_UsePriceLevels INI checkbox (default False), or AllowUseOfQBPriceLevels = "Y".
        UsePriceLevelControl = (isLanroVio OrElse QBIGlobals.GetIniCheckboxBoolean("QBI_UsePriceLevels", False)) OrElse Sys.Configuration.AllowUseOfQBPriceLevels = "Y"
        If _dbConnect Then
            SystemExit(True, SystemExitType.DB_CONNECT)
            Exit Sub
        End If
        ' Framework installs log in through the FrameworkLogin dialog; all others use SystemLogin.
        ' Both are expected to set IsLoggedIn, which is checked below.
        If ResultsAPIController.FrameworkEnabled Then
            ShowLogin(True)
        Else
            SystemLogin(True)
        End If

        ' Quick add runs twice, with False and then True as its second argument, before the
        ' program exits.
        If QuickAdd Then
            QuickAddMod.ProcessQuickAdd(_mainForm, False)
            QuickAddMod.ProcessQuickAdd(_mainForm, True)
            SystemExit(True, SystemExitType.NORMAL)
        End If

        If AutoQBI Then
            QBIMain.Main()
            SystemExit(True, SystemExitType.NORMAL)
        End If

        ' A cancelled or failed login leaves IsLoggedIn False, and Startup then returns without
        ' ever running the message loop.
        If Not IsLoggedIn Then
            Exit Sub
        End If

        LoadPersonalINIParameters()
        ' Only the exact value "Y" minimizes the ribbon; any other value, including blank, shows
        ' it expanded.
        If Sys.Configuration.MinimizeRibbon = "Y" Then
            _mainForm.UltraToolbarsManager1.Ribbon.IsMinimized = True
        Else
            _mainForm.UltraToolbarsManager1.Ribbon.IsMinimized = False
        End If
        _mainForm.DisplayCaption()

        ' Reset Contacts is used for the conversion to Results 4.5
        ' Takes a string of contacts in Employee layout screen and repopulates the values from SecUsers table
        ' All other records have been made always refer to the SecUsers records and have the data pulled from this table
        If _resetContacts Then
            SWResults.ResetContacts()
            SystemExit(True, SystemExitType.NORMAL)
        End If

        ' Setup variables for any custom ID's in use
        SetCustomScreenNumberVariables()

        ' Work-around to add fields to Configuration table, to avoid having every customer log out of the system
        UpdateSystemConfigurationTable()

        CheckDefaults()

        ' Removes any record locks left under this user's station ID, for example after an earlier
        ' session ended without releasing them. The step is skipped for a blank user ID.
        If Not String.IsNullOrWhiteSpace(Security.UserID) Then
            CommonDB.ExecuteSQL("DELETE FROM LockTable WHERE StaID = " & WinAPIUtilities.SQLString(Security.UserID))
        End If

        ' The first-run wizard appears when it was requested or when the database has no contact
        ' records, but never for the DORLEDEX edition.
        If (_startupWizard OrElse Sys.CountContactRecords = 0) And Not isDORLEDEX Then
            Using Layout As New StartWizardForm
                Layout.DisplayCheck = _displayCheck
                Layout.ShowDialog(_mainForm)
            End Using
        End If

        ' Runs the update check once on the UI thread before the main form's message loop starts.
        DisplayAutoUpdate()

        ' Update once per day, fix bug #1455
        Dim t = New System.Threading.Thread(
            Sub()
                ' Sleeps 86,400,000 ms (24 hours) between checks. It skips a check while either
                ' update dialog is already open, so a second dialog is not stacked on the first.
                Do
                    System.Threading.Thread.Sleep(86400000)
                    Dim resultsUpdate = False
                    For Each frm As Form In Application.OpenForms
                        If TypeOf frm Is FrameworkOptionalUpdate OrElse TypeOf frm Is FrameworkUpdate Then
                            resultsUpdate = True
                        End If
                    Next

                    If Not resultsUpdate Then
                        ' DisplayAutoUpdate shows modal forms, so the call is marshalled onto the
                        ' main form's UI thread through Invoke.
                        _mainForm.Invoke(Sub() DisplayAutoUpdate())
                    End If
                Loop
            End Sub)

        ' A background thread does not keep the process alive, so the endless loop ends when
        ' Application.Run returns and the process exits.
        t.IsBackground = True
        t.Start()

        _mainForm.LoadStartups()

        ' Blocks until the main form closes.
        Application.Run(_mainForm)
    End Sub

    'Compares current results version number to results version number within latest.json
    Function AssemblyVsCurrent(maj_a As Integer, min_a As Integer, build_a As Integer, rev_a As Integer, maj_c As Integer, min_c As Integer, build_c As Integer, rev_c As Integer) As Boolean
        'assembly is newer than current at the major level
        If maj_a > maj_c Then Return True
        'assembly is newer than current at the minor level
        If maj_a = maj_c AndAlso min_a > min_c Then Return True
        'assembly is newer than current at the build level
        If maj_a = maj_c AndAlso min_a = min_c AndAlso build_a > build_c Then Return True
        'assembly is newer than current at the revision level
        If maj_a = maj_c AndAlso min_a = min_c AndAlso build_a = build_c AndAlso rev_a > rev_c Then Return True
        'assembly is the same as current
        If maj_a = maj_c AndAlso min_a = min_c AndAlso build_a = build_c AndAlso rev_a = rev_c Then Return True
        Return False
    End Function

    'Determine if user has permissions
    Function CheckUser() As Boolean
        ' Returns Security.IsAdministrator as is; only administrators get the full update check in
        ' DisplayAutoUpdate.
        Dim adminAccount = Program.Security.IsAdministrator
        If adminAccount = True Then
            Return True
        Else
            Return False
        End If
    End Function

    'Compares assembly version to current version and determines if update is needed
    Function VersionCompare() As Boolean
        ' Returns True only when the manifest's version is newer than the assembly, which means an
        ' update is available. Any exception leaves criticalUpdate unchanged and returns False;
        ' this covers network failure, bad JSON, or a version with fewer than four dotted parts.
        Try
            Dim maj_a As Integer = My.Application.Info.Version.Major
            Dim min_a As Integer = My.Application.Info.Version.Minor
            Dim build_a As Integer = My.Application.Info.Version.Build
            Dim rev_a As Integer = My.Application.Info.Version.Revision

            ' endpointAccess returns the raw JSON body of the manifest, not an address.
            Dim webAddress As String = endpointAccess()

            Dim json = JsonConvert.DeserializeObject(webAddress)
            current_version = json("Version").ToString
            Dim versionParts As String() = current_version.Split(".")
            Dim maj_c As Integer = Convert.ToInt32(versionParts(0))
            Dim min_c As Integer = Convert.ToInt32(versionParts(1))
            Dim build_c As Integer = Convert.ToInt32(versionParts(2))
            Dim rev_c As Integer = Convert.ToInt32(versionParts(3))

            ' If the assembly is at or above the published version, no update is needed and
            ' nothing is critical.
            If AssemblyVsCurrent(maj_a, min_a, build_a, rev_a, maj_c, min_c, build_c, rev_c) Then ' check to see if version is okay
                criticalUpdate = False
                Return False
            Else
                If json("Critical") <> 0 Then
                    criticalUpdate = True
                Else
                    Dim latestCriticalUpdate As String = json("LatestCritical").ToString()
                    Dim versionParts2 As String() = latestCriticalUpdate.Split(".")
                    Dim maj_c2 As Integer = Convert.ToInt32(versionParts2(0))
                    Dim min_c2 As Integer = Convert.ToInt32(versionParts2(1))
                    Dim build_c2 As Integer = Convert.ToInt32(versionParts2(2))
                    Dim rev_c2 As Integer = Convert.ToInt32(versionParts2(3))
                    If AssemblyVsCurrent(maj_a, min_a, build_a, rev_a, maj_c2, min_c2, build_c2, rev_c2) Then
                        criticalUpdate = False
                    Else
                        criticalUpdate = True
                    End If
                End If
                Return True
            End If

        Catch ex As Exception

        End Try
        Return False
    End Function

#Region "Startup Methods"

    Public Sub RunDiagnosticsIfRequested()

        ' GetAsyncKeyState is called for two virtual-key codes and the results are combined with a
        ' bitwise And. Diagnostics open when the result is nonzero, for example when both report
        ' the key-down high bit because both keys are held.
        If (GetAsyncKeyState(Convert.ToInt32(116)) And GetAsyncKeyState(Convert.ToInt32(119))) <> 0 Then
            RunDiagnostics()
        End If

    End Sub

    ''' <summary>
    ''' canStart is passed to StartupDiagnostic; Startup passes False on the abort path and the
    ''' default True otherwise.
    ''' </summary>
    Public Sub RunDiagnostics(Optional canStart As Boolean = True)
        Dim frm = New StartupDiagnostic(canStart)
        frm.ShowDialog(_mainForm)
    End Sub

    ' Work-around to add fields to Configuration table, to avoid having every customer log out of the system
    Public Sub UpdateSystemConfigurationTable()
        Dim sql = "Select DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 1 "
        ' Only this second query runs; it reads the license fields stored in the database.
        sql = "Select LIC_Serial, LIC_RegName, LIC_RegCompany, LIC_TypeCode FROM Results_SystemConfiguration"
        Dim rsConfig As Arrayset = Nothing
        CommonDB.OpenArraySet(sql, rsConfig)

        ' Uses the VB Err object to skip the rest of the method when the read raised an error, for
        ' example when the columns are not present.
        If Err.Number <> 0 Then
            Exit Sub
        End If

        ' With no row yet, one row is inserted with serial, name and company passed through
        ' xx_crypt and single quotes doubled for the SQL literal; the type code is stored as is.
        If rsConfig.IsEmptySet Then
            sql = "INSERT INTO Results_SystemConfiguration (LIC_Serial, LIC_RegName, LIC_RegCompany, LIC_TypeCode) VALUES ( '" & _
                  Replace(SWUtilities.xx_crypt(Sys.LIC_Serial), "'", "''") & "', '" &
                  Replace(SWUtilities.xx_crypt(Sys.LIC_RegName), "'", "''") & "', '" &
                  Replace(SWUtilities.xx_crypt(Sys.LIC_RegCompany), "'", "''") & "', '" &
                  Replace(Sys.LIC_TypeCode, "'", "''") & "' )"
            CommonDB.ExecuteSQL(sql)
        Else
            ' The row is rewritten when a serial is already stored (non-null and non-blank) or
            ' when the stored type code differs from Sys.LIC_TypeCode, ignoring surrounding
            ' spaces. A blank stored serial with a matching type code leaves the row untouched.
            If (Not IsDBNull(rsConfig.Fields("LIC_Serial").Value) AndAlso Len(Trim(rsConfig.Fields("LIC_Serial").Value)) <> 0) OrElse
               Trim(rsConfig.Fields("LIC_TypeCode").Value) <> Trim(Sys.LIC_TypeCode) Then
                ' The UPDATE has no WHERE clause, so it applies to every row of
                ' Results_SystemConfiguration.
                sql = "UPDATE Results_SystemConfiguration SET LIC_Serial     = " & WinAPIUtilities.SQLString(SWUtilities.xx_crypt(Sys.LIC_Serial)) & ", " &
                                                              "LIC_RegName    = " & WinAPIUtilities.SQLString(SWUtilities.xx_crypt(Sys.LIC_RegName)) & ", " &
                                                              "LIC_RegCompany = " & WinAPIUtilities.SQLString(SWUtilities.xx_crypt(Sys.LIC_RegCompany)) & ", " &
                                                              "LIC_TypeCode = " & WinAPIUtilities.SQLString(Sys.LIC_TypeCode)
                CommonDB.ExecuteSQL(sql)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads mail settings, department and permission flags for Security.UserID, then the personal
    ''' configuration. On a permitted login it sets IsLoggedIn and stamps LastLogin with the current
    ''' time and LastLogout with an empty date.
    ''' </summary>
    Public Sub ReadUserConfiguration()
        Dim sql As String
        Dim rsUser As Arrayset = Nothing

        sql = "SELECT EMailUser, EMailPassword, LastLogin, LastLogout, Department, DisableDelete, AllowMassUpdate, AllowExport, AllowCombineContacts FROM SecUsers WHERE UserID = " & WinAPIUtilities.SQLString(Security.UserID)

        ' If the query fails or finds no user row, the mail settings and permission strings keep
        ' their earlier values.
        If CommonDB.OpenArraySet(sql, rsUser) Then
            If Not rsUser.IsEmptySet Then
                Sys.Configuration.MailUserName = rsUser.Fields("EMailUser").Value
                Sys.Configuration.MailPassWord = rsUser.Fields("EMailPassword").Value

                CurrentUserDepartment = rsUser.Fields("Department").Value
                ' Administrators always get mass update, contact combination and export as "Y" and
                ' deletion not disabled ("N"), whatever their SecUsers row holds.
                If Security.IsAdministrator Then
                    AllowMassUpdateForUser = "Y"
                    AllowContactCombinationForUser = "Y"
                    AllowExportForUser = "Y"
                    DisableRecordDeletionForUser = "N"
                Else
                    AllowMassUpdateForUser = rsUser.Fields("AllowMassUpdate").Value
                    AllowContactCombinationForUser = rsUser.Fields("AllowCombineContacts").Value
                    AllowExportForUser = rsUser.Fields("AllowExport").Value
                    DisableRecordDeletionForUser = rsUser.Fields("DisableDelete").Value
                End If
            End If
        End If

        Sys.ReadPersonalConfiguration()

        ' The flag is cleared before the window is sized, so the sizing happens only on the first
        ' call in a session.
        If InitialLogin Then
            InitialLogin = False

            MainForm.SetWindowDimensions()
        End If

        ' IsLoggedIn is set only here, and only when logins are not disabled and the Results flag
        ' is off.
        If Not DisableLogin And Not isResults Then
            IsLoggedIn = True

            ' Set Last Logged In date to today
            DateLastLogin = Date.Now

            sql = "UPDATE SecUsers " &
                  "SET LastLogin  = " & SWUtilities.SQLDate(Sys.DB_Type, DateLastLogin, DateLastLogin) & ", " &
                  "LastLogout = " & SWUtilities.SQLDate(Sys.DB_Type, Nothing, Nothing) & " " &
                  "WHERE UserID = " & WinAPIUtilities.SQLString(Security.UserID)

            ' From here to the end of the method, runtime errors are skipped, so a failed login
            ' stamp does not stop login.
            On Error Resume Next
            CommonDB.ExecuteSQL(sql)
        End If

        If Sys.Configuration.PreviewNewScreens = "Y" Then
            ResultsAPIController.EnableDataScreens()
        End If
    End Sub

#End Region

#Region " Framework Logins and Updates "

    ''' <summary>
    ''' Only the initial login waits, with no timeout (-1), for the API initialization signal; later
    ''' re-logins show the dialog at once.
    ''' </summary>
    Public Sub ShowLogin(Optional initialLogin As Boolean = True)
        Dim frm As New FrameworkLogin
        If initialLogin Then
            ResultsAPIController._apiInitialized.WaitOne(-1)
        End If
        frm.ShowDialog(_mainForm)
    End Sub

    ''' <summary>
    ''' Both update dialogs wait with no timeout for API initialization before opening modally over
    ''' the main form, and are disposed on return.
    ''' </summary>
    Public Sub ShowOptionalUpdate()
        Using frm As New FrameworkOptionalUpdate
            ResultsAPIController._apiInitialized.WaitOne(-1)
            frm.ShowDialog(_mainForm)
        End Using
    End Sub
    Public Sub ShowUpdate()
        Using frm As New FrameworkUpdate
            ResultsAPIController._apiInitialized.WaitOne(-1)
            frm.ShowDialog(_mainForm)
        End Using
    End Sub

#End Region

    ' Checks for the APC environment variable
    Public Function IsAPC() As Boolean
        ' Returns True if APCXDRIVE is defined at the machine, user or process level. The
        ' non-short-circuit Or queries all three scopes every time.
        If Not Environment.GetEnvironmentVariable("APCXDRIVE",
            EnvironmentVariableTarget.Machine) Is Nothing Or
           Not Environment.GetEnvironmentVariable("APCXDRIVE",
            EnvironmentVariableTarget.User) Is Nothing Or
           Not Environment.GetEnvironmentVariable("APCXDRIVE",
            EnvironmentVariableTarget.Process) Is Nothing _
        Then
            Return True
        Else
            Return False
        End If
    End Function

    Function endpointAccess() As String
        ' The OverrideEndpoint app setting replaces the built-in manifest address when present.
        Dim ep As String = ResultsAppSettingsReader.GetValue("OverrideEndpoint", GetType(String), "https://updates.example/endpoint/latest.json")
        Dim request As HttpWebRequest = WebRequest.Create(ep)
        ' Reads the whole HTTP response body as UTF-8 text. Network or HTTP errors are not caught
        ' here and pass to the caller.
        Using response As HttpWebResponse = request.GetResponse()
            Using sr As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                Dim webAddress As String = sr.ReadToEnd()
                Return webAddress
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Downloads the installer named in the manifest's "Download" field into
    ''' &lt;DataDirectory&gt;\Updates, asks the user to close the program, and exits through
    ''' SystemExit with AUTOUPDATE unless the user cancels at the Outlook prompt.
    ''' </summary>
    Public Sub UpdateWithEndpoint()

        ' Sets the Windows principal policy for the app domain before the download and exit steps
        ' run.
        AppDomain.CurrentDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)

        Dim updatesPath As String = Program.Sys.Configuration.DataDirectory
        Dim updatesDir As String = Directory.CreateDirectory(Path.Combine(updatesPath, "Updates")).FullName
        ' Placed before the Try, so manifest fetch or parse errors reach the caller instead of the
        ' Catch below.
        Dim webAddress As String = endpointAccess()

        Dim Json = JsonConvert.DeserializeObject(webAddress)

        Dim msiUrl As String = Json("Download").ToString()
        Dim fileName = updatesDir & "\Results-Installer.json"
        ' The download is called with overwrite False, so an earlier file at this path is deleted
        ' first so the download can succeed.
        File.Delete(fileName)
        Try
            ' Arguments are: empty user name and password, a progress UI shown, a 10,000 ms
            ' timeout, and no overwrite.
            My.Computer.Network.DownloadFile(
                msiUrl, fileName, "", "", True, 10000, False)

            ' The file lands as .json and is then renamed to .exe; the existing .exe is deleted
            ' first because File.Move fails if the target exists.
            Dim fileName_internal = fileName.Replace(".json", ".exe")
            File.Delete(fileName_internal)
            File.Move(fileName, fileName_internal)

            autoUpdateDownloaded = True
            Dim result = MessageBox.Show("Results needs to be closed in order to install the latest version", "Critical Update", MessageBoxButtons.OK)
            If result = DialogResult.OK Then
                ' Walks the open forms from the last index down, so closing a form does not shift
                ' the indexes still to be visited.
                For frmIndex As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                    If TypeOf Application.OpenForms(frmIndex) Is FrameworkOptionalUpdate OrElse TypeOf Application.OpenForms(frmIndex) Is FrameworkUpdate Then Application.OpenForms(frmIndex).Close()
                Next
                Dim closeResults As Boolean = False

                chooseToUpdate = True
                ' Repeats the prompt while the check reports Outlook as running; Cancel clears
                ' chooseToUpdate and stops the loop, and the update dialogs are then closed by
                ' name.
                While EnsureOutlookIsNotRunningCheck()
                    Dim outlookResult = MessageBox.Show("Outlook appears to be running on your system. This can interfere with the installation. Press Cancel to cancel the installation, or close Outlook and press Okay to continue the installation.", "Outlook is Running", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                    If outlookResult = DialogResult.Cancel Then
                        closeResults = True
                        chooseToUpdate = False
                        Exit While
                    End If
                End While

                If chooseToUpdate Then
                    Program.SystemExit(True, SystemExitType.AUTOUPDATE)
                End If

                If closeResults Then
                    Dim frmName As String
                    Dim frmCounter As Integer
                    For frmCounter = 0 To Application.OpenForms.Count - 1
                        frmName = UCase(Application.OpenForms.Item(frmCounter).Name)
                        Select Case frmName
                            Case "FRAMEWORKOPTIONALUPDATE"
                                Application.OpenForms.Item(frmCounter).Close()
                            Case "FRAMEWORKUPDATE"
                                Application.OpenForms.Item(frmCounter).Close()
                        End Select
                    Next
                End If
            End If

        Catch ex As Exception
            ' On any failure during download or install setup, chooseToUpdate is cleared so
            ' DisplayAutoUpdate does not record the version, and any update dialog is closed.
            chooseToUpdate = False
            Dim frmName As String
            Dim frmCounter As Integer
            For frmCounter = 0 To Application.OpenForms.Count - 1
                frmName = UCase(Application.OpenForms.Item(frmCounter).Name)
                Select Case frmName
                    Case "FRAMEWORKOPTIONALUPDATE"
                        Application.OpenForms.Item(frmCounter).Close()
                    Case "FRAMEWORKUPDATE"
                        Application.OpenForms.Item(frmCounter).Close()
                End Select
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same close, Outlook-check and exit sequence as UpdateWithEndpoint, but downloads
    ''' nothing; it only makes sure the Updates folder exists under the data directory.
    ''' </summary>
    Public Sub UpdateWithLocalPath()

        Dim updatesPath As String = Program.Sys.Configuration.DataDirectory
        If Directory.Exists(updatesPath) Then
            Console.WriteLine("the path exists")
        End If

        Dim updatesDir As String = Directory.CreateDirectory(Path.Combine(updatesPath, "Updates")).FullName
        Console.WriteLine(updatesDir)

        Try
            Dim critResult As DialogResult = MessageBox.Show("Results needs to be closed in order to install the latest version", "Close now?", MessageBoxButtons.OK)
            If critResult = DialogResult.OK Then
                For frmIndex As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                    If TypeOf Application.OpenForms(frmIndex) Is FrameworkOptionalUpdate OrElse TypeOf Application.OpenForms(frmIndex) Is FrameworkUpdate Then Application.OpenForms(frmIndex).Close()
                Next
                Dim closeResults As Boolean

                chooseToUpdate = True
                While EnsureOutlookIsNotRunningCheck()
                    Dim outlookResult = MessageBox.Show("Outlook appears to be running on your system. This can interfere with the installation. Press Cancel to cancel the installation, or close Outlook and press Okay to continue the installation.", "Outlook is Running", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                    If outlookResult = DialogResult.Cancel Then
                        closeResults = True
                        chooseToUpdate = False
                        Exit While
                    End If
                End While
                If chooseToUpdate Then
                    Program.SystemExit(True, SystemExitType.AUTOUPDATE)
                End If

                If closeResults Then
                    Dim frmName As String
                    Dim frmCounter As Integer
                    For frmCounter = 0 To Application.OpenForms.Count - 1
                        frmName = UCase(Application.OpenForms.Item(frmCounter).Name)
                        Select Case frmName
                            Case "FRAMEWORKOPTIONALUPDATE"
                                Application.OpenForms.Item(frmCounter).Close()
                            Case "FRAMEWORKUPDATE"
                                Application.OpenForms.Item(frmCounter).Close()
                        End Select
                    Next
                End If
            End If
        Catch ex As Exception
            chooseToUpdate = False
            Dim frmName As String
            Dim frmCounter As Integer
            For frmCounter = 0 To Application.OpenForms.Count - 1
                frmName = UCase(Application.OpenForms.Item(frmCounter).Name)
                Select Case frmName
                    Case "FRAMEWORKOPTIONALUPDATE"
                        Application.OpenForms.Item(frmCounter).Close()
                    Case "FRAMEWORKUPDATE"
                        Application.OpenForms.Item(frmCounter).Close()
                End Select
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Reads the version stored in keyvaluestore. Returns True only when that version is newer than
    ''' the running assembly, and in that case also sets criticalUpdate and autoUpdateDownloaded. A
    ''' missing row sets addToDB and returns False.
    ''' </summary>
    Public Function dbComparison() As Boolean
        Dim sql = "SELECT store_value FROM keyvaluestore WHERE store_key = 'version'"
        Dim dbResult As List(Of Dictionary(Of String, Object)) = DatabaseHelper.Read(sql, Nothing, False)
        If dbResult.Count = 0 Then
            'There is no data within keyvaluestore.
            'Add field to keyvaluestore that will allow transfer of new version data to be updated.
            addToDB = True
            Return False
        Else
            Dim maj_a As Integer = My.Application.Info.Version.Major
            Dim min_a As Integer = My.Application.Info.Version.Minor
            Dim build_a As Integer = My.Application.Info.Version.Build
            Dim rev_a As Integer = My.Application.Info.Version.Revision
            Dim dbVersion As String() = dbResult(0)("store_value").Split(New Char() {"."c})
            ' Returns False for a stored value without exactly four dotted parts, for example
            ' "5.1.0", so the conversions below do not index past the array.
            If Not dbVersion.Length = 4 Then
                Return False
            End If

            Dim maj_c As Integer = Convert.ToInt32(dbVersion(0))
            Dim min_c As Integer = Convert.ToInt32(dbVersion(1))
            Dim build_c As Integer = Convert.ToInt32(dbVersion(2))
            Dim rev_c As Integer = Convert.ToInt32(dbVersion(3))

            If AssemblyVsCurrent(maj_a, min_a, build_a, rev_a, maj_c, min_c, build_c, rev_c) Then ' check to see if version is okay
                Return False
            Else
                criticalUpdate = True
                autoUpdateDownloaded = True
                Return True
            End If
        End If
    End Function

    Public Sub DisplayAutoUpdate()

        ' The whole check is skipped when APCXDRIVE is defined in any scope.
        If Not IsAPC() Then

            isAdmin = CheckUser()
            If isAdmin = True Then
                versionComparison = VersionCompare()
                Dim resultsCount As Integer
                ' Waits for API initialization before dbComparison reads the database.
                ResultsAPIController._apiInitialized.WaitOne(-1)
                ' A stored database version newer than the assembly turns an optional update into
                ' a required one. This only has an effect when the manifest also reports an update
                ' (versionComparison True).
                If dbComparison() = True AndAlso Not criticalUpdate Then
                    criticalUpdate = True
                End If

                If versionComparison = True Then
                    If criticalUpdate = True Then
                        ShowUpdate()
                        ' After the required dialog closes, addToDB records whether the 'version'
                        ' row is still missing.
                        resultsCount = DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM keyvaluestore WHERE store_key = 'version'", Nothing)
                        If resultsCount = 0 Then
                            addToDB = True
                        Else
                            addToDB = False
                        End If
                    Else
                        ShowOptionalUpdate()
                        'add version to db only if user transfers. 
                        ''Use chooseToUpdate with optional update
                        If chooseToUpdate = True Then
                            resultsCount = DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM keyvaluestore WHERE store_key = 'version'", Nothing)
                            If resultsCount = 0 Then
                                addToDB = True
                            Else
                                addToDB = False
                            End If
                        End If

                    End If
                End If
            Else
                ' Non-administrators never query the manifest; they see the required dialog only
                ' when the stored database version is newer than the assembly.
                Dim additionalDBcheck As String = dbComparison()
                If additionalDBcheck = True Then
                    ShowUpdate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A full connection string in the configuration always takes priority; it is decrypted with
    ''' xx_uncryptHigh when EncryptConnectionInfo is "Y".
    ''' </summary>
    Public Function GetConnectionString() As String
        If Not String.IsNullOrWhiteSpace(Sys.Configuration.ConnectionString) Then
            If Sys.Configuration.EncryptConnectionInfo = "Y" Then
                Return SWUtilities.xx_uncryptHigh(Sys.Configuration.ConnectionString, False)
            Else
                Return Sys.Configuration.ConnectionString
            End If
        Else
            ' Otherwise the string is built from its parts, each passed through xx_uncrypt when
            ' encryption is on. Example, unencrypted with Windows authentication:
            ' "DATABASE=Db;SERVER=Srv;TRUSTED_CONNECTION=Yes".
            GetConnectionString = "DATABASE=" & If(Sys.Configuration.EncryptConnectionInfo = "Y", SWUtilities.xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
            GetConnectionString &= ";SERVER=" & If(Sys.Configuration.EncryptConnectionInfo = "Y", SWUtilities.xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)

            ' Only "Y" selects a trusted connection; any other value adds UID and PWD from the
            ' configured SQL user name and password.
            If Sys.Configuration.WindowsAuth = "Y" Then
                GetConnectionString &= ";TRUSTED_CONNECTION=Yes"
            Else
                GetConnectionString &= ";TRUSTED_CONNECTION=No"
                GetConnectionString &= ";UID=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", SWUtilities.xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
                GetConnectionString &= ";PWD=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", SWUtilities.xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
            End If
        End If
    End Function
End Module
