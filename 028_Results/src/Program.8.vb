' Handles activation codes, application shutdown and exclusive database access. SetVersionInfo
' copies registration details from an SKCLNET.LFile into the shared Sys object. It then uses the
' numeric activation code to set the edition and the floating-user count. SystemExit is the
' shutdown path: it shows whatever dialogs its exit type asks for, saves the logout time and
' closes forms through SystemCloseAllForms. It can also start an updater, and it then releases the
' database layers and ends the process. SystemLock asks the user to confirm and then reopens the
' database connection with exclusive access. These methods share module-level state such as Sys,
' CommonDB, RefCommonDB, ConfigCommonDB and _mainForm.
Imports System.IO
Imports LorraTia.Results.Licensing.Client
Imports CommonDBLayer

Partial Module Program


#Region "Globals for Database and User Info"

   ''' <summary>
   ''' Third database layer, closed during SystemExit inside its own Try and then set to Nothing. A
   ''' failure closing it, including the field never having been assigned, does not stop the rest of
   ''' the cleanup.
   ''' </summary>
   Public ConfigCommonDB As clsCommonDBLayer

#End Region

#Region "Activation Global Methods"

   ''' <summary>
   ''' Applies one activation code to the license state. Registration fields are copied first, and
   ''' then the Select Case on eventNum sets the edition and user count. When setLFile is False only
   ''' Sys is updated, and the license file and the branch messages are left alone. Returns True
   ''' only for codes 10, 11, 16, 17, 20, 21, 30 and 31. Add-on, demo-extension and unknown codes
   ''' return False even when they took effect.
   ''' </summary>
   Public Function SetVersionInfo(ByRef eventNum As Integer,
                                  ByRef optionPack As Integer,
                                  ByVal setLFile As Boolean, ByVal LFileMain As SKCLNET.LFile) As Boolean
      Dim validCode As Boolean = True

      Sys.LIC_RegName = Trim(LFileMain.RegUser)
      Sys.LIC_RegCompany = Trim(LFileMain.RegCompany)
      Sys.LIC_RegAddress1 = Trim(LFileMain.RegAddress1)
      Sys.LIC_RegAddress2 = Trim(LFileMain.RegAddress2)
      If Len(Trim(LFileMain.RegAddress3)) > 0 Then
         Sys.LIC_RegAddress3 = Trim(LFileMain.RegAddress3)
         Sys.LIC_RegAddress4 = Trim(LFileMain.RegPhone1) & "  " & Trim(LFileMain.RegPhone2)
      Else
         Sys.LIC_RegAddress3 = Trim(LFileMain.RegPhone1) & "  " & Trim(LFileMain.RegPhone2)
         Sys.LIC_RegAddress4 = " "
      End If
      ' Serial is left unchanged when there is no serial text. Otherwise the text and number are
      ' concatenated: text AB with number 123 gives AB123.
      If Len(Trim(LFileMain.SerialText)) > 0 Then
         Sys.LIC_Serial = Trim(LFileMain.SerialText) & CStr(LFileMain.SerialNum)
      End If

      ' A stored allowance of 0 is raised to 1, so the license does not report zero floating
      ' users. Any other value passes through unchanged.
      LFileMain.FloatingUsersAllowed = CInt(IIf(LFileMain.FloatingUsersAllowed = 0, 1, LFileMain.FloatingUsersAllowed))

      'set feature availability
      Sys.LIC_IsNetwork = True

      'Options Pack code not present in DB
      Sys.LIC_OptionsPack = True

      'Query Builder #10 code not present in DB
      Sys.LIC_QueryBuilder = True

      'Spell Check #11 code not present in DB
      Sys.LIC_SpellCheck = True

      'MS Word 2003 Interface Components # 14
      Sys.LIC_MSWord_Support = True

      'Export Reports # 29 code not present in DB
      Sys.LIC_ExportReports = True

      'Zip Code Lookup # 52 code not present in DB
      Sys.LIC_ZipCodeLookup = True

      ' optionPack reaches the caller through ByRef and is set to 30 on every call, whatever the
      ' code.
      optionPack = 30

      ' Base codes set the edition type code and clear the demo flag even when setLFile is False.
      ' Add-on codes only raise the user count, and only when the current type code matches their
      ' edition. A base code must therefore have set LIC_TypeCode before an add-on code is
      ' applied.
      Select Case eventNum
         '******************************************
         '*                                        *
         '* CRM Edition                            *
         '*                                        *
         '******************************************
         'Standard Module License plus 1 user
         Case 10
            Sys.LIC_TypeCode = "STD"
            Sys.LIC_IsDemo = False
            If setLFile Then
               ' Each base activation calls SetUserNumber(4, 1) and then sets the floating count
               ' to the purchased figure, replacing any earlier count instead of adding to it.
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 1
               MsgBox("Thank you for purchasing the Results CRM 1-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'CRM Edition Standard Module License plus 3 users
         Case 11
            Sys.LIC_TypeCode = "STD"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 3
               MsgBox("Thank you for purchasing the Results CRM 3-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'CRM Edition Plus 5 more Users License Addition -- plus 5 users
         Case 12
            If setLFile Then
               If Sys.LIC_TypeCode = "STD" Then
                  ' Add-ons are cumulative: a 3-user STD license given code 12 goes from 3 to 8
                  ' users, and applying the code again gives 13.
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 5
                  MsgBox("Thank you for purchasing the Results CRM Additional 5-User License! Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
               Else
                  MsgBox("Activation Code # 12 will be ignored -- this is not a CRM Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            ' Reported as False whether or not the addition was applied, so callers cannot tell an
            ' add-on from a rejected code by the return value.
            validCode = False
         'CRM Edition Plus 3 more Users License Addition -- plus 3 users
         Case 13
            If setLFile Then
               If Sys.LIC_TypeCode = "STD" Then
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 3
                  MsgBox("Thank you for purchasing the Results CRM Additional 3-User License! Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
               Else
                  MsgBox("Activation Code # 12 will be ignored -- this is not a CRM Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False
         '******************************************
         '*                                        *
         '* CRM PLUS EDITION                       *
         '*                                        *
         '******************************************
         'CRM Plus License plus 1 user
         Case 16
            ' PLUS codes mirror the STD ones; only the type code checked by the add-ons 18 and 19
            ' differs.
            Sys.LIC_TypeCode = "PLUS"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 1
               MsgBox("Thank you for purchasing the Results CRM Plus 1-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'CRM Plus License plus 3 users
         Case 17
            Sys.LIC_TypeCode = "PLUS"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 3
               MsgBox("Thank you for purchasing the Results CRM Plus 3-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'CRM Plus Edition Plus 5 more Users License Addition --- plus Add 5 users
         Case 18
            If setLFile Then
               If Sys.LIC_TypeCode = "PLUS" Then
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 5
                  MsgBox("Thank you for purchasing the Results CRM Plus Additional 5-User License! Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
               Else
                  MsgBox("Activation Code # 12 will be ignored -- this is Not a CRM Plus Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False
         'CRM Plus Edition Plus 3 more Users License Addition -- plus Add 3 users
         Case 19
            If setLFile Then
               If Sys.LIC_TypeCode = "PLUS" Then
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 3
                  MsgBox("Thank you for purchasing the Results CRM Plus Additional 3-User License!  Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
               Else
                  MsgBox("Activation Code # 12 will be ignored -- this is Not a CRM Plus Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False

         '******************************************
         '*                                        *
         '* BUSINESS SUITE EDITION                 *
         '*                                        *
         '******************************************
         'Business Suite License with 1 User
         Case 20
            ' Only the Business Suite and Field Service codes set EXE_Description; the CRM codes
            ' leave it as it was.
            Sys.EXE_Description = "Business Suite Single-User License"
            Sys.LIC_TypeCode = "PRO"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 1
               MsgBox("Thank you for purchasing the Results Business Suite 1-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'Business Suite License with 3 Users
         Case 21
            Sys.EXE_Description = "Business Suite License"
            Sys.LIC_TypeCode = "PRO"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 3
               MsgBox("Thank you for purchasing the Results Business Suite 3-User License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'Business Suite License plus 5 more Users License Addition -- plus 5 users
         Case 22
            If setLFile Then
               If Sys.LIC_TypeCode = "PRO" Then
                  MsgBox("Thank you for purchasing the Results Business Suite Additional 5-User License! Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
                  ' Here the message is shown before the count is raised, the reverse of the CRM
                  ' add-ons; the resulting count is the same.
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 5
               Else
                  MsgBox("Activation Code # 22 will be ignored -- this is not a Business Suite Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False
         'Business Suite Edition plus 3 Additional Users License Addition -- plus 3 users
         Case 23
            If setLFile Then
               If Sys.LIC_TypeCode = "PRO" Then
                  MsgBox("Thank you for purchasing the Results Business Suite Additional 3-User License! Your product has been successfully activated.",
                  MsgBoxStyle.Exclamation, "Product Activation")
                  LFileMain.FloatingUsersAllowed = LFileMain.FloatingUsersAllowed + 3
               Else
                  MsgBox("Activation Code # 22 will be ignored -- this is not a Business Suite Edition of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False

         '******************************************
         '*                                        *
         '* FIELD SERVICE MANAGER EDITION          *
         '*                                        *
         '******************************************
         'Field Service Module License with 1 User
         Case 30
            ' Field Service has no add-on codes here; its two codes differ only in the user count
            ' of 1 or 3.
            Sys.EXE_Description = "Field Service License"
            Sys.LIC_TypeCode = "FSM"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 1
               MsgBox("Thank you for purchasing the Results Field Service License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If
         'Field Service Edition Plus 3 Additional Users License -- plus 3 users
         Case 31
            Sys.EXE_Description = "Field Service License"
            Sys.LIC_TypeCode = "FSM"
            Sys.LIC_IsDemo = False
            If setLFile Then
               LFileMain.SetUserNumber(4, 1)
               LFileMain.FloatingUsersAllowed = 3
               MsgBox("Thank you for purchasing the Results Field Service License! Your product has been successfully activated.",
               MsgBoxStyle.Exclamation, "Product Activation")
            End If

         '******************************************
         '*                                        *
         '* DEMO EDITION                           *
         '*                                        *
         '******************************************
         'Extend the Demo Period by 15 days
         Case 50
            If setLFile Then
               ' The extension applies only while the copy is still flagged as a demo; any base
               ' code above clears that flag.
               If Sys.LIC_IsDemo Then
                  ' ExpireDateHard is held as a string. It is parsed with CDate, moved 15 days
                  ' later and written back with CStr, so both conversions follow the current
                  ' culture's date format. A value CDate cannot parse raises an exception out of
                  ' this function.
                  LFileMain.ExpireDateHard = CStr(DateAdd(DateInterval.Day, 15, CDate(LFileMain.ExpireDateHard)))
                  MsgBox("The Activation period has been extended by 15 days!",
                  MsgBoxStyle.Exclamation, "Product Activation")
               Else
                  MsgBox("Activation Code # 50 will be ignored -- This is a licensed copy of Results!",
                  MsgBoxStyle.Exclamation, "Activation Failed")
               End If
            End If
            validCode = False
         Case Else
            ' Unknown codes show this message even when setLFile is False, unlike the other
            ' branches, whose messages depend on setLFile.
            MsgBox("Invalid Activation Code #" & eventNum & "!  Activation Code will be ignored.",
            MsgBoxStyle.Exclamation, "Activation Failed")
            validCode = False
      End Select

      ' Called after the edition fields are updated, so anything it reads from Sys sees the new
      ' type code and description.
      Call SetLicenseName()

      'Add Company Name to ProgramOptions
      If (Sys.LIC_IsDemo = False) Then
         If (Sys.Configuration.FormHeaderLine01 = "Your Company Name") Then
            Sys.Configuration.FormHeaderLine01 = Sys.LIC_RegCompany
            Sys.Configuration.FormHeaderLine02 = Sys.LIC_RegAddress1
            Sys.Configuration.FormHeaderLine03 = Sys.LIC_RegAddress2
            Sys.Configuration.FormHeaderLine04 = Sys.LIC_RegAddress3
            Sys.Configuration.FormHeaderLine05 = " "
            Sys.Configuration.FormHeaderLine06 = LFileMain.RegPhone1
            Sys.Configuration.FormHeaderLine07 = LFileMain.RegPhone2
            Sys.Configuration.FormHeaderLine08 = ""
            Sys.Configuration.FormHeaderLine09 = ""
            Sys.Configuration.FormHeaderLine10 = ""
            Sys.Configuration.FormHeaderLine11 = ""
            Sys.Configuration.FormHeaderLine12 = ""
            Sys.Configuration.FormHeaderLine13 = ""
            Sys.Configuration.FormHeaderLine14 = ""
            Sys.Configuration.FormHeaderLine15 = ""
         End If
      End If

      Return validCode

   End Function

#End Region

   ''' <summary>
   ''' Closes each open form except those named MAINFORM or FRAMEWORKLOGIN, compared
   ''' case-insensitively, one form per pass. After each close the OpenForms collection has changed,
   ''' so the scan restarts. Returns False as soon as a form is still counted after Close and
   ''' Dispose, after asking the user to close it by hand.
   ''' </summary>
   Function SystemCloseAllForms() As Boolean
      Dim success As Boolean = True
      Dim done As Boolean = False
      Dim i As Integer
      Dim usercount As Integer
      Dim formName As String

      While Not done
         done = True

         Dim openFormCount As Integer = Application.OpenForms.Count - 1

         ' Walking from the last index down means the most recently opened form is tried first.
         For i = openFormCount To 0 Step -1
            Dim form = Application.OpenForms(i)
            formName = Application.OpenForms(i).Name
            If UCase(formName) <> "MAINFORM" AndAlso UCase(formName) <> "FRAMEWORKLOGIN" Then
               ' Comparing this count with the count after closing is how the loop tells whether
               ' the form really went away.
               usercount = Application.OpenForms.Count
               form.Close()
               Application.DoEvents() 'give windows a chance to process the command on the user's form
               ' If Close was cancelled or left the form alive, Dispose is used to force it away.
               If Not form.IsDisposed Then
                  form.Dispose()
                  Application.DoEvents()
               End If
               If usercount = Application.OpenForms.Count Then
                  If formName = form.Name Then
                     MsgBox("The current form (" & formName & ") could not be closed automatically." & vbCrLf & vbCrLf & "Please close this form manually.", vbOKOnly, "Unable to Auto Close a Form")
                     success = False
                     ' GoTo leaves both the For and the While in one step, keeping success False.
                     GoTo exit_while
                  End If
               End If
               ' A form was removed, so the indexes into OpenForms are stale and the While loop
               ' starts a new pass.
               done = False
               Exit For
            End If
         Next
      End While
exit_while:

      SystemCloseAllForms = success

   End Function

   ''' <summary>
   ''' Shows the warning once for each process named outlook and then calls SystemExit with default
   ''' arguments. That call returns at once unless QuickAdd is True or a FrameworkLogin form is
   ''' open, so the warning can repeat for each matching process.
   ''' </summary>
   Sub EnsureOutlookIsNotRunning()
      Dim processes = Process.GetProcessesByName("outlook")

      For Each p In processes
         MessageBox.Show("Outlook appears to be running on your system. This can interfere with the installation. Please close Outlook before running the installer.", "Outlook is Running", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
         SystemExit(False)
      Next
   End Sub

   ''' <summary>
   ''' The same scan without the message: returns True when at least one process named outlook was
   ''' found, after calling SystemExit for each one.
   ''' </summary>
   Function EnsureOutlookIsNotRunningCheck() As Boolean
      Dim processes = Process.GetProcessesByName("outlook")
      Dim found As Boolean = False

      For Each p In processes
         SystemExit(False)
         found = True
      Next

      EnsureOutlookIsNotRunningCheck = found
   End Function

   ''' <summary>
   ''' exitType selects which dialogs appear before the process ends. CONFIG_RESTART, NO_INI_FILE
   ''' and DB_CONNECT are turned into CONTACT_SILENT after their own dialog, so the About form
   ''' follows them. If some form cannot be closed and forcedShutdown is False, the method returns
   ''' and the application keeps running.
   ''' </summary>
   Sub SystemExit(Optional ByVal forcedShutdown As Boolean = False, Optional ByVal exitType As SystemExitType = SystemExitType.NORMAL)

      ' With QuickAdd False, a call is ignored unless a FrameworkLogin form is open; AUTOUPDATE
      ' and DB_CONNECT exits pass this check regardless.
      If QuickAdd = False AndAlso
         exitType <> SystemExitType.AUTOUPDATE AndAlso
         exitType <> SystemExitType.DB_CONNECT AndAlso
         Not Application.OpenForms.OfType(Of FrameworkLogin)().Any() Then
         Exit Sub
      End If

      'Exit the application and close the database connection
      Dim keepRunning As Boolean = False
      ' The outer Catch swallows any error from the dialogs, the logout update or the cleanup, so
      ' the Finally block and the process exit still run.
      Try
         If exitType = SystemExitType.CONFIG_RESTART Then

            ' Using disposes the configuration form as soon as its dialog closes, before the next
            ' dialog is shown.
            Using form As New ConfigOptionsForm()

               form.FileLocationsOnly = True
               form.ShowDialog(_mainForm)

            End Using

            MsgBox("The application will be terminated so that you can start-it up again with" &
            " the saved/updated Configuration Options." & vbCrLf & vbCrLf & "The Support & Contact information will now be" &
            " displayed, in case you wish to  us with this issue.", vbOKOnly, "Restart Application")
            ' Rewriting exitType here is what makes the later About-form check fire.
            exitType = SystemExitType.CONTACT_SILENT
         End If

         If exitType = SystemExitType.NO_INI_FILE Then
            MsgBox("The INI file could not be loaded.  Please change the Results shortcut to point to the correct INI file.", vbOKOnly, "Results INI file could not be loaded")
            exitType = SystemExitType.CONTACT_SILENT
         End If

         If exitType = SystemExitType.DB_CONNECT Then
            Using form As New ConfigOptionsForm()

               form.DBConnectOnly = True
               form.ShowDialog(_mainForm)

            End Using

            MsgBox("The application will be terminated so that you can start-it up again with" &
            " the saved/updated Configuration Options.", vbOKOnly, "Restart Application")
            exitType = SystemExitType.CONTACT_SILENT
         End If

         ' CONTACT shows an explanatory message first, while CONTACT_SILENT goes straight to the
         ' About form.
         If exitType = SystemExitType.CONTACT Then
            MsgBox("The Support & Contact information will be displayed next if you wish to notify us of this issue.", vbOKOnly, "Support & Contact Information")
         End If
         If exitType = SystemExitType.CONTACT OrElse exitType = SystemExitType.CONTACT_SILENT Then
            Using form As New AboutForm

               form.ShowDialog(_mainForm)

            End Using
         End If

         If exitType = SystemExitType.ACTIVATION Then
            Using form As New ActivationForm

               form.ShowDialog(_mainForm)

            End Using
         End If

         'Save Last Logout Time
         If IsLoggedIn Then
            Dim sql As String
            'save last updated date/time in file record
            sql = "UPDATE SecUsers" &
                  " SET LastLogout = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) &
                  " WHERE UserID = " & WinAPIUtilities.SQLString(Security.UserID)
            ' The logout time is written while CommonDB is still open, before the connections are
            ' closed below. The user id goes through SQLString and the time through SQLDate for
            ' the configured database type.
            CommonDB.ExecuteSQL(sql)
         End If

         ' A form that cannot be closed stops shutdown unless forcedShutdown is True. keepRunning
         ' makes the Finally block skip CEF shutdown and main-form disposal, and Exit Sub also
         ' skips Application.Exit and the kill after the Try.
         If Not SystemCloseAllForms() Then
            If Not forcedShutdown Then
               keepRunning = True
               Exit Sub
            End If
         End If

         'check for auto updates and run installer
         If exitType = SystemExitType.AUTOUPDATE Then
            Dim startInfo As New ProcessStartInfo

            ' The installer path is the Updates folder under the data directory.
            startInfo.FileName = Path.Combine(Sys.Configuration.DataDirectory, "Updates\Results-Installer.exe")
            Dim s As String
            s = Sys.Configuration.SqlServer
            ' Each value is wrapped in double quotes, with embedded quotes escaped as
            ' backslash-quote, so a value containing spaces stays one argument.
            s = """" & s.Replace("""", "\""") & """"
            Dim d As String
            d = Sys.Configuration.SqlDatabase
            d = """" & d.Replace("""", "\""") & """"
            Dim su As String
            su = Sys.Configuration.SqlUsername
            su = """" & su.Replace("""", "\""") & """"
            Dim sp As String
            sp = Sys.Configuration.SqlPassword
            sp = """" & sp.Replace("""", "\""") & """"
            Dim w As String
            w = Sys.Configuration.WindowsAuth
            w = """" & w.Replace("""", "\""") & """"
            Dim exd As String
            exd = Sys.Dir_EXE
            ' A trailing backslash is removed before quoting, because next to the closing quote it
            ' would escape it; C:\App\ is passed as "C:\App".
            If exd.EndsWith("\") Then
               exd = exd.Substring(0, exd.Length - 1)
            End If
            exd = """" & exd.Replace("""", "\""") & """"
            Dim dad As String
            dad = Sys.Configuration.DataDirectory
            If dad.EndsWith("\") Then
               dad = dad.Substring(0, dad.Length - 1)
            End If
            dad = """" & dad.Replace("""", "\""") & """"
            Dim iniPath As String = Sys.INIPath
            iniPath = """" & iniPath.Replace("""", "\""") & """"
            ' The installer receives eight positional arguments in this order: server, database,
            ' user name, password, Windows authentication setting, program folder, data folder and
            ' INI path.
            startInfo.Arguments = s & " " & d & " " & su & " " & sp & " " & w & " " & exd & " " & dad & " " & iniPath
            ' The arguments this process was started with are passed on after the fixed ones,
            ' each wrapped in double quotes; trailing backslashes are doubled so they do not escape
            ' the closing quote.
            For Each arg In Environment.GetCommandLineArgs.Skip(1).ToArray
               ' For example, an argument ending in one backslash, C:\Data\, is passed as
               ' "C:\Data\\".
               startInfo.Arguments = startInfo.Arguments & " """ & System.Text.RegularExpressions.Regex.Replace(arg.Replace("""", "\"""), "(\\+)$", "$1$1") & """"
            Next

            ' The installer is started before the connections close and this process ends; nothing
            ' waits for it.
            Process.Start(startInfo)
         End If

         'Close DB Connection
         CommonDB.CloseConnection()
         ' CommonDB and RefCommonDB are closed outside any inner Try. A failure there jumps to the
         ' outer Catch and skips the rest of this block, including clearing the globals.
         RefCommonDB.CloseConnection()
         Try
            ConfigCommonDB.CloseConnection()
         Catch ex As Exception

         End Try
         CommonDB = Nothing
         RefCommonDB = Nothing
         ConfigCommonDB = Nothing
         Security = Nothing
         ' Sys is cleared here, so any code running after this point cannot read configuration or
         ' license state.
         Sys = Nothing

         BelnoRen.BelnoRen_Close()

         Cursor.Current = System.Windows.Forms.Cursors.Default
      Catch ex As Exception

      Finally
         If Not keepRunning Then
         ' Skipped when a form could not be closed, so a running application is left intact.
         Try
            ' Invoke runs the CEF shutdown on the main form's thread and waits for it to
            ' finish.
            _mainForm.Invoke(
               Sub()
                  Try
                     CefSharp.Cef.Shutdown()
                  Catch ex As Exception
                  End Try
               End Sub)
         Catch
         End Try

         Try
            ' The licensing client is told about the exit before the main form is disposed.
            LicensingClient.TriggerApplicationExit()
         Catch
         End Try

         If Not _mainForm Is Nothing Then
            If Not _mainForm.IsDisposed Then
               _mainForm.Dispose()
            End If
         End If
         End If
      End Try

      ' Kill after Application.Exit ends the process even if a message loop or a foreground thread
      ' would keep it alive.
      Application.Exit()
      If Process.GetCurrentProcess IsNot Nothing Then
         Process.GetCurrentProcess.Kill()
      End If

   End Sub

   ''' <summary>
   ''' Asks for exclusive use of the database, prompting for confirmation first on a network
   ''' license. Returns True when the user confirmed and exclusive access was obtained. It also
   ''' returns True whenever isRequired is False, whatever the user answered.
   ''' </summary>
   Public Function SystemLock(Optional ByVal isRequired As Boolean = True) As Boolean
      Dim confirm As Boolean
      Dim users As Integer
      Dim msg As String
      If Sys.LIC_IsNetwork Then
         '   don't count the user that is currently in the system
         users = CInt(IIf(LIC_GetUsersLoggedOn() > 1, LIC_GetUsersLoggedOn() - 1, 0))
         If isRequired Then
            If users = 0 Then
               msg = "This feature requires an Exclusive System Access." & vbCrLf & vbCrLf & "Currently there are no other Users logged into Results." & vbCrLf & vbCrLf & "Do you wish to Proceed?"
            Else
               msg = "This feature requires an Exclusive System Access." & vbCrLf & vbCrLf & "There are currently " & users & " additional users logged on to the Results Database." & vbCrLf & "You need to make sure that these users are logged off (Exited) Results, before you can proceed." & vbCrLf & vbCrLf & "Have all other users Exited Results?"
            End If
            confirm = (MsgBox(msg, MsgBoxStyle.YesNo, "Exclusive System Access Required") = MsgBoxResult.Yes)
         Else
            If users = 0 Then
               msg = "It is strongly recommended, but not Required, that you have an Exclusive System Access to run this feature." & vbCrLf & vbCrLf & "Currently there are No other Users logged into Results." & vbCrLf & vbCrLf & "Do you wish to Proceed?"
            Else
               msg = "It is strongly recommended, but not Required, that you have an Exclusive System Access to run this feature." & vbCrLf & vbCrLf & "There are currently " & users & " additional users logged on to the Results Database." & vbCrLf & "It is recommended that you ask these users to log off (Exit) Results, before you proceed." & vbCrLf & vbCrLf & "Do you wish to Proceed?"
            End If
            confirm = (MsgBox(msg, MsgBoxStyle.YesNo, "Exclusive System Access Recommended") = MsgBoxResult.Yes)
         End If
      Else
         ' Without a network license no prompt is shown: a required lock goes straight to the
         ' exclusive connection, and an optional one skips it.
         confirm = isRequired
      End If
      If confirm Then
         'close DB Connection
         Try
            ' The current connections are closed before reconnecting; any error closing them is
            ' ignored, so the reconnect is still attempted.
            CommonDB.CloseConnection()
            RefCommonDB.CloseConnection()
         Catch
         End Try
         Dim goodAccess As Boolean
         ' The first attempt passes True as the second argument. On failure the same call is
         ' repeated with False to reconnect without it.
         goodAccess = SetCommonDBConnection(True, True, "")
         If goodAccess = False Then
            '   could not get exclusive access
            If isRequired Then
               MsgBox("Exclusive use of the Database could not be obtained at this time!" & vbCrLf & vbCrLf & "Please have all users exit the system and try this feature again!", MsgBoxStyle.Critical, "Connection Failure")
               ' Only a required lock reports failure here; an optional one keeps confirm True,
               ' and the caller goes on with the fallback connection.
               confirm = False
            End If
            goodAccess = SetCommonDBConnection(True, False, "")
         End If
      End If
      Return confirm OrElse Not isRequired
   End Function

End Module
