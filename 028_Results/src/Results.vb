' Keeps the program's settings: typed fields for paths, version and licence details, plus a keyed
' collection of string settings. LoadConfiguration reads the file at Program.Sys.INIPath line by
' line, and ReadPersonalConfiguration reads the signed-in user's UserConfiguration text from
' SecUsers; both pass each line to ProcessIniLine. ProcessIniLine updates only keys already in the
' collection, so a key must first be added through the Value setter before a line can set it, and
' later lines overwrite earlier ones.
Option Strict Off
Option Explicit On

Friend Class ResultsSystem
	Enum DB_TYPE_TYPE
		DBAccess
		DBOracle
		DBSqlServer
	End Enum
	''' <summary>
	''' None is -1 so that the licence types keep the values 0, 1 and 2.
	''' </summary>
	Enum UserCountType
		None = -1
		Lic_ConcurrentUsers
		Lic_NamedUsers
		Lic_Both
	End Enum
	
	'--- things that go in the INI file ---
    Public DB_Type As DB_TYPE_TYPE
    Public INIPath As String
    Public Dir_EXE As String
    Public EXE_Name As String
    Public EXE_Version As String
    Public EXE_Description As String
    Public EXE_FullVersion As String
    Public CountContactRecords As Integer
    Public IsDevMode As Boolean
    Public IsSuperUser As Boolean
    Public EXE_Released As String
    Public Configuration As ConfigurationParameters = New ConfigurationParameters
	
	'--- things that exist only in memory ---
	Public LIC_RegName As String
	Public LIC_RegCompany As String
	Public LIC_RegAddress1 As String
	Public LIC_RegAddress2 As String
	Public LIC_RegAddress3 As String
	Public LIC_RegAddress4 As String
	Public LIC_Serial As String
	Public LIC_RegKey As String
	Public LIC_TypeCode As String
	Public LIC_TypeName As String
	Public LIC_DBType As String
	Public LIC_IsDemo As Boolean
	Public LIC_DemoExpires As Date
	Public LIC_UserCountType As UserCountType
	Public LIC_UsersCountMax As Integer
	Public LIC_IsNetwork As Boolean
	Public LIC_ZipCodeLookup As Boolean
	Public LIC_SpellCheck As Boolean
	Public LIC_GenericLookup As Boolean
	Public LIC_ExportReports As Boolean
	Public LIC_OptionsPack As Boolean
	Public LIC_MSWord_Support As Boolean
	Public LIC_QueryBuilder As Boolean
	Public DB_Pass_MainData As String
	Public DB_Pass_Default As String
	
	''' <summary>
	''' Items are keyed by name; Value and ProcessIniLine read and write it, and getConfig returns
	''' this same Collection object.
	''' </summary>
	Private _colSystem As New Collection
	
	Public Function getConfig() As Collection
		getConfig = _colSystem
	End Function
	
	''' <summary>
	''' Reading a missing key yields an empty string because the lookup throws and is caught;
	''' writing a missing key adds a new item whose Name is the upper-cased key.
	''' </summary>
	Default Public Property Value(ByVal key As String) As String
		Get
			
			Try
				Value = _colSystem(key).Value
			Catch ex As Exception
				Value = ""
			End Try
			
		End Get
		
		Set(ByVal newvalue As String)
			
			Try
				_colSystem(key).Value = newvalue
			Catch ex As Exception
				Dim itmNEW As ResultsSystemItem = New ResultsSystemItem
				itmNEW.Value = newvalue
				itmNEW.Name = UCase(key)
				_colSystem.Add(itmNEW, itmNEW.Name)
			End Try
			
		End Set
	End Property

    ''' <summary>
    ''' Converted to upper case in the constructor, so that mixed-case entries such as
    ''' CFG_PurchaseOrderPriceVsCost take the same form as the upper-cased keys ProcessIniLine
    ''' builds.
    ''' </summary>
    Public iniParameters As New List(Of String) From {
        "DIR_DATA",
"DIR_ATTACHMENTS",
"DIR_DOCUMENTS",
"DIR_EXPORT",
"DIR_REPORTS",
"FILEDIR_DATAMAIN",
"FILEDIR_DATAREF",
"FILEDIR_CONFIG",
"FILEDIR_LICENSE",
"FILEDIR_DCONV",
"FILEDIR_SPLASH",
"FILEDIR_HELP",
"DBTYPENAME",
"SQLSERVERDB",
"SQLSERVERNAME",
"SQLSERVERTRUSTED",
"DBPROVIDER",
"DBUSERID",
"DBPASSWORD",
"SQLCONNECTIONSTRING",
"CFG_CONTINUOUSCONNECTION",
"DBENCRYPTVALUES",
"CFG_INCLUDECONTACTNOTESINOIMEXPORT",
"CFG_REPAIRINVOICETOTALSMODE",
"CFG_PHONENUMBERDEFAULTLAYOUT",
"CFG_PurchaseOrderPriceVsCost",
"CFG_CC_USERNAME",
"CFG_CC_PASSWORD",
"CFG_USERESULTSREFINMAINDB",
"CFG_USEBUSINESSLOCKS",
"CFG_COUNTRY",
"CFG_SHAREFILE_USERNAME",
"CFG_SHAREFILE_PASSWORD",
"CFG_SHAREFILE_WEBADDRESS",
"CFG_QBMS_ConnectionTicket",
"CFG_QBMS_AppID",
"CFG_QBMS_AppLogin",
"CFG_GoEM_TransacCenter",
"CFG_GoEM_GatewayID",
"CFG_GoEM_ProcessorID",
"CFG_CCProcessorNo",
"CFG_ConvSrvcWithQtyandPrice",
"CFG_PROJ_USER01_LABEL",
"CFG_PROJ_USER02_LABEL",
"CFG_PROJ_USER03_LABEL",
"CFG_PROJ_USER04_LABEL",
"CFG_PROJ_USER05_LABEL",
"CFG_PROJ_USER06_LABEL",
"CFG_PROJ_USER07_LABEL",
"CFG_PROJ_USER13_LABEL",
"CFG_PROJ_USER14_LABEL",
"CFG_PROJ_USER15_LABEL",
"CFG_CURRENCY_SYMBOL"
    }

    Public Sub New()
        iniParameters = iniParameters.Select(Function(x) x.ToUpper).ToList()
    End Sub

    Public Function LoadConfiguration() As Boolean
		
		Dim line As String = ""
		Dim fnum As Integer
		
		Try
			
			' Dir returns an empty string for a missing file, which leads to the message and
			' SystemExit.
			If Len(Dir(Trim(Program.Sys.INIPath))) > 0 Then
				
				'--- open the file
				fnum = FreeFile
				FileOpen(fnum, Program.Sys.INIPath, OpenMode.Input)
				
				'--- and read it line by line
				Do While Not EOF(fnum)
					line = LineInput(fnum)
					Call ProcessIniLine(line)
				Loop 
				
				FileClose(fnum)
				
			Else
				
				MsgBox("The configuration file " & Program.Sys.INIPath & " was not found!", MsgBoxStyle.Exclamation)
				SystemExit(True, Program.SystemExitType.Normal)
				
			End If 
			
			LoadConfiguration = True
			
		Catch ex As Exception
			
			' Closes the file if reading failed partway; any exception, including one from
			' ProcessIniLine, makes the result False.
			FileClose(fnum)
			LoadConfiguration = False
			
		End Try
		
	End Function
    Public Function ReadPersonalConfiguration() As Boolean
		
		Dim line As String = ""
		Dim P1 As Integer
		Dim p2 As Integer
		Dim strSql As String
		Dim arsSecurity As CommonDBLayer.Arrayset = Nothing
        Dim configStr As String
		LogMe("ReadPersonalConfiguration Started", 457)

        ' A blank ProperUserID returns False without reading, and with UseFileSystemINI set
        ' nothing is read and True is returned.
        If Not UseFileSystemINI Then
            If Len(Security.ProperUserID) > 0 Then

                strSql = "Select UserConfiguration from SecUsers "
                strSql = strSql & " Where UserID = " & WinAPIUtilities.SQLString(Security.ProperUserID)
                CommonDB.OpenArraySet(strSql, arsSecurity)

                ' Lines are split on CRLF. For "A=1" & vbCrLf & "B=2" & vbCrLf, p2 is 4 and then
                ' 9, giving "A=1" and "B=2". Text after the last CRLF is not read, and a blank
                ' line yields an empty line, which is skipped.
                configStr = arsSecurity.Fields(1).value
                P1 = 1
                p2 = InStr(configStr, vbCrLf)
                Do While p2 > 0
                    line = Mid(configStr, P1, p2 - P1)
                    ProcessIniLine(line)
                    P1 = p2 + 2
                    p2 = InStr(P1, configStr, vbCrLf)
                Loop
                ' Set only after every complete line has been processed.
                g_blnPersonalSettingsHaveBeenRead = True
                LogMe(Security.ProperUserID & " Read completed, P1 = " & P1 & " [" & Sys.Configuration.ProjectCodeDefault & "][" & Sys.Configuration.SalesOppCodeDefault & "] " & Now, 457)
            ElseIf Len(Security.ProperUserID) = 0 Then
                LogMe("User ID should not be blank when reading personal configuration information", 457)
                Return False
            End If
        Else
            LogMe("UseExternalINI was true, Personal Config was not read", 457)
        End If


        Return True
		
	End Function
	
	''' <summary>
	''' Parses one "key=value" line into the settings collection; blank lines are skipped, and a
	''' line starting with "[" becomes a section item whose value is "[]".
	''' </summary>
	Sub ProcessIniLine(ByVal line As String)
		
		Dim v_item As ResultsSystemItem
		Dim eqpos As Integer
		Dim key As String = ""
		Dim Value As String = ""
		
		If Len(Trim(line)) = 0 Then Exit Sub

		If Left(line, 1) = "[" Then
			v_item = New ResultsSystemItem
			v_item.Value = "[]"
			v_item.Name = Trim(line)
			' Section names are collection keys, so a header that repeats within the same
			' collection raises on Add.
			_colSystem.Add(v_item, v_item.Name)
			Exit Sub
		End If
		
		
		' Splits at the first "=", so a value may itself contain "=". Key and value are both
		' trimmed, so "DIR_DATA = x" gives the key "DIR_DATA".
		eqpos = InStr(1, line, "=", CompareMethod.Text)
		If eqpos > 0 Then
			
			key = UCase(Trim(Left(line, eqpos - 1)))
			Value = Trim(Mid(line, eqpos + 1))
			
			' Handled before the generic update, so PreviewNewScreens is "N" as soon as this line
			' is read.
			If key = "CFG_PREVIEWNEWSCREENS" AndAlso Value = "N" Then
				Program.Sys.Configuration.PreviewNewScreens = "N" 'Set here to ensure window closing functionality with checkbox on Configuration Options
                ResultsAPIController.DisableDataScreens()
			End If
			
			If key = "CFG_USEOLDPAYMENTSCREEN" AndAlso Value = "Y" Then
				' Depends on PreviewNewScreens already being "Y" when this line is read, so the
				' order of lines in the source matters.
				If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
					Program.Sys.Configuration.UseOldPaymentScreen = "Y"
                    ResultsAPIController.EnableDataScreens()
				End If
			End If
			
			' Keys not already in the collection are ignored, so unknown settings are dropped
			' without notice.
			If _colSystem.Contains(key) Then
				_colSystem(key).Value = Value
			End If
			
			
		Else
			' The message names the INI path even when the line came from the personal
			' configuration.
			MsgBox("In the " & Program.Sys.INIPath & " configuration file, the following line is invalid and will be ignored." & vbCrLf & vbCrLf & line)
			
		End If
		
	End Sub
	
	''' <summary>
	''' Hands off to WriteINIParameters, passing through the flag that says whether to write to the
	''' INI file.
	''' </summary>
	Sub SaveConfiguration(Optional ByVal v_blnWriteToINI As Boolean = False)
		
		WriteINIParameters(v_blnWriteToINI)
		
	End Sub
End Class

''' <summary>
''' A name and value pair stored in ResultsSystem's collection; both start as empty strings, and
''' section headers use "[]" as their value.
''' </summary>
Friend Class ResultsSystemItem
	Private _name As String = String.Empty
	Private _value As String = String.Empty

	Public Property Name As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
		End Set
	End Property

	Public Property Value As String
		Get
			Return _value
		End Get
		Set(ByVal value As String)
			_value = value
		End Set
	End Property
End Class
