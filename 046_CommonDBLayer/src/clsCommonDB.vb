' Wraps one database connection in a single class that can talk to SQL Server through SqlClient,
' to an ODBC data source, to an OLE DB or Jet database, or to a remote web service. The choice
' comes from M_intDBType together with whether ODBCDSName is blank. ExecuteSQL, OpenSQL and
' OpenSQLDataSet each first call OpenConnection, which builds a connection string from the public
' settings and reuses the open connection while M_blnConnEstablished is True. BeginTrans,
' CommitTrans and RollBack share the transaction fields and the in-transaction flag; ExecuteSQL
' and OpenSQL attach those transactions to their commands and use the flag to suppress their
' retry. Failures are written to SQLErrLog and slow statements to SQLDebugTime, then swallowed,
' shown in a message box or re-raised according to Silent and UseMsgBoxForErrors.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.Common
Imports CommonDBLayer.CommonDBWeb

Public Class clsCommonDB

    ''' <summary>
    ''' A non-blank ODBCDSName turns the DB_ADO type from SqlClient into ODBC connections in every
    ''' method. It also feeds the DSN connection string when neither OLEDBConnect nor an Access file
    ''' name is set.
    ''' </summary>
    Public ODBCDSName As String
    Public ODBCUserID As String
    Public ODBCPassword As String
    Public Connect As String

    ''' <summary>
    ''' Text set through Provider. It is put in front of OLEDBConnect as "Provider=...;" only when
    ''' the type is DB_DAO.
    ''' </summary>
    Private M_intProvider As String
    ''' <summary>
    ''' When non-blank, this takes precedence over the Access file and DSN settings in
    ''' OpenConnection, and OLEDBUserID and OLEDBPassword are appended to it as User ID and
    ''' Password.
    ''' </summary>
    Public OLEDBConnect As String
    Public OLEDBUserID As String
    Public OLEDBPassword As String
    Private M_adoCat As Object
    ''' <summary>
    ''' Used only by OpenSQL: zero or less leaves the row count alone, otherwise it caps the last
    ''' row index read.
    ''' </summary>
    Public MaxRecords As Long

    ''' <summary>
    ''' Values for M_intDBType. DB_ADO selects SqlClient or ODBC, DB_WEB selects the web service,
    ''' and any other value falls into the OleDb branches.
    ''' </summary>
    Const DB_DAO As Integer = 0
    Const DB_ADO As Integer = 1
    Const DB_RDS As Integer = 2
    Const DB_WEB As Integer = 3

    ''' <summary>
    ''' Starts as DB_ADO in the constructor and is overwritten by whichever of CommonDBWebService,
    ''' MSAccessDBName or Provider was set last.
    ''' </summary>
    Private M_intDBType As Integer
    ''' <summary>
    ''' Silent is checked first and suppresses all reporting. Otherwise UseMsgBoxForErrors chooses
    ''' between a message box and re-raising the error to the caller.
    ''' </summary>
    Public UseMsgBoxForErrors As Boolean
    Public Silent As Boolean

    ''' <summary>
    ''' One-based positions used by OpenSQL: a positive MinRowToRetrieve is reduced by one to become
    ''' the first zero-based row, and a positive MaxRowToRetrieve becomes the last index plus one.
    ''' </summary>
    Public MinRowToRetrieve As Long
    Public MaxRowToRetrieve As Long
    ''' <summary>
    ''' Returned by NullCheck in place of DBNull, grouped by column type code. The constructor sets
    ''' all four to Nothing.
    ''' </summary>
    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object
    ''' <summary>
    ''' While True, the connection opened by OpenConnection stays open between calls. BeginTrans
    ''' forces it True for the life of a transaction.
    ''' </summary>
    Public ContinuousConnection As Boolean

    ''' <summary>
    ''' A non-blank value makes OpenConnection switch the type to DB_WEB, whatever was set before.
    ''' </summary>
    Dim m_strCommonDBWebService As String
    Private M_strMSAccessDBName As String
    Private M_strMSAccessSystemDB As String
    Public MSAccessUserID As String
    Public MSAccessPassword As String
    Public MSDBPassword As String
    ''' <summary>
    ''' Zero disables slow-statement logging. Otherwise any statement whose elapsed whole seconds
    ''' exceed this value is written to SQLDebugTime.
    ''' </summary>
    Public SQLLogTimeOutInSeconds As Integer

    ''' <summary>
    ''' OpenConnection does nothing while this is True. CloseConnection, the retry paths and the
    ''' non-continuous paths reset it so that the next call reconnects.
    ''' </summary>
    Private M_blnConnEstablished As Boolean

    Private M_blnCheckConnect As Boolean        '--- True if the first SQL statement was successful 
    Private M_blnConnectFailed As Boolean       '--- True if the first SQL statement failed
    ''' <summary>
    ''' Only the connection and transaction matching the current type are used, picked by the same
    ''' M_intDBType and ODBCDSName test that each method repeats.
    ''' </summary>
    Private M_adoConn As SqlConnection
    Private M_daoConn As OleDb.OleDbConnection
    Private M_odbcConn As Odbc.OdbcConnection
    Private M_adoTrans As SqlTransaction
    Private M_daoTrans As OleDb.OleDbTransaction
    Private M_odbcTrans As Odbc.OdbcTransaction

    ''' <summary>
    ''' Holds the caller's ContinuousConnection setting across a transaction, so CommitTrans and
    ''' RollBack can restore it.
    ''' </summary>
    Private m_blnLastContinuousConnection As Boolean
    Private m_blnInTrans As Boolean

    ''' <summary>
    ''' Inserts one row into SQLDebugTime on the current connection with a text timestamp, the
    ''' elapsed seconds and the statement. All errors are swallowed, so a missing table has no
    ''' effect on the caller.
    ''' </summary>
    Private Sub LogSQLTime(ByVal v_strSQL As String, ByVal v_intSQLTimeInSeconds As Integer)
        On Error Resume Next
        Dim v_strSQLLog As String
        Dim v_objCmd

        v_strSQLLog = "INSERT INTO SQLDebugTime (LogDateTime, SQLTimeInSeconds, SQLStatement) Values ('" & _
            Format(Now(), "Short Date") & " " & _
            Format(Now(), "HH:mm:ss") & _
            "', " & v_intSQLTimeInSeconds & ", '" & _
            ApConv(v_strSQL) & "')"
        ' Same connection choice as the query methods: SqlClient when no DSN is set, ODBC
        ' otherwise, and OleDb for the other types.
        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                v_objCmd = M_adoConn.CreateCommand
            Else
                v_objCmd = M_odbcConn.CreateCommand
            End If
        Else
            v_objCmd = M_daoConn.CreateCommand
        End If
        v_objCmd.CommandText = v_strSQLLog
        v_objCmd.ExecuteNonQuery()

        ' Clearing Err here means a failed log insert leaves nothing behind for the caller's own
        ' Err.Number checks.
        On Error GoTo 0
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes a failure record to SQLErrLog, first trying to create the table and then inserting
    ''' the error number, description, timestamp and the statement split into three parts.
    ''' </summary>
    Private Sub LogSQLError(ByVal v_lngErrNumber As Long, ByVal v_strErrDescript As String, ByVal v_strSQL As String)
        On Error Resume Next
        Dim v_strSQLLog As String
        Dim v_objCmd
        ' The CREATE is attempted on every call. Once the table exists it fails, and Resume Next
        ' plus the Err.Clear below discard that failure.
        v_strSQLLog = "CREATE TABLE SQLErrLog (ErrNumber Int, ErrDescription VarChar(255), LogDate VarChar(50), SQL1 VarChar(255), SQL2 VarChar(255), SQL3 VarChar(255))"
        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                v_objCmd = M_adoConn.CreateCommand
            Else
                v_objCmd = M_odbcConn.CreateCommand
            End If
        Else
            v_objCmd = M_daoConn.CreateCommand
        End If
        v_objCmd.CommandText = v_strSQLLog
        v_objCmd.ExecuteNonQuery()

        On Error GoTo 0
        Err.Clear()
        On Error Resume Next
        ' Each SQL column takes a 255-character slice. For a 600-character statement, SQL1 gets
        ' characters 1 to 255, SQL2 gets 256 to 510 and SQL3 gets 511 to 600; anything past 765
        ' characters is not stored.
        v_strSQLLog = "INSERT INTO SQLErrLog (ErrNumber, ErrDescription, LogDate, SQL1, SQL2, SQL3)" & _
            " Values ('" & v_lngErrNumber & _
            "', '" & ApConv(Left(v_strErrDescript, 255)) & _
            "', '" & Format(Now(), "Short Date") & " " & Format(Now(), "HH:mm:ss") & _
            "', '" & ApConv(Mid(v_strSQL, 1, 255)) & _
            "', '" & ApConv(Mid(v_strSQL, 256, 255)) & _
            "', '" & ApConv(Mid(v_strSQL, 511, 255)) & "')"
        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                v_objCmd = M_adoConn.CreateCommand
            Else
                v_objCmd = M_odbcConn.CreateCommand
            End If
        Else
            v_objCmd = M_daoConn.CreateCommand
        End If
        v_objCmd.CommandText = v_strSQLLog
        v_objCmd.ExecuteNonQuery()

        On Error GoTo 0
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal. For example,
    ''' "O'Brien" gives Left = "O'", plus "'", plus "Brien", which is "O''Brien".
    ''' </summary>
    Private Function ApConv(ByVal strString As String) As String
        Dim intChPos As Long

        If strString = "" Then
            ApConv = ""
        Else
            intChPos = InStr(strString, "'")
            Do While intChPos > 0
                strString = Left(strString, intChPos) & "'" & _
                    Mid(strString, intChPos + 1)
                ' The search resumes two characters past the found quote, skipping the pair just
                ' created, so the loop ends instead of doubling the same quote forever.
                intChPos = InStr(intChPos + 2, strString, "'", CompareMethod.Text)
            Loop
            ApConv = strString
        End If
    End Function

    ''' <summary>
    ''' Saves the caller's ContinuousConnection, forces it True so the transaction's connection is
    ''' not closed between statements, and starts a ReadCommitted transaction on whichever
    ''' connection the type selects.
    ''' </summary>
    Public Sub BeginTrans()
        '--- Enforces that the connection stays open during a transaction
        m_blnLastContinuousConnection = ContinuousConnection
        ContinuousConnection = True
        ' The flag is set before connecting, so ExecuteSQL and OpenSQL will not close and retry
        ' while the transaction is open.
        m_blnInTrans = True
        If OpenConnection() Then
            If M_intDBType = DB_ADO Then
                If Len(Trim(ODBCDSName)) = 0 Then
                    M_adoTrans = M_adoConn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Else
                    M_odbcTrans = M_odbcConn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                End If
            Else
                M_daoTrans = M_daoConn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits on the connection matching the current type, then clears the transaction flag and
    ''' restores the caller's ContinuousConnection setting.
    ''' </summary>
    Public Sub CommitTrans()
        If OpenConnection() Then
            If M_intDBType = DB_ADO Then
                If Len(Trim(ODBCDSName)) = 0 Then
                    M_adoTrans.Commit()
                Else
                    M_odbcTrans.Commit()
                End If
            Else
                M_daoTrans.Commit()
            End If
        End If
        m_blnInTrans = False
        ContinuousConnection = m_blnLastContinuousConnection
        ' If the restored setting is False, the connection that was held open for the transaction
        ' is closed now.
        If ContinuousConnection = False Then
            M_blnConnEstablished = False
            CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Maps a DBNull value to the caller's default for its type group; other values pass through
    ''' unchanged.
    ''' </summary>
    Private Function NullCheck(ByRef r_varValue As Object, ByVal v_lngColType As Long) As Object

        NullCheck = r_varValue
        ' The codes are the System.TypeCode numbers that OpenSQL gets from Type.GetTypeCode. A
        ' code outside the listed groups keeps its DBNull value.
        If IsDBNull(r_varValue) Then
            Select Case v_lngColType
                Case 1, 18
                    NullCheck = DefNullString
                Case 5, 7, 9, 11, 13, 14, 15
                    NullCheck = DefNullNumeric
                Case 3
                    NullCheck = DefNullBoolean
                Case 16, 133, 134, 135
                    NullCheck = DefNullDate
                Case Else
            End Select
        ElseIf M_blnConnectFailed Then
            Select Case v_lngColType
                Case 1, 18
                    If Not IsDate(r_varValue) Then
                        NullCheck = "!"
                    End If
                Case Else
            End Select
        End If

    End Function

    ''' <summary>
    ''' Closes and releases whichever connection the type selects. Errors are swallowed, so closing
    ''' a connection that is Nothing or already closed does nothing. Setting the field to Nothing
    ''' makes OpenConnection build a new object next time.
    ''' </summary>
    Public Sub CloseConnection()

        On Error Resume Next
        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                M_adoConn.Close()
                M_adoConn = Nothing
            Else
                M_odbcConn.Close()
                M_odbcConn = Nothing
            End If
        Else
            M_daoConn.Close()
            M_daoConn = Nothing
        End If
        On Error GoTo 0

        M_blnConnEstablished = False
    End Sub

    ''' <summary>
    ''' Runs a statement that returns no rows. It returns True on success and False after a failure
    ''' that was not re-raised, with one reconnect-and-retry outside transactions.
    ''' </summary>
    Public Function ExecuteSQL(ByVal v_strSQL As String) As Boolean
        Dim v_lngErrNumber As Long
        Dim v_strErrSource As String
        Dim v_strErrDescript As String
        Dim v_objCmd As SqlCommand = Nothing
        Dim v_objCmd2 As OleDbCommand = Nothing
        Dim v_objCmd3 As OdbcCommand = Nothing
        Dim v_intCount As Integer
        Dim v_dtmStartTime As DateTime
        Dim v_intTimeInSeconds As Integer

        ' The start time is taken before the loop, so a logged duration includes any reconnect and
        ' retry.
        v_dtmStartTime = Now()

        v_intCount = 0
        Do
            If OpenConnection() Then
                ' The web type has no local connection: a new service proxy is made per call and
                ' sent the statement with all connection settings.
                If M_intDBType = DB_WEB Then
                    Dim objWebInterface As New CommonDBLayer.CommonDBWeb.Service
                    objWebInterface.ExecuteWebSQL(v_strSQL, M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword)

                Else
                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            v_objCmd = M_adoConn.CreateCommand
                            v_objCmd.CommandText = v_strSQL
                            ' The SqlClient and ODBC commands get a 600-second timeout; the OleDb
                            ' command keeps the provider's default.
                            v_objCmd.CommandTimeout = 600
                            v_objCmd.Transaction = M_adoTrans
                        Else
                            v_objCmd3 = M_odbcConn.CreateCommand
                            v_objCmd3.CommandText = v_strSQL
                            v_objCmd3.CommandTimeout = 600
                            v_objCmd3.Transaction = M_odbcTrans
                        End If
                    Else
                        v_objCmd2 = M_daoConn.CreateCommand
                        v_objCmd2.CommandText = v_strSQL
                        v_objCmd2.Transaction = M_daoTrans
                    End If
                    ' Resume Next covers only the execute calls. The Err.Number test right after
                    ' it turns any failure into a jump to the retry logic.
                    On Error Resume Next
                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            v_objCmd.ExecuteNonQuery()
                        Else
                            v_objCmd3.ExecuteNonQuery()
                        End If
                    Else
                        v_objCmd2.ExecuteNonQuery()
                    End If
                    If Err.Number <> 0 Then
                        GoTo NextTry
                    End If
                    On Error GoTo 0
                End If
                '--- If SQL takes longer than SQLLogTimeOutInSeconds then insert a warning into SQLDebugTime
                If SQLLogTimeOutInSeconds > 0 Then
                    ' For example, with SQLLogTimeOutInSeconds at 5, a statement taking 7 seconds
                    ' is logged as 7, while one taking exactly 5 is not.
                    v_intTimeInSeconds = DateDiff(DateInterval.Second, v_dtmStartTime, Now())
                    If v_intTimeInSeconds > SQLLogTimeOutInSeconds Then
                        LogSQLTime(v_strSQL, v_intTimeInSeconds)
                    End If
                End If
                ExecuteSQL = True
                Exit Function
            End If
