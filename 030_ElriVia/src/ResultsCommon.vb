' Builds the per-request system object that the web pages share and holds the data helpers that
' read and write through it. SetSys creates a new clsSystem and fills it from the web request. It
' then calls SetCommonDBConnection, which loads the INI file and opens the main and reference
' database objects, and only after that attaches the security object and renders the banner. It
' finally checks the user string against a 120-minute login window. Every later helper expects
' Sys.objCommonDB to have been set by SetCommonDBConnection. Those helpers build SQL text by
' concatenation, quoting string values through sqlEncode, ApConv or SQLStr, and run it with
' ExecuteSQL or OpenArraySet.
Option Strict Off

Imports System.Configuration
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CommonDBLayer
Imports CommonSystem
Imports System.Web

Module ResultsCommon
    ''' <summary>
    ''' Returns True only when all four checks below pass. Otherwise it keeps the default False and
    ''' leaves the reason in Session("ErrorMessage") for the page to show. Sys is ByRef and is
    ''' replaced with a fresh instance, so the caller's variable ends up pointing at the new object.
    ''' </summary>
    Public Function SetSys(ByRef WebForm As System.Web.UI.Page, ByRef Sys As CommonSystem.clsSystem) As Boolean
        'this function populates the INI file values in Sys.  Then it identified the user (or validates the userid/password already entered)
        'this function is common to Results, Results OnDemand, and ElriVia

        Dim strUserStr, strTimeBuild, RecieverStr, strPasswordEncrypted As String

        ' These start empty because UnFormatUserString and ValidUser receive them by reference and
        ' fill them in.
        strUserStr = ""
        strPasswordEncrypted = ""
        strTimeBuild = ""
        RecieverStr = ""

        ' A new object is created on every call, so no state carries over from an earlier request
        ' through this variable.
        Sys = New CommonSystem.clsSystem
        MainWeb.InitCgi(Sys, WebForm) ' Fills values in systemmodule
        ' This has to run before the security object is built, because the next lines hand it the
        ' objCommonDB that this call creates.
        ResultsCommon.SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)

        Sys.WebParent = WebForm
        Sys.WebForm = "Results.aspx"

        ' The security object shares the main data connection rather than opening its own.
        Sys.objSecurity = New CommonSystem.clsSecurity
        Sys.objSecurity.objCommonDB = Sys.objCommonDB
        Sys.g_blnQueryBuilder = True  'tell screen painting engine to generate search values
        ' BannerString reads Sys.objSecurity.WAM, so it must come after the security object is
        ' assigned. Passing False leaves out the body tags, and the banner height of 40 is written
        ' into Sys.BannerHeight.
        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, False) & "<br>"
        'check for valid UserString.
        If (Not SecurityHTML.UnFormatUserString(Sys, strUserStr, strPasswordEncrypted, strTimeBuild)) Then
            ' The checks run in order and stop at the first failure. A malformed user string is
            ' caught first, then an unparsable login time. Then a time older than 120 minutes
            ' fails: one built 130 minutes ago is earlier than Now minus 120, so the timeout
            ' message is set. Only after that are the credentials checked.
            WebForm.Session("ErrorMessage") = "Invalid Userstring!"
        ElseIf Not IsDate(strTimeBuild) Then
            'check for valid time of user login.
            WebForm.Session("ErrorMessage") = "You Have Been Timed Out!  Please Enter your UserID/Password."
        ElseIf CDate(strTimeBuild) < DateAdd("n", -120, Now) Then
            'check for valid time of user login.
            'modified the session time to 120 minutes 
            WebForm.Session("ErrorMessage") = "You Have Been Timed Out!  Please Enter your UserID/Password."

            'check for valid userid and password.
        ElseIf Not SecurityHTML.ValidUser(Sys, strUserStr, strPasswordEncrypted, "", RecieverStr) Then
            WebForm.Session("ErrorMessage") = "Invalid UserID/Password!  Please Enter your UserID/Password."
        Else
            ' This is the only path that sets the result to True.
            SetSys = True
        End If

    End Function
    ''' <summary>
    ''' Chooses the INI file and loads it, then picks the main data source in this order: a SQL
    ''' connection string, then a SQL server name, then an Access file. It then sets up the
    ''' reference data source and stores both objects in Sys and in the ByRef arguments. The
    ''' function result itself is only ever set to Nothing.
    ''' </summary>
    Public Function SetCommonDBConnection(ByRef Sys As CommonSystem.clsSystem, ByRef objCommonDB As CommonDBLayer.clsCommonDBLayer, ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, Optional ByVal v_blnSetODBCConnection As Boolean = True)
        Dim dtTempDate As DateTime
        Dim strSql As String
        Dim blnGetMainSQLInfo As Boolean
        Dim strOLEDBConnectString As String
        Dim strResultsVersion As String

        SetCommonDBConnection = Nothing

        strResultsVersion = "R"
        ' An appSetting "Version" of "O" (any case, trimmed) switches to a per-application INI
        ' file; any other or missing value keeps "R".
        If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings.Get("Version")) And CC(System.Configuration.ConfigurationManager.AppSettings.Get("Version")).ToUpper().Trim() = "O" Then
            strResultsVersion = "O"
        End If
        blnGetMainSQLInfo = False
        ' When "ResultsRefSQL" is TRUE, the reference connection below is pointed at the same SQL
        ' Server settings as the main data instead of an Access file.
        If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings.Get("ResultsRefSQL")) AndAlso CC(System.Configuration.ConfigurationManager.AppSettings.Get("ResultsRefSQL").ToUpper().Trim()) = "TRUE" Then
            blnGetMainSQLInfo = True
        End If
        If strResultsVersion = "O" Then
            ' The INI name comes from the virtual path with its slashes removed. For example, an
            ' application path of "/crm" gives AppPath & "\crm.INI".
            Sys.INIFile = Sys.AppPath & "\" & System.Web.HttpContext.Current.Request.ApplicationPath.Replace("/", "") & ".INI"
        Else
            Sys.INIFile = Sys.AppPath & "\Results.INI"
        End If

        ' LoadConfiguration reads the INIFile set just above, so that assignment must come first.
        Sys.LoadConfiguration() 'fill the clsSystem variable with values from the INI file
        Sys.DB_Pass_Default = "YOUR_DB_PASSWORD"
        ' DB_Pass_MainData keeps this value unless the Access configuration lookup below supplies
        ' another one.
        Sys.DB_Pass_MainData = "YOUR_DB_PASSWORD"

        Dim rasArray As Arrayset = New Arrayset
        Dim objCommonDBTemp As New CommonDBLayer.clsCommonDBLayer 'set up now for create/upgrade db

        ' This temporary Access connection to ResultsConfig.mdb in Dir_Data is used only to read
        ' the main database password.
        With objCommonDBTemp 'one time work
            .ConnectionType = clsCommonDBLayer.ConnectionTypeType.MSAccess
            .MSAccessDBName = Sys.Value("Dir_Data") & "ResultsConfig.mdb"
            .MSDBPassword = Sys.DB_Pass_Default
            .DefNullBoolean = False
            .DefNullNumeric = 0
            .DefNullString = ""
        End With

        ' The configuration table is consulted only when the main data file is exactly Dir_Data &
        ' "Results.MDB", compared case-insensitively. For example, Dir_Data "C:\Data\" matches
        ' FileDir_DataMain "c:\data\results.mdb".
        If UCase(Sys.Value("FileDir_DataMain")) = UCase(Sys.Value("Dir_Data") & "Results.MDB") Then
            strSql = "SELECT DBPassword FROM Configuration"
            If objCommonDBTemp.OpenArraySet(strSql, rasArray) Then
                If Not rasArray.IsEmptySet Then
                    ' Only the first row is read. A blank stored password leaves the value set
                    ' earlier; a non-blank one passes through xx_uncrypt.
                    If Len(Trim$(rasArray.DefField("DBPassword").Value(0))) > 0 Then
                        Sys.DB_Pass_MainData = xx_uncrypt(rasArray.DefField("DBPassword").Value(0))
                    End If
                Else
                End If
            Else
            End If
        End If
        ' The literal marker "<BLANK>", in any case, stands for an empty password.
        If UCase(Sys.DB_Pass_MainData) = "<BLANK>" Then Sys.DB_Pass_MainData = ""
        ' ReportPath defaults to AppPath & "\Reports\". A configured path without a trailing
        ' backslash gets one, so callers can append file names directly.
        If Len(Sys.Value("ReportPath")) = 0 Then
            Sys.Value("ReportPath") = Sys.AppPath & "\Reports\"
        ElseIf Right$(Sys.Value("ReportPath"), 1) <> "\" Then
            Sys.Value("ReportPath") = Sys.Value("ReportPath") & IIf(Right$(Sys.Value("ReportPath"), 1) <> "\", "\", "")
        End If

        ' A fresh connection object replaces whatever the caller passed in by reference.
        objCommonDB = New CommonDBLayer.clsCommonDBLayer

        'open connection to main data
        objCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.MSAccess

        ' The connection-string setting wins whenever it is non-blank after xx_uncryptHigh. When
        ' DBEncryptValues is "Y" the stored value is passed through xx_uncryptHigh; otherwise it
        ' is used as written.
        If Len(Trim(xx_uncryptHigh(Sys.Value("SQLConnectionString")))) > 0 Then
            'SQL Server database connection via connection string
            Sys.DBType = clsSystem.DBTypeType.SQL_ServerOLEDB
            objCommonDB.Provider = "SQLOLEDB"
            strOLEDBConnectString = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncryptHigh(Sys.Value("SQLConnectionString")), Sys.Value("SQLConnectionString"))
            objCommonDB.OLEDBConnect = strOLEDBConnectString
        ElseIf Len(Trim(xx_uncrypt(Sys.Value("SQLServerName")))) > 0 Then
            Sys.DBType = clsSystem.DBTypeType.SQL_ServerOLEDB
            objCommonDB.Provider = "SQLOLEDB"
            ' A non-blank DBUserID selects a SQL login with TRUSTED_CONNECTION=No and a separate
            ' user ID and password. Without one, the string asks for a trusted connection.
            If Len(Trim(xx_uncrypt(Sys.Value("DBUserID")))) > 0 Then
                strOLEDBConnectString = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerDB")), Sys.Value("SQLServerDB")) & ";" & "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerName")), Sys.Value("SQLServerName")) & ";" & "TRUSTED_CONNECTION=No;"
                objCommonDB.OLEDBUserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBUserID")), Sys.Value("DBUserID"))
                objCommonDB.OLEDBPassword = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBPassword")), Sys.Value("DBPassword"))
            Else
                strOLEDBConnectString = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerDB")), Sys.Value("SQLServerDB")) & ";" & "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerName")), Sys.Value("SQLServerName")) & ";" & "DRIVER={SQL SERVER};DSN='';TRUSTED_CONNECTION=Yes;ANSINPW=No;"
            End If
            objCommonDB.OLEDBConnect = strOLEDBConnectString
        Else
            ' The Access fallback uses FileDir_DataMain together with the password settled above.
            Sys.DBType = clsSystem.DBTypeType.MSAccess
            objCommonDB.MSDBPassword = Sys.DB_Pass_MainData
            objCommonDB.MSAccessDBName = Sys.Value("FileDir_DataMain")
        End If


        With objCommonDB
            .DefNullBoolean = False
            .DefNullNumeric = 0
            .DefNullString = ""
            ' dtTempDate is never assigned, so null dates map to the DateTime default, midnight of
            ' 1 January of year 1.
            .DefNullDate = dtTempDate
        End With


        objRefCommonDB = New CommonDBLayer.clsCommonDBLayer

        ' Check if we should open connection to ref data via SQL ODBC or access currdir or access appdir.
        If blnGetMainSQLInfo Then
            objRefCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.MSAccess
            strOLEDBConnectString = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerDB")), Sys.Value("SQLServerDB")) & ";" & "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerName")), Sys.Value("SQLServerName")) & ";" & "TRUSTED_CONNECTION=No;"
            objRefCommonDB.Provider = "SQLOLEDB"
            objRefCommonDB.OLEDBUserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBUserID")), Sys.Value("DBUserID"))
            objRefCommonDB.OLEDBPassword = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBPassword")), Sys.Value("DBPassword"))
            objRefCommonDB.OLEDBConnect = strOLEDBConnectString
        Else
            ' Otherwise the reference data is the Access file at FileDir_DataRef, opened with the
            ' default password rather than the main data password.
            With objRefCommonDB
                .ConnectionType = clsCommonDBLayer.ConnectionTypeType.MSAccess
                .MSAccessDBName = Sys.Value("FileDir_DataRef")
                .MSDBPassword = Sys.DB_Pass_Default
            End With
        End If

        ' Sys and the ByRef arguments now refer to the same two objects, and the screen wizard
        ' shares the main connection.
        Sys.objCommonDB = objCommonDB
        Sys.objRefCommonDB = objRefCommonDB
        Sys.objSWCommonDB = Sys.objCommonDB ' Give screen wizard object a connection handle
    End Function
    ''' <summary>
    ''' Returns a table-based HTML banner: a logo from SWServerName/images, a title row and a
    ''' "Licensed To" row. The height of 40 is reported through r_lngBannerHeight. With v_blnBody
    ''' True the table is wrapped in a zero-margin body element.
    ''' </summary>
    Public Function BannerString(ByRef Sys As CommonSystem.clsSystem, ByRef r_lngBannerHeight As Long, Optional ByVal v_blnBody As Boolean = True) As String
        Dim strHTML As String
        Dim strResultsVersion As String

        BannerString = ""
        strHTML = ""
        If v_blnBody Then
            strHTML = strHTML & "<body topmargin=""0"" leftmargin=""0"">"
        End If

        strHTML = strHTML & "<TABLE cellSpacing=0 cellPadding=0 border=0 WIDTH=100% height=40 align=left><TBODY>"
        strHTML = strHTML & "    <TR ><TD align=left  valign=top>"
        strHTML = strHTML & "           <IMG  alt=""Results CRM Software"" "
        strHTML = strHTML & "             src = """ & Sys.SWServerName & "/images/HHDR-ResultsLogo_Web.jpg"""
        strHTML = strHTML & "             border=0></td>"
        strHTML = strHTML & "         <td   align=left WIDTH=100% VALIGN=TOP >"
        strHTML = strHTML & "            <table WIDTH=100% height=40 style='FONT-SIZE: x-small; COLOR: white; FONT-FAMILY: Verdana; ' cellSpacing=0 cellPadding=0 border=0>"
        ' A WAM user who is not ValroRix gets the fixed module title; everyone else gets a title
        ' chosen by the Version appSetting.
        If Sys.objSecurity.WAM And Not Sys.objSecurity.ValroRix Then
            strHTML = strHTML & "<tr bgcolor=#000066 height=18 ><td align=left nowrap=true>&nbsp;&nbsp;Web Activities Module&nbsp;&nbsp;</td>"
        Else


            strResultsVersion = "R"
            If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings.Get("Version")) And CC(System.Configuration.ConfigurationManager.AppSettings.Get("Version")).ToUpper().Trim() = "O" Then
                strResultsVersion = "O"
            End If

            ' Version "O" selects the first title text; any other or missing value selects the
            ' second.
            strHTML = strHTML & "<tr bgcolor=#000066 height=18><td align=right nowrap=true>&nbsp;&nbsp;" & IIf(strResultsVersion = "O", "Results OnDemand", "ElriVia") & "&nbsp;&nbsp;</td>"
        End If


        If CC(xx_uncrypt(Sys.Value("LIC_Serial"))) = "" Then
            ' Not licensed, is demo
        Else
            ' Licensed copy, is registered
        End If

        strHTML = strHTML & "</tr>" & "<tr bgcolor=#000066 height=18>"
        ' The licensee shown is the registered company when present, otherwise the registered
        ' name, otherwise a fixed vendor text. Both stored values pass through xx_uncrypt before
        ' the check and again before output.
        If xx_uncrypt(Sys.Value("LIC_RegCompany")) <> "" Then
            strHTML = strHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;" & xx_uncrypt(Sys.Value("LIC_RegCompany")) & "&nbsp;&nbsp;</td></tr>"
        ElseIf xx_uncrypt(Sys.Value("LIC_RegName")) <> "" Then
            strHTML = strHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;" & xx_uncrypt(Sys.Value("LIC_RegName")) & "&nbsp;&nbsp;</td></tr>"
        Else
            strHTML = strHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;Example&nbsp;Vendor&nbsp;&nbsp;</td></tr>"
        End If

        strHTML = strHTML & "<tr><td></td></tr></table></td></tr>"

        strHTML = strHTML & "</TBODY></TABLE>"

        If v_blnBody Then
            strHTML = strHTML & "</body>"
        End If

        ' This matches the height=40 attribute of the outer table, so callers can lay out content
        ' below the banner.
        r_lngBannerHeight = 40

        BannerString = strHTML
    End Function
    ''' <summary>
    ''' Copies the licence columns from the first row of Results_SystemConfiguration into Sys.Value,
    ''' where BannerString later reads LIC_RegCompany and LIC_RegName. A failed query or an empty
    ''' table leaves Sys unchanged. LIC_OptionsPack is set to True whenever a row exists,
    ''' independent of the selected columns.
    ''' </summary>
    Public Function SetLicensingValues(ByRef Sys As CommonSystem.clsSystem)
        'Moved this function ahead of AddActivity


        Dim rasTemp As CommonDBLayer.Arrayset
        Dim rdsTemp As New DataSet
        Dim strTemp As String
        rasTemp = New CommonDBLayer.Arrayset
        strTemp = "SELECT LIC_Serial, LIC_RegCompany, LIC_RegName, LIC_OPT_Count, LIC_TypeCode FROM Results_SystemConfiguration"
        If Sys.objCommonDB.OpenArraySet(strTemp, rasTemp) Then
            If Not rasTemp.IsEmptySet Then
                With rasTemp
                    Sys.Value("LIC_Serial") = rasTemp.DefField("LIC_Serial").Value(0)
                    Sys.Value("LIC_RegCompany") = rasTemp.DefField("LIC_RegCompany").Value(0)
                    Sys.Value("LIC_RegName") = rasTemp.DefField("LIC_RegName").Value(0)
                    Sys.Value("LIC_OptionsPack") = True
                    Sys.Value("LIC_TypeCode") = rasTemp.DefField("LIC_TypeCode").Value(0)

                End With
            Else
            End If

        Else
        End If
    End Function

    ''' <summary>
    ''' Inserts one contact built from every screen wizard field except ROWID, using field names as
    ''' column names and SQLStr to format each value by its FieldType. Fields are indexed from 1 to
    ''' Count. For example, fields ROWID, FirstName and LastName give INSERT INTO RESULTS_CONTACTS
    ''' (FirstName, LastName) VALUES (...). Returns 1 when ExecuteSQL succeeds and 0 when it fails.
    ''' </summary>
    Public Function AddResultsContact(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer

        Dim iErr, j, k As Integer
        Dim strSQL As String

        iErr = 1
        j = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""
        For k = 1 To j
            If r_objSW.Fields(k).Name.ToUpper.Trim <> "ROWID" Then
                ' The separator is added before every field after the first, so neither list ends
                ' with a comma.
                If strFields > "" Then
                    strFields = strFields & ", "
                    strValues = strValues & ", "
                End If
                strFields = strFields & r_objSW.Fields(k).Name
                strValues = strValues & SQLStr(r_objSW.Fields(k).FieldType, r_objSW.Fields(k).Value)
            End If
        Next
        strSQL = "INSERT INTO RESULTS_CONTACTS (" & strFields & ") VALUES (" & strValues & ")"
        If strSQL > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSQL) Then
                AddResultsContact = 1
            Else
                AddResultsContact = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Updates one contact row from every screen wizard field except ROWID and CONTACTID, keyed by
    ''' the ContactID field. Returns 0 without touching the database when ContactID does not parse
    ''' as a Long. Otherwise it returns 1 or 0 from ExecuteSQL.
    ''' </summary>
    Public Function UpdateResultsContact(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer

        Dim strSQL As String = ""
        Dim i As Integer = 1
        Dim j As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValue As String = ""

        strSQL = "UPDATE Results_Contacts SET "
        For i = 1 To j
            If r_objSW.Fields(i).Name.ToUpper().Trim() <> "ROWID" And r_objSW.Fields(i).Name.ToUpper.Trim <> "CONTACTID" Then
                strSQL = strSQL & r_objSW.Fields(i).Name & " = " & SQLStr(r_objSW.Fields(i).FieldType, r_objSW.Fields(i).Value)
                ' A comma follows each included field unless its index is the last one. When the
                ' last field is one of the skipped keys, a trailing comma is left behind. For
                ' example, fields Name, Phone, ContactID (j = 3) give "Name = ..., Phone = ..., ",
                ' which the next check trims.
                If i <> j Then strSQL = strSQL & ", "
            End If
        Next
        If Right(strSQL.Trim, 1) = "," Then
            strSQL = strSQL.Trim.Substring(0, strSQL.Trim.Length - 1)
        End If
        Dim lngContactID As Long
        ' Parsing ContactID into a Long means only digits reach the WHERE clause.
        If Not Long.TryParse(Convert.ToString(r_objSW.DefField("ContactID").Value), lngContactID) Then
            Return 0
        End If
        strSQL = strSQL & " WHERE ContactID = " & CStr(lngContactID)
        If strSQL > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSQL) Then
                UpdateResultsContact = 1
            Else
                UpdateResultsContact = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Like UpdateResultsContact, but only fields flagged Changed are written, ActivityID is
    ''' excluded, and the row is keyed by ActivityID. Returns 0 when ActivityID is not numeric;
    ''' otherwise returns 1 or 0 from ExecuteSQL.
    ''' </summary>
    Public Function UpdateResultsActivities(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer

        Dim strSQL As String = ""
        Dim i As Integer = 1
        Dim j As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValue As String = ""

        strSQL = "UPDATE Results_Activities SET "

        For i = 1 To j
            If r_objSW.Fields(i).Name.ToUpper.Trim <> "ACTIVITYID" And r_objSW.Fields(i).Changed = True Then
                strSQL = strSQL & r_objSW.Fields(i).Name & " = " & SQLStr(r_objSW.Fields(i).FieldType, r_objSW.Fields(i).Value)
                ' Skipped unchanged fields can leave a trailing comma, which the trim below
                ' removes. For example, if only field 2 of 5 changed, the text ends with ", ".
                If i < j Then strSQL = strSQL & ", "
            End If
        Next
        ' Check for a trailing comma, a standard problem in the screen wizard code.
        If Right(strSQL.Trim, 1) = "," Then
            strSQL = strSQL.Trim.Substring(0, strSQL.Trim.Length - 1)
        End If

        Dim lngActivityID As Long
        If Not Long.TryParse(Convert.ToString(r_objSW.DefField("ActivityID").Value), lngActivityID) Then
            Return 0
        End If
        strSQL = strSQL & " WHERE ActivityID = " & CStr(lngActivityID)
        If strSQL > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSQL) Then
                UpdateResultsActivities = 1
            Else
                UpdateResultsActivities = 0
            End If
        End If
    End Function
    ''' <summary>
    ''' The mode string picks a permission check and then the SQL. New-activity modes load a
    ''' defaults row, fill in start time and duration, and build one INSERT. The DESC, COMPLETE and
    ''' PRIORITY modes replace that text with an UPDATE, and the DELETE modes build DELETEs. The
    ''' Long result is only ever set to Nothing, so callers get 0. The outcome goes to the database,
    ''' or to Session("ErrorMessage") when access is refused.
    ''' </summary>
    Public Function AddActivity(ByRef Sys As CommonSystem.clsSystem, ByVal V_strStartMode As String, Optional ByVal v_lngActivityID As Long = 0, Optional ByVal V_varValue As String = "", _
        Optional ByVal v_strUserID As String = "", _
        Optional ByVal v_strStartDate As String = "", _
        Optional ByVal v_lngContactID As Long = 0, _
        Optional ByVal v_strDescription As String = "", _
        Optional ByVal v_strNotes As String = "", _
        Optional ByVal v_lngTableNumber As Long = 0, _
        Optional ByVal v_lngAssociateID As Long = 0, _
        Optional ByVal v_strAdvSearchName As String = "", _
        Optional ByVal v_strContactCategoryCode As String = "", _
        Optional ByVal v_strDefaultActivityType As String = "", _
        Optional ByVal v_lngDocumentID As Long = 0, _
        Optional ByVal v_strAddedBy As String = "", _
        Optional ByVal v_lngEventID As Long = 0, _
        Optional ByVal v_lngFollowup_ActivityID As Long = 0, _
        Optional ByVal v_decDuration As Decimal = 0, _
        Optional ByVal v_strCompleted As String = "") As Long
        ' This call only interprets the V_strStartMode call, chooses an activity type, initializes the activity dates and times,
        ' creates a dataset with contents of default values, and then creates the SQL code.
        Dim strSQL As String = ""
        Dim strSQLRecur As String = ""
        Dim rstDefaults As Arrayset = New Arrayset
        Dim field As CommonDBLayer.Field
        Dim blnValidError As Boolean
        Dim strUserID As String
        Dim blnIsValidUser As Boolean
        Dim strMsgBoxError As String = ""
        Dim blnRunQuery As Boolean
        Dim strActivityType As String = ""
        Dim dtStartInMMDDYY As DateTime
        Dim strEnd As String = ""
        Dim dtStartInMMDDYY2 As DateTime
        Dim dtStartInMMDDYY3 As DateTime
        Dim dtStart As Date
        Dim dtEnd As Date
        Dim dtEndDateTime As Date
        Dim iDurationDays As Integer
        Dim iDurationHours As Integer
        Dim iDurationMinutes As Integer

        ' An empty start date leaves the DateTime default, midnight of year 1. Anything else goes
        ' through CDate, which throws on text it cannot read as a date.
        dtStartInMMDDYY = If(v_strStartDate.Length = 0, dtStartInMMDDYY, CDate(v_strStartDate))

        blnRunQuery = False
        AddActivity = Nothing

        ' ADD_APPT and INSERT_APPT need no permission check. The other named modes ask
        ' objSecurity.ValidUser about a menu caption and set the message used if access is
        ' refused.
        Select Case V_strStartMode
            Case "ADD_APPT", "INSERT_APPT"

                blnRunQuery = True
                strMsgBoxError = "Add an Appointment."
            Case "ADD_EMAIL_SENT", "ADD_EMAIL_OUT"

                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Add an Activity for Email to Send."

            Case "ADD_EMAIL_IN"

                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Add an Activity for Email to Send."

            Case "ADD_TASK", "INSERT_TASK"

                blnRunQuery = Sys.objSecurity.ValidUser("Add a &Task", blnIsValidUser)
                strMsgBoxError = "Add a Task."

            Case "EDIT", "EDIT_RECURRENCE"

                blnRunQuery = Sys.objSecurity.ValidUser("Add a &Task", blnIsValidUser)
                strMsgBoxError = "Add a Task."

            Case "EDIT_APPT"

                'call validuser with the button value that is passed to it from the parent form (add or edit)
                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Add an Appointment."

            Case "EDIT_PRIORITY"

                'call validuser with the button value that is passed to it from the parent form (add or edit)
                blnRunQuery = Sys.objSecurity.ValidUser("Add a &Task", blnIsValidUser)
                strMsgBoxError = "Add a Task."

            Case "EDIT_TASK"

                'call validuser with the button value that is passed to it from the parent form (add or edit)
                blnRunQuery = Sys.objSecurity.ValidUser("Add a &Task", blnIsValidUser)
                strMsgBoxError = "Add a Task."

            Case "CHANGE_COMPLETE", "CHANGE_PRIORITY", "CHANGE_RECURRENCE_COMPLETE", "CHANGE_RECURRENCE_PRIORITY"

                blnRunQuery = Sys.objSecurity.ValidUser("Add a &Task", blnIsValidUser)
                strMsgBoxError = "Add a Task."

            Case "CHANGE_APPT_COMPLETE", "CHANGE_APPT_PRIORITY"

                'call validuser with the button value that is passed to it from the parent form (add or edit)
                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Add an Appointment."

            Case "EDIT_SENDEMAIL"

                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Add an Appointment."

            Case "EDIT_DESC", "ADD_DESC", "EDIT_RECURDESC"

                blnRunQuery = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)
                strMsgBoxError = "Edit an Appointment/Activity."

            ' For DELETE modes the query runs only when ValidUser returns True and also leaves
            ' blnIsValidUser False. In every other outcome blnRunQuery stays False.
            Case "DELETE", "DELETE_RECURRENCE"
                'IF Valid user

                blnValidError = Sys.objSecurity.ValidUser("&Add an Appointment", blnIsValidUser)

                If blnValidError = True Then
                    blnRunQuery = Not blnIsValidUser
                End If
                strMsgBoxError = "Delete an Appointment/Activity."
            ' Any unlisted mode, such as EMAIL_OUT, DOC_LTR_OUT or an activity type code, is
            ' always allowed. The activity type is v_strDefaultActivityType when given, otherwise
            ' the mode itself. A new ActivityID is drawn and the type's defaults are loaded and
            ' adjusted.
            Case Else
                blnRunQuery = True
                strActivityType = IIf(Utility.CC(v_strDefaultActivityType).Length = 0, V_strStartMode, v_strDefaultActivityType)
                ' Make up a new ActivityID now to use for all activity types
                v_lngActivityID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                rstDefaults = GetDefaultsForActivities(Sys, strActivityType)
                If v_strStartDate.Length > 0 Then
                    rstDefaults.DefField("DefaultStartDate").Value(0) = Lib_SOLROTIA_Utilities.SOLROTIA_Date(dtStartInMMDDYY)
                End If
                ' The time part of a supplied start replaces the default start time unless it is
                ' midnight. With no date supplied the default DateTime is also midnight, so the
                ' default time is kept.
                If SOLROTIA_AMPM(SOLROTIA_TimeValue(dtStartInMMDDYY), "tt") <> "12:00AM" Then
                    rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtStartInMMDDYY), "tt")
                End If
                If v_decDuration > 0 Then
                    ' The duration argument is in hours and the stored total is in minutes: 1.5
                    ' becomes 90.
                    rstDefaults.DefField("DefaultDurationTotal").Value(0) = NC(v_decDuration * 60)
                End If
                ' A midnight start time falls back to TIMESHEETDEFAULTSTARTTIME, then
                ' CFG_CALENDAR_DAYSTARTTIME, then a fixed 08:00AM, stopping at the first value
                ' that is not midnight.
                If CC(rstDefaults.DefField("DefaultStartTime").Value(0)) = "12:00AM" Then
                    rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(CC(Sys.Value("TIMESHEETDEFAULTSTARTTIME")), "tt")
                    If CC(rstDefaults.DefField("DefaultStartTime").Value(0)) = "12:00AM" Then
                        rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(CC(Sys.Value("CFG_CALENDAR_DAYSTARTTIME")), "tt")
                        If CC(rstDefaults.DefField("DefaultStartTime").Value(0)) = "12:00AM" Then
                            rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM("08:00AM", "tt")
                        End If
                    End If
                End If
                If Len(CC(V_varValue)) > 0 Then
                    rstDefaults.DefField("DefaultDescription").Value(0) = ApConv(V_varValue)
                End If
                ' Now compute future date and time fields for this activity
                With rstDefaults
                    ' DetermineActivityDateTimeValues fills dtStart, dtEnd, strEnd, dtEndDateTime
                    ' and the day, hour and minute parts by reference. The INSERT below writes
                    ' these values.
                    DetermineActivityDateTimeValues(.DefField("DefaultStartDate").Value(0), .DefField("DefaultStartTime").Value(0), .DefField("DefaultDurationTotal").Value(0), dtStart, dtEnd, strEnd, dtEndDateTime, iDurationDays, iDurationHours, iDurationMinutes)
                End With
        End Select

        If CC(v_strNotes).Trim.Length = 0 Then v_strNotes = rstDefaults.DefField("DefaultNotes").Value(0)

        ' When access is refused, the message is left in the session and nothing is executed.
        If Not blnRunQuery Then

            System.Web.HttpContext.Current.Session("ErrorMessage") = "You do not have Access Rights to " & strMsgBoxError & vbCrLf & vbCrLf & "Contact your System Administrator."

        Else

            ' DELETE removes one activity by ID. DELETE_RECURRENCE treats the ID as a RecurrenceID
            ' and also queues deletion of the recurrence row, which runs only after the first
            ' statement succeeds.
            If V_strStartMode = "DELETE" Then
                strSQL = "DELETE FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
            End If

            If V_strStartMode = "DELETE_RECURRENCE" And v_lngActivityID > 0 Then
                strSQL = "DELETE FROM Results_Activities WHERE RecurrenceID = " & v_lngActivityID
                strSQLRecur = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & v_lngActivityID
            End If

            ' INSERT_APPT bypasses the Case Else defaults, so it draws its own ID, uses the
            ' configured appointment type and forces the activity onto the calendar.
            If V_strStartMode = "INSERT_APPT" Then

                v_lngActivityID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                strActivityType = CStr(Sys.Value("CFG_Activity_Type"))
                rstDefaults = GetDefaultsForActivities(Sys, strActivityType)
                rstDefaults.DefField("DefaultShowInCalendar").Value(0) = "Y"

                If Len(V_varValue) > 0 Then rstDefaults.DefField("DefaultDescription").Value(0) = ApConv(V_varValue)
                ' dtStartInMMDDYY2 is never assigned, so this holds exactly when a start date was
                ' supplied. That supplied date and its time then replace the defaults.
                If dtStartInMMDDYY <> dtStartInMMDDYY2 Then
                    rstDefaults.DefField("DefaultStartDate").Value(0) = Lib_SOLROTIA_Utilities.SOLROTIA_Date(dtStartInMMDDYY)
                    rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtStartInMMDDYY), "tt")
                End If

                field = rstDefaults.DefField("DefaultStartDate")
                Call DetermineActivityDateTimeValues(field.Value(0), DirectCast(rstDefaults.DefField("DefaultStartTime"), CommonDBLayer.Field).Value(0), DirectCast(rstDefaults.DefField("DefaultDurationTotal"), CommonDBLayer.Field).Value(0), dtStart, dtEnd, strEnd, dtEndDateTime, iDurationDays, iDurationHours, iDurationMinutes)

            End If

            ' INSERT_TASK follows the same steps using the configured task type and forces
            ' ShowInTaskPad to Y; dtStartInMMDDYY3 plays the same never-assigned role.
            If V_strStartMode = "INSERT_TASK" Then

                v_lngActivityID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                strActivityType = CStr(Sys.Value("CFG_Activity_Task_Type"))
                rstDefaults = GetDefaultsForActivities(Sys, strActivityType)
                rstDefaults.DefField("DefaultShowInTaskPad").Value(0) = "Y"

                If Len(V_varValue) > 0 Then rstDefaults.DefField("DefaultDescription").Value(0) = ApConv(V_varValue)
                If dtStartInMMDDYY <> dtStartInMMDDYY3 Then
                    rstDefaults.DefField("DefaultStartDate").Value(0) = Lib_SOLROTIA_Utilities.SOLROTIA_Date(dtStartInMMDDYY)
                    rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtStartInMMDDYY), "tt")
                End If

                field = rstDefaults.DefField("DefaultStartDate")
                Call DetermineActivityDateTimeValues(field.Value(0), DirectCast(rstDefaults.DefField("DefaultStartTime"), CommonDBLayer.Field).Value(0), DirectCast(rstDefaults.DefField("DefaultDurationTotal"), CommonDBLayer.Field).Value(0), dtStart, dtEnd, strEnd, dtEndDateTime, iDurationDays, iDurationHours, iDurationMinutes)

            End If

            ' EMAIL_OUT, DOC_LTR_OUT and EMAIL_IN already went through Case Else, so the ID,
            ' defaults and computed times drawn here replace those. ADD_EMAIL_IN and ADD_EMAIL_OUT
            ' reach this block only after their permission check.
            If _
                (V_strStartMode = "EMAIL_OUT") Or (V_strStartMode = "DOC_LTR_OUT") Or (V_strStartMode = "EMAIL_IN") Or (V_strStartMode = "ADD_EMAIL_IN") Or _
                (V_strStartMode = "ADD_EMAIL_OUT") Then

                v_lngActivityID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                If V_strStartMode = "DOC_LTR_OUT" Then
                    ' Each mode uses its configured default activity type, or the mode name itself
                    ' when that setting is blank.
                    strActivityType = IIf(Utility.CC(Sys.Value("CFG_Default_Letter_Out")).Length = 0, _
                                          "DOC_LTR_OUT", CStr(Sys.Value("CFG_Default_Letter_Out")))
                End If
                If V_strStartMode = "EMAIL_OUT" Or V_strStartMode = "ADD_EMAIL_OUT" Then
                    strActivityType = IIf(Utility.CC(Sys.Value("CFG_Default_EMail_Out")).Length = 0, _
                                          "EMAIL_OUT", CStr(Sys.Value("CFG_Default_EMail_Out")))
                End If
                If V_strStartMode = "ADD_EMAIL_IN" Or V_strStartMode = "EMAIL_IN" Then
                    strActivityType = IIf(Utility.CC(Sys.Value("CFG_Default_EMail_IN")).Length = 0, _
                                          "EMAIL_IN", CStr(Sys.Value("CFG_Default_EMail_IN")))
                End If
                rstDefaults = GetDefaultsForActivities(Sys, strActivityType)
                ' Added if statement to determine when an entry is coming from calendar portion - If this entry is coming from the calendar,
                ' it returns a start date for the entry in variable v_strStartDate, so we will use this value in our rstDefaults and ignore the default
                ' setting stored in rstDefaults, else we process the old way where the default date is used.  This should fix the bug for appointment
                ' entry from the calendar.
                If v_strStartDate.Length > 0 Then
                    rstDefaults.DefField("DefaultStartDate").Value(0) = Lib_SOLROTIA_Utilities.SOLROTIA_Date(dtStartInMMDDYY)
                    rstDefaults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtStartInMMDDYY), "tt")
                End If

                field = rstDefaults.DefField("DefaultStartDate")
                Call DetermineActivityDateTimeValues(field.Value(0), DirectCast(rstDefaults.DefField("DefaultStartTime"), CommonDBLayer.Field).Value(0), DirectCast(rstDefaults.DefField("DefaultDurationTotal"), CommonDBLayer.Field).Value(0), dtStart, dtEnd, strEnd, dtEndDateTime, iDurationDays, iDurationHours, iDurationMinutes)

            End If

            'STANDARDIZE THE USER NAME
            strUserID = IIf(v_strUserID > "", v_strUserID, rstDefaults.DefField("DefaultAssignedTo").Value(0))
            ' The assigned user is v_strUserID when given, otherwise the defaults'
            ' DefaultAssignedTo, and when both are blank, the current user's ProperUserID.
            strUserID = IIf(strUserID.Trim.Length > 0, strUserID, Sys.objSecurity.ProperUserID)

            ' A non-blank v_strCompleted overrides the default. The description override on the
            ' next line is escaped with ApConv.
            rstDefaults.DefField("DefaultCompleted").Value(0) = IIf(v_strCompleted.Trim.Length = 0, rstDefaults.DefField("DefaultCompleted").Value(0), v_strCompleted)

            rstDefaults.DefField("DefaultDescription").Value(0) = IIf(v_strDescription.Trim.Length = 0, rstDefaults.DefField("DefaultDescription").Value(0), ApConv(v_strDescription))

            'This is now the point to set the values for a new Results_Activities record all stored in the rstDefaults record set


            If Not rstDefaults.IsEmptySet Then

                ' Whenever the defaults row is not empty, this INSERT becomes the statement to
                ' run; the UPDATE blocks below replace it for their own modes. RecurrenceID,
                ' invoice, category, alarm and product-total columns start at 0 and Private at
                ' 'N'. AddedBy is v_strAddedBy or the current user, UpdatedBy is the current user,
                ' and both timestamps use Now.
                strSQL = "INSERT INTO Results_Activities " & _
                    "(ActivityID, " & _
                    "ContactID, " & _
                    "AssociateID, " & _
                    "DocumentID, " & _
                    "RecurrenceID, " & _
                    "BilledInvoiceID, " & _
                    "Followup_ActivityID, " & _
                    "CategoryID, " & _
                    "CategoryCode, " & _
                    "EventID, " & _
                    "ActivityType, " & _
                    "Priority, " & _
                    "StartDate, " & _
                    "Completed, " & _
                    "StartTime, " & _
                    "StartDateTime, " & _
                    "EndDate, " & _
                    "EndTime, " & _
                    "EndDateTime, " & _
                    "DurationDays, " & _
                    "DurationHours, " & _
                    "DurationMinutes, " & _
                    "DurationTotal, " & _
                    "Description, " & _
                    "AllDayActivity, " & _
                    "AssignedTo, " & _
                    "BillQuantity, " & _
                    "Private, " & _
                    "ShowInCalendar, " & _
                    "ShowInTaskPad, " & _
                    "ShowLinkedInfo, " & _
                    "AlarmIsSet, " & _
                    "AlarmRemindBefore, " & _
                    "ColorInCalendar, " & _
                    "BillableActivity, " & _
                    "NextAlarm, " & _
                    "ProductCode, " & _
                    "Notes, " & _
                    "OverrideProductPrice, " & _
                    "AddedBy, " & _
                    "BillUnitPrice, " & _
                    "AddedOn, " & _
                    "ProductsTotalPrice, " & _
                    "ProductsTaxAmount, " & _
                    "UpdatedBy, " & _
                    "ProductsCount, " & _
                    "UpdatedOn" & _
                    ") VALUES (" & _
                    Trim$(Str(v_lngActivityID)) & ", " & _
                    CStr(v_lngContactID) & ", " & _
                    CStr(v_lngAssociateID) & ", " & _
                    CStr(rstDefaults.DefField("DocumentID").Value(0)) & ", " & _
                    "0, " & _
                    "0, " & _
                    v_lngFollowup_ActivityID & ", " & _
                    "0, " & _
                    "'" & sqlEncode(v_strContactCategoryCode) & "', " & _
                    v_lngEventID & ", " & _
                    "'" & strActivityType & "', " & _
                    "'" & sqlEncode(CStr(rstDefaults.DefField("DefaultPriority").Value(0))) & "', " & _
                    SQLDate(CInt(Sys.DBType), CDate(rstDefaults.DefField("DefaultStartDate").Value(0))) & ", " & _
                    "'" & sqlEncode(CStr(rstDefaults.DefField("DefaultCompleted").Value(0))) & "', " & _
                    "'" & rstDefaults.DefField("DefaultStartTime").Value(0) & "', " & _
                    SQLDate(CInt(Sys.DBType), dtStart, dtStart) & ", " & _
                    SQLDate(CInt(Sys.DBType), dtEnd, Nothing) & ", " & _
                    "'" & strEnd & "', " & _
                    SQLDate(CInt(Sys.DBType), dtEndDateTime, dtEndDateTime) & ", " & _
                    CStr(iDurationDays) & ", " & _
                    CStr(iDurationHours) & ", " & _
                    CStr(iDurationMinutes) & ", " & _
                    rstDefaults.DefField("DefaultDurationTotal").Value(0) & ", " & _
                    "'" & rstDefaults.DefField("DefaultDescription").Value(0) & "', " & _
                    "'" & rstDefaults.DefField("DefaultAllDayActivity").Value(0) & "', " & _
                    "'" & sqlEncode(strUserID) & "', " & _
                    rstDefaults.DefField("DefaultBillQuantity").Value(0) & ", " & _
                    "'N', " & _
                    "'" & rstDefaults.DefField("DefaultShowInCalendar").Value(0) & "', " & _
                    "'" & rstDefaults.DefField("DefaultShowInTaskPad").Value(0) & "', " & _
                    "'" & rstDefaults.DefField("DefaultShowLinkedInfo").Value(0) & "', " & _
                    "'" & rstDefaults.DefField("DefaultAlarmIsSet").Value(0) & "', " & _
                    "0, " & _
                    rstDefaults.DefField("DefaultColorInCalendar").Value(0) & ", " & _
                    "'" & rstDefaults.DefField("DefaultBillable").Value(0) & "', " & _
                    "0, " & _
                    "'" & rstDefaults.DefField("DefaultProductCode").Value(0) & "', " & _
                    "'" & ApConv(v_strNotes) & "', " & _
                    "'" & rstDefaults.DefField("DEFAULTOVERRIDEPRODUCTPRICE").Value(0) & "', " & _
                    "'" & sqlEncode(IIf(Len(Trim$(v_strAddedBy)) > 0, v_strAddedBy, Sys.objSecurity.ProperUserID)) & "', " & _
                    rstDefaults.DefField("DefaultBillUnitPrice").Value(0) & ", " & _
                    SQLDate(CInt(Sys.DBType), Now, Now) & ", " & _
                    "0, " & _
                    "0, " & _
                    "'" & Sys.objSecurity.ProperUserID & "', " & _
                    "0, " & _
                    SQLDate(CInt(Sys.DBType), Now, Now) & ")"


            End If

            ' The ActivityID-keyed edits also set RecurrenceID to 0, detaching that one activity
            ' from its series. The RECUR variants use the ID as a RecurrenceID and change every
            ' activity in the series.
            If V_strStartMode = "EDIT_DESC" Or V_strStartMode = "ADD_DESC" Then
                strSQL = "UPDATE Results_Activities SET Description = '" & ApConv(CStr(V_varValue)) & "', RecurrenceID = 0, UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE ActivityID = " & v_lngActivityID
            End If
            If V_strStartMode = "EDIT_RECURDESC" Then
                strSQL = "UPDATE Results_Activities SET Description = '" & ApConv(CStr(V_varValue)) & "', UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE RecurrenceID = " & v_lngActivityID
            End If


            If V_strStartMode = "CHANGE_COMPLETE" Then
                strSQL = "UPDATE Results_Activities SET Completed = '" & sqlEncode(V_varValue) & "', RecurrenceID = 0, UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE ActivityID = " & v_lngActivityID
            End If

            If V_strStartMode = "CHANGE_RECURRENCE_COMPLETE" Then
                strSQL = "UPDATE Results_Activities SET Completed = '" & sqlEncode(V_varValue) & "', UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE RecurrenceID = " & v_lngActivityID
            End If
            If V_strStartMode = "CHANGE_PRIORITY" Then
                strSQL = "UPDATE Results_Activities SET PRIORITY = '" & sqlEncode(V_varValue) & "', RecurrenceID = 0, UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE ActivityID = " & v_lngActivityID
            End If
            If V_strStartMode = "CHANGE_RECURRENCE_PRIORITY" Then
                strSQL = "UPDATE Results_Activities SET PRIORITY = '" & sqlEncode(V_varValue) & "', UpdatedBy = '" & Sys.objSecurity.ProperUserID & "', UpdatedOn = " & SQLDate(CInt(Sys.DBType), Now, Now) & " WHERE RecurrenceID = " & v_lngActivityID
            End If

            ' The recurrence-row delete runs only after the main statement succeeds, so a failed
            ' activity delete leaves the recurrence row in place.
            If strSQL > "" Then
                If Sys.objCommonDB.ExecuteSQL(strSQL) Then
                    If strSQLRecur > "" Then Sys.objCommonDB.ExecuteSQL(strSQLRecur)
                Else
                End If
            Else
            End If
        End If
    End Function
    ''' <summary>
    ''' Stamps Results_Orders.Printeddate with the current time for one RowID; the ExecuteSQL result
    ''' is not checked.
    ''' </summary>
    Public Sub UpdatePrintField(ByRef Sys As CommonSystem.clsSystem, ByVal v_liSysRowID As Integer)
        Dim strSQL As String
        strSQL = "UPDATE Results_Orders SET Printeddate = " & SQLDate(CInt(Sys.DBType), Now) & " WHERE RowID = " & v_liSysRowID
        Sys.objCommonDB.ExecuteSQL(strSQL)
    End Sub
    ''' <summary>
    ''' Reads the first row of the SMTP columns from Results_SystemConfiguration. An empty
    ''' SMTPServer column falls back to "localhost", and the other values pass through CC.
    ''' </summary>
    Public Function RetrieveSMTPValues(ByRef Sys As CommonSystem.clsSystem, ByVal SMTPServer As String, ByVal SMTPTo As String, ByVal SMTPFrom As String, ByVal SupportEmail As String) As Boolean
        Dim strSQL As String
        Dim rasTemp As CommonDBLayer.Arrayset
        strSQL = ""
        rasTemp = New CommonDBLayer.Arrayset
        SMTPServer = "localhost"
        SMTPTo = ""
        SMTPFrom = ""
        SupportEmail = ""


        strSQL = "SELECT SMTPServer, SMTPTo, SMTPFrom, SupportEmail FROM Results_SystemConfiguration"

        If Sys.objCommonDB.OpenArraySet(strSQL, rasTemp) Then
            If Not rasTemp.IsEmptySet Then
                SMTPServer = IIf(rasTemp.DefField("SMTPServer").Value(0).Length > 0, rasTemp.DefField("SMTPServer").Value(0), "localhost")
                SMTPTo = CC(rasTemp.DefField("SMTPTo").Value(0))
                SMTPFrom = CC(rasTemp.DefField("SMTPFrom").Value(0))
                SupportEmail = CC(rasTemp.DefField("SupportEmail").Value(0))
            End If
        End If

    End Function
    ''' <summary>
    ''' A carriage return becomes "; " and a line feed becomes a space, so "a" CRLF "b" becomes "a;
    ''' b" on one line.
    ''' </summary>
    Public Function RemoveLineBreaks(ByVal Description As String) As String
        Description = Description.Replace(Chr(13), "; ")
        Description = Description.Replace(Chr(10), " ")
        Return Description
    End Function
    ''' <summary>
    ''' Maps a table number to a query for that row's owning ContactID. Table 63 instead returns the
    ''' InvoiceID of an order detail line. Tables 60 and 81 use quoted text keys, and the rest use
    ''' numeric keys. Returns 0 when no row matches.
    ''' </summary>
    Public Function GetParentID(ByRef Sys As CommonSystem.clsSystem, ByVal TableNumber As Integer, ByVal SysRow As String) As Integer
        'Used to find the parent of the associated type that is being added (Activities, Products, etc.)
        'TableNumber 63 is the pricing grid.
        Dim ContactID As Integer
        Dim strSQL As String = ""
        Dim rasTemp As Arrayset = New Arrayset

        strSQL = "SELECT ContactID FROM "
        Select Case TableNumber
            Case 65 : strSQL = strSQL & "Results_ContactAssociates WHERE AssociateID = "
            Case 57 : strSQL = strSQL & "Results_Activities WHERE ActivityID = "
            Case 61 : strSQL = strSQL & "Results_Payments WHERE PaymentID = "
            Case 62 : strSQL = strSQL & "Results_Orders WHERE InvoiceID = "
            Case 63 : strSQL = "Select InvoiceID From Results_OrdersDetail WHERE OrdersDetailID = "
            Case 60 : strSQL = strSQL & "Results_Products WHERE ProductCode = '"
            Case 59 : strSQL = strSQL & "Results_Expenses WHERE ExpenseID = "
            Case 66 : strSQL = strSQL & "Results_Documents WHERE DocumentID = "
            Case 81 : strSQL = strSQL & "Results_Projects WHERE Code = '"
        End Select

        ' The closing quote is added only for the two text-keyed tables, whose opening quote was
        ' added in the Select Case above.
        strSQL = strSQL & sqlEncode(SysRow) & IIf(TableNumber = 60 Or TableNumber = 81, "'", "")
        If Sys.objCommonDB.OpenArraySet(strSQL, rasTemp) Then
            If Not rasTemp.IsEmptySet Then
                If TableNumber <> 63 Then
                    ContactID = NC(rasTemp.DefField("ContactID").Value(0))
                Else
                    ContactID = NC(rasTemp.DefField("InvoiceID").Value(0))
                End If

            End If
        End If
        rasTemp.CloseArraySet()
        Return ContactID
    End Function
    ''' <summary>
    ''' Returns the CategoryCode of the given activity, or "" when the activity is not found or the
    ''' query fails.
    ''' </summary>
    Public Function GetParentProjectCode(ByRef Sys As CommonSystem.clsSystem, ByVal ParentID As Integer) As String
        Dim ProjectCode As String = ""
        Dim strSQL As String = ""
        Dim rasTemp As New Arrayset

        strSQL = "SELECT CategoryCode FROM Results_Activities" & " WHERE ActivityID = " & ParentID
        If Sys.objCommonDB.OpenArraySet(strSQL, rasTemp) Then
            If Not rasTemp.IsEmptySet Then
                ProjectCode = CC(rasTemp.DefField("CategoryCode").Value(0))
            End If
        End If
        rasTemp.CloseArraySet()
        Return ProjectCode
    End Function
    ''' <summary>
    ''' Uppercases the first character and lowercases the rest, so "jSMITH" becomes "Jsmith"; an
    ''' empty string stays empty.
    ''' </summary>
    Public Function ProperCase(ByVal UserID As String) As String
        'Used to properly format the Owner variable/field from Results_Activities
        'using users name which is stored as full in Results_Activities
        ProperCase = Left(UserID, 1).ToUpper & Mid(UserID, 2).ToLower
    End Function
    ''' <summary>
    ''' Copies the text character by character and inserts a line feed after a space once the
    ''' current line has reached 80 characters. Words are never split, so a line may run past 80
    ''' until the next space.
    ''' </summary>
    Public Function WrapField(ByVal FieldValue As String) As String
        Dim Wrapped As String = ""
        Dim i As Integer
        Dim Total As Integer = FieldValue.Length

        For i = 0 To Total - 1
            Wrapped = Wrapped & FieldValue.Chars(i)
            ' The count is the number of characters since the last line feed. With none present,
            ' LastIndexOf gives -1 and the count is the whole length, so a space arriving at
            ' position 82 of an 85-character run triggers the break.
            If FieldValue.Chars(i) = " "c AndAlso (Wrapped.Length - Wrapped.LastIndexOf(vbLf, StringComparison.Ordinal) - 1) >= 80 Then
                Wrapped = Wrapped & vbLf

            End If

        Next

        Return Wrapped


    End Function
    ''' <summary>
    ''' Adds iInterval days to the start date; a negative value goes back, so -30 gives the date
    ''' thirty days earlier.
    ''' </summary>
    Public Function CalculateDate(ByVal iInterval As Integer, ByVal dtStartDate As Date) As DateTime
        'Future use to calculate a numerical value of the days back and returns a date value
        'and can be used to restrict the returned contacts if desired for the list view.
        CalculateDate = DateAdd(DateInterval.Day, iInterval, dtStartDate)
    End Function
    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal, turning it's into
    ''' it''s.
    ''' </summary>
    Public Function sqlEncode(ByVal sqlValue As String) As String
        'This function used to change the single quote to a double single quote for the replace
        'occurences for the SearchValue variable (member variable) which holds the value
        'and for the contact table it escapes the company names.  removes OBDC error on
        'INSERT SQL strings for values passed to SW dataset if the value.
        sqlEncode = Replace(sqlValue, "'", "''")

    End Function
    ''' <summary>
    ''' Counts rows where the field equals the value, quoting it when iString is 1. Because RowCount
    ''' is an Integer under Option Strict Off, the Boolean assignments store 0 when a match exists
    ''' and -1 when none does. An empty result or a failed query also returns 0.
    ''' </summary>
    Friend Function VerifyValue(ByVal Sys As CommonSystem.clsSystem, ByVal strValue As String, ByVal strField As String, ByVal strTable As String, Optional ByVal iString As Integer = 0) As Integer
        'PLEASE NOTE:
        'VerifyValue function currently does not support a complex filter (IE: Results_Contacts ContactType =
        'PRIMARYCONTACT or ContactType = BILLING & Also Low value does not accept the complex filters involving
        'ORs or ANDs.
        Dim strSQL As String
        Dim RowCount As Integer = 0
        Dim rasTemp As New Arrayset
        strSQL = ""

        strSQL = "Select Count(*) As Reccount FROM " & strTable.Trim & _
            " WHERE " & strField.Trim & " = " & IIf(iString = 1, "'", "") & sqlEncode(strValue.Trim) & IIf(iString = 1, "'", "")

        If Sys.objCommonDB.OpenArraySet(strSQL, rasTemp) Then
            If Not rasTemp.IsEmptySet Then
                If rasTemp.DefField("Reccount").Value(0) > 0 Then
                    'Select does return a value
                    RowCount = False
                Else
                    'Select does not return value
                    RowCount = True
                End If
            Else
                'RasIsEmpty -- No data found
            End If
        End If
        rasTemp.CloseArraySet()

        Return RowCount
    End Function

End Module
