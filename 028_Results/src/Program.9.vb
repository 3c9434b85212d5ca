' Handles sign-in, database reconnection, top-level error handling and two data helpers for the
' shared Program module. SystemLogin shows the login dialog, then loads the user's mail settings
' and permission flags from SecUsers and may stamp login times. SystemUnLock drops and reopens the
' shared connections. Two handlers catch unhandled exceptions: the thread handler filters known
' patterns and shows an error form, and the domain handler writes the exception to a JSON file and
' the event log. Both call SystemExit if the handler itself fails. CheckDefaults converts stored
' mail credentials once, and IsCategoryAnActivityType looks categories up in a caret-delimited
' list.
Imports System.Reflection
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports LorraTia.Results.Framework.Integrations
Imports System.ServiceProcess

Partial Module Program

	''' <summary>
	''' Version strings that Application_ThreadException appends to the error report; they are not
	''' set anywhere in this file.
	''' </summary>
	Public G_strREFVer As String
	Public G_strDataVer As String
	Public G_strDConvVer As String


#Region "Singletons"
#End Region
  ''' <summary>
  ''' By default a failed or cancelled login ends the program; with exitSystemIfCancelled False the
  ''' sub just returns, leaving the session state untouched. Open forms are closed only after a
  ''' successful login.
  ''' </summary>
  Public Sub SystemLogin(Optional exitSystemIfCancelled As Boolean = True)

		Dim strSQL As String = ""
		Dim adoOutcomesLkUp As CommonDBLayer.Arrayset = Nothing
		Dim DateTempLast As Date
		Dim DateTempOut As Date

		Using fLogin As New SecurityLoginForm
			fLogin.ShowDialog(_mainForm)

			If fLogin.LoginSucceeded = False Then
				If exitSystemIfCancelled Then
					If QuickAdd = True Then
						MsgBox("Quick-Add failed to log into Results. Please verify your User Name, Password and INI file settings in the Results QuickAdd Configuration Screen.",
					MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
					"Failed to Login into Results")
					End If

					SystemExit(True, SystemExitType.NORMAL)

				End If

				Exit Sub
			End If

			fLogin.Close()
			SystemCloseAllForms()
		End Using

		strSQL = "SELECT EMailUser, EMailPassword, LastLogin, LastLogout, Department, DisableDelete, AllowMassUpdate, AllowExport, " &
			 "AllowCombineContacts FROM "
		strSQL = strSQL & "SecUsers WHERE UserID = " & WinAPIUtilities.SQLString(Security.UserID)


		' If the query fails or no row matches the user, mail settings and permission flags keep
		' their previous values, but personal configuration and window sizing still run below.
		If CommonDB.OpenArraySet(strSQL, adoOutcomesLkUp) Then
			If Not adoOutcomesLkUp.IsEmptySet Then
				Sys.Configuration.MailUserName = adoOutcomesLkUp.Fields("EMailUser").Value
				Sys.Configuration.MailPassWord = adoOutcomesLkUp.Fields("EMailPassword").Value
				' When the column is NULL the variable keeps its default Date value.
				DateTempLast = IIf(IsDBNull(adoOutcomesLkUp.Fields("LastLogin").Value), DateTempLast, adoOutcomesLkUp.Fields("LastLogin").Value)
				DateTempOut = IIf(IsDBNull(adoOutcomesLkUp.Fields("LastLogout").Value), DateTempOut, adoOutcomesLkUp.Fields("LastLogout").Value)


				CurrentUserDepartment = adoOutcomesLkUp.Fields("Department").Value

				' Administrators get every permission regardless of the stored columns; the flags
				' are "Y"/"N" strings.
				If Security.IsAdministrator Then
					AllowMassUpdateForUser = "Y"
					AllowContactCombinationForUser = "Y"
					AllowExportForUser = "Y"
					DisableRecordDeletionForUser = "N"
				Else
					AllowMassUpdateForUser = adoOutcomesLkUp.Fields("AllowMassUpdate").Value
					AllowContactCombinationForUser = adoOutcomesLkUp.Fields("AllowCombineContacts").Value
					AllowExportForUser = adoOutcomesLkUp.Fields("AllowExport").Value
					DisableRecordDeletionForUser = adoOutcomesLkUp.Fields("DisableDelete").Value
				End If
			End If
		End If

		Sys.ReadPersonalConfiguration()

		MainForm.SetWindowDimensions()

		' Both LastLogin and LastLogout are stamped with the current time here, so the two columns
		' match right after this update.
		If Not DisableLogin And Not isResults Then ''' we need to change the users login time for Quick-Add
			IsLoggedIn = True

			DateLastLogin = Now

			strSQL = "UPDATE SecUsers SET LastLogin  = " & SWUtilities.SQLDate(Sys.DB_Type, DateLastLogin, DateLastLogin) &
			   ", LastLogout = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) &
			  " WHERE UserID = " & WinAPIUtilities.SQLString(Security.UserID)

			' Errors from the update are ignored, so a failed stamp does not stop the login.
			On Error Resume Next
			CommonDB.ExecuteSQL(strSQL)
		End If

		Return
	End Sub
	''' <summary>
	''' Closes both connections, ignoring errors if they are already closed, then rebuilds the
	''' common connection with a message on failure; a failed reconnect is fatal.
	''' </summary>
	Public Sub SystemUnLock()
		Dim bSuccess As Boolean
		Dim bMessageOnFailure As Boolean = True
		Dim bReset As Boolean = False
		Dim strDBName As String = ""


		If Not Sys.LIC_IsNetwork = True Then
		End If

		Try
			CommonDB.CloseConnection()
			RefCommonDB.CloseConnection()

		Catch
			' do nothing
		End Try

		bSuccess = SetCommonDBConnection(bMessageOnFailure, bReset, strDBName)


		If Not bSuccess Then
			MsgBox("The Data Connection was not successful -- the application will be terminated." & vbCrLf & vbCrLf & "Please check with your system administrator, system maintenance may be in progress!", MsgBoxStyle.Critical, "Connection Failure")
			SystemExit(False, SystemExitType.NORMAL)
		End If

	End Sub


	''' <summary>
	''' Reasons passed to SystemExit; every call in this file passes NORMAL.
	''' </summary>
	Enum SystemExitType
		ACTIVATION
		CONFIG_RESTART
		NO_INI_FILE
		CONTACT
		CONTACT_SILENT
		DB_CONNECT
		NORMAL
		AUTOUPDATE
	End Enum
  ''' <summary>
  ''' Handles UI-thread exceptions: builds a report, writes it to the application log, then hides
  ''' the error form for a set of known stack or message patterns. Each InStr test uses &gt; 2, so a
  ''' pattern only counts when it starts after the second character of the text.
  ''' </summary>
  <System.Security.SecurityCritical()>
	<System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()>
	Private Sub Application_ThreadException(ByVal sender As Object, ByVal t As Threading.ThreadExceptionEventArgs)
		Dim strApplication As String
		Dim strStack As String
		Dim strCurUserInfo As String
		Dim strExceptionText As String
		Dim strDisplayUserError As Boolean
		Dim ex As Exception

		Try
			ex = t.Exception
			strExceptionText = ex.Message

			' This exception type is dropped with no logging and no dialog.
			If TypeOf ex Is KillScreenWizardException Then
				Return
			End If

			strStack = "  Exception Details: " & vbCrLf & ex.StackTrace
			strApplication = "Version: " & Sys.EXE_Version & "   " & G_strDataVer & "  " & G_strREFVer & "  " & G_strDConvVer
			strCurUserInfo = "  Released: " & Sys.EXE_Released
			' Placeholders: {0} is the Windows user, {1} the Results user, {2} the current time in
			' general date format.
			strExceptionText = String.Format("Results error occurred at {2} for {0} (logged into Results as {1}). ", My.User.Name, Security.ProperUserID, Now.ToString("G")) & vbCrLf & "Exception: " & strExceptionText

			Try
				' A failing log write is swallowed so the dialog can still be shown.
				My.Application.Log.WriteException(ex, TraceEventType.Error, strExceptionText & vbCrLf & strStack & vbCrLf)
			Catch ex2 As Exception
			End Try

			' error email Jira 3169
			strDisplayUserError = True

			' error captured when adjusting the email element itself - Jira 3135
			If InStr(strStack, "at TorviLin.ctlReference.FieldAttr_Properties_Click") > 2 Then
				''' We don'T want to log the error
				strDisplayUserError = False

			End If

			' error due to failure of DrawingGraphics.CopyFromScreen - server keyboard not fully enabled but also ShapeCollection.Dispose in .NET 3.5 and Vista/2008
			If InStr(strStack, "Drawing.Graphics.CopyFromScreen") > 2 Or InStr(strStack, "ShapeCollection.Dispose") > 2 Then
				''' We don'T want to log the error
				strDisplayUserError = False

			End If


			' error Jira 4465
			If InStr(strExceptionText, "'Value' should be between 'MinDate' and 'MaxDate'") > 2 Then
				' For this date-range message the user gets a short prompt instead of the error
				' form.
				MsgBox("Please enter a valid date")
				strDisplayUserError = False '''We don't want to log the error

			End If

			' error - random error - don't log this one
			If InStr(strExceptionText, "No error.") > 2 Then
				''' We don'T want to log the error
				strDisplayUserError = False

			End If


			' Error Jira 4655
			If InStr(strExceptionText, "The CurrentCell property needs to be set first") > 2 Then
				''' We don't want to log the error
				strDisplayUserError = False
			End If


			' Choosing Abort on the error form ends the application; any other result lets it keep
			' running.
			If strDisplayUserError Then
				Using ErrorAlert As New ErrorForm
					With ErrorAlert
						.Message = ex.Message
						.StackTrace = ex.StackTrace
						.FormattedMessage = strExceptionText & vbCrLf & strApplication & vbCrLf & vbCrLf & "  Exception Details: " & ex.StackTrace.ToString
						If MainForm IsNot Nothing Then
							.ShowDialog(MainForm)
						Else
							.ShowDialog()
						End If
						If .DialogResult = Windows.Forms.DialogResult.Abort Then SystemExit(True, SystemExitType.NORMAL)
					End With
				End Using
			End If
		Catch exc As Exception
			' If the handler itself throws, a stop message is shown and the Finally block exits. A
			' ThreadAbortException skips the message, but Return still runs Finally, so the
			' program exits in that case too.
			Try
				If TypeOf exc Is System.Threading.ThreadAbortException Then
					Return
				End If
				MessageBox.Show("A Results application error has occurred and the application must terminate.", "Results Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)

			Finally
				SystemExit(True, SystemExitType.NORMAL)

			End Try

		End Try

	End Sub
	''' <summary>
	''' Passes each user's EMailUser and EMailPassword through SWUtilities.xx_crypt once. The
	''' UsersEncrypted flag is set to "Y" only after the loop finishes, so later calls skip the
	''' work.
	''' </summary>
	Private Sub CheckDefaults()
		Dim strSQL As String = ""
		Dim adoTemp As CommonDBLayer.Arrayset = Nothing
		Dim adoSec As CommonDBLayer.Arrayset = Nothing

		strSQL = "SELECT UsersEncrypted FROM Results_SystemConfiguration"
		If CommonDB.OpenArraySet(strSQL, adoSec) = True Then
			If adoSec.IsEmptySet = False Then
				If adoSec.Fields("UsersEncrypted").Value <> "Y" Then

					strSQL = "SELECT RowID, EMailUser, EMailPassword FROM SecUsers"
					If CommonDB.OpenArraySet(strSQL, adoTemp) = True Then
						If adoTemp.IsEmptySet = False Then
							adoTemp.MoveFirst()
							While adoTemp.EOF = False
								strSQL = "UPDATE SecUsers SET EMailUser = '" & SWUtilities.xx_crypt(adoTemp.Fields("EMailUser").Value) &
								 "', EMailPassword = '" & SWUtilities.xx_crypt(adoTemp.Fields("EMailPassword").Value) &
								 "' WHERE RowID = " & adoTemp.Fields("RowID").Value
								CommonDB.ExecuteSQL(strSQL)
								adoTemp.MoveNext()
							End While
						End If
					End If

					strSQL = "UPDATE Results_SystemConfiguration SET UsersEncrypted = 'Y'"
					CommonDB.ExecuteSQL(strSQL)
				End If
			End If
		End If
	End Sub