' Reached after a failed execute, or when OpenConnection returned False because its own error was
' handled silently or shown in a message box.
NextTry:
            ExecuteSQL = False
            v_lngErrNumber = Err.Number
            v_strErrSource = Err.Source
            ' The SQL text is appended to the description, so both the log record and any message
            ' or raised error carry the statement.
            v_strErrDescript = Err.Description + _
                vbCr + vbCr + "SQL STATEMENT: " + vbCr + _
                v_strSQL
            ' There is exactly one retry, and none inside a transaction, whose work a close would roll
            ' back. The first failure closes the connection so the second attempt reopens it, and a
            ' second failure ends the loop.
            If v_intCount < 1 And Not m_blnInTrans Then
                CloseConnection()
                M_blnConnEstablished = False
                v_intCount = v_intCount + 1
            Else
                Exit Do
            End If
        Loop
        On Error GoTo 0
        Err.Clear()

        ' The failure is logged before reporting, so even silent failures leave a record in
        ' SQLErrLog.
        LogSQLError(v_lngErrNumber, v_strErrDescript, v_strSQL)
        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(v_lngErrNumber & vbCr & v_strErrDescript & vbCr & v_strSQL, _
                MsgBoxStyle.Critical, "Critical Error")
            Else
                ' The original error number, source and description are passed on to the caller.
                Err.Raise(v_lngErrNumber, v_strErrSource, v_strErrDescript)
            End If
        Else
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Reuses an established connection or builds a connection string and opens a new one, trying
    ''' up to ten times. It returns True when usable; on final failure it returns False after
    ''' reporting per Silent and UseMsgBoxForErrors.
    ''' </summary>
    Private Function OpenConnection() As Boolean
        '--- Makes provision for a single connection to be kept open and returns True when the connection is open

        Dim v_strConnect As String
        Dim v_intCount As Integer

        v_strConnect = ""
        ' Counting starts at 1 and the retry test allows counts below 10, so a connection is
        ' attempted at most ten times per call.
        v_intCount = 1
        Do
            If Not M_blnConnEstablished Then
                If Len(Trim(m_strCommonDBWebService)) > 0 And M_intDBType <> DB_WEB Then
                    M_intDBType = DB_WEB
                End If

                If M_intDBType = DB_WEB Then

                    ' Marking the web type as established skips this whole block on later calls
                    ' until something resets the flag.
                    M_blnConnEstablished = True

                Else

                    ' Precedence is OLEDBConnect first, then an Access file name, then the ODBC
                    ' DSN.
                    If Len(Trim(OLEDBConnect)) > 0 Then
                        If M_intDBType = DB_DAO Then
                            ' With the DB_DAO type, a Provider of "X" and an OLEDBConnect of "Data
                            ' Source=a.mdb" give "Provider=X;Data Source=a.mdb", followed by any
                            ' user ID and password.
                            v_strConnect = "Provider=" & M_intProvider & ";" & OLEDBConnect
                        Else
                            v_strConnect = OLEDBConnect
                        End If
                        If Len(Trim(OLEDBUserID)) > 0 Then
                            v_strConnect = v_strConnect & ";" & "User ID=" & OLEDBUserID
                        End If
                        If Len(Trim(OLEDBPassword)) > 0 Then
                            v_strConnect = v_strConnect & ";" & "Password=" & OLEDBPassword
                        End If
                    ElseIf Len(Trim(M_strMSAccessDBName)) > 0 Then
                        ' Jet connection: a database password adds its own segment, and a system
                        ' database adds the workgroup file plus MSAccessUserID and
                        ' MSAccessPassword.
                        v_strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & M_strMSAccessDBName & ";"
                        If Len(Trim(MSDBPassword)) > 0 Then
                            v_strConnect = v_strConnect & "Jet OLEDB:Database Password=" & _
                                MSDBPassword & ";"
                        End If

                        If Len(Trim(M_strMSAccessSystemDB)) > 0 Then
                            v_strConnect = v_strConnect & _
                                "Jet OLEDB:System database=" & M_strMSAccessSystemDB & ";" & _
                                "User ID=" & MSAccessUserID & ";" & _
                                "Password=" & MSAccessPassword & ";"
                        End If
                    Else
                        v_strConnect = "DSN=" & ODBCDSName & ";" & _
                            "UID=" & ODBCUserID & ";" & _
                            "PWD=" & ODBCPassword
                    End If
                    ' Resume Next covers only constructing and opening the connection, and the
                    ' check below routes any failure to the retry code.
                    On Error Resume Next
                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            M_adoConn = New SqlConnection(v_strConnect)
                            M_adoConn.Open()
                        Else
                            M_odbcConn = New OdbcConnection(v_strConnect)
                            M_odbcConn.Open()
                        End If
                    Else
                        M_daoConn = New OleDb.OleDbConnection(v_strConnect)
                        M_daoConn.Open()
                    End If
                    If Err.Number <> 0 Then
                        GoTo NextTry
                    End If
                    On Error GoTo 0
                    M_blnConnEstablished = True

                End If
            End If
            OpenConnection = True
            Exit Function
NextTry:
            ' Before each retry, the error is cleared and the half-open connection closed. On the
            ' tenth failure Err is left set, so the report below carries the last error.
            If v_intCount < 10 Then
                On Error GoTo 0
                Err.Clear()
                v_intCount = v_intCount + 1
                M_blnConnEstablished = False
                CloseConnection()
            Else
                Exit Do
            End If
        Loop
        ' With Silent, False is returned quietly. With the message box, the error is shown and
        ' False returned. Otherwise Err.Raise hands the error to the caller.
        OpenConnection = False
        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(Err.Number & vbCr & _
                Err.Description & vbCr, _
                MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(Err.Number)
            End If
        Else
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Runs a query and copies a window of its rows into R_arrRows(column, row), converting nulls
    ''' through NullCheck. It fills R_arrColDefs with name, type code and maximum length per column,
    ''' and returns False when the query failed after its one retry.
    ''' </summary>
    Public Function OpenSQL(ByVal v_strSQL As String, ByRef R_arrRows As Object, Optional ByRef R_arrColDefs As Object = Nothing, Optional ByVal v_blnFromDBLayer As Boolean = False) As Boolean
        '--- Returns the indicated rows and columns from the SQL statement.
        '--- The result is stored in R_arrRows() and the column definitions in R_arrColDefs()

        Dim v_lngErrNumber As Long
        Dim v_strErrSource As String
        Dim v_strErrDescript As String

        Dim i, v_intDefCols As Integer
        Dim v_lngCurrRow As Long
        Dim v_lngMaxRow As Long
        Dim v_lngMaxRowInArray As Long

        Dim v_objCmd As SqlCommand = Nothing
        Dim v_objCmd3 As OdbcCommand = Nothing
        Dim v_lngSQLType As Long
        Dim v_intCount As Integer
        Dim v_objMyDataAdapter1 As New OleDb.OleDbDataAdapter
        Dim v_objMyDataAdapter2 As New SqlClient.SqlDataAdapter
        Dim v_objMyDataAdapter3 As New Odbc.OdbcDataAdapter
        Dim v_objMyDataSet As DataSet
        Dim v_objDataTable As DataTable
        Dim v_objDataCol As DataColumn
        Dim v_objDataRow As DataRow
        Dim v_dtmStartTime As DateTime
        Dim v_intTimeInSeconds As Integer

        v_dtmStartTime = Now()

        v_intCount = 0
        Do
            ' Reset to True at the start of each pass, because the failure path sets it to False
            ' before the retry.
            OpenSQL = True
            If OpenConnection() Then
                On Error Resume Next
                '--- OpenDataSet Version
                Select Case M_intDBType
                    Case DB_ADO
                        If Len(Trim(ODBCDSName)) = 0 Then
                            v_objCmd = M_adoConn.CreateCommand
                            v_objCmd.CommandText = v_strSQL
                            v_objCmd.CommandTimeout = 600
                            v_objCmd.Transaction = M_adoTrans
                            v_objMyDataAdapter2 = New SqlClient.SqlDataAdapter()
                            v_objMyDataAdapter2.SelectCommand = v_objCmd
                            v_objMyDataSet = New DataSet
                            ' The result table is named CommonDBData and is the only table in the
                            ' new DataSet, so Tables(0) is that table.
                            v_objMyDataAdapter2.Fill(v_objMyDataSet, "CommonDBData")
                            If Err.Number <> 0 Then
                                GoTo NextTry
                            End If
                            On Error GoTo 0
                            v_objDataTable = v_objMyDataSet.Tables(0)
                        Else
                            v_objCmd3 = M_odbcConn.CreateCommand
                            v_objCmd3.CommandText = v_strSQL
                            v_objCmd3.CommandTimeout = 600
                            v_objCmd3.Transaction = M_odbcTrans
                            v_objMyDataAdapter3 = New Odbc.OdbcDataAdapter()
                            v_objMyDataAdapter3.SelectCommand = v_objCmd3
                            v_objMyDataSet = New DataSet
                            v_objMyDataAdapter3.Fill(v_objMyDataSet, "CommonDBData")
                            If Err.Number <> 0 Then
                                GoTo NextTry
                            End If
                            On Error GoTo 0
                            v_objDataTable = v_objMyDataSet.Tables(0)
                        End If
                    Case DB_WEB

                        Dim objWebInterface As New CommonDBLayer.CommonDBWeb.Service
                        v_objMyDataSet = Nothing
                        ' The web service fills v_objMyDataSet by reference. A False result sends
                        ' control to the retry path like a local fill failure.
                        If Not objWebInterface.OpenWebSQLDataSet(v_strSQL, v_objMyDataSet, "COMMONDB", M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword) Then
                            GoTo NextTry
                        End If
                        v_objDataTable = v_objMyDataSet.Tables(0)
                    Case Else
                        ' The OleDb adapter is built from the SQL text and connection, so no
                        ' transaction is attached on this path.
                        v_objMyDataAdapter1 = New OleDb.OleDbDataAdapter(v_strSQL, M_daoConn)
                        v_objMyDataSet = New DataSet
                        v_objMyDataAdapter1.Fill(v_objMyDataSet, "CommonDBData")
                        If Err.Number <> 0 Then
                            GoTo NextTry
                        End If
                        On Error GoTo 0
                        v_objDataTable = v_objMyDataSet.Tables(0)
                End Select


                R_arrRows = Nothing
                ' Window example: with 50 rows, MaxRowToRetrieve 20 and MinRowToRetrieve 5, the
                ' last index goes from 49 to 19 and the first from 5 to 4, so rows 4 to 19 (16
                ' rows) are copied.
                v_lngMaxRow = v_objDataTable.Rows.Count() - 1
                If MaxRowToRetrieve > 0 And v_lngMaxRow > MaxRowToRetrieve Then
                    v_lngMaxRow = MaxRowToRetrieve - 1
                End If

                If MinRowToRetrieve > 0 Then
                    ' This decrement changes the public field itself, so after the call it holds
                    ' the zero-based start.
                    MinRowToRetrieve -= 1
                End If

                ' With 500 rows, MinRowToRetrieve 0 and MaxRecords 100, 499 exceeds 100, so the
                ' last index becomes 100 and indexes 0 to 100 are copied.
                If MaxRecords > 0 And ((v_lngMaxRow - MinRowToRetrieve) > MaxRecords) Then
                    v_lngMaxRow = MaxRecords
                End If
                ' A hard cap: whatever the settings, no row index above 10000 is read.
                v_lngMaxRow = Min(v_lngMaxRow, 10000)
                v_intDefCols = v_objDataTable.Columns.Count() - 1

                If v_intDefCols >= 0 And v_lngMaxRow >= 0 Then
                    ' Columns form the first dimension and rows the second. Three columns over
                    ' rows 4 to 19 give an array bounded (2, 15), with row 4 stored at position 0.
                    ReDim R_arrRows(v_intDefCols, v_lngMaxRow - MinRowToRetrieve)
                    v_lngMaxRowInArray = -1
                    For v_lngCurrRow = MinRowToRetrieve To v_lngMaxRow
                        v_objDataRow = v_objDataTable.Rows(v_lngCurrRow)
                        v_lngMaxRowInArray = v_lngMaxRowInArray + 1
                        For i = 0 To v_intDefCols
                            v_objDataCol = v_objDataTable.Columns(i)
                            v_lngSQLType = Type.GetTypeCode(v_objDataCol.DataType)
                            Select Case v_lngSQLType
                                ' Non-null values in columns with type code 7 or 11 are converted
                                ' with CLng. All other values, and nulls in these columns, go
                                ' through NullCheck.
                                Case 7, 11
                                    If Not IsDBNull(v_objDataRow(i)) Then
                                        R_arrRows(i, v_lngMaxRowInArray) = CLng(v_objDataRow(i))
                                    Else
                                        R_arrRows(i, v_lngMaxRowInArray) = NullCheck(v_objDataRow(i), v_lngSQLType)
                                    End If
                                Case Else
                                    R_arrRows(i, v_lngMaxRowInArray) = NullCheck(v_objDataRow(i), v_lngSQLType)
                            End Select
                        Next
                    Next
                End If

                ' When the caller passed an array, the column definitions come from a schema read
                ' on the same adapter. For the web type, and when nothing was passed, the data
                ' table's own columns are used.
                If Not IsNothing(R_arrColDefs) Then
                    Select Case M_intDBType
                        Case DB_WEB
                        Case DB_ADO
                            If Len(Trim(ODBCDSName)) = 0 Then
                                v_objMyDataSet = New DataSet
                                ' FillSchema sends the adapter's select command again and reads
                                ' column schema without rows. A failure here sends control to the
                                ' retry path.
                                CType(v_objMyDataAdapter2, DbDataAdapter).FillSchema(v_objMyDataSet, SchemaType.Mapped)

                                If Err.Number <> 0 Then
                                    GoTo NextTry
                                End If
                                On Error GoTo 0
                                v_objDataTable = v_objMyDataSet.Tables(0)
                            Else
                                v_objMyDataSet = New DataSet
                                CType(v_objMyDataAdapter3, DbDataAdapter).FillSchema(v_objMyDataSet, SchemaType.Mapped)

                                If Err.Number <> 0 Then
                                    GoTo NextTry
                                End If
                                On Error GoTo 0
                                v_objDataTable = v_objMyDataSet.Tables(0)
                            End If
                        Case Else
                            v_objMyDataSet = New DataSet
                            CType(v_objMyDataAdapter1, DbDataAdapter).FillSchema(v_objMyDataSet, SchemaType.Mapped)

                            If Err.Number <> 0 Then
                                GoTo NextTry
                            End If
                            On Error GoTo 0
                            v_objDataTable = v_objMyDataSet.Tables(0)
                    End Select
                End If
                v_intDefCols = v_objDataTable.Columns.Count() - 1
                Dim v_intfield As Integer
                ' Each row of R_arrColDefs holds the column name at index 0, its TypeCode number
                ' at 1 and its MaxLength at 2.
                ReDim R_arrColDefs(v_intDefCols, 2)
                For v_intfield = 0 To v_intDefCols
                    v_objDataCol = v_objDataTable.Columns(v_intfield)
                    R_arrColDefs(v_intfield, 0) = v_objDataCol.ColumnName
                    v_lngSQLType = Type.GetTypeCode(v_objDataCol.DataType)
                    R_arrColDefs(v_intfield, 1) = v_lngSQLType
                    R_arrColDefs(v_intfield, 2) = v_objDataCol.MaxLength
                Next
                v_objMyDataSet = Nothing

                ' After the copy loop, the counter sits one past the last row read, so this fires
                ' once index 9999 or beyond was read. The counter is logged in place of an error
                ' number.
                If v_lngCurrRow >= 10000 Then
                    LogSQLError(v_lngCurrRow, "Maximum # Rows of exceeded.", v_strSQL)
                End If
                '--- If SQL takes longer than SQLLogTimeOutInSeconds then insert a warning into SQLDebugTime
                If SQLLogTimeOutInSeconds > 0 Then
                    v_intTimeInSeconds = DateDiff(DateInterval.Second, v_dtmStartTime, Now())
                    If v_intTimeInSeconds > SQLLogTimeOutInSeconds Then
                        LogSQLTime(v_strSQL, v_intTimeInSeconds)
                    End If
                End If
                ' A non-continuous connection is closed after every successful query.
                If Not ContinuousConnection Then
                    M_blnConnEstablished = False
                    CloseConnection()
                End If
                Exit Function
            End If
