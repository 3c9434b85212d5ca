' Loads the startup configuration and sets up the program's database layers. LoadINIParameters
' finds the INI path, with the registry as a fallback. It maps each configuration field to its INI
' parameter name in ConfigurationDictionary and fills Sys.Configuration from the file's key=value
' lines; when the user is logged in, LoadPersonalINIParameters then overlays per-user values from
' the SECUSERS table. ConnectToDatabase builds a connection string from those settings, configures
' CommonDB and RefCommonDB, and probes the database through CheckDatabaseCredentials.
' WriteINIParameters and the GetINIDictionary functions read values back through the same
' dictionary, so they reflect only what LoadINIParameters registered.
Imports CefSharp
Imports CefSharp.WinForms
Imports CEI = LorraTia.Results.Framework.Integrations.FENMEDORMaster

Imports Microsoft.Win32
Imports Newtonsoft.Json

Imports SqlConnection = System.Data.Odbc.OdbcConnection
Imports SqlCommand = System.Data.Odbc.OdbcCommand
Imports SqlDataReader = System.Data.Odbc.OdbcDataReader
Imports System.IO
Imports System.Reflection
Imports System.ServiceModel
Imports System.Text
Imports System.Web

Imports LorraTia.Results.Framework

Imports CommonDBLayer

Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports LorraTia.Results.Framework.Integrations

