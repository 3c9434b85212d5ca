' Checks licensed features, reports logged-on users, launches the external data-convert program
' and configures the shared database connections. IsModuleInstalled and SetLicenseName both read
' the license type code held on Sys, and DisableLicensing bypasses both license checks.
' SetCommonDBConnection fills in CommonDB and RefCommonDB, then proves the connection with a count
' query. RunDataConvert copies CommonDB's ODBC data source settings, so those settings only carry
' over if SetCommonDBConnection has already run.
Imports CefSharp
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports System.Configuration
Imports System.ServiceProcess
Imports System.IO
Imports CommonDBLayer
Imports LorraTia.Results.Licensing
Imports LorraTia.Results.Licensing.Client

Partial Module Program
    Public Const DBAccess As Integer = 0
    ''' <summary>
    ''' When True, RunDataConvert returns at once, before the executable check or any connection is
    ''' opened.
    ''' </summary>
    Private _ignoreDConv As Boolean

    ''' <summary>
    ''' Only the three names handled below can fail, so any other module name returns True. For
    ''' example, "PRO" with type code "PLUS" returns False, while "CRM+" with "PLUS" returns True.
    ''' </summary>
    Public Function IsModuleInstalled(v_strModuleName As String,
                           Optional v_blnShowErrorMessage As Boolean = True) As Boolean

        ' With licensing disabled every feature counts as installed and no message is shown.
        If DisableLicensing Then
            Return True
        End If

        ' The result starts as True, and each case can only clear it, so a passing license or an
        ' unmatched name leaves it True.
        IsModuleInstalled = True
        Dim strMsg As String = "The Required Feature is not Activated/Registered on this computer."


        Select Case v_strModuleName
            ' This allowed set is the widest one: EVL, PLUS, PRO, ENT and FSM. A code such as
            ' "STD" fails.
            Case "CRM+" 'Suite & higher Can use
                If Sys.LIC_TypeCode <> "EVL" And
                   Sys.LIC_TypeCode <> "PLUS" And
                   Sys.LIC_TypeCode <> "PRO" And
                   Sys.LIC_TypeCode <> "ENT" And
                   Sys.LIC_TypeCode <> "FSM" Then

                    IsModuleInstalled = False
                    strMsg = "The Results Business Suite Edition is required for this Feature."
                End If
            ' This set is the same as the CRM+ set minus PLUS, so a PLUS license passes CRM+ but
            ' fails PRO and SUITE.
            Case "PRO", "SUITE" 'Evaluation, Professional & higher can use
                If Sys.LIC_TypeCode <> "EVL" And
                   Sys.LIC_TypeCode <> "PRO" And
                   Sys.LIC_TypeCode <> "ENT" And
                   Sys.LIC_TypeCode <> "FSM" Then

                    IsModuleInstalled = False
                    strMsg = "The Results Business Suite Edition is required for this Feature."
                End If
            Case "QBI" 'QuickBooks Integration Add-On
                ' The serial passes if it contains any one of "QBI", "-Q-" or "ALL". Because of
                ' UCase and vbTextCompare, the match ignores case.
                If InStr(1, UCase(Sys.LIC_Serial), "QBI", vbTextCompare) = 0 And
                InStr(1, UCase(Sys.LIC_Serial), "-Q-", vbTextCompare) = 0 And
                InStr(1, UCase(Sys.LIC_Serial), "ALL", vbTextCompare) = 0 Then 'Did not find 'QBI', '-Q-' or 'ALL' characters

                    IsModuleInstalled = False
                    strMsg = "The Results QuickBooks Integration (QBI) Add-On Module is required for this Feature."
                End If
                ' A serial that matched above is still refused when it also carries a "Q|N" or
                ' "Q=N" marker. For example, a serial containing "ALL" and "Q=N" returns False.
                If IsModuleInstalled Then
                    If InStr(1, UCase(Sys.LIC_Serial), "Q|N", vbTextCompare) > 0 Or InStr(1, UCase(Sys.LIC_Serial), "Q=N", vbTextCompare) > 0 Then 'QBI is not installed
                        IsModuleInstalled = False
                        strMsg = "The Results QuickBooks Integration (QBI) Add-On Module is required for this Feature."
                    End If
                End If
        End Select
        ' The message is only a side effect, and the return value is the same whether or not it is
        ' shown.
        If IsModuleInstalled = False Then
            If v_blnShowErrorMessage Then
                MsgBox(strMsg & vbCrLf & vbCrLf &
                       "The current Results License file with S/N:'" & Sys.LIC_Serial & "' " &
                                                             "does not include a License for this feature." & vbCrLf & vbCrLf &
                       "If you are using or pointing to the wrong Results.LIC file, please replace the one in the data folder with your current copy." & vbCrLf & vbCrLf &
                       "If you would like to purchase this license, please contact us at 800-555-0100 or at sales@vendor.example." & vbCrLf & vbCrLf &
                       "If you have already purchased this license and still getting this message, " &
                                                                           "please contact us at support@vendor.example to get an updated License file.", MsgBoxStyle.OkOnly, "A license for this feature was not found.")
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the number of entries reported by the licensing client. With licensing disabled it
    ''' reports a single user.
    ''' </summary>
    Public Function LIC_GetUsersLoggedOn() As Integer
        If DisableLicensing Then
            Return 1
        End If
        Return LicensingClient.getLoggedIn().Count
    End Function

    ''' <summary>
    ''' Either confirms the data-convert database and carries on, or asks the user to run the
    ''' external converter and then always ends the application.
    ''' </summary>
    Public Sub RunDataConvert()
        Dim strSqlUpdates As String = ""
        Dim strSQLUpdateVer As String = ""
        Dim blnTrue As Boolean
        Dim rsResults As Arrayset

        Dim myTran As clsCommonDBLayer
        Dim asDCONVParams As Arrayset

        myTran = Nothing

        If _ignoreDConv Then
            Return
        End If

        ' Dir returns an empty string for a missing file, so a zero length means the converter
        ' executable is absent. Return keeps the rest from running should SystemExit come back.
        If Len(Dir(Sys.Dir_EXE & "ResultsDConv.exe")) = 0 Then

            MsgBox("The Data Convert/Update Application '" & Sys.Dir_EXE & "ResultsDConv.EXE' was not found." & vbCrLf & vbCrLf &
                   "Please locate and place that file in the Application directory shown above." & vbCrLf & vbCrLf &
                   "The contact information will be displayed next, if you wish to  Technical Support.", MsgBoxStyle.OkOnly, "Data Convert/Update Application File not Found")
            SystemExit(True, Program.SystemExitType.CONTACT_SILENT)
            Return

        End If

        blnTrue = False

        ' myTran opens the data-convert database file with the default password. Its transaction
        ' starts before any prompt, and every later path then commits or rolls it back.
        myTran = New clsCommonDBLayer
        With myTran
            .ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork

            .DefNullBoolean = False
            .DefNullNumeric = 0
            .DefNullString = ""
            .MSAccessDBName = Sys("FileDir_DConv")
            .MSDBPassword = Sys.DB_Pass_Default
            ' Reached through an ODBC data source, the data-convert file's tables are in the one database.
            If Len(CommonDB.ODBCDSName) > 0 Then .Provider = "" : .ODBCDSName = CommonDB.ODBCDSName : .ODBCUserID = CommonDB.ODBCUserID : .ODBCPassword = CommonDB.ODBCPassword
        End With
        myTran.BeginTrans()

        ' Without the forced flag the transaction is simply committed and closed, and startup
        ' continues.
        If _forceDConv Then
            Dim userSelected As MsgBoxResult
            userSelected = MsgBox("Due to a recent system Update or Upgrade, the system needs to Verify, and possibly Update, the structure of the Results database that is currently in use." & vbCrLf & vbCrLf &
                                  "Once the database structure Verification/Update has completed, the application will be terminated so that you can start-it up again with the updated data file." & vbCrLf & vbCrLf &
                                  "WARNING: It is strongly recommended that you have a current Backup of your Results data files, before proceeding." & vbCrLf & vbCrLf &
                                  "Do you wish to proceed with Verifying/Updating your Results database file?", MsgBoxStyle.YesNo, "Verify/Update Data Structure")
            If userSelected = MsgBoxResult.Yes Then
                ' The update only goes ahead when SystemLock(True) succeeds. Otherwise the
                ' application exits with CONTACT_SILENT.
                If SystemLock(True) = True Then
                    ' CommonDB is closed and myTran is committed and closed before the converter
                    ' starts. Errors here are swallowed, so the launch is still attempted.
                    Try
                        'APPLY THE UPDATES TO THE DATABASE.
                        CommonDB.ExecuteSQL(strSQLUpdateVer)

                        CommonDB.CloseConnection()

                        myTran.CommitTrans()
                        myTran.CloseConnection()
                    Catch

                    End Try
                    Try

                        'DO DATA CONVERT.
                        Dim strCmdLine As String = ""
                        ' The Access form passes both database paths in braces. The SQL Server
                        ' form decrypts each value with xx_uncrypt only when DBEncryptValues is
                        ' "Y".
                        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                            strCmdLine = Sys.Dir_EXE & "ResultsDConv.exe" & " SILENT" & " DBACCESS" & " MSDBPASS=" & Sys.DB_Pass_MainData & " DCONVPASS=" & Sys.DB_Pass_Default & " MDB={" & Sys("FileDir_DataMain") & "}" & " DCONVMDB={" & Sys("FileDir_DConv") & "}"
                        ElseIf Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer Then
                            strCmdLine = Sys.Dir_EXE & "ResultsDConv.exe" & " DBSQLSERVER DSNLESS=Y" & " TRUSTED=" & Sys("SQLServerTrusted") _
                        & " USERID=" & IIf(Sys("DBEncryptValues") = "Y", xx_uncrypt(Sys("DBUserID")), Sys("DBUserID")) _
                        & " PASSWORD=" & IIf(Sys("DBEncryptValues") = "Y", xx_uncrypt(Sys("DBPassword")), Sys("DBPassword")) _
                        & " SERVERNAME=" & IIf(Sys("DBEncryptValues") = "Y", xx_uncrypt(Sys("SQLServerName")), Sys("SQLServerName")) _
                        & " DBNAME=" & IIf(Sys("DBEncryptValues") = "Y", xx_uncrypt(Sys("SQLServerDB")), Sys("SQLServerDB")) _
                        & " DCONVPASS=" & Sys.DB_Pass_Default _
                        & " DCONVMDB={" & Sys("FileDir_DConv") & "}"
                        End If
                        ' With Wait set to False, Shell returns as soon as the process starts and
                        ' does not wait for the conversion to finish.
                        Shell(strCmdLine, AppWinStyle.NormalFocus, False, -1)

                        ' Whether the launch succeeds or fails, the Finally block terminates the
                        ' application.
                        MsgBox("The Results Data Conversion and Structure Update has been started." & vbCrLf & vbCrLf &
                                                     "Click 'OK' to Close Results." & vbCrLf & vbCrLf &
                                                     "Once the Data Conversion window disappears, Results will be ready to be restarted.", MsgBoxStyle.OkOnly, "Data Convert/Update has been Started")

                    Catch ex As Exception
                        MsgBox("The Results Data Conversion and Structure Update could not be started." & vbCrLf & vbCrLf &
                               ex.Message, MsgBoxStyle.OkOnly, "Data Convert/Update was not Started")
                    Finally
                        'Close the system
                        SystemExit(True, Program.SystemExitType.NORMAL)
                    End Try
                Else
                    SystemExit(True, Program.SystemExitType.CONTACT_SILENT)
                End If
            Else
                ' When the user declines, the transaction is rolled back and closed, ignoring any
                ' errors. Execution still reaches the exit below.
                Try
                    myTran.RollBack()
                    myTran.CloseConnection()
                Catch
                End Try
            End If
            ' Both the Yes and No answers end here, so the application never continues once the
            ' forced prompt has appeared.
            SystemExit(True, Program.SystemExitType.NORMAL)
        Else
            ' This is the normal startup path, where the empty transaction is committed and the
            ' connection closed. Failures are ignored.
            Try
                myTran.CommitTrans()
                myTran.CloseConnection()
            Catch
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Always marks the system as SQL Server, builds and applies the connection settings for
    ''' CommonDB and RefCommonDB, then runs a test query. It returns False with text in errors when
    ''' that query fails.
    ''' </summary>
    Public Function SetCommonDBConnection(Optional setODBCConnection As Boolean = True,
                                           Optional exclusiveAccess As Boolean = False,
                                           Optional ByRef errors As String = "") As Boolean

        Dim retBool As Boolean = True

        Dim strConnection As String
        Dim strSQL As String
        Dim rsResults As Arrayset

        Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer

        'SqlServer Connection String
        If Len(Trim(Sys.Configuration.ConnectionString)) > 0 Then
            ' A non-blank full connection string wins over the separate fields. It is decrypted
            ' with xx_uncryptHigh when EncryptConnectionInfo is "Y".
            strConnection = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncryptHigh(Sys.Configuration.ConnectionString), Sys.Configuration.ConnectionString)
        Else
            ' The string is built from parts. For database D and server S with Windows auth the
            ' result is "DATABASE=D;SERVER=S;TRUSTED_CONNECTION=Yes". Without Windows auth it
            ' becomes "...;TRUSTED_CONNECTION=No;UID=u;PWD=p".
            strConnection = "DATABASE=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
            strConnection = strConnection & ";SERVER=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)

            If Sys.Configuration.WindowsAuth = "Y" Then
                strConnection = strConnection & ";TRUSTED_CONNECTION=Yes"
            Else
                strConnection = strConnection & ";TRUSTED_CONNECTION=No"
                strConnection = strConnection & ";UID=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
                strConnection = strConnection & ";PWD=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
            End If
        End If
        With CommonDB
            .ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
            .Provider = "SQLOLEDB"
            .OLEDBConnect = strConnection
            ' The user ID and password are set on the layer as well, even when the connection
            ' string already carries them.
            .OLEDBUserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
            .OLEDBPassword = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
            .ContinuousConnection = (Sys.Configuration.ContinuousConnection = "Y")
            ' A connection string naming an ODBC data source (DSN=) opens through the ODBC path.
            If strConnection.StartsWith("DSN=", StringComparison.OrdinalIgnoreCase) Then .ODBCDSName = strConnection.Split(";"c)(0).Substring(4) : .ODBCUserID = .OLEDBUserID : .ODBCPassword = .OLEDBPassword
        End With
        CommonDB.DefNullBoolean = False
        CommonDB.DefNullNumeric = 0
        CommonDB.DefNullString = ""

        ' Reference data lives either in a separate Access file or in the same SQL Server database
        ' as the main data.
        If Sys.Configuration.UseResultsREFinMainDB <> "Y" Then

            'Results 'REF' Connection String - Only if Refs are not stored in MSSQL Server

            RefCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
            RefCommonDB.MSAccessDBName = Sys.Configuration.RefFile
            RefCommonDB.MSDBPassword = Sys.DB_Pass_Default
        Else

            'SqlServer Connection String
            If Len(Trim(Sys.Configuration.ConnectionString)) > 0 Then
                ' This repeats the main connection-string logic, so RefCommonDB gets the same
                ' target as CommonDB.
                strConnection = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncryptHigh(Sys.Configuration.ConnectionString), Sys.Configuration.ConnectionString)
            Else
                strConnection = "DATABASE=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
                strConnection = strConnection & ";SERVER=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)

                If Sys.Configuration.WindowsAuth = "Y" Then
                    strConnection = strConnection & ";TRUSTED_CONNECTION=Yes"
                Else
                    strConnection = strConnection & ";TRUSTED_CONNECTION=No"
                    strConnection = strConnection & ";UID=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
                    strConnection = strConnection & ";PWD=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
                End If
            End If

            RefCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
            RefCommonDB.Provider = "SQLOLEDB"
            RefCommonDB.OLEDBConnect = strConnection
            RefCommonDB.OLEDBUserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
            RefCommonDB.OLEDBPassword = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
            RefCommonDB.ContinuousConnection = (Sys.Configuration.ContinuousConnection = "Y")
            ' The ODBC values are copied from CommonDB, which is why CommonDB is configured first.
            RefCommonDB.ODBCDSName = CommonDB.ODBCDSName : RefCommonDB.ODBCUserID = CommonDB.ODBCUserID : RefCommonDB.ODBCPassword = CommonDB.ODBCPassword

        End If

        ' The null defaults are applied to RefCommonDB on both branches.
        RefCommonDB.DefNullBoolean = False
        RefCommonDB.DefNullNumeric = 0
        RefCommonDB.DefNullString = ""

        ' Test the connection by selecting a count from the CONTACTS table.
        strSQL = "SELECT COUNT(*) FROM Results_Contacts"
        ' On Error Resume Next turns a failed test query into an Err value instead of an
        ' exception. Error 3031 becomes a password message, and any other error passes its
        ' description back through errors.
        On Error Resume Next
        CommonDB.OpenArraySet(strSQL, rsResults)
        If Err.Number <> 0 Then
            If Err.Number = 3031 Then ' Password invalid
                errors = "Invalid Database Password!  Please check and make sure your ResultsConfig.mdb is in sync with the main DB file (Results.mdb)."
            Else
                errors = Err.Description
            End If
            retBool = False
        End If
        ' This restores normal exception handling before the method returns.
        On Error GoTo 0

        Return retBool

    End Function

    ''' <summary>
    ''' Maps the license type code to a display name. EVL, PLUS, PRO and BUS share one name, and ENT
    ''' and FSM share another. For an unlisted code LIC_TypeName keeps its earlier value, and that
    ''' value is still copied to EXE_Description.
    ''' </summary>
    Public Sub SetLicenseName()

        Select Case Sys.LIC_TypeCode
            Case "EVL"
                Sys.LIC_TypeName = "Business Suite Edition" 'Added to remove Eval and Plus/Suite Designations
            Case "STD"
                Sys.LIC_TypeName = "CRM Edition"
            Case "PLUS"
                Sys.LIC_TypeName = "Business Suite Edition"
            Case "PRO", "BUS"
                Sys.LIC_TypeName = "Business Suite Edition"
            Case "ENT", "FSM"
                Sys.LIC_TypeName = "Field Service Edition"
        End Select
        'Keep EXE-Description aligned with License Type
        Sys.EXE_Description = Sys.LIC_TypeName

    End Sub

End Module