' On failure both output arrays are cleared, so the caller never sees a partial result.
NextTry:
            R_arrRows = Nothing
            R_arrColDefs = Nothing
            OpenSQL = False
            ' There is exactly one retry, and none inside a transaction, whose work a close would roll
            ' back. The first failure closes the connection so the second attempt opens a fresh one,
            ' and a second failure leaves the loop.
            If v_intCount < 1 And Not m_blnInTrans Then
                CloseConnection()
                M_blnConnEstablished = False
                v_intCount = v_intCount + 1
            Else
                Exit Do
            End If
        Loop
        ' Err still holds the error from the last failed pass, because the loop leaves without
        ' clearing it.
        v_lngErrNumber = Err.Number
        v_strErrSource = Err.Source
        v_strErrDescript = Err.Description + _
            vbCr + vbCr + "SQL STATEMENT: " + vbCr + _
            v_strSQL
        On Error GoTo 0
        Err.Clear()
        LogSQLError(v_lngErrNumber, v_strErrDescript, v_strSQL)
        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(v_lngErrNumber & vbCr & v_strErrDescript & vbCr & v_strSQL, _
                MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(v_lngErrNumber, v_strErrSource, v_strErrDescript)
            End If
        Else
            Err.Clear()
        End If
        ' A non-continuous connection is closed on the failure path as well.
        If Not ContinuousConnection Then
            CloseConnection()
            M_blnConnEstablished = False
        End If
    End Function


    ''' <summary>
    ''' Fills a new DataSet with the query result in a table named by v_strDataSetName and hands it
    ''' back by reference. There is no retry; on failure it returns False and the DataSet is set to
    ''' Nothing.
    ''' </summary>
    Public Function OpenSQLDataSet(ByVal v_strSQL As String, ByRef r_objDataSet As DataSet, ByVal v_strDataSetName As String) As Boolean

        Dim v_lngErrNumber As Long
        Dim v_strErrSource As String
        Dim v_strErrDescript As String
        Dim v_objCmd As SqlCommand
        Dim v_objCmd3 As OdbcCommand
        Dim v_dtmStartTime As DateTime
        Dim v_intTimeInSeconds As Integer

        v_dtmStartTime = Now()

        r_objDataSet = Nothing
        OpenSQLDataSet = True
        ' Any runtime error from here on jumps straight to NextTry; unlike ExecuteSQL and OpenSQL
        ' there is no second attempt.
        On Error GoTo NextTry
        If OpenConnection() Then
            Select Case M_intDBType
                Case DB_ADO
                    If Len(Trim(ODBCDSName)) = 0 Then
                        v_objCmd = M_adoConn.CreateCommand
                        v_objCmd.CommandText = v_strSQL
                        v_objCmd.CommandTimeout = 600
                        Dim myDataAdapter As New SqlClient.SqlDataAdapter()
                        myDataAdapter.SelectCommand = v_objCmd
                        r_objDataSet = New DataSet
                        '--- Fill the dataset.

                        myDataAdapter.Fill(r_objDataSet, v_strDataSetName)
                    Else
                        v_objCmd3 = M_odbcConn.CreateCommand
                        v_objCmd3.CommandText = v_strSQL
                        v_objCmd3.CommandTimeout = 600
                        Dim myDataAdapter3 As New Odbc.OdbcDataAdapter()
                        myDataAdapter3.SelectCommand = v_objCmd3
                        r_objDataSet = New DataSet
                        '--- Fill the dataset.

                        myDataAdapter3.Fill(r_objDataSet, v_strDataSetName)
                    End If

                Case DB_WEB
                    Dim objWebInterface As New CommonDBLayer.CommonDBWeb.Service
                    ' The web service fills r_objDataSet by reference, and a False result is
                    ' handled as a failure.
                    If Not objWebInterface.OpenWebSQLDataSet(v_strSQL, r_objDataSet, v_strDataSetName, M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword) Then GoTo NextTry
                Case Else
                    Dim v_objMyDAOCommand As OleDb.OleDbCommand
                    v_objMyDAOCommand = M_daoConn.CreateCommand
                    v_objMyDAOCommand.CommandText = v_strSQL
                    Dim myDataAdapter As New OleDb.OleDbDataAdapter(v_strSQL, M_daoConn)
                    r_objDataSet = New DataSet
                    '--- Fill the dataset.

                    myDataAdapter.Fill(r_objDataSet, v_strDataSetName)
            End Select
            '--- If SQL takes longer than SQLLogTimeOutInSeconds then insert a warning into SQLDebugTime
            If SQLLogTimeOutInSeconds > 0 Then
                ' Timing starts when the method is entered, and only durations strictly above the
                ' setting are logged.
                v_intTimeInSeconds = DateDiff(DateInterval.Second, v_dtmStartTime, Now())
                If v_intTimeInSeconds > SQLLogTimeOutInSeconds Then
                    LogSQLTime(v_strSQL, v_intTimeInSeconds)
                End If

            End If
            Exit Function
        End If
' Reached through On Error, through a web failure, or when OpenConnection returned False.
NextTry:
        OpenSQLDataSet = False
        v_lngErrNumber = Err.Number
        v_strErrSource = Err.Source
        v_strErrDescript = Err.Description + _
            vbCr + vbCr + "SQL STATEMENT: " + vbCr + _
            v_strSQL
        On Error GoTo 0
        Err.Clear()
        LogSQLError(v_lngErrNumber, v_strErrDescript, v_strSQL)
        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(v_lngErrNumber & vbCr & v_strErrDescript & vbCr & v_strSQL, _
                MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(v_lngErrNumber, v_strErrSource, v_strErrDescript)
            End If
        Else
            Err.Clear()
        End If
        r_objDataSet = Nothing
    End Function


    Public Sub AppendChunk(ByVal v_strTableName As String, ByVal v_strColName As String, ByVal v_strWhere As String, ByRef v_objBlob As Object)
    End Sub

    ''' <summary>
    ''' Returns an array of column names of the first index flagged as primary key on the named
    ''' table in the late-bound M_adoCat catalogue. It returns Nothing when the table has no such
    ''' index.
    ''' </summary>
    Public Function GetPrimaryFields(ByVal v_strTableName As String) As Object
        Dim v_intCount1, v_intCount2 As Integer
        Dim v_varFields As Object = Nothing

        ' Only the first primary-key index found is read, because Exit For ends the search after
        ' copying its columns.
        With M_adoCat.Tables(v_strTableName)
            For v_intCount1 = 0 To .Indexes.Count - 1
                If .Indexes(v_intCount1).PrimaryKey Then
                    With .Indexes(v_intCount1)
                        ReDim v_varFields(.Columns.Count - 1)
                        For v_intCount2 = 0 To .Columns.Count - 1
                            v_varFields(v_intCount2) = .Columns(v_intCount2).Name
                        Next
                    End With
                    Exit For
                End If
            Next
            GetPrimaryFields = v_varFields
        End With
    End Function

    ''' <summary>
    ''' Returns a copy of a two-dimensional array with one more empty slot in the first dimension. A
    ''' Nothing input gives a new array bounded (0, V_intDefCols).
    ''' </summary>
    Private Function AddRow(ByVal R_arrArray As Object, ByVal V_intDefCols As Long) As Object
        Dim i, j, v_intRows, v_intCols As Integer
        Dim v_arrNewRows As Object

        If IsNothing(R_arrArray) Then
            ReDim v_arrNewRows(0, V_intDefCols)
        Else

            v_intRows = UBound(R_arrArray, 1)
            v_intCols = UBound(R_arrArray, 2)
            ' Example: an input bounded (2, 4) becomes (3, 4). Positions 0 to 2 are copied and
            ' position 3 is left empty; the second bound is taken from the input, not from
            ' V_intDefCols.
            ReDim v_arrNewRows(v_intRows + 1, v_intCols)
            For i = 0 To v_intRows
                For j = 0 To v_intCols
                    v_arrNewRows(i, j) = R_arrArray(i, j)
                Next
            Next
        End If
        AddRow = v_arrNewRows
    End Function

    ''' <summary>
    ''' Rolls back on the connection matching the type, then clears the transaction flag and
    ''' restores ContinuousConnection, closing the connection when the restored value is False.
    ''' </summary>
    Public Sub RollBack()
        If OpenConnection() Then
            If M_intDBType = DB_ADO Then
                If Len(Trim(ODBCDSName)) = 0 Then
                    M_adoTrans.Rollback()
                Else
                    M_odbcTrans.Rollback()
                End If
            Else
                M_daoTrans.Rollback()
            End If
        End If
        m_blnInTrans = False
        ContinuousConnection = m_blnLastContinuousConnection
        If ContinuousConnection = False Then
            M_blnConnEstablished = False
            CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Returns the fixed number 12.
    ''' </summary>
    Public Function Version() As Integer
        Version = 12
    End Function

    ''' <summary>
    ''' Besides storing the service name, this selects DB_WEB, overriding any earlier MSAccessDBName
    ''' or Provider setting.
    ''' </summary>
    Public WriteOnly Property CommonDBWebService() As String
        Set(ByVal v_varVal As String)
            m_strCommonDBWebService = v_varVal
            M_intDBType = DB_WEB
        End Set
    End Property

    ''' <summary>
    ''' Selects DB_DAO, so OpenConnection uses OleDb. The Jet string is built from this name only
    ''' when OLEDBConnect is blank.
    ''' </summary>
    Public WriteOnly Property MSAccessDBName() As String
        Set(ByVal v_varNewVal As String)
            M_strMSAccessDBName = v_varNewVal
            M_intDBType = DB_DAO
        End Set
    End Property

    ''' <summary>
    ''' Only stored. OpenConnection adds the workgroup segments when this and the Access file name
    ''' are both set.
    ''' </summary>
    Public WriteOnly Property MSAccessSystemDB() As String
        Set(ByVal v_varNewVal As String)
            M_strMSAccessSystemDB = v_varNewVal

        End Set
    End Property


    ''' <summary>
    ''' Setting a provider selects DB_ADO, so the "Provider=" prefix built for DB_DAO is used only
    ''' if MSAccessDBName is set later.
    ''' </summary>
    Public Property Provider() As String
        Get
            Provider = M_intProvider
        End Get
        Set(ByVal v_varNewVal As String)
            M_intProvider = v_varNewVal
            M_intDBType = DB_ADO
        End Set
    End Property


    ''' <summary>
    ''' Defaults: SqlClient type, continuous connection, errors re-raised rather than shown or
    ''' hidden, slow-statement logging off, no row limits, Access user "admin", and Nothing for
    ''' every null default.
    ''' </summary>
    Sub New()
        MinRowToRetrieve = 0
        MaxRowToRetrieve = 0
        ContinuousConnection = True
        m_strCommonDBWebService = ""
        SQLLogTimeOutInSeconds = 0 'Initialise as disabled
        M_blnCheckConnect = False
        M_blnConnectFailed = False
        M_strMSAccessDBName = ""
        M_strMSAccessSystemDB = ""
        MSAccessUserID = "admin"
        MSAccessPassword = ""
        UseMsgBoxForErrors = False
        Silent = False
        M_blnConnEstablished = False
        ODBCDSName = ""
        ODBCUserID = ""
        ODBCPassword = ""
        M_intDBType = DB_ADO
        M_intProvider = ""
        MaxRecords = 0
        DefNullString = Nothing
        DefNullNumeric = Nothing
        DefNullDate = Nothing
        DefNullBoolean = Nothing
    End Sub


    ''' <summary>
    ''' Runs a probe query once per instance on the current connection and, if the fill completes,
    ''' sets the flag that makes NullCheck mark non-date text as "!". Any exception is swallowed,
    ''' which leaves that flag unchanged.
    ''' </summary>
    Private Sub CheckConnect()
        '--- Used to check if the connection is OK before executing the next SQL statement
        Dim v_objCmd2 As SqlCommand
        Dim v_objCmd3 As OdbcCommand
        Dim v_objDataSet As DataSet
        Dim v_strSQL As String


        v_strSQL = "SELECT * FROM RoomsMap"

        Try
            ' The guard is set before the probe runs, so a failing probe is not tried again on
            ' later calls.
            If Not M_blnCheckConnect Then
                M_blnCheckConnect = True
                If M_intDBType = DB_ADO Then
                    If Len(Trim(ODBCDSName)) = 0 Then
                        v_objCmd2 = M_adoConn.CreateCommand
                        v_objCmd2.CommandText = v_strSQL
                        v_objCmd2.CommandTimeout = 600
                        v_objCmd2.Transaction = M_adoTrans
                        Dim v_objMyDataAdapter As New SqlClient.SqlDataAdapter()
                        v_objMyDataAdapter.SelectCommand = v_objCmd2
                        v_objDataSet = New DataSet
                        '--- Fill the dataset.
                        v_objMyDataAdapter.Fill(v_objDataSet, "CommonDBData")
                    Else
                        v_objCmd3 = M_odbcConn.CreateCommand
                        v_objCmd3.CommandText = v_strSQL
                        v_objCmd3.CommandTimeout = 600
                        v_objCmd3.Transaction = M_odbcTrans
                        Dim v_objMyDataAdapter As New Odbc.OdbcDataAdapter()
                        v_objMyDataAdapter.SelectCommand = v_objCmd3
                        v_objDataSet = New DataSet
                        '--- Fill the dataset.
                        v_objMyDataAdapter.Fill(v_objDataSet, "CommonDBData")
                    End If
                Else
                    Dim v_objMyDataAdapter As New OleDb.OleDbDataAdapter(v_strSQL, M_daoConn)
                    v_objDataSet = New DataSet
                    '--- Fill the dataset.
                    v_objMyDataAdapter.Fill(v_objDataSet, "CommonDBData")
                End If
                ' Reached only when the fill above raised no exception.
                M_blnConnectFailed = True
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Returns the smaller of two late-bound values; when they are equal, the first is returned.
    ''' </summary>
    Private Function Min(ByVal v_lngVal1, ByVal v_lngVal2)
        Min = v_lngVal1
        If v_lngVal1 > v_lngVal2 Then
            Min = v_lngVal2
        End If
    End Function


End Class