Partial Module Program

	''' <summary>
	''' Startup problems are queued here with a severity and are only ever appended to in this code.
	''' </summary>
	Public InitializationMessages As List(Of InitializationMessage)
	''' <summary>
	''' Keys are lowercased INI parameter names; Dictionary.Add throws on a key it already holds, so
	''' filling it twice in LoadINIParameters would fail on the first field.
	''' </summary>
	Public ConfigurationDictionary As Dictionary(Of String, FieldInfo)
	''' <summary>
	''' Only when True does WriteINIParameters overwrite the user's stored UserConfiguration text.
	''' </summary>
	Public g_blnPersonalSettingsHaveBeenRead As Boolean
	''' <summary>
	''' Reference data opens either from a separate Access file or from the same SQL Server as
	''' CommonDB, as ConnectToDatabase decides.
	''' </summary>
	Public RefCommonDB As clsCommonDBLayer

	Public Sub ConnectToDatabase()
		Dim strConnection As String

		' The database type is fixed to SQL Server whatever the configuration says.
		Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer

		' A full connection string, when given, takes precedence over the separate server,
		' database and credential fields.
		If String.IsNullOrWhiteSpace(Sys.Configuration.ConnectionString) = False Then
			If Sys.Configuration.EncryptConnectionInfo = "Y" Then
				strConnection = xx_uncryptHigh(Sys.Configuration.ConnectionString, False)
			Else
				strConnection = Sys.Configuration.ConnectionString
			End If
		Else
			' Otherwise the string is assembled piece by piece, e.g. database Sales on server SQL1
			' with Windows auth gives "DATABASE=Sales;SERVER=SQL1;TRUSTED_CONNECTION=Yes".
			strConnection = "DATABASE=" & If(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
			strConnection = strConnection & ";SERVER=" & If(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)
			If Sys.Configuration.WindowsAuth = "Y" Then
				strConnection = strConnection & ";TRUSTED_CONNECTION=Yes"
			Else
				strConnection = strConnection & ";TRUSTED_CONNECTION=No"
				' SQL logins append UID and PWD, decoded through xx_uncrypt when
				' EncryptConnectionInfo is "Y".
				strConnection &= ";UID=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
				strConnection &= ";PWD=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
			End If
		End If
		With CommonDB
			' The LAN flag picks a network or internet connection type for the main layer.
			.ConnectionType = If(Sys.Configuration.DatabaseIsOnLAN = "Y", clsCommonDBLayer.ConnectionTypeType.DBNetwork, clsCommonDBLayer.ConnectionTypeType.DBInternet)
			.Provider = "SQLOLEDB"
			.OLEDBConnect = strConnection
			.OLEDBUserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
			.OLEDBPassword = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
			.ContinuousConnection = (Sys.Configuration.ContinuousConnection = "Y")
			' A connection string naming an ODBC data source (DSN=) opens through the ODBC path.
			If strConnection.StartsWith("DSN=", StringComparison.OrdinalIgnoreCase) Then .ODBCDSName = strConnection.Split(";"c)(0).Substring(4) : .ODBCUserID = .OLEDBUserID : .ODBCPassword = .OLEDBPassword
		End With
		' Null database values read through this layer come back as False, 0 or "".
		CommonDB.DefNullBoolean = False
		CommonDB.DefNullNumeric = 0
		CommonDB.DefNullString = ""

		' Unless UseResultsREFinMainDB is "Y", reference data comes from the RefFile path opened
		' with Sys.DB_Pass_Default.
		If Sys.Configuration.UseResultsREFinMainDB <> "Y" Then
			RefCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
			RefCommonDB.MSAccessDBName = Sys.Configuration.RefFile
			RefCommonDB.MSDBPassword = Sys.DB_Pass_Default
		Else
			RefCommonDB.ConnectionType = If(Sys.Configuration.DatabaseIsOnLAN = "Y", clsCommonDBLayer.ConnectionTypeType.DBNetwork, clsCommonDBLayer.ConnectionTypeType.DBInternet)
			RefCommonDB.Provider = "SQLOLEDB"
			RefCommonDB.OLEDBConnect = strConnection
			RefCommonDB.OLEDBUserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
			RefCommonDB.OLEDBPassword = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
			RefCommonDB.ContinuousConnection = (Sys.Configuration.ContinuousConnection = "Y")
			' The ODBC settings are copied from CommonDB, which sets them only for a DSN-style
			' string.
			RefCommonDB.ODBCDSName = CommonDB.ODBCDSName : RefCommonDB.ODBCUserID = CommonDB.ODBCUserID : RefCommonDB.ODBCPassword = CommonDB.ODBCPassword
		End If
		RefCommonDB.DefNullBoolean = False
		RefCommonDB.DefNullNumeric = 0
		RefCommonDB.DefNullString = ""

		' The probe runs last, so both layers are configured even if the connection then fails.
		CheckDatabaseCredentials(strConnection)
	End Sub

	''' <summary>
	''' SqlConnection is an alias of OdbcConnection here, so the string is opened through ODBC; a
	''' failure to open or to count Results_Contacts rows gives a critical message, a dialog and
	''' AbortStartup.
	''' </summary>
	Public Sub CheckDatabaseCredentials(connectionString As String)
		Using connection As New SqlConnection(connectionString)
			Try
				connection.Open()
				Using command As New SqlCommand("SELECT COUNT(*) FROM Results_Contacts", connection)
					Sys.CountContactRecords = CInt(command.ExecuteScalar())
				End Using
			Catch ex As Exception
				InitializationMessages.Add(New InitializationMessage With {.message = $"The system was unable To connect To the database.", .severity = MessageSeverity.Critical})
				MessageBox.Show($"The system was unable To connect To the SQL server {Sys.Configuration.SqlServer}.", "SQL Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				AbortStartup = True
			End Try
		End Using

		' The reference file is checked even after a failed connection; a missing file adds only a
		' Severe message and does not abort.
		If Sys.Configuration.UseResultsREFinMainDB <> "Y" Then
			If File.Exists(Sys.Configuration.RefFile) = False Then
				InitializationMessages.Add(New InitializationMessage With {.message = $"The specified REF file {Sys.Configuration.RefFile} Is inaccessible. Please specify a valid ResultsRef.mdb file In the FILEDIR_DATAREF= parameter Of the INI file {Sys.INIPath}", .severity = MessageSeverity.Severe})
				MessageBox.Show($"The specified reference file {Sys.Configuration.RefFile} could Not be found Or Is Not accessible. The system will use a fallback file, which may degrade performance.", "Reference File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If
		End If
	End Sub

	Public Sub LoadINIParameters()
		' When no path was set earlier, HKLM is read; a missing key makes OpenSubKey return
		' Nothing, and the exception from GetValue is caught, leaving INIPath empty for the check
		' below.
		If String.IsNullOrWhiteSpace(Sys.INIPath) Then

			Try
				Using RegKeyResultsCRM As RegistryKey _
				= Registry.LocalMachine.OpenSubKey("SOFTWARE\LorraTia\ResultsCRM")
					Sys.INIPath = RegKeyResultsCRM.GetValue("INIPath")
				End Using
			Catch ex As Exception

			End Try

		End If

		' A missing path and an unreachable file get different messages, but both abort startup.
		If Not File.Exists(Sys.INIPath) Then
			If String.IsNullOrWhiteSpace(Sys.INIPath) Then
				InitializationMessages.Add(New InitializationMessage With {.message = $"No INI file was specified.", .severity = MessageSeverity.Critical})
				MessageBox.Show("No INI file was specified. Please specify the location Of the INI file that the system should use by adding a ""-INI="" parameter To the shortcut.", "No INI File", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				InitializationMessages.Add(New InitializationMessage With {.message = $"The INI file {Sys.INIPath} Is inaccessible.", .severity = MessageSeverity.Critical})
				MessageBox.Show("The system was unable To find the INI file """ & Sys.INIPath & """. Startup cannot Continue.", "INI Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If
			RunDiagnostics(False)
			AbortStartup = True 'these two lines expedite closing of the app, and also avoid some of the cases that were breaking in the diagnostics
		Else
			' Each public field of the configuration type needs the INI attribute, since a field
			' without it makes GetCustomAttribute return Nothing and the ParameterName access
			' throws.
			Dim pinfos = Sys.Configuration.GetType().GetFields() 'these have more info about attributes and such. Should be fast enough with easy enough perf
			For Each pi In pinfos
				ConfigurationDictionary.Add(pi.GetCustomAttribute(Of INI).ParameterName.ToLower, pi)
			Next

			Dim strFileText = File.ReadAllText(Sys.INIPath)

			Dim strLines() As String
			' CRLF text is split on CR and the leftover LF is removed below; LF-only text is split
			' on LF.
			If strFileText.Contains(vbCrLf) Then
				strLines = strFileText.Split(vbCr)
			Else
				strLines = strFileText.Split(vbLf)
			End If

			For Each strline In strLines
				' For example "A=1" & vbCrLf & "B=2" splits into "A=1" and vbLf & "B=2", and the
				' LF is stripped here.
				strline = strline.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbLf, "")
				If String.IsNullOrWhiteSpace(strline) Then Continue For
				If strline.StartsWith("[") And strline.EndsWith("]") Then  'ignore the segment header lines. For now. Once we determine valid segments that matter, we can add that check here and ignore things that aren't important
					Continue For
				Else
					' At most two parts are kept, so a value may contain "=": "URL=a=b" gives key
					' "url" and value "a=b". A line without "=" yields one part and is reported as
					' invalid.
					Dim split = strline.Split(New Char() {"="c}, 2)
					If split.Count <> 2 Then
						InitializationMessages.Add(New InitializationMessage With {.message = $"Invalid INI line: {strline}", .severity = MessageSeverity.Severe})
						Continue For
					End If
					' Only the key is lowercased; nothing is trimmed, so "Key = x" gives key "key
					' " and value " x" and the key goes unrecognised.
					Dim strKey = split(0).ToLower
					Dim strValue = split(1)

					If ConfigurationDictionary.ContainsKey(strKey) Then
						' The value is stored as the raw text from the file.
						ConfigurationDictionary.Item(strKey).SetValue(Sys.Configuration, strValue)
					Else
						InitializationMessages.Add(New InitializationMessage With {.message = $"The specified INI parameter {strKey} is not recognized.", .severity = MessageSeverity.Warning})
					End If
				End If
			Next

			' Personal settings load after the shared file, so a user's value overrides the shared
			' one.
			If IsLoggedIn Then
				LoadPersonalINIParameters()
			End If
		End If
	End Sub

	''' <summary>
	''' Reads the user's UserConfiguration text from SECUSERS and parses it with the same line rules
	''' as the shared file, overwriting the matching fields.
	''' </summary>
	Public Sub LoadPersonalINIParameters()
		Dim strPersonalINIText As String = Nothing

		Using Connection As New SqlConnection(GetConnectionString)
			Connection.Open()

			Dim UserCommand = Connection.CreateCommand()
			' ODBC binds "?" placeholders by position, so only the order of parameters matters,
			' not the "@USERNAME" name.
			UserCommand.CommandText = "SELECT [UserConfiguration] FROM [SECUSERS] WHERE [UserID] = ?"
			UserCommand.Parameters.AddWithValue("@USERNAME", Security.ProperUserID)
			Using result As SqlDataReader = UserCommand.ExecuteReader
				' With no row or a NULL column the text stays Nothing and no setting changes.
				If result.HasRows Then
					If result.Read Then
						If Not result.IsDBNull(0) Then
							strPersonalINIText = result.GetString(0)
						End If
					End If
				End If
			End Using
		End Using

		If strPersonalINIText IsNot Nothing Then
			Try
				Dim strLines As String()
				If strPersonalINIText.Contains(vbCrLf) Then
					strLines = strPersonalINIText.Split(vbCr)
				Else
					strLines = strPersonalINIText.Split(vbLf)
				End If

				For Each strline In strLines
					strline = strline.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbLf, "")
					If String.IsNullOrWhiteSpace(strline) Then Continue For
					If strline.StartsWith("[") And strline.EndsWith("]") Then  'ignore the segment header lines. For now. Once we determine valid segments that matter, we can add that check here and ignore things that aren't important
						Continue For
					Else
						Dim split = strline.Split(New Char() {"="c}, 2)
						If split.Count <> 2 Then
							InitializationMessages.Add(New InitializationMessage With {.message = $"Invalid INI line: {strline}", .severity = MessageSeverity.Severe})
							Continue For
						End If
						Dim strKey = split(0).ToLower
						Dim strValue = split(1)
						If ConfigurationDictionary.ContainsKey(strKey) Then
							' This key alone is parsed as an Integer; non-numeric text leaves the
							' current value in place.
							If strKey = "cfg_calendar_timelineinterval" Then
								Dim intVal As Integer
								If Int32.TryParse(strValue, intVal) Then
									ConfigurationDictionary(strKey).SetValue(Sys.Configuration, intVal)
								End If
							Else
								ConfigurationDictionary(strKey).SetValue(Sys.Configuration, strValue)
							End If
						Else
							InitializationMessages.Add(New InitializationMessage With {.message = $"The specified INI parameter {strKey} is not recognized.", .severity = MessageSeverity.Warning})
						End If

					End If
				Next
			Catch ex As Exception
				' Any exception ends parsing of the remaining lines; values already set are kept.
				ex.GetHashCode() 'Debug placeholder
			End Try
		End If
	End Sub

	''' <summary>
	''' Every registered value goes to the shared [GENERAL] text if its uppercase name is in
	''' Sys.iniParameters, otherwise to the personal text.
	''' </summary>
	Public Sub WriteINIParameters(Optional WriteToFileINI As Boolean = False)
		Dim globalINIString As String = "[GENERAL]" & vbCrLf
		Dim personalINISettings As String = ""

		For Each param In ConfigurationDictionary
			Dim paramKey As String = param.Key.ToUpper
			' A Nothing field value gives Nothing, and the comparison with Nothing below turns
			' both Nothing and "" into "".
			Dim paramValue As String = param.Value.GetValue(Sys.Configuration)?.ToString

			If Sys.iniParameters.Contains(paramKey) = False Then
				personalINISettings &= paramKey & "=" & If(paramValue = Nothing, "", paramValue) & vbCrLf
			Else
				globalINIString &= paramKey & "=" & If(paramValue = Nothing, "", paramValue) & vbCrLf
			End If
		Next

		' The shared file is rewritten only on request and replaced whole with one [GENERAL]
		' section, so other sections in it are not kept.
		If WriteToFileINI = True Then
			File.WriteAllText(Sys.INIPath, globalINIString)
		End If

		If g_blnPersonalSettingsHaveBeenRead = True Then 'This is in place because if ini not read at startup, but then written, we don't want to clear out the system
			Dim strSQL As String
			' The personal block replaces the user's stored text entirely; both values pass
			' through SQLString before being embedded.
			strSQL = "Update SecUsers set UserConfiguration = " & SQLString(personalINISettings)
			strSQL = strSQL & " Where UserID = " & SQLString(Security.ProperUserID)
			' The update goes through DatabaseHelper when the framework is enabled, otherwise
			' through CommonDB.
			If ResultsAPIController.FrameworkEnabled Then
				DatabaseHelper.Command(strSQL, Nothing)
			Else
				CommonDB.ExecuteSQL(strSQL)
			End If
		End If
	End Sub

	''' <summary>
	''' Returns a snapshot keyed by uppercase parameter name; a Nothing field value stays Nothing
	''' here.
	''' </summary>
	Public Function GetINIDictionary() As Dictionary(Of String, String)
		Dim returnDictionary As New Dictionary(Of String, String)

		For Each param In ConfigurationDictionary
			Dim paramKey As String = param.Key.ToUpper
			Dim paramValue As String = param.Value.GetValue(Sys.Configuration)?.ToString
			returnDictionary.Add(paramKey, paramValue)
		Next

		Return returnDictionary
	End Function

	''' <summary>
	''' Same snapshot typed as Object, with each value converted by CStr; any error from Add skips
	''' that entry.
	''' </summary>
	Public Function GetINIDictionaryObj() As Dictionary(Of String, Object)
		Dim returnDictionary As New Dictionary(Of String, Object)

		For Each param In ConfigurationDictionary
			Dim paramKey As String = param.Key.ToUpper
			Dim paramValue As String = CStr(param.Value.GetValue(Sys.Configuration))
			Try
				returnDictionary.Add(paramKey, paramValue)
			Catch ex As Exception

			End Try


		Next

		Return returnDictionary
	End Function

End Module
