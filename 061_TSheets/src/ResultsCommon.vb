' Builds a per-request CommonSystem.clsSystem, checks the caller's user string, session age and
' credentials, and loads licensing values. It also offers SQL routines for contacts, activities
' and mobile screens, ribbon menu-link builders and address geocoding that all work from that
' object. A request first calls SetSys, SetSysMobile, SetSysAnonymous or SetSysForMasterPage. Each
' of these creates a new clsSystem, runs SetCommonDBConnection, attaches a clsSecurity bound to
' the same main database layer and, on success, runs SetLicensingValues. Later calls read
' Sys.objCommonDB, Sys.objSecurity, Sys.Value settings and Sys.SWServerName, so one of those setup
' calls must run first. The session entry "TimeIn" is shared by the three setup routines that
' check inactivity, and each successful check moves it forward to the current time.
Imports System.Configuration
Imports System.IO
Imports System.Web
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports Telerik.Web.UI

Public Module ResultsCommon
    Public Const ACTIVITY_ADD As String = "ADD"
    Public Const ACTIVITY_COPY As String = "COPY"

    ''' <summary>
    ''' Returns True only when the user string unpacks, its last-login part is a date, the session
    ''' has not been idle past the limit and ValidUser accepts the credentials. Each failure writes
    ''' a message to the page session under ErrorMessage and returns False. Sys is replaced with a
    ''' new object before any check runs, so the caller gets a partly built object back even on
    ''' failure.
    ''' </summary>
    Public Function SetSys(ByRef WebForm As XForm, ByRef Sys As CommonSystem.clsSystem) As Boolean
        'Set up and validate the user
        Dim strUserID As String = ""
        Dim strPassword As String = ""
        Dim strLastLogin As String = ""
        Dim strIP As String = ""
        Dim errorMessage As String = ""

        ' InitCgi runs before SetCommonDBConnection so the form is attached first. The connection
        ' step fills Sys.objCommonDB and Sys.objRefCommonDB, which the security object and the
        ' licensing query below both read.
        Sys = New CommonSystem.clsSystem
        InitCgi(Sys, WebForm)
        SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)
        Sys.WebParent = WebForm
        Sys.WebForm = "Results.aspx"
        Sys.objSecurity = New clsSecurity
        Sys.objSecurity.objCommonDB = Sys.objCommonDB
        Sys.g_blnQueryBuilder = False
        ' BannerString reads Sys.objSecurity, so it must come after the security object is
        ' created. False leaves the body tags off, and the banner height comes back through the
        ' ByRef Sys.BannerHeight.
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, False) & "<br>"
        ' UnFormatUserString fills the three ByRef strings. Only the user ID and password go on to
        ' ValidUser; the last-login text is used just for the date test below.
        If UnFormatUserString(Sys, strUserID, strPassword, strLastLogin) = False Then
            WebForm.XSession("ErrorMessage") = "Invalid Userstring!"
            Return False
        End If
        ' A last-login part that is not a date is handled the same way as a timeout and gets the
        ' same message.
        If Not IsDate(strLastLogin) Then
            WebForm.XSession("ErrorMessage") = "You Have Been Timed Out!  Please Enter your UserID/Password."
            Return False
        End If

        'Check if the user has been inactive for the configured amount of time
        Dim configuredTimeoutMinutes As Integer
        ' The limit falls back to 60 minutes both when the TimeoutMinutes key is absent and when
        ' its text is not a whole number, so "abc" or an empty value also give 60.
        If ConfigurationManager.AppSettings.AllKeys.Contains("TimeoutMinutes") Then
            Dim timeoutSetting = ConfigurationManager.AppSettings("TimeoutMinutes").ToString()
            If Not Integer.TryParse(timeoutSetting, configuredTimeoutMinutes) Then configuredTimeoutMinutes = 60
        Else
            configuredTimeoutMinutes = 60
        End If
        Dim sessionTimedIn As Date
        ' Reading Session needs a live HTTP context with session state. A missing TimeIn entry
        ' fails TryParse and takes the logged-out branch further down.
        Dim sessionTimeIn As String = HttpContext.Current.Session("TimeIn")
        If Date.TryParse(sessionTimeIn, sessionTimedIn) Then
            'Check how long the user has been inactive
            Dim timeInactive = Date.Now - sessionTimedIn
            ' Sliding window: with TimeIn at 10:00 and now at 11:05 under the default limit, 65 >
            ' 60 and the user is timed out. At 10:50 the check passes and TimeIn is reset to now,
            ' so the next request measures idle time from this one. The test is strictly greater,
            ' so exactly 60.0 minutes still passes.
            If timeInactive.TotalMinutes > configuredTimeoutMinutes Then
                WebForm.XSession("ErrorMessage") = "You Have Been Timed Out!  Please Enter your UserID/Password."
                If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                    ' LogTimeouts goes through the VB string-to-Boolean conversion, so its text is
                    ' normally "True" or "False". A log entry is written only when the key is
                    ' present and converts to True.
                    Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                    If logTimeouts Then
                        ErrorLog.WriteEvent(strUserID & " has timed out.", "Inactive for " & timeInactive.TotalMinutes & " minutes.")
                    End If
                End If
                Return False
            Else
                'The user only timed out because the session was recycled.  Reset the session time.
                HttpContext.Current.Session("TimeIn") = DateTime.Now()
            End If
        Else
            'Something happened to the user's session. Log them out.
            WebForm.XSession("ErrorMessage") = "You Have Been Timed Out!  Please Enter your UserID/Password."
            If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                If logTimeouts Then
                    ErrorLog.WriteEvent(strUserID & " has timed out.", "Session TimeIn " & sessionTimeIn)
                End If
            End If
            Return False
        End If

        ' ValidUser receives an empty string and the still-empty strIP besides the user ID and
        ' password. Licensing values are loaded only after it accepts the pair.
        If Not ValidUser(Sys, strUserID, strPassword, "", strIP) Then
            WebForm.XSession("ErrorMessage") = "Invalid UserID/Password!  Please Enter your UserID/Password."
            Return False
        Else
            SetLicensingValues(Sys)
            Return True
        End If

    End Function


    ''' <summary>
    ''' Same checks as SetSys for callers without a page. The user string arrives as a parameter, a
    ''' new XForm with its own clsSession becomes the parent form, and failure text goes to
    ''' errorMessage instead of a session entry. It still reads HttpContext.Current.Session for
    ''' TimeIn, so it must run inside an HTTP request that has session state.
    ''' </summary>
    Public Function SetSysMobile(ByVal userString As String, ByRef Sys As CommonSystem.clsSystem, ByRef errorMessage As String) As Boolean

        Dim strUserID As String = ""
        Dim strPassword As String = ""
        Dim strLastLogin As String = ""
        Dim strIP As String = ""
        Sys = New CommonSystem.clsSystem
        ' Ordinary rejections return False without throwing. Any exception raised during setup is
        ' written with ErrorLog.WriteEvent and replaced by a plain "Authorization Error"
        ' exception, so callers see neither the original type nor its message.
        Try

            SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)
            Sys.WebParent = New XForm
            Sys.WebForm = "Results.aspx"
            ' The new XForm needs its own session object because later code writes to
            ' Sys.WebParent.XSession, for example the PopupMessage that AddActivity sets when
            ' access is refused.
            Sys.WebParent.XSession = (New clsSession)
            Sys.objSecurity = New clsSecurity
            Sys.objSecurity.objCommonDB = Sys.objCommonDB
            Sys.g_blnQueryBuilder = False
            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, False) & "<br>"
            ' This overload of UnFormatUserString takes the text directly instead of reading it
            ' through Sys.
            If UnFormatUserString(userString, strUserID, strPassword, strLastLogin) = False Then
                errorMessage = "Invalid Userstring!"
                Return False
            End If
            If Not IsDate(strLastLogin) Then
                errorMessage = "You Have Been Timed Out!  Please Enter your UserID/Password."
                Return False
            End If

            'Check if the user has been inactive for the configured amount of time
            Dim configuredTimeoutMinutes As Integer
            If ConfigurationManager.AppSettings.AllKeys.Contains("TimeoutMinutes") Then
                Dim timeoutSetting = ConfigurationManager.AppSettings("TimeoutMinutes").ToString()
                If Not Integer.TryParse(timeoutSetting, configuredTimeoutMinutes) Then configuredTimeoutMinutes = 60
            Else
                configuredTimeoutMinutes = 60
            End If
            Dim sessionTimedIn As Date
            Dim sessionTimeIn As String = HttpContext.Current.Session("TimeIn")
            If Date.TryParse(sessionTimeIn, sessionTimedIn) Then
                'Check how long the user has been inactive
                Dim timeInactive = Date.Now - sessionTimedIn
                If timeInactive.TotalMinutes > configuredTimeoutMinutes Then
                    errorMessage = "You Have Been Timed Out!  Please Enter your UserID/Password."
                    If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                        Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                        If logTimeouts Then
                            ErrorLog.WriteEvent(strUserID & " has timed out.", "Inactive for " & timeInactive.TotalMinutes & " minutes.")
                        End If
                    End If
                    Return False
                Else
                    'The user only timed out because the session was recycled.  Reset the session time.
                    HttpContext.Current.Session("TimeIn") = DateTime.Now()
                End If
            Else
                'Something happened to the user's session. Log them out.
                errorMessage = "You Have Been Timed Out!  Please Enter your UserID/Password."
                If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                    Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                    If logTimeouts Then
                        ErrorLog.WriteEvent(strUserID & " has timed out.", "Session TimeIn " & sessionTimeIn)
                    End If
                End If
                Return False
            End If

            If Not ValidUser(Sys, strUserID, strPassword, "", strIP) Then
                errorMessage = "Invalid UserID/Password!  Please Enter your UserID/Password."
                Return False
            End If
            SetLicensingValues(Sys)
            Return True
        Catch ex As Exception
            ' The log entry keeps the source, message, stack and base exception before the generic
            ' exception is thrown.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Authorization Error")
        End Try
    End Function

    ''' <summary>
    ''' Sets up the database layers, an empty session and licensing values with no user check. No
    ''' user string, timeout or ValidUser step runs, and errorMessage is never written. Exceptions
    ''' are logged and rethrown as "Authorization Error", as in SetSysMobile.
    ''' </summary>
    Public Function SetSysAnonymous(ByRef Sys As CommonSystem.clsSystem, ByRef errorMessage As String) As Boolean

        Dim strUserID As String = ""

        Sys = New CommonSystem.clsSystem
        Try
            SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)
            Sys.WebParent = New XForm
            Sys.WebParent.XSession = (New clsSession)
            Sys.WebForm = "Results.aspx"

            Sys.objSecurity = New clsSecurity
            Sys.objSecurity.objCommonDB = Sys.objCommonDB

            ' Licensing still loads without a user, so anonymous callers see Customer,
            ' FieldServiceEnabled, LIC_Reports and Flags on Sys. BannerHTML is not built on this
            ' path.
            SetLicensingValues(Sys)
            Return True
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Authorization Error")
        End Try
    End Function

    ''' <summary>
    ''' Reads web.config keys and the INI file, then fills two clsCommonDBLayer objects. The main
    ''' layer is set from the first source present among SQLConnectionString, SQLServerName and
    ''' ODBCDSName. The reference layer uses either the same SQL Server settings (when ResultsRefSQL
    ''' is TRUE) or the reference Access file. Both are returned through the ByRef parameters and
    ''' also stored on Sys, and Sys.objSWCommonDB points at the main object.
    ''' </summary>
    Public Function SetCommonDBConnection(ByRef Sys As CommonSystem.clsSystem, ByRef objCommonDB As clsCommonDBLayer, ByRef objRefCommonDB As clsCommonDBLayer, Optional v_blnSetODBCConnection As Boolean = True)
        Dim strODBCName As String = "R"
        Dim blnRefSQL As Boolean = False
        Dim dtmDefaultNullDate As Date

        ' Version and ResultsRefSQL are optional keys. Each is checked with IsNothing before its
        ' text is trimmed, upper-cased and compared, so a ResultsRefSQL value of "true " counts as
        ' TRUE.
        If IsNothing(ConfigurationManager.AppSettings.Get("Version")) = False And CC(ConfigurationManager.AppSettings.Get("Version")).ToUpper.Trim = "O" Then strODBCName = "O"
        If IsNothing(ConfigurationManager.AppSettings.Get("ResultsRefSQL")) = False AndAlso CC(ConfigurationManager.AppSettings.Get("ResultsRefSQL").ToUpper.Trim) = "TRUE" Then blnRefSQL = True
        ' IniFile is required: ToString is called on the lookup result, so a missing key stops
        ' setup with an exception. LoadConfiguration runs before any of the Sys.Value reads that
        ' follow.
        Sys.INIFile = ConfigurationManager.AppSettings.Get("IniFile").ToString
        Sys.LoadConfiguration()

        ' The data file paths come from the site's physical folder, not the INI file. A site whose
        ' physical path is D:\Web\ gets D:\Web\Data\Results.mdb, and so on. The reference file set
        ' here is what the Access reference layer opens when ResultsRefSQL is off.
        Dim datapath As String = HttpContext.Current.Request.PhysicalApplicationPath & "Data"
        Sys.Value("FileDir_DataMain") = Path.Combine(datapath, "Results.mdb")
        Sys.Value("FILEDIR_DATAREF") = Path.Combine(datapath, "ResultsRef_R4W.mdb")
        Sys.Value("FILEDIR_CONFIG") = Path.Combine(datapath, "ResultsConfig.mdb")
        Sys.Value("FILEDIR_DCONV") = Path.Combine(datapath, "ResultsDConv.mdb")

        Sys.DB_Pass_Default = "YOUR_DB_PASSWORD"
        Sys.DB_Pass_MainData = "YOUR_DB_PASSWORD"
        ' The literal text <BLANK>, in any letter case, is how an empty main-data password is
        ' configured.
        If UCase(Sys.DB_Pass_MainData) = "<BLANK>" Then Sys.DB_Pass_MainData = ""
        objCommonDB = New clsCommonDBLayer

        objCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork

        Dim strServerConnect As String

        ' The main source is chosen in priority order: full connection string, then server name,
        ' then ODBC data source name. Each presence test runs the raw setting through
        ' xx_uncryptHigh or xx_uncrypt. The value actually used is passed through that function
        ' only when DBEncryptValues is Y, and is taken as written otherwise.
        If Len(Trim(xx_uncryptHigh(CStr(Sys.Value("SQLConnectionString"))))) > 0 Then
            Sys.DBType = clsSystem.DBTypeType.DBSqlServer
            objCommonDB.Provider = "SQLOLEDB"
            strServerConnect = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncryptHigh(CStr(Sys.Value("SQLConnectionString"))), Sys.Value("SQLConnectionString"))
            objCommonDB.OLEDBConnect = strServerConnect

        ElseIf Len(Trim(xx_uncrypt(CStr(Sys.Value("SQLServerName"))))) > 0 Then
            Sys.DBType = clsSystem.DBTypeType.DBSqlServer
            objCommonDB.Provider = "SQLOLEDB"

            ' When DBUserID is set, the layer uses a SQL Server login with user and password
            ' stored on it. Without a user ID, the connection string asks for a trusted (Windows)
            ' connection instead.
            If Len(Trim(xx_uncrypt(CStr(Sys.Value("DBUserID"))))) > 0 Then
                strServerConnect = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("SQLServerDB"))), Sys.Value("SQLServerDB")) _
                                    & ";" & "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("SQLServerName"))), Sys.Value("SQLServerName")) _
                                    & ";" & "TRUSTED_CONNECTION=No;"
                objCommonDB.OLEDBUserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("DBUserID"))), Sys.Value("DBUserID"))
                objCommonDB.OLEDBPassword = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("DBPassword"))), Sys.Value("DBPassword"))
            Else
                strServerConnect = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("SQLServerDB"))), Sys.Value("SQLServerDB")) _
                                    & ";" & "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("SQLServerName"))), Sys.Value("SQLServerName")) _
                                    & ";" & "DRIVER={SQL SERVER};DSN='';TRUSTED_CONNECTION=Yes;ANSINPW=No;"
            End If
            objCommonDB.OLEDBConnect = strServerConnect
        ElseIf Len(Trim(Sys.Value("ODBCDSName"))) > 0 Then
            ' An ODBC data source (the MariaDB stand-in) holds the main and the reference tables.
            Sys.DBType = clsSystem.DBTypeType.DBSqlServer
            objCommonDB.Provider = "SQLOLEDB"
            ' The ODBC user and password are also used for the OLE DB connection just below, so
            ' one account must work for both paths.
            objCommonDB.ODBCDSName = Sys.Value("ODBCDSName")
            objCommonDB.ODBCUserID = Sys.Value("ODBCUserID")
            objCommonDB.ODBCPassword = Sys.Value("ODBCPassword")
            ' The grid pages reach the same data through SqlClient (BuildRENVARELConnectionString): the SQL Server stand-in.
            objCommonDB.OLEDBConnect = "DATABASE=" & Sys.Value("ODBCSQLServerDB") & ";SERVER=" & Sys.Value("ODBCSQLServerName") & ";TRUSTED_CONNECTION=No;"
            objCommonDB.OLEDBUserID = Sys.Value("ODBCUserID")
            objCommonDB.OLEDBPassword = Sys.Value("ODBCPassword")
        Else
            ' If none of the three settings is present, only a text log entry is written. The main
            ' layer keeps no provider or connection string, and setup carries on without raising
            ' an error.
            ErrorLog.WriteText("SQLSERVERNAME is not defined in the Results_R4W.ini file.")
        End If

        ' Null defaults for reads through the main layer are False, 0, an empty string and
        ' dtmDefaultNullDate. That variable is never assigned, so it holds the default Date value.
        objCommonDB.DefNullBoolean = False
        objCommonDB.DefNullNumeric = 0
        objCommonDB.DefNullString = ""
        objCommonDB.DefNullDate = dtmDefaultNullDate

        objRefCommonDB = New clsCommonDBLayer
        ' With ResultsRefSQL TRUE, the reference layer gets a SQL-login string built from
        ' SQLServerDB, SQLServerName, DBUserID and DBPassword. This happens whichever source the
        ' main layer picked.
        If blnRefSQL Then
            objRefCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
            strServerConnect = "DATABASE=" & IIf(Sys.Value("DBEncryptValues") = "Y", _
                                               xx_uncrypt(CStr(Sys.Value("SQLServerDB"))), Sys.Value("SQLServerDB")) & ";" & _
                                               "SERVER=" & IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("SQLServerName"))), Sys.Value("SQLServerName")) & ";" & _
                                               "TRUSTED_CONNECTION=No;"
            objRefCommonDB.Provider = "SQLOLEDB"
            objRefCommonDB.OLEDBUserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("DBUserID"))), Sys.Value("DBUserID"))
            objRefCommonDB.OLEDBPassword = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(CStr(Sys.Value("DBPassword"))), Sys.Value("DBPassword"))
            objRefCommonDB.OLEDBConnect = strServerConnect
        Else
            ' Otherwise the reference layer opens the reference Access file set above, using the
            ' default database password.
            With objRefCommonDB
                .ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
                .MSAccessDBName = CStr(Sys.Value("FileDir_DataRef"))
                .MSDBPassword = Sys.DB_Pass_Default
            End With
        End If

        ' When an ODBC DSN is configured, the reference layer built above is discarded. Both Sys
        ' fields then refer to the same main object.
        If Len(Trim(objCommonDB.ODBCDSName)) > 0 Then objRefCommonDB = objCommonDB
        Sys.objCommonDB = objCommonDB
        Sys.objRefCommonDB = objRefCommonDB
        ' Screen-wizard code reached through objSWCommonDB shares the main layer object rather
        ' than a separate connection.
        Sys.objSWCommonDB = Sys.objCommonDB
    End Function

    ''' <summary>
    ''' Returns the page-header HTML: a logo from Sys.SWServerName, a product-label row and a
    ''' "Licensed To" row. It sets r_lngBannerHeight to 40, matching the table height. With
    ''' v_blnBody True the markup is wrapped in a zero-margin body element; the setup routines here
    ''' pass False and add a &lt;br&gt; after it.
    ''' </summary>
    Public Function BannerString(ByRef Sys As CommonSystem.clsSystem, ByRef r_lngBannerHeight As Long, Optional ByVal v_blnBody As Boolean = True) As String
        Dim strBannerHTML As String
        Dim strCustomer As String
        strBannerHTML = ""
        If v_blnBody Then
            strBannerHTML = strBannerHTML & "<body topmargin=""0"" leftmargin=""0"">"
        End If
        strBannerHTML = strBannerHTML & "<TABLE cellSpacing=0 cellPadding=0 border=0 WIDTH=100% height=40 align=left><TBODY>"
        strBannerHTML = strBannerHTML & "    <TR ><TD align=left  valign=top>"
        strBannerHTML = strBannerHTML & "           <IMG  alt=""Results CRM Software"" "
        ' The logo path is SWServerName followed directly by images/Splash.gif, so SWServerName
        ' must end with a slash for the path to join.
        strBannerHTML = strBannerHTML & "             src = """ & Sys.SWServerName & "images/Splash.gif"""
        strBannerHTML = strBannerHTML & "             border=0 width=""175px"" height=""40px""></td>"
        strBannerHTML = strBannerHTML & "         <td   align=left WIDTH=100% VALIGN=TOP >"

        strBannerHTML = strBannerHTML & "            <table WIDTH=100% height=40 style='FONT-SIZE: x-small; COLOR: #384e73; FONT-FAMILY: Verdana; ' cellSpacing=0 cellPadding=0 border=0>"

        ' LICENSING - Summit 2001SP1 - Web Access Module Licensing
        If Sys.objSecurity.WAM And Not Sys.objSecurity.ValroRix Then
            ' When the security object reports WAM and not ValroRix, the portal label is shown.
            ' Otherwise the Version setting chooses between two product labels, with "O" giving
            ' the first.
            strBannerHTML = strBannerHTML & "<tr bgcolor=#e4ecf6 height=18 >" _
                          & "<td align=right nowrap=true>&nbsp;&nbsp;Results Time Management Portal &nbsp;&nbsp;</td>"
        Else
            Dim strVersion As String = "R"
            If IsNothing(ConfigurationManager.AppSettings.Get("Version")) = False And CC(ConfigurationManager.AppSettings.Get("Version")).ToUpper.Trim = "O" Then strVersion = "O"
            strBannerHTML = strBannerHTML & "<tr bgcolor=#e4ecf6 height=18>" _
                          & "<td align=right nowrap=true>&nbsp;&nbsp;" & IIf(strVersion = "O", "Results OnDemand", "ElriVia") & "&nbsp;&nbsp;</td>"
        End If

        'Summit 4239: If the License number is not available, then do not show any message on the splash page in the top right hand corner
        If xx_uncrypt(CStr(Sys.Value("LIC_Serial"))) = "" Then
        End If

        strBannerHTML = strBannerHTML & "</tr><tr bgcolor=#e4ecf6 height=18>"

        ' Label order is the decrypted registered company, then the decrypted registered name,
        ' then a fixed default. In SetSys and SetSysForMasterPage the banner is built before
        ' SetLicensingValues runs, so these values are whatever Sys held at that point.
        If Not xx_uncrypt((Sys.LIC_RegCompany)) = "" Then
            strBannerHTML = strBannerHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;" & xx_uncrypt((Sys.LIC_RegCompany)) & "&nbsp;&nbsp;</td></tr>"
        ElseIf Not xx_uncrypt((Sys.LIC_RegName)) = "" Then
            strBannerHTML = strBannerHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;" & xx_uncrypt((Sys.LIC_RegName)) & "&nbsp;&nbsp;</td></tr>"
        Else
            strBannerHTML = strBannerHTML & "<td align=right nowrap=true>&nbsp;Licensed To:&nbsp;Results&nbsp;Software&nbsp;&nbsp;</td></tr>"
        End If

        strBannerHTML = strBannerHTML & "<tr><td></td></tr></table></td></tr>"
        strBannerHTML = strBannerHTML & "</TBODY></TABLE>"
        If v_blnBody Then
            strBannerHTML = strBannerHTML & "</body>"
        End If
        ' The height is fixed at 40 to match the table's height attribute, whatever content was
        ' added.
        r_lngBannerHeight = 40

        Return strBannerHTML
    End Function

    ''' <summary>
    ''' Reads one row of Results_SystemConfiguration and copies its licensing columns onto Sys,
    ''' deriving Customer, FieldServiceEnabled, LIC_Reports and Flags from them. If the query fails
    ''' or returns no row, the function exits early and Sys keeps its earlier values.
    ''' </summary>
    Public Function SetLicensingValues(ByRef Sys As CommonSystem.clsSystem)
        Dim ar_arrayset As New CommonDBLayer.Arrayset
        Dim dsLicense As New DataSet
        Dim strSQL As String
        strSQL = "SELECT LIC_Serial, LIC_RegCompany, LIC_RegName, LIC_OPT_Count, LIC_TypeCode, LIC_Reports " _
               & "FROM Results_SystemConfiguration"
        ' OpenArraySet fills ar_arrayset. Only the first row's fields are read through DefField
        ' below.
        If Sys.objCommonDB.OpenArraySet(strSQL, ar_arrayset) Then
            If ar_arrayset.IsEmptySet Then
                Exit Function
            End If
        Else
            Exit Function
        End If

        Sys.LIC_Serial = CStr(ar_arrayset.DefField("LIC_Serial").Value)
        ' Customer is looked up from the last five characters of the trimmed, decrypted serial. A
        ' shorter serial passes whatever text remains, and an empty one makes GetCustomerName
        ' return an empty string.
        Sys.Customer = GetCustomerName(Sys, Right(Trim(xx_uncrypt(Sys.LIC_Serial)), 5))
        Sys.LIC_RegCompany = CStr(ar_arrayset.DefField("LIC_RegCompany").Value)
        Sys.LIC_RegName = CStr(ar_arrayset.DefField("LIC_RegName").Value)

        ' LIC_OptionsPack is set to True whatever the row contains.
        Sys.LIC_OptionsPack = True
        ' FieldServiceEnabled is set when the type code contains FSM or ENT anywhere, or when the
        ' decrypted serial starts with either. For example, a type code of "ENT-2" or a serial
        ' beginning with "FSM" both enable it.
        Sys.LIC_TypeCode = CStr(ar_arrayset.DefField("LIC_TypeCode").Value)

        ' LICENSING - Summit 2001SP1 - Web Access Module Licensing

        If Sys.LIC_TypeCode.Contains("FSM") OrElse Sys.LIC_TypeCode.Contains("ENT") _
            OrElse Left(xx_uncrypt(Sys.LIC_Serial), 3).Equals("FSM") _
            OrElse Left(xx_uncrypt(Sys.LIC_Serial), 3).Equals("ENT") Then
            Sys.FieldServiceEnabled = True
        Else
            Sys.FieldServiceEnabled = False
        End If

        ' Any non-zero stored value makes LIC_Reports True.
        Sys.LIC_Reports = (ar_arrayset.DefField("LIC_Reports").Value <> 0)

        ' Flags uses the raw trimmed serial, not the decrypted one used for Customer. Flags
        ' changes only when the serial ends in one of three fixed five-digit values; any other
        ' serial leaves it as it was.
        If Len(Trim(Sys.LIC_Serial)) >= 5 Then
            If Right(Trim(Sys.LIC_Serial), 5) = "19344" Then
                Sys.Flags = "KAA"
            End If
            If Right(Trim(Sys.LIC_Serial), 5) = "16795" Then
                Sys.Flags = "MKA"
            End If
            If Right(Trim(Sys.LIC_Serial), 5) = "18452" Then
                Sys.Flags = "FA"
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a five-character ID into a customer name. An empty ID gives an empty string. Seven
    ''' fixed IDs return fixed names. Any other ID returns one fixed name when the Contacts row of
    ''' Lookup_DataCenters has screen number 202, and "UNDEFINED" otherwise.
    ''' </summary>
    Private Function GetCustomerName(ByRef Sys As CommonSystem.clsSystem, strCustomerID As String) As String
        Dim iContactsTN As Integer
        Dim arySet As CommonDBLayer.Arrayset
        Dim strSQL As String

        If strCustomerID <> "" Then
            Select Case strCustomerID
                Case "32209"
                    Return "ENDURE"
                Case "27683"
                    Return "DORLEDEX"
                Case "27539"
                    Return "ZALTEMEX"
                Case "26547"
                    Return "ObraLix"
                Case "29378"
                    Return "GARDELOR"
                Case "32432" 'Ticket 6269
                    Return "ZALRALIO"
                Case "34459"
                    Return "BelveRia"
                Case Else
                    ' If the lookup query fails or finds no row, iContactsTN stays 0 and the
                    ' result is "UNDEFINED".
                    arySet = New CommonDBLayer.Arrayset
                    iContactsTN = 0
                    strSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DCName = 'Contacts'"
                    If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
                        If Not arySet.IsEmptySet Then
                            iContactsTN = CInt(arySet.DefField("DCScreenNumber").Value)
                        End If
                    End If
            End Select
            ' Only the Case Else path reaches this test, because every listed ID returns directly
            ' from its case.
            If iContactsTN = 202 Then
                Return "FENMEDOR"
            Else
                Return "UNDEFINED"
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Builds one INSERT into RESULTS_CONTACTS from the screen-wizard fields, walked from 1 to
    ''' Count. Columns left out of the statement take their database defaults. Returns 1 when
    ''' ExecuteSQL succeeds and 0 otherwise.
    ''' </summary>
    Public Function AddResultsContact(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer
        Dim iCount As Integer = 1
        Dim iTotalFieldCount As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim strSql As String

        For iCount = 1 To iTotalFieldCount
            ' ROWID is never written. Fields whose value compares equal to Nothing are also left
            ' out.
            If r_objSW.Fields(iCount).Name.ToUpper.Trim <> "ROWID" Then
                If r_objSW.Fields(iCount).Value <> Nothing Then
                    strFields = strFields & r_objSW.Fields(iCount).Name
                    ' A separator follows every field except the one in the last position, so
                    ' skipping trailing fields leaves a dangling ", ". For fields A, B and C with
                    ' C empty, the list becomes "A, B, ", and the Trim and EndsWith steps below
                    ' reduce it to "A, B".
                    If iCount <> iTotalFieldCount Then
                        strFields = strFields & ", "
                    End If
                    strValues = strValues & SQLStr(r_objSW.Fields(iCount).FieldType, r_objSW.Fields(iCount).Value)
                    If iCount <> iTotalFieldCount Then
                        strValues = strValues + ", "
                    End If

                End If
            End If
        Next

        ' Trim drops the trailing space first, so EndsWith can see the comma and Left can cut it
        ' off.
        strFields = strFields.Trim
        If strFields.EndsWith(",") = True Then
            strFields = Left(strFields, strFields.Length - 1)
        End If
        strValues = strValues.Trim
        If strValues.EndsWith(",") = True Then
            strValues = Left(strValues, strValues.Length - 1)
        End If

        ' Both lists are built under the same condition, so column names and SQLStr-formatted
        ' values stay in the same order.
        strSql = "INSERT INTO RESULTS_CONTACTS (" & strFields & ") VALUES (" & strValues & ")"

        If strSql > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                Return 1
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes every field except ROWID and ContactID into one UPDATE of Results_Contacts, including
    ''' unchanged and empty values. The target row is the one whose ContactID matches the screen's
    ''' ContactID field. Returns 1 or 0 from ExecuteSQL.
    ''' </summary>
    Public Function UpdateResultsContact(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer
        Dim strSql As String = ""
        Dim iCounter As Integer = 1
        Dim iFieldCount As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""

        strSql = "UPDATE Results_Contacts SET "
        For iCounter = 1 To iFieldCount

            ' Because the key and ROWID are skipped, the separator rule can leave a trailing comma
            ' when either of them is the last field; the trim below removes it.
            If r_objSW.Fields(iCounter).Name.ToUpper.Trim <> "ROWID" And r_objSW.Fields(iCounter).Name.ToUpper.Trim <> "CONTACTID" Then
                strSql = strSql & r_objSW.Fields(iCounter).Name & " = " & SQLStr(r_objSW.Fields(iCounter).FieldType, r_objSW.Fields(iCounter).Value)
                If iCounter <> iFieldCount Then
                    strSql = strSql & ", "
                End If
            End If
        Next

        ' Trim removes the space after a dangling comma so the EndsWith test can find it.
        strSql = strSql.Trim
        If strSql.Trim.EndsWith(",") = True Then
            strSql = Left(strSql, strSql.Length - 1)
        End If

        ' SqlNumber writes the key as invariant-culture digits. A ContactID that does not parse
        ' becomes NULL, and "ContactID = NULL" matches no row in SQL, so nothing is changed.
        strSql = strSql & " WHERE ContactID = " & SqlNumber(Convert.ToString(r_objSW.DefField("ContactID").Value))

        If strSql > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                Return 1
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Same shape as UpdateResultsContact, but for Results_Activities. Only fields flagged Changed
    ''' are written, ActivityID is skipped, and the row is chosen by the ActivityID field. Returns 1
    ''' or 0 from ExecuteSQL.
    ''' </summary>
    Public Function UpdateResultsActivities(ByRef Sys As CommonSystem.clsSystem, ByVal r_objSW As ScreenWizard.clsSW) As Integer
        Dim strSql As String = ""
        Dim iCounter As Integer = 1
        Dim iFieldCount As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""

        strSql = "UPDATE Results_Activities SET "
        For iCounter = 1 To iFieldCount

            ' Unchanged fields leave gaps. If only the second of three fields changed, the text
            ' ends in ", " and is cut back to "Name = value" below.
            If r_objSW.Fields(iCounter).Name.ToUpper.Trim <> "ACTIVITYID" And r_objSW.Fields(iCounter).Changed Then
                strSql = strSql & r_objSW.Fields(iCounter).Name & " = " & SQLStr(r_objSW.Fields(iCounter).FieldType, r_objSW.Fields(iCounter).Value)
                If iCounter < iFieldCount Then
                    strSql = strSql & ", "
                End If
            End If
        Next

        ' Right checks the last character of the trimmed text, and Substring keeps everything
        ' before the comma.
        If Right(strSql.Trim, 1) = "," Then
            strSql = strSql.Trim.Substring(0, strSql.Trim.Length - 1)
        End If

        ' The key is formatted by SqlNumber, so a non-numeric ActivityID becomes NULL and matches
        ' no row.
        strSql = strSql & " WHERE ActivityID = " & SqlNumber(Convert.ToString(r_objSW.DefField("ActivityID").Value))

        If strSql > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                Return 1
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Handles activity changes keyed by V_strStartMode. It checks the matching security right,
    ''' builds at most one SQL statement (delete, insert or update) and runs it. Insert modes take
    ''' defaults from GetDefaultsForActivities for the chosen type, override them with the
    ''' parameters and derive the times with DetermineActivityDateTimeValues. The return value is
    ''' lngNewActivityID after success; it is 0 after a failure, when no statement was built, when
    ''' access is refused, and for modes that never allocate an ID.
    ''' </summary>
    Public Function AddActivity(ByRef Sys As CommonSystem.clsSystem, ByVal V_strStartMode As String,
                                Optional ByVal v_lngActivityID As Long = 0, Optional ByVal V_varValue As String = "",
                                Optional ByVal v_strUserID As String = "", Optional ByVal v_strStartDate As String = "",
                                Optional ByVal v_lngContactID As Long = 0, Optional ByVal v_strDescription As String = "",
                                Optional ByVal v_strNotes As String = "", Optional ByVal v_lngTableNumber As Long = 0,
                                Optional ByVal v_lngAssociateID As Long = 0, Optional ByVal v_strAdvSearchName As String = "",
                                Optional ByVal v_strContactCategoryCode As String = "",
                                Optional ByVal v_strDefaultActivityType As String = "",
                                Optional ByVal v_lngDocumentID As Long = 0,
                                Optional ByVal v_strAddedBy As String = "",
                                Optional ByVal v_lngEventID As Long = 0,
                                Optional ByVal v_lngFollowup_ActivityID As Long = 0,
                                Optional ByVal v_decDuration As Decimal = 0,
                                Optional ByVal v_strCompleted As String = "",
                                Optional ByVal v_bolZeroTimeOK As Boolean = False,
                                Optional ByVal v_strProductCode As String = "",
                                Optional ByVal v_strQBI_WageType As String = "",
                                Optional ByVal v_lngEventsDetailID As Long = 0,
                                Optional ByVal v_bIsAllDay As Boolean = False,
                                Optional ByVal v_strImportance As String = "") As Long

        Dim strSql As String = ""
        Dim strSqlInsertRecurrences As String = ""
        Dim blnNewActivityAllowed As Boolean
        Dim dtmTempDate As Date = Nothing
        Dim blnAccessOk As Boolean
        Dim strTempStr As String
        Dim rsActivityDefaults As CommonDBLayer.Arrayset
        Dim strActivityType As String = ""
        Dim lngNewActivityID As Long
        Dim strUserID As String = ""
        Dim strShowInCalendar As String = "N"
        Dim dtmStartDateTime As Date
        Dim dtmEndDate As Date
        Dim dtmEndDateTime As Date
        Dim strEndTime As String = ""
        Dim iDurationDays As Integer
        Dim iDurationHours As Integer
        Dim iDurationMinutes As Integer
        Dim varval As Object
        Dim strSecurityKey As String
        Dim blnAccessRights As Boolean

        Dim strMsg As String = ""

        Dim objDefFields As New ScreenWizard.DefFields
        strActivityType = ""
        rsActivityDefaults = New CommonDBLayer.Arrayset
        blnNewActivityAllowed = False


        strUserID = ""
        strMsg = ""
        ' An empty v_strStartDate leaves dtmTempDate at the default Date value, which the INSERT_
        ' branches test with <> Nothing. Any other text must be convertible by CDate, or an
        ' exception is raised.
        dtmTempDate = If(v_strStartDate.Length = 0, dtmTempDate, CDate(v_strStartDate))
        blnAccessOk = False
        strSecurityKey = V_strStartMode
        ' Each mode maps to one security right checked through Sys.objSecurity.ValidUser, and
        ' strMsg names the action for the refusal popup. Select Case takes the first matching
        ' case, so CHANGE_COMPLETE, CHANGE_PRIORITY and their recurrence forms are checked against
        ' the task right and never reach the edit case that also lists them.
        Select Case strSecurityKey
            Case "ADD_APPT", "INSERT_APPT"
                blnAccessOk = Sys.objSecurity.ValidUser("&Add an Appointment", blnAccessRights)
                strMsg = "Add an Appointment."
            Case "ADD_EMAIL_SENT", "DOC_LTR_OUT"
                blnAccessOk = Sys.objSecurity.ValidUser("&Add an Appointment", blnAccessRights)
                strMsg = "Add an Activity for Email to Send."
            Case "ADD_EMAIL_IN"
                blnAccessOk = Sys.objSecurity.ValidUser("&Add an Appointment", blnAccessRights)
                strMsg = "Add an Activity for Email to Send."
            Case "ADD_TASK", "INSERT_TASK", "CHANGE_COMPLETE", "CHANGE_PRIORITY", "CHANGE_RECURRENCE_COMPLETE", "CHANGE_RECURRENCE_PRIORITY"
                blnAccessOk = Sys.objSecurity.ValidUser("Add a &Task", blnAccessRights)
                strMsg = "Add a Task."
            ' EDIT, EDIT_RECURRENCE, EDIT_DESC and EDIT_RECURDESC use the appointment right. The
            ' CHANGE_ modes listed here are already taken by the case above.
            Case "EDIT", "EDIT_RECURRENCE", "CHANGE_COMPLETE", "CHANGE_PRIORITY", "EDIT_DESC", "EDIT_RECURDESC", "CHANGE_RECURRENCE_COMPLETE", "CHANGE_RECURRENCE_PRIORITY"
                blnAccessOk = Sys.objSecurity.ValidUser("&Add an Appointment", blnAccessRights)
                strMsg = "Edit an Appointment/Activity."
            Case "DELETE", "DELETE_RECURRENCE"
                ' A delete needs ValidUser to succeed and the flag it returns in blnAccessRights
                ' to be False. When that flag comes back True, which GetLinkforRibbon treats as
                ' view-only, the delete is refused.
                If Sys.objSecurity.ValidUser("&Add an Appointment", blnAccessRights) Then
                    blnAccessOk = Not blnAccessRights
                End If
                strMsg = "Delete an Appointment/Activity."
            ' Any mode not listed, such as INSERT_ACTIVITY, EMAIL_IN, ADD_EMAIL_OUT, ADD_DESC or a
            ' plain activity type code, needs no right. It allocates an ActivityID and loads
            ' defaults at once. A non-blank v_strDefaultActivityType replaces the mode as the
            ' activity type.
            Case Else
                blnAccessOk = True
                strActivityType = IIf(CC(v_strDefaultActivityType).Length = 0, V_strStartMode, v_strDefaultActivityType)

                ' The INSERT_ACTIVITY and email branches further down allocate an ID again and
                ' reload defaults, replacing what this path set.
                lngNewActivityID = NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities")
                rsActivityDefaults = GetDefaultsForActivities(Sys, strActivityType)

                If v_strStartDate.Length > 0 Then
                    rsActivityDefaults.DefField("DefaultStartDate").Value = SOLROTIA_Date(dtmTempDate, "SHORT")
                End If
                ' A start time that formats as 12:00AM counts as "no time given", so a midnight
                ' time is not copied. An empty date also formats as 12:00AM here.
                If SOLROTIA_AMPM(SOLROTIA_TimeValue(dtmTempDate), "tt") <> "12:00AM" Then
                    rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtmTempDate), "tt")
                End If
                ' v_decDuration is in hours while DefaultDurationTotal holds minutes: 1.5 becomes
                ' 90.
                If v_decDuration > 0 Then
                    rsActivityDefaults.DefField("DefaultDurationTotal").Value = NC(v_decDuration * 60)
                End If

                ' Fallback chain for a missing start time: TIMESHEETDEFAULTSTARTTIME, then
                ' CFG_CALENDAR_DAYSTARTTIME, then a fixed 08:00AM. Each step runs only if the
                ' result so far still formats as 12:00AM.
                If CC(rsActivityDefaults.DefField("DefaultStartTime").Value) = "12:00AM" Then
                    rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(CC(Sys.Value("TIMESHEETDEFAULTSTARTTIME")), "tt")
                    If CC(rsActivityDefaults.DefField("DefaultStartTime").Value) = "12:00AM" Then
                        rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(CC(Sys.Value("CFG_CALENDAR_DAYSTARTTIME")), "tt")
                    End If
                    If CC(rsActivityDefaults.DefField("DefaultStartTime").Value) = "12:00AM" Then
                        rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM("08:00AM", "tt")
                    End If
                End If

                If Len(CC(V_varValue)) > 0 Then
                    rsActivityDefaults.DefField("DefaultDescription").Value = ApConv(V_varValue)
                End If
                ' DetermineActivityDateTimeValues turns the start date, start time and total
                ' minutes into the start and end date-times, the end-time text and the
                ' days/hours/minutes split that the INSERT writes.
                DetermineActivityDateTimeValues(rsActivityDefaults.DefField("DefaultStartDate").Value,
                                                rsActivityDefaults.DefField("DefaultStartTime").Value,
                                                rsActivityDefaults.DefField("DefaultDurationTotal").Value,
                                                dtmStartDateTime, dtmEndDate, strEndTime,
                                                dtmEndDateTime, iDurationDays, iDurationHours,
                                                iDurationMinutes)
        End Select

        ' Blank notes take DefaultNotes from the defaults row. For modes that load no defaults,
        ' that row is the empty Arrayset created at the start.
        If CC(v_strNotes).Trim.Length = 0 Then v_strNotes = rsActivityDefaults.DefField("DefaultNotes").Value

        ' The refusal message goes into Sys.WebParent.XSession, so that session object must exist;
        ' SetSysMobile and SetSysAnonymous create one for this. No statement runs, and the
        ' function ends with its default 0.
        If Not blnAccessOk Then
            Sys.WebParent.XSession("PopupMessage") = "You do not have Access Rights to " & strMsg & "\n\nContact your System Administrator."

        Else
            ' A single delete uses v_lngActivityID as given, with no SqlNumber formatting, since
            ' it is already a Long.
            If V_strStartMode = "DELETE" Then
                strSql = "DELETE FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
            End If

            ' A recurrence delete removes every activity sharing the RecurrenceID, with
            ' v_lngActivityID carrying that ID. The recurrence row itself is removed afterwards.
            ' With an ID of 0 or less no statement is built and 0 is returned.
            If V_strStartMode = "DELETE_RECURRENCE" And v_lngActivityID > 0 Then
                strSql = "DELETE FROM Results_Activities WHERE RecurrenceID = " & v_lngActivityID
                strSqlInsertRecurrences = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & v_lngActivityID
            End If

            ' INSERT_APPT allocates a new ID, uses CFG_Activity_Type and forces ShowInCalendar to
            ' Y. A given date replaces both the default start date and start time, even when the
            ' time is midnight.
            If V_strStartMode = "INSERT_APPT" Then
                lngNewActivityID = NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities")
                strActivityType = CStr(Sys.Value("CFG_Activity_Type"))
                rsActivityDefaults = GetDefaultsForActivities(Sys, strActivityType)
                rsActivityDefaults.DefField("DefaultShowInCalendar").Value = "Y"

                If Len(V_varValue) > 0 Then
                    rsActivityDefaults.DefField("DefaultDescription").Value = ApConv(V_varValue)
                End If
                If dtmTempDate <> Nothing Then
                    rsActivityDefaults.DefField("DefaultStartDate").Value = SOLROTIA_Date(dtmTempDate, "SHORT")
                    rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtmTempDate), "tt")
                End If
                DetermineActivityDateTimeValues(rsActivityDefaults.DefField("DefaultStartDate").Value,
                                                rsActivityDefaults.DefField("DefaultStartTime").Value,
                                                rsActivityDefaults.DefField("DefaultDurationTotal").Value,
                                                dtmStartDateTime, dtmEndDate, strEndTime,
                                                dtmEndDateTime, iDurationDays, iDurationHours,
                                                iDurationMinutes)
            End If

            ' INSERT_ACTIVITY and INSERT_TASK take the type from v_strDefaultActivityType, or else
            ' from the configured task or normal type; tasks are also set to show in the task pad.
            ' A non-blank v_strDescription overrides V_varValue.
            If V_strStartMode = "INSERT_ACTIVITY" Or V_strStartMode = "INSERT_TASK" Then

                lngNewActivityID = NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities")
                If Len(Trim(v_strDefaultActivityType)) > 0 Then
                    strActivityType = v_strDefaultActivityType
                ElseIf V_strStartMode = "INSERT_TASK" Then
                    strActivityType = CStr(Sys.Value("CFG_Activity_Task_Type"))
                Else
                    strActivityType = CStr(Sys.Value("CFG_Activity_Type"))
                End If

                rsActivityDefaults = GetDefaultsForActivities(Sys, strActivityType)
                If V_strStartMode = "INSERT_TASK" Then
                    rsActivityDefaults.DefField("DefaultShowInTaskPad").Value = "Y"
                End If

                If Len(V_varValue) > 0 Then
                    rsActivityDefaults.DefField("DefaultDescription").Value = ApConv(V_varValue)
                End If
                If Len(v_strDescription) > 0 Then rsActivityDefaults.DefField("DefaultDescription").Value = v_strDescription
                If dtmTempDate <> Nothing Then
                    rsActivityDefaults.DefField("DefaultStartDate").Value = SOLROTIA_Date(dtmTempDate, "SHORT")
                    rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtmTempDate), "tt")
                End If
                If v_decDuration > 0 Then rsActivityDefaults.DefField("DefaultDurationTotal").Value = v_decDuration

                ' All-day activities are stored with zero duration. This is set before the
                ' date-time values are derived, so the end matches the start.
                If v_bIsAllDay Then
                    rsActivityDefaults.DefField("DefaultAllDayActivity").Value = "Y"
                    rsActivityDefaults.DefField("DefaultDurationTotal").Value = 0
                End If

                DetermineActivityDateTimeValues(rsActivityDefaults.DefField("DefaultStartDate").Value,
                                                rsActivityDefaults.DefField("DefaultStartTime").Value,
                                                rsActivityDefaults.DefField("DefaultDurationTotal").Value,
                                                dtmStartDateTime, dtmEndDate, strEndTime,
                                                dtmEndDateTime, iDurationDays, iDurationHours,
                                                iDurationMinutes)
            End If

            ' Email and letter modes map to configured activity types (CFG_Default_Letter_Out,
            ' CFG_Default_EMail_Out or CFG_Default_EMail_IN). The mode's own name is used when the
            ' setting is empty. Dates given here replace the default start date and time without
            ' the midnight test.
            If V_strStartMode = "EMAIL_OUT" Or V_strStartMode = "DOC_LTR_OUT" Or V_strStartMode = "EMAIL_IN" Or V_strStartMode = "ADD_EMAIL_IN" Or V_strStartMode = "ADD_EMAIL_OUT" Then
                lngNewActivityID = NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities")

                If V_strStartMode = "DOC_LTR_OUT" Then
                    strActivityType = IIf(CC(Sys.Value("CFG_Default_Letter_Out").Length) = 0, "DOC_LTR_OUT", Sys.Value("CFG_Default_Letter_Out"))
                End If


                If V_strStartMode = "EMAIL_OUT" Or V_strStartMode = "ADD_EMAIL_OUT" Then
                    strActivityType = IIf(CC(Sys.Value("CFG_Default_EMail_Out").Length) = 0, "EMAIL_OUT", Sys.Value("CFG_Default_EMail_Out"))
                End If
                If V_strStartMode = "ADD_EMAIL_IN" Or V_strStartMode = "EMAIL_IN" Then
                    strActivityType = IIf(CC(Sys.Value("CFG_Default_EMail_IN").Length) = 0, "EMAIL_IN", Sys.Value("CFG_Default_EMail_IN"))
                End If

                rsActivityDefaults = GetDefaultsForActivities(Sys, strActivityType)

                If v_strStartDate.Length > 0 Then
                    rsActivityDefaults.DefField("DefaultStartDate").Value = SOLROTIA_Date(dtmTempDate, "SHORT")
                    rsActivityDefaults.DefField("DefaultStartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(dtmTempDate), "tt")
                End If
                DetermineActivityDateTimeValues(rsActivityDefaults.DefField("DefaultStartDate").Value,
                                                rsActivityDefaults.DefField("DefaultStartTime").Value,
                                                rsActivityDefaults.DefField("DefaultDurationTotal").Value,
                                                dtmStartDateTime, dtmEndDate, strEndTime,
                                                dtmEndDateTime, iDurationDays, iDurationHours,
                                                iDurationMinutes)

                ' strShowInCalendar is written to the IsEmail column of the INSERT, so only these
                ' modes store IsEmail as Y. ShowInCalendar itself comes from the defaults row.
                strShowInCalendar = "Y"
            End If

            ' The assignee is v_strUserID when given, else DefaultAssignedTo, else the signed-in
            ' user's ProperUserID.
            strUserID = IIf(v_strUserID > "", v_strUserID, rsActivityDefaults.DefField("DefaultAssignedTo").Value)
            strUserID = IIf(strUserID.Trim.Length > 0, strUserID, Sys.objSecurity.ProperUserID)
            v_strDescription = CC(v_strDescription)
            ' v_strCompleted, v_strDescription and v_strImportance replace the matching defaults
            ' only when they are non-blank. The description goes through ApConv first.
            rsActivityDefaults.DefField("DefaultCompleted").Value = IIf(v_strCompleted.Trim.Length = 0, rsActivityDefaults.DefField("DefaultCompleted").Value, v_strCompleted)
            rsActivityDefaults.DefField("DefaultDescription").Value = IIf(v_strDescription.Trim.Length = 0, rsActivityDefaults.DefField("DefaultDescription").Value, ApConv(v_strDescription))
            rsActivityDefaults.DefField("DefaultPriority").Value = IIf(v_strImportance.Trim.Length = 0, rsActivityDefaults.DefField("DefaultPriority").Value, v_strImportance)
            ' Zeroing happens after the date-time values were computed, so the stored end time and
            ' hours still follow the earlier duration.
            If v_bolZeroTimeOK = True Then
                rsActivityDefaults.DefField("DefaultDurationTotal").Value = 0
                iDurationMinutes = 0
            End If

            ' A product code makes the activity billable, with BillQuantity set to hours rounded
            ' to two places: 100 minutes gives 1.67.
            If v_strProductCode <> "" Then
                rsActivityDefaults.DefField("DefaultBillable").Value = "Y"
                rsActivityDefaults.DefField("DefaultBillQuantity").Value = Math.Round(rsActivityDefaults.DefField("DefaultDurationTotal").Value / 60, 2)
                rsActivityDefaults.DefField("DefaultProductCode").Value = v_strProductCode
            End If
            ' The INSERT is built for every mode except the two deletes, edit and change modes
            ' included. The update branches further down assign strSql afterwards and replace it,
            ' so they must stay below this block.
            If Not rsActivityDefaults Is Nothing AndAlso V_strStartMode <> "DELETE" AndAlso V_strStartMode <> "DELETE_RECURRENCE" Then
                ' isOk2Insert refuses a duplicate: a row with the same contact, category, type,
                ' product, start date and assignee, and the same start time and total. All-day
                ' activities skip that refusal.
                blnNewActivityAllowed = isOk2Insert(Sys,
                                                    v_lngContactID,
                                                    v_strContactCategoryCode,
                                                    strActivityType,
                                                    rsActivityDefaults.DefField("DefaultProductCode").Value,
                                                    rsActivityDefaults.DefField("DefaultStartDate").Value,
                                                    rsActivityDefaults.DefField("DefaultDurationTotal").Value,
                                                    rsActivityDefaults.DefField("DefaultStartTime").Value,
                                                    strUserID)

                If blnNewActivityAllowed OrElse v_bIsAllDay Then
                    ' The column and value lists are positional and must stay in step.
                    ' RecurrenceID, BilledInvoiceID, CategoryID, the alarm columns and the product
                    ' totals start at 0, Private starts at 'N', and AddedOn and UpdatedOn take the
                    ' current time.
                    strSql = "INSERT INTO Results_Activities (ActivityID, " _
                                   & "ContactID, " _
                                   & "AssociateID, " _
                                   & "DocumentID, " _
                                   & "RecurrenceID, " _
                                   & "BilledInvoiceID, " _
                                   & "Followup_ActivityID, " _
                                   & "CategoryID, " _
                                   & "CategoryCode, " _
                                   & "IsEmail, " _
                                   & "EventID, " _
                                   & "ActivityType, " _
                                   & "Priority, " _
                                   & "StartDate, " _
                                   & "Completed, " _
                                   & "StartTime, " _
                                   & "StartDateTime, " _
                                   & "EndDate, " _
                                   & "EndTime, " _
                                   & "EndDateTime, " _
                                   & "DurationDays, " _
                                   & "DurationHours, " _
                                   & "DurationMinutes, " _
                                   & "DurationTotal, " _
                                   & "Description, " _
                                   & "AllDayActivity, " _
                                   & "AssignedTo, " _
                                   & "BillQuantity, " _
                                   & "Private, " _
                                   & "ShowInCalendar, " _
                                   & "ShowInTaskPad, ShowLinkedInfo, AlarmIsSet, AlarmRemindBefore, ColorInCalendar, BillableActivity, " _
                                   & "NextAlarm, ProductCode, Notes, OverrideProductPrice, AddedBy, BillUnitPrice, AddedOn, " _
                                   & "ProductsTotalPrice, ProductsTaxAmount, UpdatedBy, ProductsCount, " _
                                   & "UpdatedOn,QBI_WageType,EventsDetailID) " _
                                   & "VALUES (" & Trim$(Str(lngNewActivityID)) & ", " _
                                   & v_lngContactID & ", " _
                                   & v_lngAssociateID & ", " _
                                   & rsActivityDefaults.DefField("DocumentID").Value & ", " _
                                   & "0, " _
                                   & "0, " _
                                   & v_lngFollowup_ActivityID & ", " _
                                   & "0, " _
                                   & "'" & sqlEncode(v_strContactCategoryCode) & "', " _
                                   & "'" & strShowInCalendar & "', " _
                                   & v_lngEventID & ", " _
                                   & "'" & sqlEncode(strActivityType) & "', " _
                                   & "'" & sqlEncode(CStr(rsActivityDefaults.DefField("DefaultPriority").Value)) & "', " _
                                   & SQLDate(Sys.DBType, CDate(rsActivityDefaults.DefField("DefaultStartDate").Value)) & ", " _
                                   & "'" & sqlEncode(CStr(rsActivityDefaults.DefField("DefaultCompleted").Value)) & "', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultStartTime").Value & "', " _
                                   & SQLDate(Sys.DBType, dtmStartDateTime, dtmStartDateTime) & ", " _
                                   & SQLDate(Sys.DBType, dtmEndDate) & ", " _
                                   & "'" & strEndTime & "', " _
                                   & SQLDate(Sys.DBType, dtmEndDateTime, dtmEndDateTime) & ", " _
                                   & iDurationDays & ", " _
                                   & iDurationHours & ", " _
                                   & iDurationMinutes & ", " _
                                   & rsActivityDefaults.DefField("DefaultDurationTotal").Value & ", " _
                                   & "'" & sqlEncode(CStr(rsActivityDefaults.DefField("DefaultDescription").Value)) & "', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultAllDayActivity").Value & "', " _
                                   & "'" & sqlEncode(strUserID) & "', " _
                                   & rsActivityDefaults.DefField("DefaultBillQuantity").Value & ", " _
                                   & "'N', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultShowInCalendar").Value & "', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultShowInTaskPad").Value & "', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultShowLinkedInfo").Value & "', " _
                                   & "'" & rsActivityDefaults.DefField("DefaultAlarmIsSet").Value & "', " _
                                   & "0, " _
                                   & rsActivityDefaults.DefField("DefaultColorInCalendar").Value & ", " _
                                   & "'" & rsActivityDefaults.DefField("DefaultBillable").Value & "', " _
                                   & "0, " _
                                   & "'" & sqlEncode(CStr(rsActivityDefaults.DefField("DefaultProductCode").Value)) & "', " _
                                   & "'" & sqlEncode(v_strNotes) & "', " _
                                   & "'" & rsActivityDefaults.DefField("DEFAULTOVERRIDEPRODUCTPRICE").Value & "', " _
                                   & "'" & IIf(Len(Trim(v_strAddedBy)) > 0, sqlEncode(v_strAddedBy), sqlEncode(Sys.objSecurity.ProperUserID)) & "', " _
                                   & rsActivityDefaults.DefField("DefaultBillUnitPrice").Value & ", " _
                                   & SQLDate(Sys.DBType, Now, Now) & ", " _
                                   & "0, " _
                                   & "0, " _
                                   & "'" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                                   & "0, " _
                                   & SQLDate(Sys.DBType, Now, Now) & ", " _
                                   & "'" & sqlEncode(v_strQBI_WageType) & "'," _
                                   & "" & v_lngEventsDetailID.ToString() & ")"
                End If
            End If
            ' EDIT_DESC and ADD_DESC update one activity by ActivityID and set RecurrenceID to 0,
            ' detaching it from its series. ADD_DESC falls into the Case Else path above, so it
            ' also allocates an ID and returns that number on success.
            If V_strStartMode = "EDIT_DESC" Or V_strStartMode = "ADD_DESC" Then
                strSql = "UPDATE Results_Activities SET" _
                    & " Description = '" & ApConv(V_varValue) & "'," _
                    & " RecurrenceID = 0, " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                    & " WHERE ActivityID = " & v_lngActivityID
            End If

            ' Recurrence forms update every activity with that RecurrenceID and leave the series
            ' link in place.
            If V_strStartMode = "EDIT_RECURDESC" Then
                strSql = "UPDATE Results_Activities SET" _
                    & " Description = '" & ApConv(V_varValue) & "', " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                    & " WHERE RecurrenceID = " & v_lngActivityID
            End If

            ' The CHANGE_ pairs follow the same pattern. The single form sets the value on one
            ' ActivityID and clears RecurrenceID; the RECURRENCE form updates every row in the
            ' series. Each stamps UpdatedBy and UpdatedOn.
            If V_strStartMode = "CHANGE_COMPLETE" Then
                strSql = "UPDATE Results_Activities SET" _
                   & " Completed = '" & sqlEncode(V_varValue) & "'," _
                    & " RecurrenceID = 0, " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                   & " WHERE ActivityID = " & v_lngActivityID
            End If

            If V_strStartMode = "CHANGE_RECURRENCE_COMPLETE" Then
                strSql = "UPDATE Results_Activities SET" _
                   & " Completed = '" & sqlEncode(V_varValue) & "', " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                   & " WHERE RecurrenceID = " & v_lngActivityID
            End If

            If V_strStartMode = "CHANGE_PRIORITY" Then
                strSql = "UPDATE Results_Activities SET" _
                   & " PRIORITY = '" & sqlEncode(V_varValue) & "'," _
                    & " RecurrenceID = 0, " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                   & " WHERE ActivityID = " & v_lngActivityID
            End If

            If V_strStartMode = "CHANGE_RECURRENCE_PRIORITY" Then
                strSql = "UPDATE Results_Activities SET" _
                   & " PRIORITY = '" & sqlEncode(V_varValue) & "', " _
                    & "UpdatedBy = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "', " _
                    & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Now) _
                   & " WHERE RecurrenceID = " & v_lngActivityID
            End If
            ' An empty strSql falls through to the default 0 return.
            If strSql > "" Then
                If Sys.objCommonDB.ExecuteSQL(strSql) Then
                    ' The recurrence-table delete runs only after the main statement succeeds, and
                    ' its own result is not checked.
                    If strSqlInsertRecurrences > "" Then Sys.objCommonDB.ExecuteSQL(strSqlInsertRecurrences)
                    Return lngNewActivityID
                End If
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Stamps Printeddate with the current time on the Results_Orders row with the given RowID.
    ''' ExecuteSQL's result is not passed back to the caller.
    ''' </summary>
    Public Sub UpdatePrintField(ByRef Sys As CommonSystem.clsSystem, ByVal v_liSysRowID As Integer)
        Dim strSql As String

        strSql = "UPDATE Results_Orders SET " _
               & "Printeddate = " & SQLDate(Sys.DBType, Now, Nothing) _
               & " WHERE RowID = " & v_liSysRowID

        Sys.objCommonDB.ExecuteSQL(strSql)
    End Sub

    Public Function RetrieveSMTPValues(ByRef Sys As CommonSystem.clsSystem, ByVal SMTPServer As String, ByVal SMTPTo As String, ByVal SMTPFrom As String, ByVal SupportEmail As String) As Boolean
        Dim strSQL As String = ""
        Dim arySet As New CommonDBLayer.Arrayset

        SMTPServer = "localhost"
        SMTPTo = ""
        SMTPFrom = ""
        SupportEmail = ""

        strSQL = "SELECT SMTPServer, SMTPTo, SMTPFrom, SupportEmail FROM Results_SystemConfiguration"
        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
            If Not arySet.IsEmptySet Then
                SMTPServer = IIf(arySet.DefField("SMTPServer").Value.Length > 0, arySet.DefField("SMTPServer").Value, "localhost")
                SMTPTo = CC(arySet.DefField("SMTPTo").Value)
                SMTPFrom = CC(arySet.DefField("SMTPFrom").Value)
                SupportEmail = CC(arySet.DefField("SupportEmail").Value)
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills the caller's Arrayset with SMTPServer, SMTPFrom, SMTPPassword and SMTPUserID from
    ''' Results_SystemConfiguration. Returns True only when the query succeeds and finds a row, and
    ''' the caller then reads the fields from l_arrayset.
    ''' </summary>
    Public Function RetrieveSMTPValuesNew(ByRef Sys As CommonSystem.clsSystem, ByRef l_arrayset As CommonDBLayer.Arrayset) As Boolean
        Dim strSQL As String = ""

        strSQL = "SELECT " _
               & "SMTPServer," & _
               "SMTPFrom," & _
            "SMTPPassword," & _
            "SMTPUserID" & _
               " FROM Results_SystemConfiguration"
        If Sys.objCommonDB.OpenArraySet(strSQL, l_arrayset) Then
            If Not l_arrayset.IsEmptySet Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Carriage returns become "; " and line feeds become a space, in that order. "a" + CR + LF +
    ''' "b" therefore becomes "a;  b" with two spaces.
    ''' </summary>
    Public Function RemoveLineBreaks(ByVal Description As String) As String
        Description = Description.Replace(vbCr, "; ")
        Description = Description.Replace(vbLf, " ")

        Return Description
    End Function

    ''' <summary>
    ''' Finds the parent key of a record from its table number and key text, returning ContactID, or
    ''' InvoiceID for order lines. Returns 0 when the row is missing or the query fails.
    ''' </summary>
    Public Function GetParentID(ByRef Sys As CommonSystem.clsSystem, ByVal TableNumber As Integer, ByVal SysRow As String) As Integer
        Dim strSQL As String = ""
        Dim arySet As New CommonDBLayer.Arrayset


        strSQL = "SELECT ContactID FROM "

        ' A table number not listed leaves the text as "SELECT ContactID FROM " plus the key. That
        ' query fails, and 0 is returned.
        Select Case TableNumber
            Case 65
                strSQL = strSQL & "Results_ContactAssociates WHERE AssociateID = "
            Case 57, 112
                strSQL = strSQL & "Results_Activities WHERE ActivityID = "
            Case 61
                strSQL = strSQL & "Results_Payments WHERE PaymentID = "
            Case 62
                strSQL = strSQL & "Results_Orders WHERE InvoiceID = "
            Case 63
                ' Table 63 replaces the whole statement, selecting InvoiceID from the order-detail
                ' row instead of a ContactID.
                strSQL = "Select InvoiceID From Results_OrdersDetail WHERE OrdersDetailID = "
            Case 60
                strSQL = strSQL & "Results_Products WHERE ProductCode = '"
            Case 59
                strSQL = strSQL & "Results_Expenses WHERE ExpenseID = "
            Case 66
                strSQL = strSQL & "Results_Documents WHERE DocumentID = "
            Case 81
                strSQL = strSQL & "Results_Projects WHERE Code = '"
            Case 107
                strSQL = strSQL & "Results_Projects WHERE Code = '"
        End Select

        ' Products and projects (60, 81, 107) have text keys, so the value is quoted through
        ' sqlEncode. All other keys go through SqlNumber.
        If TableNumber = 60 Or TableNumber = 81 Or TableNumber = 107 Then
            strSQL = strSQL & sqlEncode(SysRow) & "'"
        Else
            strSQL = strSQL & SqlNumber(SysRow)
        End If

        ' Only the first row is read. NC converts the field to a number for the Integer result.
        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
            If Not arySet.IsEmptySet Then

                If TableNumber = 63 Then
                    GetParentID = NC(arySet.DefField("InvoiceID").Value)
                Else
                    GetParentID = NC(arySet.DefField("ContactID").Value)
                End If

            End If
        End If

        ' The Arrayset is closed on every path, including when the query failed.
        arySet.CloseArraySet()

    End Function

    ''' <summary>
    ''' Returns the CategoryCode of the activity whose ActivityID is ParentID, or an empty string
    ''' when there is no such row.
    ''' </summary>
    Public Function GetParentProjectCode(ByRef Sys As CommonSystem.clsSystem, ByVal ParentID As Integer) As String
        Dim strSQL As String = ""
        Dim arySet As New CommonDBLayer.Arrayset
        GetParentProjectCode = ""

        strSQL = "SELECT CategoryCode FROM Results_Activities WHERE ActivityID = " & ParentID

        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
            If Not arySet.IsEmptySet Then

                GetParentProjectCode = CC(arySet.DefField("CategoryCode").Value)

            End If
        End If

        arySet.CloseArraySet()

    End Function

    ''' <summary>
    ''' Upper-cases the first character and lower-cases the rest: "jSMITH" becomes "Jsmith".
    ''' </summary>
    Public Function ProperCase(ByVal UserID As String) As String
        ProperCase = Left(UserID, 1).ToUpper & Mid(UserID, 2).ToLower
    End Function

    ''' <summary>
    ''' Inserts a line feed after a space once the current line has reached 80 characters. A single
    ''' word longer than 80 characters is never split.
    ''' </summary>
    Public Function WrapField(ByVal FieldValue As String) As String
        Dim i As Integer = 0
        Dim iLen As Integer = FieldValue.Length
        Dim strWrapped As String = ""

        For i = 0 To iLen - 1
            strWrapped += FieldValue.Substring(i, 1)
            ' LastIndexOf returns -1 when there is no line feed yet, so the line length is simply
            ' the whole length. A space that brings the line to 80 characters gets a line feed
            ' after it.
            If FieldValue.Substring(i, 1) = " " AndAlso strWrapped.Length - strWrapped.LastIndexOf(vbLf) - 1 >= 80 Then
                strWrapped += vbLf
            End If
        Next

        WrapField = strWrapped.ToString
    End Function

    ' Summit #1119
    Public Function CalculateDate(ByVal iInterval As Integer, ByVal dtStartDate As Date) As Date
        Dim dtEndDate As Date
        ' Adds whole days. A negative interval moves back, so -7 from a Monday gives the Monday
        ' before.
        dtEndDate = DateAdd(DateInterval.Day, iInterval, dtStartDate)

        Return dtEndDate
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside SQL string literals: O'Neil becomes O''Neil.
    ''' </summary>
    Public Function sqlEncode(ByVal sqlValue As String) As String
        Return Replace(sqlValue, "'", "''")
    End Function

    ''' <summary>
    ''' Formats a numeric key for SQL, or returns NULL when the text does not parse.
    ''' </summary>
    Private Function SqlNumber(ByVal value As String) As String
        Dim decValue As Decimal
        ' The parse uses the invariant culture with exponents allowed but no thousands separators.
        ' "12.50" stays "12.50", "1e3" becomes "1000", and "1,000" or "abc" become NULL.
        If Decimal.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, decValue) Then
            Return decValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Returns 0 when at least one row of strTable has strField equal to strValue, and -1 when none
    ''' does. A failed query also leaves 0.
    ''' </summary>
    Public Function VerifyValue(ByVal Sys As CommonSystem.clsSystem, ByVal strValue As String, ByVal strField As String, ByVal strTable As String, Optional ByVal iString As Integer = 0) As Integer
        Dim strSQL As String = ""
        Dim arySet As New CommonDBLayer.Arrayset

        VerifyValue = 0
        ' iString = 1 quotes the trimmed value; anything else formats it with SqlNumber. strTable
        ' and strField are inserted as written, so callers pass real table and column names.
        strSQL = "Select Count(*) As Reccount " & _
                 "FROM " & strTable.Trim & " " & _
                 "WHERE " & _
                 strField.Trim & " = " & IIf(iString = 1, "'" & sqlEncode(strValue.Trim) & "'", SqlNumber(strValue))
        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
            If Not arySet.IsEmptySet Then
                ' The count column is named Reccount by the SELECT alias so it can be read here.
                If arySet.DefField("Reccount").Value > 0 Then
                    VerifyValue = 0
                Else
                    VerifyValue = -1
                End If
            End If
        End If

        arySet.CloseArraySet()
    End Function

    ''' <summary>
    ''' Returns a two-element array of Notes and Description for the first activity matching all six
    ''' filter values, with empty strings when there is no match or the query fails.
    ''' </summary>
    Public Function getActivityNotes(ByVal Sys As CommonSystem.clsSystem, _
                                     ByVal strContactID As String, _
                                     ByVal strCatCode As String, _
                                     ByVal strStartDate As String, _
                                     ByVal strActivityType As String, _
                                     ByVal strProductCode As String, _
                                     ByVal strAssignedto As String) As String()
        Dim strSQL As String = ""
        Dim arySet As New CommonDBLayer.Arrayset
        ' Dim strReturn(1) creates indexes 0 and 1, so index 0 holds the notes and index 1 the
        ' description.
        Dim strReturn(1) As String
        Dim arrReturn As String()

        ' ISNULL turns missing notes and descriptions into empty strings, so callers never get a
        ' database null in the array.
        strSQL = "Select ISNULL(Notes, '') as Notes, isNull(Description, '') as Description " & _
                 "FROM Results_Activities " & _
                 "WHERE ContactID = " & SqlNumber(strContactID) & _
                 " AND CategoryCode = '" & sqlEncode(strCatCode) & "'" & _
                 " AND StartDate = '" & sqlEncode(strStartDate) & "'" & _
                 " AND ActivityType = '" & sqlEncode(strActivityType) & "'" & _
                 " AND ProductCode = '" & sqlEncode(strProductCode) & "'" & _
                 " AND AssignedTo = '" & sqlEncode(strAssignedto) & "'"

        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) Then
            If Not arySet.IsEmptySet Then
                strReturn(0) = arySet.DefField("Notes").Value
                strReturn(1) = arySet.DefField("Description").Value
            Else
                strReturn(0) = ""
                strReturn(1) = ""
            End If
        Else
            strReturn(0) = ""
            strReturn(1) = ""
        End If

        arySet.CloseArraySet()
        arrReturn = strReturn

        Return arrReturn

    End Function

    ''' <summary>
    ''' Updates notes, description and, if changed, the duration of activities matching six filter
    ''' values. Returns 1 when the update runs, 0 when it fails, and 2 when nothing differs or no
    ''' row matched.
    ''' </summary>
    Public Function UpdateActivityNotes(ByVal Sys As CommonSystem.clsSystem, _
                                     ByVal strContactID As String, _
                                     ByVal strCatCode As String, _
                                     ByVal strActType As String, _
                                     ByVal strProductCode As String, _
                                     ByVal v_strStartDate As String, _
                                     ByVal strNotes As String, _
                                     ByVal strDescription As String, _
                                     ByVal v_decDuration As Decimal, _
                                     ByVal strAssignedTo As String) As Integer


        Dim strSQL As String = ""
        Dim strTempWhere As String = ""
        Dim blnUpdateNote As Boolean = False
        Dim blnChangeDuration As Boolean = False
        Dim arySet As New CommonDBLayer.Arrayset
        Dim dtmNewEndDate As Date
        Dim strEndTime As String = ""
        Dim dtmAdjustedStartTime As Date
        Dim dtmNewEndDateTime As Date
        Dim dtmDurationDays As Integer
        Dim dtmDurationHours As Integer
        Dim dtmDurationMins As Integer
        Dim dtmDurationTotal As Integer
        Dim dtmStartDate As Date

        ' An empty start date leaves the default Date value. Other text must be convertible by
        ' CDate.
        dtmStartDate = If(v_strStartDate.Length = 0, dtmStartDate, CDate(v_strStartDate))

        ' The filter uses the same six columns as isOk2Insert and getActivityNotes. StartDate is
        ' compared with the text of dtmStartDate.Date, formatted in the current culture.
        strTempWhere = " WHERE ContactID = " & SqlNumber(strContactID) _
                             & " AND CategoryCode = '" & sqlEncode(strCatCode) & "'" _
                             & " AND ActivityType = '" & sqlEncode(strActType) & "'" _
                             & " AND ProductCode = '" & sqlEncode(strProductCode) & "'" _
                             & " AND StartDate = '" & dtmStartDate.Date & "'" _
                             & " AND AssignedTo = '" & sqlEncode(strAssignedTo) & "'"

        strSQL = "Select Description, ISNULL(Notes, '') as Notes, DurationTotal, StartTime " & _
                 "FROM Results_Activities" & strTempWhere

        ' Only the first matched row is compared. If the query fails or finds nothing, both flags
        ' stay False and the function returns 2.
        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) And Not arySet.IsEmptySet Then
            If (strDescription <> arySet.DefField("Description").Value) _
                Or (strNotes <> arySet.DefField("Notes").Value) Then
                blnUpdateNote = True
            End If

            ' Hours times 60 is compared with the stored minutes, so 2 hours matches a
            ' DurationTotal of 120.
            If (v_decDuration * 60) <> arySet.DefField("DurationTotal").Value Then
                blnChangeDuration = True
            End If

            ' The stored start time is kept so the new end time can be worked out from it.
            dtmAdjustedStartTime = arySet.DefField("StartTime").Value
        End If

        arySet.CloseArraySet()

        ' The update runs when either the text or the duration differs.
        If blnUpdateNote Or blnChangeDuration Then

            If blnChangeDuration Then
                ' Hours become whole minutes. The assignment to an Integer rounds, so 0.755 hours
                ' (45.3 minutes) becomes 45.
                dtmDurationTotal = v_decDuration * 60
                ' The adjusted start time is passed in and written back through the same variable.
                ' The end time, end date-time and the hours/minutes split are written into the
                ' other ByRef variables.
                DetermineActivityDateTimeValues(dtmStartDate, _
                                                dtmAdjustedStartTime, _
                                                dtmDurationTotal, _
                                                dtmAdjustedStartTime, _
                                                dtmNewEndDate, _
                                                strEndTime, _
                                                dtmNewEndDateTime, _
                                                dtmDurationDays, _
                                                dtmDurationHours, _
                                                dtmDurationMins)
                ' Every row matching the filter is updated, not only the first one. BillQuantity
                ' is minutes divided by 60, so 90 gives 1.5. DurationDays is not rewritten.
                strSQL = "UPDATE Results_Activities SET Notes = '" & sqlEncode(strNotes) & "', " _
                                                        & "Description = '" & sqlEncode(strDescription) & "', " _
                                                        & "EndTime = '" & strEndTime & "', " _
                                                        & "EndDateTime = '" & dtmNewEndDateTime & "', " _
                                                        & "DurationHours = " & dtmDurationHours.ToString() & ", " _
                                                        & "DurationMinutes = " & dtmDurationMins.ToString() & ", " _
                                                        & "DurationTotal = " & dtmDurationTotal & ", " _
                                                        & "BillQuantity = " & dtmDurationTotal / 60 _
                                                        & strTempWhere
            Else
                strSQL = "UPDATE Results_Activities SET Notes = '" & sqlEncode(strNotes) & "', " _
                                                        & "Description = '" & sqlEncode(strDescription) & "'" _
                                                        & strTempWhere
            End If


            If Sys.objCommonDB.ExecuteSQL(strSQL) Then
                UpdateActivityNotes = 1
            Else
                UpdateActivityNotes = 0
            End If
        Else
            ' 2 tells the caller that no statement was run.
            UpdateActivityNotes = 2

        End If
    End Function

    ''' <summary>
    ''' Deletes zero-duration activities for one contact, category, type, product and assignee whose
    ''' StartDate falls in the inclusive date range. Returns 1 or 0 from ExecuteSQL.
    ''' </summary>
    Public Function DeleteZeroActivity(ByVal Sys As CommonSystem.clsSystem, _
                                        ByVal strContactID As String, _
                                        ByVal strCatCode As String, _
                                        ByVal strActType As String, _
                                        ByVal strProductCode As String, _
                                        ByVal v_strStartDate As String, _
                                        ByVal v_strEndDate As String, _
                                        ByVal strAssignedTo As String) As Integer

        Dim strSQL As String = ""
        Dim dtmAdjustedStartTime As Date
        Dim dtmEndDate As Date
        Dim dtmStartDate As Date

        ' Both dates must be convertible by CDate, or an exception is raised before any SQL is
        ' built.
        dtmStartDate = CDate(v_strStartDate)
        dtmEndDate = CDate(v_strEndDate)

        ' BETWEEN includes both ends, and the dates are written as Date text in the current
        ' culture.
        strSQL = "DELETE Results_Activities WHERE ContactID = " & SqlNumber(strContactID) _
                 & " AND CategoryCode = '" & sqlEncode(strCatCode) & "'" _
                 & " AND ActivityType = '" & sqlEncode(strActType) & "'" _
                 & " AND ProductCode = '" & sqlEncode(strProductCode) & "'" _
                 & " AND AssignedTo = '" & sqlEncode(strAssignedTo) & "'" _
                 & " AND StartDate BETWEEN '" & dtmStartDate.Date & "' AND '" & dtmEndDate.Date & "'" _
                 & " AND DurationTotal = 0"

        If Sys.objCommonDB.ExecuteSQL(strSQL) Then
            DeleteZeroActivity = 1
        Else
            DeleteZeroActivity = 0
        End If

    End Function

    ''' <summary>
    ''' Decides whether AddActivity may insert a new activity by looking for a matching row on the
    ''' same six columns used by UpdateActivityNotes.
    ''' </summary>
    Private Function isOk2Insert(ByVal Sys As CommonSystem.clsSystem, _
                                    ByVal strContactID As String, _
                                    ByVal strCatCode As String, _
                                    ByVal strActType As String, _
                                    ByVal strProductCode As String, _
                                    ByVal v_strStartDate As String, _
                                    ByVal v_decDuration As Double, _
                                    ByVal v_strStartTime As String, _
                                    ByVal v_strAssignedTo As String) As Boolean

        Dim strSQL As String = ""
        Dim strTempWhere As String = ""
        Dim blnAllowInsert As Boolean = False
        Dim arySet As New CommonDBLayer.Arrayset
        Dim dtmAdjustedStartTime As Date
        Dim dtmStartDate As Date

        blnAllowInsert = False
        ' An empty start date leaves the default Date value, so the filter looks for that date.
        dtmStartDate = If(v_strStartDate.Length = 0, dtmStartDate, CDate(v_strStartDate))
        strTempWhere = " WHERE ContactID = " & SqlNumber(strContactID) _
                             & " AND CategoryCode = '" & sqlEncode(strCatCode) & "'" _
                             & " AND ActivityType = '" & sqlEncode(strActType) & "'" _
                             & " AND ProductCode = '" & sqlEncode(strProductCode) & "'" _
                             & " AND StartDate = '" & dtmStartDate.Date & "'" _
                             & " AND AssignedTo = '" & sqlEncode(v_strAssignedTo) & "'"

        strSQL = "Select StartTime, DurationTotal " & _
                 "FROM Results_Activities" & strTempWhere

        ' Only the first row is compared. Because And is used, IsEmptySet is evaluated even when
        ' OpenArraySet returns False.
        If Sys.objCommonDB.OpenArraySet(strSQL, arySet) And Not arySet.IsEmptySet Then
            ' v_decDuration here is the total in minutes, since AddActivity passes
            ' DefaultDurationTotal. A row that differs in total or start time still allows the
            ' insert.
            If (v_decDuration <> arySet.DefField("DurationTotal").Value) Or (v_strStartTime <> arySet.DefField("StartTime").Value) Then
                blnAllowInsert = True
            End If
        Else
            ' No matching row, or a failed query, allows the insert.
            blnAllowInsert = True
        End If

        arySet.CloseArraySet()

        isOk2Insert = blnAllowInsert

    End Function

    ' LICENSING - Summit 2001SP1 - Web Access Module Licensing

    Public Function SetSysForMasterPage(ByRef M_Page As System.Web.UI.MasterPage,
                                        ByRef Sys As CommonSystem.clsSystem) As Boolean

        ''Set up and validate the user
        Dim strUserID As String = ""
        Dim strPassword As String = ""
        Dim strLastLogin As String = ""
        Dim strIP As String = ""
        Dim dtmDefaultNullDate As Date
        Dim strErrorMessage As String

        ' Master-page form of SetSys with the same steps and timeout rules. Failures set no
        ' message and leave the result at False. Only a fully validated user gets True and
        ' licensing values.
        Sys = New CommonSystem.clsSystem
        'Summit 2001SP1 - Web Access Module Licensing


        InitCgiMasterPage(Sys, M_Page)
        SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)
        ' The page that hosts the master page becomes Sys.WebParent.
        Sys.WebParent = M_Page.Parent
        Sys.WebForm = "Results.aspx"
        Sys.objSecurity = New clsSecurity
        Sys.objSecurity.objCommonDB = Sys.objCommonDB
        Sys.g_blnQueryBuilder = False

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, False) & "<br>"
        ' The empty Then branches mean that a bad user string or a non-date last login drops to
        ' the end and returns False.
        If UnFormatUserString(Sys, strUserID, strPassword, strLastLogin) = False Then
        Else
            If Not IsDate(strLastLogin) Then
            Else

                'Check if the user has been inactive for the configured amount of time
                Dim configuredTimeoutMinutes As Integer
                If ConfigurationManager.AppSettings.AllKeys.Contains("TimeoutMinutes") Then
                    Dim timeoutSetting = ConfigurationManager.AppSettings("TimeoutMinutes").ToString()
                    If Not Integer.TryParse(timeoutSetting, configuredTimeoutMinutes) Then configuredTimeoutMinutes = 60
                Else
                    configuredTimeoutMinutes = 60
                End If
                Dim sessionTimedIn As Date
                Dim sessionTimeIn As String = HttpContext.Current.Session("TimeIn")
                ' Same sliding TimeIn window as SetSys: a check that passes resets TimeIn to the
                ' current time.
                If Date.TryParse(sessionTimeIn, sessionTimedIn) Then
                    'Check how long the user has been inactive
                    Dim timeInactive = Date.Now - sessionTimedIn
                    If timeInactive.TotalMinutes > configuredTimeoutMinutes Then
                        If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                            Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                            If logTimeouts Then
                                ErrorLog.WriteEvent(strUserID & " has timed out.", "Inactive for " & timeInactive.TotalMinutes & " minutes.")
                            End If
                        End If
                        ' Exit Function returns the default False.
                        Exit Function
                    Else
                        'The user only timed out because the session was recycled.  Reset the session time.
                        HttpContext.Current.Session("TimeIn") = DateTime.Now()
                    End If
                Else
                    'Something happened to the user's session. Log them out.
                    If ConfigurationManager.AppSettings.AllKeys.Contains("LogTimeouts") Then
                        Dim logTimeouts As Boolean = ConfigurationManager.AppSettings("LogTimeouts").ToString()
                        If logTimeouts Then
                            ErrorLog.WriteEvent(strUserID & " has timed out.", "Session TimeIn " & sessionTimeIn)
                        End If
                    End If
                    Exit Function
                End If

                ' Licensing values are loaded only for a user that ValidUser accepts.
                If Not ValidUser(Sys, strUserID, strPassword, "", strIP) Then
                Else
                    SetLicensingValues(Sys)
                    SetSysForMasterPage = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the ribbon's links as one string separated by "|", in a fixed order of groups.
    ''' </summary>
    Public Function SOLROTIAMenuforRibbon(ByRef Sys As CommonSystem.clsSystem) As String
        Dim intrcommenu As Integer
        Dim intmenus As Integer
        Dim intsubmenu As Integer
        Dim intitem As Integer
        Dim strlink As String
        Dim strtarget As String = "_top"
        Dim strmenuoutput As New Text.StringBuilder

        ' The outer loop runs to 11, but only values 1 to 10 add links. Group 10 adds the logout
        ' link last, without a trailing separator.
        For intrcommenu = 1 To 11
            ' In a single-line If every statement after Then belongs to the condition, so each "|"
            ' is added only together with its link.
            If intrcommenu = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 66, "ResultsHome.aspx", 1036)) : strmenuoutput.Append("|")

            ' Each entry passes three values: a menu row ID for CustomMenusforRibbon, a fallback
            ' page, and a security code for ValidUser. Code 0 skips the security check, as used by
            ' the help and logout links.
            If intrcommenu = 2 Then
                For intmenus = 0 To 1
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 1, "RENVAREL_Contacts.aspx", 1020)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 7, "RENVAREL_Contacts.aspx", 1020)) : strmenuoutput.Append("|")
                Next
            End If
            If intrcommenu = 3 Then
                For intmenus = 0 To 3
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 61, "Calendar.aspx", 210)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 60, "RENVAREL_Activities.aspx", 1043)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 71, "WAMActivities.aspx", 1043)) : strmenuoutput.Append("|")
                    If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 15, "RENVAREL_Activities.aspx", 1043)) : strmenuoutput.Append("|")
                Next
            End If
            If intrcommenu = 4 Then
                For intmenus = 0 To 3
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 76, "RENVAREL_SalesOpps.aspx", 1066)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 45, "RENVAREL_SalesOpps.aspx", 1066)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 77, "RENVAREL_Quotes.aspx", 1081)) : strmenuoutput.Append("|")
                    If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 16, "RENVAREL_Quotes.aspx", 1081)) : strmenuoutput.Append("|")
                Next
            End If
            If intrcommenu = 5 Then
                For intmenus = 0 To 3
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 81, "RENVAREL_ServiceOrders.aspx", 1078)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 48, "RENVAREL_ServiceOrders.aspx", 1078)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 49, "RENVAREL_Projects.aspx", 1067)) : strmenuoutput.Append("|")
                    If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 51, "RENVAREL_Projects.aspx", 1067)) : strmenuoutput.Append("|")
                Next
            End If
            If intrcommenu = 6 Then
                ' The inner loop runs to 3, but only values 0 to 2 produce links.
                For intmenus = 0 To 3
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 74, "Timesheet.aspx", 1017)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 80, "RENVAREL_Expenses.aspx", 460)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 46, "RENVAREL_Expenses.aspx", 460)) : strmenuoutput.Append("|")
                Next
            End If
            If intrcommenu = 7 Then
                For intmenus = 0 To 4
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 3, "RENVAREL_Invoices.aspx", 410)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 23, "RENVAREL_Invoices.aspx", 410)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 4, "RENVAREL_Payments.aspx", 440)) : strmenuoutput.Append("|")
                    If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 5, "RENVAREL_Products.aspx", 450)) : strmenuoutput.Append("|")
                    If intmenus = 4 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 6, "RENVAREL_Products.aspx", 460)) : strmenuoutput.Append("|")
                Next
            End If
            ' Report links carry the module name in the query string. GetLinkforRibbon then adds
            ' the user string after an &.
            If intrcommenu = 8 Then
                For intmenus = 0 To 12
                    If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 36, "Reports.aspx?ReportsModule=Contacts", 510)) : strmenuoutput.Append("|")
                    If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 37, "Reports.aspx?ReportsModule=CONTACTS-LABELS", 520)) : strmenuoutput.Append("|")
                    If intmenus = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 38, "Reports.aspx?ReportsModule=CONTACTS-DUPLICATES", 530)) : strmenuoutput.Append("|")
                    If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 44, "Reports.aspx?ReportsModule=ACTIVITIES", 575)) : strmenuoutput.Append("|")
                    If intmenus = 4 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 83, "Reports.aspx?ReportsModule=SALES-OPPORTUNITIES", 1066)) : strmenuoutput.Append("|")
                    If intmenus = 5 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 84, "Reports.aspx?ReportsModule=QUOTES", 1081)) : strmenuoutput.Append("|")
                    If intmenus = 6 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 85, "Reports.aspx?ReportsModule=SERVICE-ORDERS", 1078)) : strmenuoutput.Append("|")
                    If intmenus = 7 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 57, "Reports.aspx?ReportsModule=PROJECTS", 997)) : strmenuoutput.Append("|")
                    If intmenus = 8 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 42, "Reports.aspx?ReportsModule=EXPENSES", 565)) : strmenuoutput.Append("|")
                    If intmenus = 9 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 39, "Reports.aspx?ReportsModule=ORDERS", 550)) : strmenuoutput.Append("|")
                    If intmenus = 10 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 40, "Reports.aspx?ReportsModule=ORDERSDETAIL", 555)) : strmenuoutput.Append("|")
                    If intmenus = 11 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 41, "Reports.aspx?ReportsModule=PAYMENTS", 445)) : strmenuoutput.Append("|")
                    If intmenus = 12 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 43, "Reports.aspx?ReportsModule=PRODUCTS", 455)) : strmenuoutput.Append("|")
                Next
            End If
            ' Group 9 nests three levels. It adds nine, one, three and then seven Results.aspx
            ' links in its first part, two in its second and one in its third, each with its own
            ' security code.
            If intrcommenu = 9 Then
                For intsubmenu = 0 To 2
                    If intsubmenu = 0 Then
                        For intmenus = 0 To 9
                            If intmenus = 0 Then
                                For intitem = 0 To 8
                                    If intitem = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 22, "Results.aspx", 722)) : strmenuoutput.Append("|")
                                    If intitem = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 24, "Results.aspx", 723)) : strmenuoutput.Append("|")
                                    If intitem = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 25, "Results.aspx", 724)) : strmenuoutput.Append("|")
                                    If intitem = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 26, "Results.aspx", 725)) : strmenuoutput.Append("|")
                                    If intitem = 4 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 27, "Results.aspx", 726)) : strmenuoutput.Append("|")
                                    If intitem = 5 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 28, "Results.aspx", 727)) : strmenuoutput.Append("|")
                                    If intitem = 6 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 29, "Results.aspx", 728)) : strmenuoutput.Append("|")
                                    If intitem = 7 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 30, "Results.aspx", 729)) : strmenuoutput.Append("|")
                                    If intitem = 8 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 31, "Results.aspx", 730)) : strmenuoutput.Append("|")
                                Next
                            End If
                            If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 12, "Results.aspx", 736)) : strmenuoutput.Append("|")
                            If intmenus = 2 Then
                                For intitem = 0 To 2
                                    If intitem = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 52, "Results.aspx", 1004)) : strmenuoutput.Append("|")
                                    If intitem = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 53, "Results.aspx", 1005)) : strmenuoutput.Append("|")
                                    If intitem = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 54, "Results.aspx", 1006)) : strmenuoutput.Append("|")
                                Next
                            End If
                            If intmenus = 3 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 13, "Results.aspx", 737)) : strmenuoutput.Append("|")
                            If intmenus = 4 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 14, "Results.aspx", 738)) : strmenuoutput.Append("|")
                            If intmenus = 5 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 17, "Results.aspx", 740)) : strmenuoutput.Append("|")
                            If intmenus = 6 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 18, "Results.aspx", 743)) : strmenuoutput.Append("|")
                            If intmenus = 7 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 19, "Results.aspx", 744)) : strmenuoutput.Append("|")
                            If intmenus = 8 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 20, "Results.aspx", 746)) : strmenuoutput.Append("|")
                            If intmenus = 9 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 21, "Results.aspx", 747)) : strmenuoutput.Append("|")
                        Next
                    End If
                    If intsubmenu = 1 Then
                        For intmenus = 0 To 1
                            If intmenus = 0 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 32, "Results.aspx", 752)) : strmenuoutput.Append("|")
                            If intmenus = 1 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 33, "Results.aspx", 753)) : strmenuoutput.Append("|")
                        Next
                    End If
                    If intsubmenu = 2 Then strmenuoutput.Append(GetLinkforRibbon(Sys, 56, "Results.aspx", 1008)) : strmenuoutput.Append("|")
                Next
            End If

            ' The help link follows the group 9 entries in the same pass of the loop.
            If intrcommenu = 9 Then
                strmenuoutput.Append(GetLinkforRibbon(Sys, 68, "WebHelp/test.pdf", 0)) : strmenuoutput.Append("|")
            End If
            ' The logout link uses security code 0, so it is added without a rights check.
            If intrcommenu = 10 Then
                strmenuoutput.Append(GetLinkforRibbon(Sys, 70, "login.aspx", 0))
            End If
        Next
        Return strmenuoutput.ToString
    End Function

    ''' <summary>
    ''' Turns a menu row ID into a URL or a javascript alert. It uses CustomMenusforRibbon first,
    ''' then the given page, then checks rights through ValidUser and marks view-only access.
    ''' </summary>
    Private Function GetLinkforRibbon(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Integer) As String
        Dim intvalidusers As Integer
        Dim getCustomMenuString As String
        Dim blnAccessRights As Boolean = False
        Dim strlinkoutput As String

        ' Only the row ID is passed, so no SysRowID or UDFTab is added here.
        getCustomMenuString = CustomMenusforRibbon(Sys, RowID, "", "", 0)
        blnAccessRights = False
        ' Any URL containing "javascript" is treated as the module-not-installed case. The
        ' edition-required alert is returned without a rights check.
        If getCustomMenuString.IndexOf("javascript") < 0 Then
            intvalidusers = field6
            ' A code of 0 needs no right. Otherwise ValidUser decides, and it also sets
            ' blnAccessRights, which is used further down.
            If intvalidusers = 0 OrElse Sys.objSecurity.ValidUser(intvalidusers, blnAccessRights) Then
                ' A non-empty custom URL wins over the page given by the caller, with MenuRowID
                ' appended to it.
                If Len(getCustomMenuString) > 0 Then
                    strlinkoutput = getCustomMenuString & "&MenuRowID=" & Convert.ToString(RowID)
                Else
                    ' Five security codes belong to screens that need the PRO module. When
                    ' CustomMenusforRibbon gives nothing for them, IsModuleInstalled with False
                    ' decides between the alert and the fallback page.
                    If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
                        If IsModuleInstalled(Sys, "PRO", False) = False Then
                            strlinkoutput = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            strlinkoutput = Trim(screenLink)
                            If Len(strlinkoutput) > 0 Then
                                ' The page gets UserString and MenuRowID, joined with & if it
                                ' already has a query. "Reports.aspx?ReportsModule=ORDERS" becomes
                                ' "Reports.aspx?ReportsModule=ORDERS&UserString=…&MenuRowID=39".
                                If InStr(strlinkoutput, "?") > 0 Then
                                    strlinkoutput = strlinkoutput & "&"
                                Else
                                    strlinkoutput = strlinkoutput & "?"
                                End If
                                strlinkoutput = strlinkoutput & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                            End If
                        End If
                    Else
                        strlinkoutput = Trim(screenLink)
                        If Len(strlinkoutput) > 0 Then
                            If InStr(strlinkoutput, "?") > 0 Then
                                strlinkoutput = strlinkoutput & "&"
                            Else
                                strlinkoutput = strlinkoutput & "?"
                            End If
                            strlinkoutput = strlinkoutput & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If

                ' Links that do not start with HTTP, in any case, and are not javascript are made
                ' absolute with SWServerName.
                If Not UCase(Left(strlinkoutput, 4)) = "HTTP" And Not strlinkoutput.IndexOf("javascript") >= 0 Then
                    ' Rows 10, 15 and 23 are sent to Results.aspx carrying only the user string,
                    ' which drops any page or MenuRowID built above.
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        strlinkoutput = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        strlinkoutput = Sys.SWServerName & strlinkoutput
                    End If
                End If

                ' When blnAccessRights is True, eight add/new rows become an access-denied alert
                ' and every other link gets &ViewOnly=Y appended.
                If blnAccessRights = True Then
                    If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
                        strlinkoutput = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                    Else
                        strlinkoutput = strlinkoutput & "&ViewOnly=Y"
                    End If
                End If

            Else
                ' ValidUser returned False for a non-zero code.
                strlinkoutput = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            ' This branch is reached for every javascript result from CustomMenusforRibbon,
            ' whatever alert text it held.
            strlinkoutput = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If
        Return strlinkoutput
    End Function


    ''' <summary>
    ''' Maps a menu row ID to an absolute URL, usually carrying the user string. Rows that need the
    ''' PRO module return the edition-required javascript alert instead.
    ''' </summary>
    Public Function CustomMenusforRibbon(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String

        Dim lngTableNumber As Long
        Dim strMenuPick As String
        CustomMenusforRibbon = ""
        strMenuPick = ""
        lngTableNumber = 0

        ' Row IDs not listed fall into the empty Case Else and yield an empty string, which
        ' GetLinkforRibbon replaces with its fallback page.
        Select Case v_lngRowID

            ' The home link clears the current activity type and marks the request as coming from
            ' the menu.
            Case 0, 66 'Home
                strMenuPick = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 0
                strMenuPick = strMenuPick & "&ActType=Clear&Activity=MENU"
            Case 1 ' Contact
                strMenuPick = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 64
            ' The security page carries a TimeString of the current time to the second, so each
            ' generated link has a different query string. It does not carry the user string.
            Case 2, 70 ' System Security
                strMenuPick = Sys.SWServerName & "Results.aspx?Activity=Security"
                strMenuPick = strMenuPick & "&ActType=Clear&TimeString=" & Format(Now, "yyyyMMddHHmmss")
            Case 3 'adding invoices here
                ' Rows 3, 4, 5, 6, 23 and 46 check IsModuleInstalled with True and return the
                ' edition-required alert when it is False. GetLinkforRibbon recognises that alert
                ' by its javascript text.
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuPick = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 62
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 4 'adding payments here
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuPick = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 61
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 5 'adding products here
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuPick = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 60
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 6
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuPick = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 59
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 7  'Add Contact
                ' The "new record" rows read the table number from web.config. Where ToString is
                ' called on the lookup, the key must exist or an exception is raised.
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Contacts").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 64
            Case 12
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & 73 & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 73
            Case 13
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=33" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 33
            Case 14
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=14" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 14
            Case 15 'Add an Activity/Appointment'
                ' Here the setting is concatenated without ToString, so a missing key leaves the
                ' table number empty instead of raising an exception.
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Activities") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 16  'Add a Quote
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Quotes") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 17
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=16" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 16
            Case 18
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=17" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 17
            Case 19
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=18" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 18
            Case 20
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=11" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 11
            Case 21
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=12" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 12
            Case 22
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=10" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 10
            Case 23
                If IsModuleInstalled(Sys, "PRO", True) Then

                    strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Invoices").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 62
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"

                End If
            Case 24
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=29" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 29
            Case 25
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=23" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 23
            Case 26
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=9" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 9
            Case 27
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=8" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 8
            Case 28
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=15" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 15
            Case 29
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=4" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 4
            Case 30
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=5" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 5
            Case 31
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=25" & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 25
            Case 32
                ' The user-security link comes from SecurityUsers rather than being built here.
                strMenuPick = SecurityUsers(Sys, False)

            Case 33
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & 1 & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 1

            Case 45    'Sales Opportunities
                strMenuPick = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"


            Case 71, 82 ' My WYSIWYG Activites
                strMenuPick = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString


            Case 46
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuPick = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("Expense").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 59
                Else
                    strMenuPick = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 61
                strMenuPick = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
            Case 47
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & 57 _
                            & "&UserString=" & Sys.objSecurity.UserString
                ' Row 47 adds UDFTab: CFG_DEFAULTACTIVITYTAB when no tab is given, otherwise the
                ' given tab number.
                If v_intUDFTab = 0 Then
                    'Ticket 6431 - removed IIf condition used previously since selective 'UDFTab=' caused
                    'blank 'All fields'
                    strMenuPick = strMenuPick & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")

                Else
                    strMenuPick = strMenuPick & "&UDFTab=" & v_intUDFTab
                End If
                lngTableNumber = 57
            Case 48 'Services Orders  ' ticket 5555
                strMenuPick = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("ServiceOrders").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 63
            Case 49  'All Projects
                strMenuPick = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString
            Case 68, 100 'Help
                ' The help page name comes from the HelpFile setting, which must exist.
                strMenuPick = Sys.SWServerName & "WebHelp/" & ConfigurationManager.AppSettings("HelpFile").ToString() & "?UserString=" & Sys.objSecurity.UserString

            Case 51
                strMenuPick = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("Project").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 52 ' Opportunity Source
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=78&UserString=" & Sys.objSecurity.UserString
            Case 53 ' Interest Level
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=80&UserString=" & Sys.objSecurity.UserString
            Case 54 ' Competitors
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=79&UserString=" & Sys.objSecurity.UserString
            Case 56 ' OLE letterHead
                strMenuPick = Sys.SWServerName & "Results.aspx?TableNumber=" & 120 & "&UserString=" & Sys.objSecurity.UserString
            Case 58, 79 'Timesheet
                strMenuPick = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString
            Case 60 'Activity Pad
                strMenuPick = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
            Case 62
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=119&UserString=" & Sys.objSecurity.UserString
            Case 65
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=116&UserString=" & Sys.objSecurity.UserString
            Case 67
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=103&UserString=" & Sys.objSecurity.UserString
            Case 69
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=92&UserString=" & Sys.objSecurity.UserString
            Case 73
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=93&UserString=" & Sys.objSecurity.UserString

            Case 75  'Quotes
                strMenuPick = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 76 'Sales Opportunities
                strMenuPick = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString
            Case 77 'Quotes
                strMenuPick = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 80 'Expenses
                strMenuPick = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
            Case 81 'Service Orders
                strMenuPick = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString

            Case 83
                strMenuPick = Sys.SWServerName & "results.aspx?TableNumber=96&UserString=" & Sys.objSecurity.UserString

            ' Unknown rows keep the empty strMenuPick set at the start.
            Case Else

        End Select

        ' SysRowID is appended whenever it is given, whatever the case produced.
        If v_strSysRowID.Length > 0 Then
            strMenuPick = strMenuPick & "&SysRowID=" & v_strSysRowID
        End If

        Return strMenuPick


    End Function
    ' LICENSING - Summit 2001SP1 - Web Access Module Licensing


    Public Function ResultsMobileAdd(ByRef Sys As CommonSystem.clsSystem, ByRef r_objSW As ScreenWizard.clsSW, v_lngTableNumber As Long) As Integer
        ' Inserts one record from a mobile screen. For four table numbers it first takes a new key
        ' from NewSeqID and stores it in the key field so it becomes part of the INSERT. Returns
        ' the new key on success and 0 otherwise; other table numbers leave the table name empty
        ' and the key at 0.
        Dim iCount As Integer = 1
        Dim iTotalFieldCount As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim strSql As String
        Dim lngNewID As Long
        Dim strTempTable As String = String.Empty
        Dim intReturn As Integer

        intReturn = 0

        ' The key is set in the screen fields before the column list is built, so the new ID is
        ' written with the row.
        Select Case v_lngTableNumber
            Case 109
                lngNewID = NewSeqID(Sys.objCommonDB, "Results_Quotes", "QuoteID", "SeqNumbers", "Results_Quotes")
                r_objSW.DefField("QuoteID").Value = lngNewID
                strTempTable = "Results_Quotes"
            Case 62
                lngNewID = NewSeqID(Sys.objCommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders")
                r_objSW.DefField("InvoiceID").Value = lngNewID
                strTempTable = "Results_Orders"
            Case 65
                lngNewID = NewSeqID(Sys.objCommonDB, "Results_ContactAssociates", "AssociateID", "SeqNumbers", "Results_ContactAssociates")
                r_objSW.DefField("AssociateID").Value = lngNewID
                strTempTable = "Results_ContactAssociates"
            Case 9
                strTempTable = "Results_ContactCategories"
                lngNewID = NewSeqID(Sys.objCommonDB, "Results_ContactCategories", "CategoryID", "SeqNumbers", "Results_ContactCategories")
                r_objSW.DefField("CategoryID").Value = lngNewID
                strTempTable = "Results_ContactCategories"
        End Select

        ' Same field rules as AddResultsContact: ROWID and fields equal to Nothing are skipped,
        ' and any trailing separator is trimmed below.
        For iCount = 1 To iTotalFieldCount

            If r_objSW.Fields(iCount).Name.ToUpper.Trim <> "ROWID" Then
                If r_objSW.Fields(iCount).Value <> Nothing Then
                    strFields = strFields & r_objSW.Fields(iCount).Name
                    If iCount <> iTotalFieldCount Then
                        strFields = strFields & ", "
                    End If
                    strValues = strValues & SQLStr(r_objSW.Fields(iCount).FieldType, r_objSW.Fields(iCount).Value)
                    If iCount <> iTotalFieldCount Then
                        strValues = strValues + ", "
                    End If

                End If
            End If
        Next

        strFields = strFields.Trim
        If strFields.EndsWith(",") = True Then
            strFields = Left(strFields, strFields.Length - 1)
        End If
        strValues = strValues.Trim
        If strValues.EndsWith(",") = True Then
            strValues = Left(strValues, strValues.Length - 1)
        End If

        ' strTempTable comes from the Select above and is empty for table numbers it does not
        ' list.
        strSql = "INSERT INTO " & strTempTable & " (" & strFields & ") VALUES (" & strValues & ")"

        If strSql > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                ' The Long key is returned through an Integer variable.
                intReturn = lngNewID

            End If
        End If
        Return intReturn
    End Function

    ''' <summary>
    ''' Updates one record from a mobile screen, choosing the table and key column from the table
    ''' number. Every field except ROWID is written, including the key itself. Returns ExecuteSQL's
    ''' result, or False when the statement fails.
    ''' </summary>
    Public Function ResultsMobileUpdate(ByRef Sys As CommonSystem.clsSystem, ByRef r_objSW As ScreenWizard.clsSW, v_lngTableNumber As Long) As Boolean
        Dim strSql As String = ""
        Dim iCounter As Integer = 1
        Dim iFieldCount As Integer = r_objSW.Fields.Count
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim blnReturn As Boolean
        Dim strTempTable As String = String.Empty
        Dim strTempKey As String = String.Empty
        Dim strTempKeyValue As String = String.Empty


        ' Seven table numbers are supported. Each reads its key value from the matching screen
        ' field before the SET list is built.
        Select Case v_lngTableNumber

            Case 109
                strTempTable = "Results_Quotes"
                strTempKey = "QuoteID"
                strTempKeyValue = r_objSW.DefField("QuoteID").Value.ToString()
            Case 108
                strTempTable = "Results_QuotesDetail"
                strTempKey = "QuotesDetailID"
                strTempKeyValue = r_objSW.DefField("QuotesDetailID").Value.ToString()
            Case 62
                strTempTable = "Results_Orders"
                strTempKey = "InvoiceID"
                strTempKeyValue = r_objSW.DefField("InvoiceID").Value.ToString()
            Case 63
                strTempTable = "Results_OrdersDetail"
                strTempKey = "OrdersDetailID"
                strTempKeyValue = r_objSW.DefField("OrdersDetailID").Value.ToString()
            Case 65
                strTempTable = "Results_ContactAssociates"
                strTempKey = "AssociateID"
                strTempKeyValue = r_objSW.DefField("AssociateID").Value.ToString()
            Case 137
                strTempTable = "Results_ActivitiesProducts"
                strTempKey = "ActivitiesProductsID"
                strTempKeyValue = r_objSW.DefField("ActivitiesProductsID").Value.ToString()
            Case 9
                strTempTable = "Results_ContactCategories"
                strTempKey = "CategoryID"
                strTempKeyValue = r_objSW.DefField("CategoryID").Value.ToString()
        End Select

        strSql = "UPDATE " & strTempTable & " SET "
        For iCounter = 1 To iFieldCount

            ' Unlike UpdateResultsActivities, unchanged fields are written too.
            If r_objSW.Fields(iCounter).Name.ToUpper.Trim <> "ROWID" Then
                strSql = strSql & r_objSW.Fields(iCounter).Name & " = " & SQLStr(r_objSW.Fields(iCounter).FieldType, r_objSW.Fields(iCounter).Value)
                If iCounter <> iFieldCount Then
                    strSql = strSql & ", "
                End If
            End If
        Next

        strSql = strSql.Trim
        If strSql.Trim.EndsWith(",") = True Then
            strSql = Left(strSql, strSql.Length - 1)
        End If

        ' The key text goes through SqlNumber, so a non-numeric key becomes NULL and matches no
        ' row.
        strSql = strSql & " WHERE " & strTempKey & " = " & SqlNumber(strTempKeyValue)

        If strSql > "" Then
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                blnReturn = True
            Else
                blnReturn = False
            End If
        End If
        ' blnReturn keeps its default False unless ExecuteSQL succeeds.
        Return blnReturn
    End Function

    ''' <summary>
    ''' Reads GeocodingKey from Results_SystemConfiguration and passes it to the overload below. A
    ''' failed read is logged and geocoding continues with an empty key.
    ''' </summary>
    Public Function GeocodeAddress(ByRef Sys As CommonSystem.clsSystem, strAddressLine1 As String, strAddressLine2 As String, strAddressLine3 As String, strCity As String, strState As String, strZip As String, strCountry As String) As String()
        Dim strAPIKey As String = String.Empty
        Try
            Dim arySet As CommonDBLayer.Arrayset = Nothing
            Dim strGetAPIKeySQL As String = "Select GeocodingKey From Results_SystemConfiguration"
            ' OpenArraySet is given a variable that starts as Nothing and fills it by reference.
            If (Sys.objCommonDB.OpenArraySet(strGetAPIKeySQL, arySet)) Then
                If Not arySet.IsEmptySet() Then
                    strAPIKey = arySet.Fields("GeocodingKey").Value
                End If
            End If
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
        End Try
        ' An empty key makes the overload use the keyless request form.
        Return GeocodeAddress(strAddressLine1, strAddressLine2, strAddressLine3, strCity, strState, strZip, strCountry, strAPIKey)
    End Function

    ''' <summary>
    ''' Appends one line to a fixed log file. File.AppendText creates the file if it is missing, but
    ''' its folder must already exist.
    ''' </summary>
    Public Sub WriteErrorOutput(ErrorMessage As String)
        Dim log As String = "C:/Results_Data/RWM/Temp/WebErrorLog.log"
        Dim sw As StreamWriter = File.AppendText(log)
        sw.WriteLine(ErrorMessage)
        sw.Close()
    End Sub


    ''' <summary>
    ''' Geocodes an address with the public Google Geocoding JSON service. Returns a four-element
    ''' array of status, latitude, longitude and error message, with entries left as Nothing when
    ''' they were not filled.
    ''' </summary>
    Public Function GeocodeAddress(strAddressLine1 As String, strAddressLine2 As String, strAddressLine3 As String, strCity As String, strState As String, strZip As String, strCountry As String, Optional strAPIKey As String = "") As String()
        ' Dim lstCoords(3) gives indexes 0 to 3, one slot per result part.
        Dim lstCoords(3) As String
        Try
            Dim sbAddress As New System.Text.StringBuilder
            ' Blank parts are skipped. Address lines are joined with spaces, and the city, state,
            ' zip and country are added after commas.
            If Not String.IsNullOrWhiteSpace(strAddressLine1) Then sbAddress.Append(strAddressLine1)
            If Not String.IsNullOrWhiteSpace(strAddressLine2) Then
                sbAddress.Append(" " & strAddressLine2)
            End If
            If Not String.IsNullOrWhiteSpace(strAddressLine3) Then
                sbAddress.Append(" " & strAddressLine3)
            End If
            If Not String.IsNullOrWhiteSpace(strCity) Then sbAddress.Append("," & strCity)
            If Not String.IsNullOrWhiteSpace(strState) Then sbAddress.Append("," & strState)
            If Not String.IsNullOrWhiteSpace(strZip) Then sbAddress.Append("," & strZip)
            ' Periods are removed from the country. "1 Main St", "Springfield", "IL" and "U.S.A."
            ' give "1 Main St,Springfield,IL,USA".
            If Not String.IsNullOrWhiteSpace(strCountry) Then sbAddress.Append("," & strCountry.Replace(".", ""))

            Dim strURL As String = String.Empty
            ' With a key the request uses https and sends the key; without one it uses http with
            ' only the address. The address is URL-encoded either way.
            If (Not String.IsNullOrWhiteSpace(strAPIKey)) Then
                strURL = "https://maps.googleapis.com/maps/api/geocode/json?key=" & strAPIKey & "&address=" & System.Web.HttpUtility.UrlEncode(sbAddress.ToString())
            Else
                strURL = "http://maps.googleapis.com/maps/api/geocode/json?address=" & System.Web.HttpUtility.UrlEncode(sbAddress.ToString())
            End If
            ' The geocoding service can be set (appSetting GeocodingUrl), e.g. to the stand-in on this machine.
            If Not String.IsNullOrEmpty(ConfigurationManager.AppSettings("GeocodingUrl")) Then strURL = ConfigurationManager.AppSettings("GeocodingUrl") & Mid(strURL, InStr(strURL, "?"))

            ' Mid from the position of "?" keeps the whole query string when GeocodingUrl is set,
            ' so only the scheme, host and path change.
            Dim webReq As System.Net.WebRequest = System.Net.WebRequest.Create(strURL)

            Using response As System.Net.WebResponse = webReq.GetResponse()
                Using stream As System.IO.Stream = response.GetResponseStream()
                    ' JsonReaderWriterFactory reads the JSON as XML elements named after its
                    ' properties, so the status, lat and lng values can be found with Descendants.
                    Using reader As System.Xml.XmlReader = System.Runtime.Serialization.Json.JsonReaderWriterFactory.CreateJsonReader(stream, New System.Xml.XmlDictionaryReaderQuotas())
                        Dim doc As XDocument = XDocument.Load(reader)
                        ' A response with no status element leaves the whole array empty.
                        Dim status As XElement = doc.Descendants("status").FirstOrDefault
                        If Not IsNothing(status) Then

                            ' Index 0 always holds the status text once it is found. Only "OK"
                            ' goes on to read coordinates.
                            lstCoords(0) = status.Value
                            If lstCoords(0).Equals("OK") Then
                                Dim lat As XElement = doc.Descendants("lat").FirstOrDefault
                                Dim lng As XElement = doc.Descendants("lng").FirstOrDefault

                                If Not IsNothing(lng) AndAlso Not IsNothing(lat) Then
                                    ' The first lat and lng elements anywhere in the document are
                                    ' used. Decimal.Parse uses the current culture, and the result
                                    ' is stored back into the string array as text.
                                    lstCoords(1) = Decimal.Parse(lat.Value)
                                    lstCoords(2) = Decimal.Parse(lng.Value)
                                End If
                            Else
                                'Assume that the Response Element will be => error_message
                                Dim errorMessage As Xml.Linq.XElement = doc.Descendants("error_message").FirstOrDefault
                                ' For any status other than OK, an error_message element, when
                                ' present, goes into index 3.
                                If Not IsNothing(errorMessage) Then
                                    lstCoords(3) = errorMessage.Value
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' Any exception, such as a network or parse failure, writes its message and stack to
            ' the fixed log file instead of being thrown.
            WriteErrorOutput(ex.Message)
            WriteErrorOutput(ex.StackTrace)

        End Try
        ' The array is returned on every path, partly filled when an error stopped the work early.
        Return lstCoords
    End Function
End Module