#Region " CurrentDomain UnhandledException "
	''' <summary>
	''' The JSON file is written before the Try, so a failure there is not caught by this handler. A
	''' ThreadAbortException from the named integration source returns without logging or exiting;
	''' any other case either logs or shows a message.
	''' </summary>
	Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

		Dim objAsJson As String = JsonConvert.SerializeObject(e.ExceptionObject)

		IO.File.WriteAllText(IO.Path.Combine(Sys.Configuration.DataDirectory, "error.json"), objAsJson)
		Try

			Dim ex As Exception = CType(e.ExceptionObject, Exception)


			If TypeOf ex Is System.Threading.ThreadAbortException And ex.Source = "LorraTia.Results.Framework.Integrations.FENMEDORMaster" Then Exit Sub

			Dim errorMessage As String = "A Results application error has occurred and the application must terminate."

			' The event source is registered under the Application log on first use.
			If Not EventLog.SourceExists("ThreadException") Then
				EventLog.CreateEventSource("ThreadException", "Application")
			End If

			Dim myLog = New EventLog()
			myLog.Source = "ThreadException"
			myLog.WriteEntry(errorMessage & vbCrLf & ex.Message & vbCrLf &
			"Stack Trace:" & vbCrLf &
			  ex.StackTrace & vbCrLf)


		Catch exc As Exception
			' Reached when event-log writing fails. The Finally block calls SystemExit even after
			' Exit Sub, so this path always ends the program.
			Try
				Dim ex As Exception = CType(e.ExceptionObject, Exception)
				If TypeOf ex Is System.Threading.ThreadAbortException Then
					Exit Sub
				Else

					MessageBox.Show("Could not write this error to the event log. Error: " & vbCrLf & ex.Message & vbCrLf &
						"Stack Trace:" & vbCrLf &
						ex.StackTrace & vbCrLf, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)

				End If
			Finally


				SystemExit(True, SystemExitType.NORMAL)
			End Try
		End Try


	End Sub
#End Region

	''' <summary>
	''' Now we have to check to see if the category selected is an ActivityType
	''' </summary>
	''' <param name="cats"></param>
	''' <param name="actTypes"></param>
	''' <returns>Return the ActivityType Description or ShortDescription.</returns>
	''' <remarks>Empty string if the user selected a non-ActivityType Category</remarks>
	Public Function IsCategoryAnActivityType(cats As String, actTypes As String) As String
		' Splits cats on commas, trims each token and searches actTypes for "^TOKEN^"; the first
		' hit ends the loop. cats is uppercased but actTypes is not, so keys in actTypes must be
		' uppercase to match. With no match or empty cats the result is "".
		Dim lCharAt As Integer
		Dim sStr As String
		Dim sActType As String

		sActType = ""
		cats = UCase(cats)

		While Len(cats) <> 0

			lCharAt = InStr(cats & ",", ",")
			sStr = Trim(Left(cats, lCharAt - 1))
			cats = Mid(cats, lCharAt + 1)
			lCharAt = InStr(actTypes, "^" & sStr & "^")
			If lCharAt <> 0 Then

				' Worked example: actTypes "^CALL^~^Phone call^" and cats "mtg, call". "^MTG^"
				' gives 0. "^CALL^" is found at 1, so there is no backing up. "~^" is at 7, so the
				' start becomes 9. The next caret is at 19, and Mid(9, 10) returns "Phone call".
				If lCharAt > 3 Then lCharAt = lCharAt - 3
				lCharAt = InStr(lCharAt, actTypes, "~^") + 2
				Dim nextCaret As Integer = InStr(lCharAt, actTypes, "^")
				sActType = Mid(actTypes, lCharAt, nextCaret - lCharAt)
				cats = ""
			End If

		End While
		Return sActType

	End Function

End Module
