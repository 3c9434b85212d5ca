' Gives the rest of the program one object for running SQL against whichever back end its fields
' select: SQL Server through SqlClient, an ODBC data source, an OLE DB or Jet database, or a
' remote service. Each public call first runs OpenConnection, which builds a connection string
' from the public fields and opens the matching connection. The statement then runs on that
' connection, with ODBC text first rewritten by ODBCDialect, and the result comes back as a
' column-by-row array or a DataSet. Unless ContinuousConnection is set, the connection is closed
' again afterwards. Failures are written into the database by LogSQLError, retried once outside
' transactions, then shown, raised or swallowed according to Silent and UseMsgBoxForErrors.
' BeginTrans must come before CommitTrans or RollBack, because those use the transaction objects
' it creates.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbConnection

Public Class clsCommonDB

    ''' <summary>
    ''' In DB_ADO mode a non-blank value sends every open, command and transaction through
    ''' OdbcConnection instead of SqlConnection. It also stops OpenConnection from using
    ''' OLEDBConnect.
    ''' </summary>
    Public ODBCDSName As String
    Public ODBCUserID As String
    Public ODBCPassword As String
    Public Connect As String
    ''' <summary>
    ''' The OLE DB provider name, kept as text. OpenConnection puts "Provider=" and this value in
    ''' front of OLEDBConnect only when the mode is DB_DAO.
    ''' </summary>
    Private M_intProvider As String
    ''' <summary>
    ''' The base connection string, used whenever ODBCDSName is blank. A non-blank OLEDBUserID or
    ''' OLEDBPassword is appended to it as User ID or Password.
    ''' </summary>
    Public OLEDBConnect As String
    Public OLEDBUserID As String
    Public OLEDBPassword As String

    ''' <summary>
    ''' Late-bound catalog object, read only by GetPrimaryFields through Tables(name).Indexes.
    ''' </summary>
    Private M_adoCat As Object

    ''' <summary>
    ''' When above zero, OpenSQL lowers the last row index it copies to this value.
    ''' </summary>
    Public MaxRecords As Long
    ''' <summary>
    ''' Values of M_intDBType. DB_ADO covers both SqlClient and ODBC, told apart by ODBCDSName;
    ''' DB_DAO means OleDbConnection; DB_WEB routes calls to CommonDBWeb.Service.
    ''' </summary>
    Private Const DB_DAO = 0
    Private Const DB_ADO = 1
    Private Const DB_RDS = 2
    Private Const DB_WEB = 3
    Private M_intDBType As Integer
    ''' <summary>
    ''' Silent is checked first: when it is set, errors only make the call return False. Otherwise
    ''' UseMsgBoxForErrors picks between a message box and Err.Raise, which reaches the caller as an
    ''' exception.
    ''' </summary>
    Public UseMsgBoxForErrors As Boolean
    Public Silent As Boolean

    ''' <summary>
    ''' One-based first row for OpenSQL; 0 means from the first row. OpenSQL makes it zero-based by
    ''' decrementing this public field itself, so a positive value drops by one on every call.
    ''' </summary>
    Public MinRowToRetrieve As Long = 0
    Public MaxRowToRetrieve As Long = 0

    ''' <summary>
    ''' Values that NullCheck puts in place of DBNull, chosen by the column's type. All four start
    ''' as Nothing.
    ''' </summary>
    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object

    ''' <summary>
    ''' False makes every call close its connection when done. BeginTrans forces it to True until
    ''' commit or rollback, and CloseConnection always resets it to False.
    ''' </summary>
    Public ContinuousConnection As Boolean = False
    ''' <summary>
    ''' While non-blank, OpenConnection switches the mode to DB_WEB whatever setter ran last.
    ''' </summary>
    Private m_strCommonDBWebService As String = ""
    Private M_strMSAccessDBName As String
    Private M_strMSAccessSystemDB As String
    Public MSAccessUserID As String
    Public MSAccessPassword As String

    Public MSDBPassword As String

    ''' <summary>
    ''' Zero turns slow-query logging off. Otherwise ExecuteSQL, OpenSQL and OpenSQLDataSet call
    ''' LogSQLTime when their elapsed whole seconds exceed it, timed from the start of the call and
    ''' so including connecting and any retry.
    ''' </summary>
    Public SQLLogTimeOutInSeconds As Integer = 0

    ''' <summary>
    ''' True makes OpenConnection return at once without opening anything. CloseConnection and every
    ''' per-call close clear it.
    ''' </summary>
    Private M_blnConnEstablished As Boolean

    ''' <summary>
    ''' Makes CheckConnect run its probe at most once per instance.
    ''' </summary>
    Private M_blnCheckConnect As Boolean = False
    ''' <summary>
    ''' Set by CheckConnect and read by NullCheck to change how non-null text values come back.
    ''' </summary>
    Private M_blnConnectFailed As Boolean = False

    ''' <summary>
    ''' Only one of the three connections and its transaction is in use at a time. Every method
    ''' repeats the same test of M_intDBType and ODBCDSName to pick between them.
    ''' </summary>
    Dim M_adoConn As SqlConnection

    Dim M_daoConn As OleDbConnection
    Dim M_odbcConn As OdbcConnection
    Dim M_adoTrans As SqlTransaction
    Dim M_daoTrans As OleDb.OleDbTransaction
    Dim M_odbcTrans As OdbcTransaction

    ''' <summary>
    ''' Inserts the statement text and its duration into table SQLDebugTime on whichever connection
    ''' is current. The time is written as Short Date text plus HH:mm:ss. Because On Error Resume
    ''' Next covers the whole body, a missing table or closed connection just leaves the log
    ''' unwritten.
    ''' </summary>
    Private Sub LogSQLTime(ByVal v_strSQL As String, ByVal v_intSQLTimeInSeconds As Integer)

        ' logs non-errored SQL queries that are taking > SQLLogTimeOutInSeconds 

        Dim l_strErrMessage As String
        Dim l_strSQLBuffer As String
        Dim l_objCommand

        On Error Resume Next

        ' ApConv doubles the statement's apostrophes so the whole text can sit inside one quoted
        ' literal.
        l_strSQLBuffer = "INSERT INTO SQLDebugTime (LogDateTime, SQLTimeInSeconds, SQLStatement) Values ('" & Strings.Format(Now, "Short Date") & " " & Strings.Format(Now, "HH:mm:ss") & "', " & v_intSQLTimeInSeconds & ", '" & ApConv(v_strSQL) & "')"

        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                l_objCommand = M_adoConn.CreateCommand
            Else
                l_objCommand = M_odbcConn.CreateCommand
            End If
        Else
            l_objCommand = M_daoConn.CreateCommand
        End If

        With l_objCommand
            .CommandText = l_strSQLBuffer
            .ExecuteNonQuery()
        End With

        On Error GoTo 0

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Records a failed statement in table SQLErrLog. It first tries CREATE TABLE every time; when
    ''' the table already exists, that error is swallowed and cleared, and the insert follows on the
    ''' same connection. The description is cut to 255 characters, and the SQL is stored as three
    ''' 255-character slices.
    ''' </summary>
    Private Sub LogSQLError(ByVal v_lngErrNumber As Long, ByVal v_strErrDescript As String, ByVal v_strSQL As String)
        Dim l_strErrMessage As String
        Dim l_strSQLBuffer As String
        Dim l_objCommand

        On Error Resume Next

        l_strSQLBuffer = "CREATE TABLE SQLErrLog (ErrNumber Int, ErrDescription VarChar(255), LogDate VarChar(50), SQL1 VarChar(255), SQL2 VarChar(255), SQL3 VarChar(255))"
        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                l_objCommand = M_adoConn.CreateCommand
            Else
                l_objCommand = M_odbcConn.CreateCommand
            End If
        Else
            l_objCommand = M_daoConn.CreateCommand
        End If
        With l_objCommand
            .CommandText = l_strSQLBuffer
            .ExecuteNonQuery()
        End With

        On Error GoTo 0

        Err.Clear()

        On Error Resume Next

        ' Text past character 765 is dropped. For example, a 600-character statement fills SQL1
        ' with characters 1-255, SQL2 with 256-510 and SQL3 with 511-600.
        l_strSQLBuffer = "INSERT INTO SQLErrLog (ErrNumber, ErrDescription, LogDate, SQL1, SQL2, SQL3) Values ('" & v_lngErrNumber & "', '" & ApConv(Left(v_strErrDescript, 255)) & "', '" & Strings.Format(Now, "Short Date") & " " & Strings.Format(Now, "HH:mm:ss") & "', '" & ApConv(Mid(v_strSQL, 1, 255)) & "', '" & ApConv(Mid(v_strSQL, 256, 255)) & "', '" & ApConv(Mid(v_strSQL, 511, 255)) & "')"

        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                l_objCommand = M_adoConn.CreateCommand
            Else
                l_objCommand = M_odbcConn.CreateCommand
            End If
        Else
            l_objCommand = M_daoConn.CreateCommand
        End If
        With l_objCommand
            .CommandText = l_strSQLBuffer
            .ExecuteNonQuery()
        End With

        On Error GoTo 0

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Doubles every apostrophe so the text can be placed inside a single-quoted SQL literal; empty
    ''' input returns empty.
    ''' </summary>
    Private Function ApConv(ByVal strString As String) As String
        Dim lngPos As Long

        If strString = "" Then
            ApConv = ""
            Exit Function
        End If

        ' Trace for O'Brien: the quote is found at position 2 and the text becomes O''Brien. The
        ' next search starts at position 4, past both quotes, so the inserted quote is never
        ' doubled again.
        lngPos = InStr(strString, "'")
        Do While lngPos > 0
            strString = Left(strString, lngPos) & "'" & Mid(strString, lngPos + 1)
            lngPos = InStr(lngPos + 2, strString, "'", CompareMethod.Text)
        Loop

        ApConv = strString
    End Function

    ''' <summary>
    ''' The ODBC path reaches MariaDB, which lacks some T-SQL that the callers write. Right before a
    ''' command runs: SELECT TOP n becomes LIMIT n, IsNull(a, b) IFNULL(a, b), CONVERT(DateTime,
    ''' 'MM/dd/yyyy ...', 101) a date literal, CONVERT(varchar, column, 101) DATE_FORMAT(column,
    ''' '%m/%d/%Y'), a table-qualified ORDER BY after a UNION names the
    ''' result's columns, SET NOCOUNT ON INSERT ... SELECT @@IDENTITY As X is INSERT ... RETURNING X, and
    ''' the column MaxValue is quoted.
    ''' Everything else is sent as written.
    ''' </summary>
    Private Function ODBCDialect(ByVal v_strSQL As String) As String
        Dim l_objMatch As Match
        If Regex.IsMatch(v_strSQL, "\bUNION\s+(ALL\s+)?SELECT\s+TOP\b", RegexOptions.IgnoreCase) Then v_strSQL = Regex.Replace(v_strSQL, "\bSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?\s+((?:(?!\bUNION\b|\bORDER\s+BY\b).)*?)\s*(?=\bUNION\b|\bORDER\s+BY\b|$)", "(SELECT $1$3 LIMIT $2) ", RegexOptions.IgnoreCase Or RegexOptions.Singleline) ' TOP n in each part of a UNION limits that part
        ' A TOP at the very start, outside a UNION, moves to the end of the statement. For
        ' example, "SELECT TOP 5 Name FROM T;" becomes "SELECT Name FROM T LIMIT 5", because
        ' trailing spaces and semicolons are trimmed first so LIMIT ends the text. A statement
        ' wrapped by the UNION rewrite starts with "(" and is left alone here.
        l_objMatch = Regex.Match(v_strSQL, "^\s*SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?\s+", RegexOptions.IgnoreCase)
        If l_objMatch.Success Then
            v_strSQL = "SELECT " & l_objMatch.Groups(1).Value & v_strSQL.Substring(l_objMatch.Length).TrimEnd(" "c, ";"c) & " LIMIT " & l_objMatch.Groups(2).Value
        End If
        ' Only an ORDER BY with no parentheses after it, running to the end of the text, is
        ' changed. Each table.column in it is cut to the column name, so "ORDER BY a.Name, b.Code"
        ' becomes "ORDER BY Name, Code".
        If Regex.IsMatch(v_strSQL, "\bUNION\b", RegexOptions.IgnoreCase) Then
            l_objMatch = Regex.Match(v_strSQL, "\bORDER\s+BY\s+(?<o>[^()]*)$", RegexOptions.IgnoreCase)
            If l_objMatch.Success Then v_strSQL = v_strSQL.Substring(0, l_objMatch.Groups("o").Index) & Regex.Replace(l_objMatch.Groups("o").Value, "\b\w+\.(\w+)", "$1")
        End If
        ' A batch of two SELECTs, the first ending in ORDER BY, needs a separator (the DSN allows several statements).
        v_strSQL = Regex.Replace(v_strSQL, "(?<=\bORDER\s+BY\s+[\w.\[\], ]+?)\s+(?=SELECT\s)", "; ", RegexOptions.IgnoreCase)
        v_strSQL = Regex.Replace(v_strSQL, "(?<=\bFROM\s+\w+)\s+(?=(SELECT|INSERT)\s)", "; ", RegexOptions.IgnoreCase) ' so does one ending in FROM table (a SELECT, or an INSERT after DELETE FROM table)
        v_strSQL = Regex.Replace(v_strSQL, "(?<=\bWHERE\s[^()';]*\w)(?<!\b(UNION|ALL))\s+(?=SELECT\s)", "; ", RegexOptions.IgnoreCase) ' or in a plain WHERE
        v_strSQL = Regex.Replace(v_strSQL, "(?<=\bWHERE\s+[\w.]+\s*=\s*'[^']*')\s+(?=SELECT\s)", "; ", RegexOptions.IgnoreCase) ' or in WHERE column = 'value'
        v_strSQL = Regex.Replace(v_strSQL, "(?<=\bWHERE[\s(](?:(?!\bINSERT\b)[^;])*[)'])\s+(?=SELECT\s)", "; ", RegexOptions.IgnoreCase) ' or in a WHERE ending in a parenthesis or a string
        v_strSQL = Regex.Replace(v_strSQL, "\)\s+(?=(UPDATE|INSERT)\s)", "); ", RegexOptions.IgnoreCase) ' and an UPDATE or INSERT after an INSERT's VALUES (...)
        v_strSQL = Regex.Replace(v_strSQL, "\[dbo\]\.", "", RegexOptions.IgnoreCase) ' SQL Server's owner [dbo]. (tables are the database's own here)
        ' T-SQL's "UPDATE alias SET ... FROM table alias JOIN ..." is MariaDB's "UPDATE table alias JOIN ... SET ...".
        v_strSQL = Regex.Replace(v_strSQL, "^\s*UPDATE\s+(\w+)\s+SET\s+((?:(?!\bSELECT\b).)*?)\s+FROM\s+((?:(?!\bWHERE\b).)*\b\1\b(?:(?!\bWHERE\b).)*?)(\s+WHERE\b.*)?$", "UPDATE $3 SET $2$4", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' T-SQL's column alias "Name = CASE ... END" as the last item before FROM is "CASE ... END AS Name".
        v_strSQL = Regex.Replace(v_strSQL, ",\s*(\w+)\s*=\s*(case\b.*?\bend)\s+FROM\b", ", $2 AS $1 FROM", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        v_strSQL = Regex.Replace(v_strSQL, "\bSELECT\s+'(\w+)'\s*=\s*(case\b.*?\bend)\b", "SELECT $2 AS $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline) ' so is "SELECT 'Name' = CASE ... END"
        If Regex.IsMatch(v_strSQL, "\bUNION\s+ALL\b", RegexOptions.IgnoreCase) Then v_strSQL = Regex.Replace(v_strSQL, "''\s+AS\s+(\w+ID)\b", "0 AS $1", RegexOptions.IgnoreCase) ' T-SQL types a blank '' unioned with an ID column as 0
        ' Only the function name changes; its arguments pass through untouched.
        v_strSQL = Regex.Replace(v_strSQL, "\bIsNull\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        v_strSQL = Regex.Replace(v_strSQL, "\bDateAdd\s*\(\s*(day|month|year)\s*,\s*([^,()]+?)\s*,\s*([^,()]+?)\s*\)", "DATE_ADD($3, INTERVAL $2 $1)", RegexOptions.IgnoreCase) ' DateAdd(day, n, date)
        v_strSQL = Regex.Replace(v_strSQL, "\bAS\s+n?varchar\s*\)", "AS CHAR)", RegexOptions.IgnoreCase) ' CAST(x AS varchar)
        v_strSQL = Regex.Replace(v_strSQL, "\bcast\s*\(\s*'(TRUE|FALSE)'\s+as\s+bit\s*\)", Function(m) If(m.Groups(1).Value.ToUpper() = "TRUE", "1", "0"), RegexOptions.IgnoreCase) ' cast('TRUE' as bit)
        ' The slash date in 'MM/dd/yyyy hh:mm:ss' form, with an optional trailing fraction,
        ' becomes 'yyyy-MM-dd hh:mm:ss'. The fraction is dropped.
        v_strSQL = Regex.Replace(v_strSQL, "CONVERT\s*\(\s*DateTime\s*,\s*'(\d\d)/(\d\d)/(\d{4})( \d\d:\d\d:\d\d)?(:\d+)?'\s*,\s*101\s*\)", "'$3-$1-$2$4'", RegexOptions.IgnoreCase)
        ' Applies only when the converted value is a plain or dotted column name; expressions are
        ' left as T-SQL.
        v_strSQL = Regex.Replace(v_strSQL, "CONVERT\s*\(\s*varchar\s*(?:\(\d+\)\s*)?,\s*([\w.]+)\s*,\s*101\s*\)", "DATE_FORMAT($1, '%m/%d/%Y')", RegexOptions.IgnoreCase)
        v_strSQL = Regex.Replace(v_strSQL, "CONVERT\s*\(\s*varchar\s*(?:\(\d+\)\s*)?,\s*('[^']*')\s*,\s*101\s*\)", "$1", RegexOptions.IgnoreCase) ' of a quoted text, the text itself
        ' The 'yyyy/MM/dd' form only needs its slashes turned into dashes.
        v_strSQL = Regex.Replace(v_strSQL, "CONVERT\s*\(\s*DateTime\s*,\s*'(\d{4})/(\d\d)/(\d\d)( \d\d:\d\d:\d\d)?'\s*,\s*101\s*\)", "'$1-$2-$3$4'", RegexOptions.IgnoreCase)
        ' Date.Parse reads the text month first. A matched text that is no real date, such as
        ' month 13, makes it throw out of this function before any command is run.
        v_strSQL = Regex.Replace(v_strSQL, "(?<=(?:[=<>]|\b(?:BETWEEN|AND)|\bVALUES\s*\(.*[(,])\s*)'(\d{1,2}/\d{1,2}/\d{4}( \d{1,2}:\d\d:\d\d( [AP]M)?)?)'", Function(m) "'" & Date.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'", RegexOptions.IgnoreCase) ' = (or <, >, BETWEEN ... AND) 'm/d/yyyy [time]', a date as VB writes it, also as a value in VALUES (...)
        ' MaxValue, a column of the screen definitions, is a reserved word in MariaDB: quoted outside literals.
        v_strSQL = Regex.Replace(v_strSQL, "(?<![\[\w'])MaxValue(?![\]\w'])", "[MaxValue]", RegexOptions.IgnoreCase)
        v_strSQL = Regex.Replace(v_strSQL, "(?<=(?:\bSET|,)\s*)\bLong(?=\s*=)", "[Long]", RegexOptions.IgnoreCase) ' so is Long, the contacts' longitude, in an UPDATE's SET list
        ' Anchored to the whole text, so only a statement made of exactly these three parts is
        ' rewritten.
        v_strSQL = Regex.Replace(v_strSQL, "^\s*SET NOCOUNT ON\s+(INSERT\b.*?)\s+SELECT @@IDENTITY As (\w+)\s*$", "$1 RETURNING $2", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return v_strSQL
    End Function

    ''' <summary>
    ''' The caller's connection mode, saved by BeginTrans and restored by CommitTrans and RollBack.
    ''' A second BeginTrans before either of them overwrites it with True.
    ''' </summary>
    Private m_blnLastContinuousConnection As Boolean
    ''' <summary>
    ''' While set, ExecuteSQL and OpenSQL report the first failure and do not retry.
    ''' </summary>
    Private m_blnInTrans As Boolean

    ''' <summary>
    ''' Forces one continuous connection, so every later command runs on the connection the
    ''' transaction was begun on. If OpenConnection fails, no transaction object is created, yet
    ''' m_blnInTrans is still set.
    ''' </summary>
    Public Sub BeginTrans()
        m_blnLastContinuousConnection = ContinuousConnection
        ContinuousConnection = True
        m_blnInTrans = True
        If OpenConnection Then
            If M_intDBType = DB_ADO Then
                If Len(Trim(ODBCDSName)) = 0 Then
                    ' All three back ends use ReadCommitted isolation.
                    M_adoTrans = M_adoConn.BeginTransaction(IsolationLevel.ReadCommitted)
                Else
                    M_odbcTrans = M_odbcConn.BeginTransaction(IsolationLevel.ReadCommitted)
                End If
            Else
                M_daoTrans = M_daoConn.BeginTransaction(IsolationLevel.ReadCommitted)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the connection is still established, OpenConnection returns True without reopening, so
    ''' the commit runs on the connection the work used.
    ''' </summary>
    Public Sub CommitTrans()

        If OpenConnection Then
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
        ' Restores the mode saved by BeginTrans, closing the connection if that mode was one
        ' connection per call.
        m_blnInTrans = False
        ContinuousConnection = m_blnLastContinuousConnection
        'restore old connection mode
        If Not ContinuousConnection Then
            ' close if necessary
            M_blnConnEstablished = False
            CloseConnection()
        End If

    End Sub

    ''' <summary>
    ''' Turns a DBNull into the DefNull value for its column's TypeCode. DBNulls in type codes not
    ''' listed here, such as Byte, Char or the unsigned types, are returned unchanged. For example,
    ''' a NULL in a Double column becomes DefNullNumeric, which is Nothing unless the caller has set
    ''' it.
    ''' </summary>
    Private Function NullCheck(ByRef r_varValue As Object, ByVal v_lngColType As Long) As Object
        NullCheck = r_varValue

        If IsDBNull(r_varValue) Then
            Select Case v_lngColType
                'True DB NULL 
                Case TypeCode.Object, TypeCode.String
                    NullCheck = DefNullString

                Case TypeCode.SByte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, _
                    TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    NullCheck = DefNullNumeric

                Case TypeCode.Boolean
                    NullCheck = DefNullBoolean

                Case TypeCode.DateTime, OleDbType.DBDate, OleDbType.DBTime, OleDbType.DBTimeStamp
                    NullCheck = DefNullDate

            End Select
        Else
            ' While CheckConnect's flag is set, a non-null String or Object value that IsDate
            ' cannot read is returned as "!" instead of its text.
            If M_blnConnectFailed = True Then
                Select Case v_lngColType
                    Case TypeCode.Object, TypeCode.String
                        If Not IsDate(r_varValue) Then
                            NullCheck = "!"
                        End If
                End Select
            End If
        End If

    End Function

    ''' <summary>
    ''' Closes and drops only the connection that the current mode uses, so the next OpenConnection
    ''' builds a new object. It also resets ContinuousConnection to False. That reset happens on
    ''' every retry in OpenConnection, ExecuteSQL and OpenSQL, so a caller in continuous mode leaves
    ''' it after any failure.
    ''' </summary>
    Public Sub CloseConnection()
        'Closes any current connections to the DB
        '************************************************

        On Error Resume Next


        If M_intDBType = DB_ADO Then
            If Len(Trim(ODBCDSName)) = 0 Then
                If Not IsNothing(M_adoConn) Then
                    If M_adoConn.State = ConnectionState.Open Then
                        M_adoConn.Close()
                    End If
                End If
                M_adoConn = Nothing
            Else
                If Not IsNothing(M_odbcConn) Then
                    If M_odbcConn.State = ConnectionState.Open Then
                        M_odbcConn.Close()
                    End If
                End If
                M_odbcConn = Nothing
            End If
        Else
            If Not IsNothing(M_daoConn) Then
                If M_daoConn.State = ConnectionState.Open Then
                    M_daoConn.Close()
                End If
            End If
            M_daoConn = Nothing
        End If

        On Error GoTo 0

        ContinuousConnection = False
        M_blnConnEstablished = False

    End Sub

    ''' <summary>
    ''' Runs a statement that returns no rows and reports success as a Boolean. The loop makes at
    ''' most two passes: a failure outside a transaction closes the connection and tries once more,
    ''' and a second failure leaves the loop to log and report.
    ''' </summary>
    Public Function ExecuteSQL(ByVal v_strSQL As String) As Boolean

        Dim l_lngErrNumber As Long
        Dim l_strErrSource As String
        Dim l_strErrDescript As String
        Dim l_adoCommand As SqlCommand
        Dim l_daoCommand As OleDbCommand
        Dim l_odbcCommand As OdbcCommand
        Dim l_intRetries As Integer
        Dim l_dtmSQLStartTime As DateTime
        Dim l_intSQLTimeInSeconds As Integer
        l_dtmSQLStartTime = Now

        l_intRetries = 0
        While True
            'Connect to the DB
            If OpenConnection() Then

                If M_intDBType = DB_WEB Then
                    Dim l_objCommonDBWeb As New CommonDBWeb.Service
                    ' The web path hands over the statement and every credential field and records
                    ' no error from the call, so the method goes on as if it succeeded.
                    l_objCommonDBWeb.ExecuteWebSQL(v_strSQL, M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword)
                Else

                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            l_adoCommand = M_adoConn.CreateCommand
                            l_adoCommand.CommandText = v_strSQL
                            ' CommandTimeout is in seconds, so the SqlClient and ODBC commands may
                            ' run for ten minutes. The OLE DB command keeps its provider's
                            ' default.
                            l_adoCommand.CommandTimeout = 600
                            l_adoCommand.Transaction = M_adoTrans
                        Else
                            l_odbcCommand = M_odbcConn.CreateCommand
                            ' Only ODBC text goes through ODBCDialect; SqlClient and OLE DB
                            ' receive the statement as written.
                            l_odbcCommand.CommandText = ODBCDialect(v_strSQL)
                            l_odbcCommand.CommandTimeout = 600
                            l_odbcCommand.Transaction = M_odbcTrans
                        End If
                    Else
                        l_daoCommand = M_daoConn.CreateCommand
                        l_daoCommand.CommandText = v_strSQL
                        l_daoCommand.Transaction = M_daoTrans
                    End If


                    ' Resume Next lets a failed execution be caught by testing Err.Number right
                    ' after the call and then jumping into the handler inside the loop.
                    On Error Resume Next

                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            l_adoCommand.ExecuteNonQuery()
                        Else
                            l_odbcCommand.ExecuteNonQuery()
                        End If
                    Else
                        l_daoCommand.ExecuteNonQuery()
                    End If
                    If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler

                    On Error GoTo 0
                End If

                If SQLLogTimeOutInSeconds > 0 Then
                    l_intSQLTimeInSeconds = DateDiff(DateInterval.Second, l_dtmSQLStartTime, Now)
                    If l_intSQLTimeInSeconds > SQLLogTimeOutInSeconds Then
                        LogSQLTime(v_strSQL, l_intSQLTimeInSeconds)
                    End If
                End If
                ExecuteSQL = True

                If Not ContinuousConnection Then
                    'close if necessary
                    M_blnConnEstablished = False
                    CloseConnection()
                End If
                Exit Function

            End If

' Also reached when OpenConnection returns False, which can only happen when Silent or
' UseMsgBoxForErrors stops it from raising.
OpenSQL_ErrorHandler:

            ExecuteSQL = False

            ' Err is copied before it is cleared, because LogSQLError and CloseConnection run with
            ' Resume Next and would reset it.
            l_lngErrNumber = Err.Number
            l_strErrSource = Err.Source
            l_strErrDescript = Err.Description & vbCr & vbCr & "SQL STATEMENT: " & vbCr & v_strSQL

            ' One retry only, and none inside a transaction, whose work a close would roll back. The
            ' first failure closes the connection so the next pass reopens it; the second failure
            ' leaves the loop and the error is reported.
            If l_intRetries < 1 And Not m_blnInTrans Then
                CloseConnection()
                M_blnConnEstablished = False
                l_intRetries = l_intRetries + 1
            Else
                Exit While
            End If

        End While

        On Error GoTo 0

        Err.Clear()

        'error handling
        '**************

        'log to database 
        LogSQLError(l_lngErrNumber, l_strErrDescript, v_strSQL)

        'if not done, close
        If Not ContinuousConnection Then
            M_blnConnEstablished = False
            CloseConnection()
        End If

        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(l_lngErrNumber & vbCr & l_strErrDescript & vbCr & v_strSQL, MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(l_lngErrNumber, l_strErrSource, l_strErrDescript)
            End If
        Else
            Err.Clear()
        End If

    End Function

    ''' <summary>
    ''' Opens the connection for the current mode and returns True, or does nothing and returns True
    ''' while M_blnConnEstablished is set. The connection string is chosen in this order:
    ''' OLEDBConnect when ODBCDSName is blank, then a Jet file named by MSAccessDBName, then a DSN
    ''' built from the ODBC fields.
    ''' </summary>
    Private Function OpenConnection() As Boolean
        'Gets the CommonDB object ready to work
        '**************************************
        Dim l_strConnect As String
        Dim l_intRetries As Integer

        l_strConnect = ""

        l_intRetries = 1
        While True

            If Not M_blnConnEstablished Then
                ' A web service name outranks every other setting, even after MSAccessDBName or
                ' Provider has changed the mode.
                If Len(Trim(m_strCommonDBWebService)) > 0 And M_intDBType <> DB_WEB Then
                    M_intDBType = DB_WEB
                End If

                ' The web mode opens nothing locally; each call builds its own service object.
                If M_intDBType = DB_WEB Then
                    M_blnConnEstablished = True
                Else

                    If Len(Trim(OLEDBConnect)) > 0 And Len(Trim(ODBCDSName)) = 0 Then   'Open by OLEDBConnect
                        ' Setting Provider and then MSAccessDBName gives DB_DAO, so OLE DB
                        ' receives "Provider=" with that value in front of OLEDBConnect. The
                        ' reverse order leaves DB_ADO and passes OLEDBConnect to SqlConnection as
                        ' it stands.
                        If M_intDBType = DB_DAO Then 'MSAccessDBName Specified
                            l_strConnect = "Provider=" & M_intProvider & ";" & OLEDBConnect
                        Else
                            l_strConnect = OLEDBConnect
                        End If
                        If Len(Trim(OLEDBUserID)) > 0 Then
                            l_strConnect = l_strConnect & ";User ID=" & OLEDBUserID
                        End If
                        If Len(Trim(OLEDBPassword)) > 0 Then
                            l_strConnect = l_strConnect & ";Password=" & OLEDBPassword
                        End If
                    Else
                        If Len(Trim(M_strMSAccessDBName)) > 0 Then
                            l_strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & M_strMSAccessDBName & ";"
                            If Len(Trim(MSDBPassword)) > 0 Then
                                l_strConnect = l_strConnect & "Jet OLEDB:Database Password=" & MSDBPassword & ";"
                            End If
                            If Len(Trim(M_strMSAccessSystemDB)) > 0 Then
                                ' The system database and Jet user credentials are added only when
                                ' MSAccessSystemDB is non-blank. MSAccessUserID defaults to admin.
                                l_strConnect = l_strConnect & "Jet OLEDB:System database=" & M_strMSAccessSystemDB & ";User ID=" & MSAccessUserID & ";Password=" & MSAccessPassword & ";"
                            End If
                        Else
                            l_strConnect = "DSN=" & ODBCDSName & ";UID=" & ODBCUserID & ";PWD=" & ODBCPassword
                        End If
                    End If

                    ' The connection object type follows the mode, not the string. A Jet string in
                    ' DB_ADO mode would still go to SqlConnection or OdbcConnection.
                    On Error Resume Next
                    If M_intDBType = DB_ADO Then
                        If Len(Trim(ODBCDSName)) = 0 Then
                            M_adoConn = New SqlConnection(l_strConnect)
                            M_adoConn.Open()
                        Else
                            M_odbcConn = New OdbcConnection(l_strConnect)
                            M_odbcConn.Open()
                        End If
                    Else
                        M_daoConn = New OleDb.OleDbConnection(l_strConnect)
                        M_daoConn.Open()
                    End If
                    If Err.Number <> 0 Then GoTo OpenConnection_ErrorHandler
                    On Error GoTo 0

                    M_blnConnEstablished = True
                End If
            End If

            OpenConnection = True
            Exit Function

            'Error Handler
OpenConnection_ErrorHandler:

            ' l_intRetries starts at 1 and the open is retried while it is below 10, giving ten
            ' attempts in a row with no pause between them. Each failure clears Err and closes the
            ' half-made connection before the next attempt.
            If l_intRetries < 10 Then
                On Error GoTo 0
                Err.Clear()
                l_intRetries = l_intRetries + 1
                M_blnConnEstablished = False
                CloseConnection()
            Else
                Exit While
            End If

        End While

        OpenConnection = False

        ' Reports the last open error. In Silent mode it is cleared, so a caller's handler then
        ' sees Err.Number 0.
        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(Err.Number & vbCr & Err.Description & vbCr, MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
        Else
            Err.Clear()
        End If

    End Function

    ''' <summary>
    ''' Runs a query and copies the rows into R_arrRows, indexed (column, row). R_arrColDefs is
    ''' filled as (column, 0..2) holding the name, the TypeCode number and MaxLength. Passing
    ''' Nothing for R_arrColDefs skips the schema query, but the array is still created from the
    ''' data table. Returns True on success, including an empty result, which leaves R_arrRows
    ''' Nothing.
    ''' </summary>
    Public Function OpenSQL(ByVal v_strSQL As String, ByRef R_arrRows As Object, Optional ByRef R_arrColDefs As Object = Nothing, Optional ByVal v_blnFromDBLayer As Boolean = False) As Boolean

        Dim l_lngErrNumber As Long
        Dim l_lngCount As Integer
        Dim l_intCols As Integer
        Dim l_intRows As Long
        Dim l_lngArrayElements As Long
        Dim l_lngRowCount As Long = 0
        Dim l_lngRowMax As Long
        Dim l_strErrSource As String
        Dim l_strErrDescript As String
        Dim l_adoCommand As SqlCommand
        Dim l_odbcCommand As OdbcCommand
        Dim l_daoCommand As OleDbCommand
        Dim l_lngColType As Long
        Dim l_intRetries As Integer
        Dim l_daoDBAdapter As New OleDb.OleDbDataAdapter
        Dim l_adoDBAdapter As New SqlClient.SqlDataAdapter
        Dim l_odbcDBAdapter As New Odbc.OdbcDataAdapter
        Dim l_objDataSet As DataSet
        Dim l_objDataTable As DataTable
        Dim l_objDataColumn As DataColumn
        Dim l_objDatarow As DataRow

        Dim l_dtmSQLStartTime As DateTime
        Dim l_intSQLTimeInSeconds As Integer

        l_dtmSQLStartTime = Now

        l_intRetries = 0

        While True
            'Connect to the DB
            OpenSQL = True

            If OpenConnection() Then

                On Error Resume Next
                Select Case M_intDBType
                    Case DB_ADO
                        If Len(Trim(ODBCDSName)) = 0 Then
                            l_adoCommand = M_adoConn.CreateCommand
                            l_adoCommand.CommandText = v_strSQL
                            l_adoCommand.CommandTimeout = 600
                            l_adoCommand.Transaction = M_adoTrans
                            l_adoDBAdapter = New SqlClient.SqlDataAdapter
                            l_adoDBAdapter.SelectCommand = l_adoCommand
                            l_objDataSet = New DataSet
                            ' The adapter fills a table named CommonDBData, and Tables(0) is the
                            ' first result set; other result sets of a batch are ignored.
                            l_adoDBAdapter.Fill(l_objDataSet, "CommonDBData")
                            If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                            On Error GoTo 0
                            l_objDataTable = l_objDataSet.Tables(0)
                        Else
                            l_odbcCommand = M_odbcConn.CreateCommand
                            l_odbcCommand.CommandText = ODBCDialect(v_strSQL)
                            l_odbcCommand.CommandTimeout = 600
                            l_odbcCommand.Transaction = M_odbcTrans
                            l_odbcDBAdapter = New Odbc.OdbcDataAdapter
                            l_odbcDBAdapter.SelectCommand = l_odbcCommand
                            l_objDataSet = New DataSet
                            l_odbcDBAdapter.Fill(l_objDataSet, "CommonDBData")
                            If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                            On Error GoTo 0
                            l_objDataTable = l_objDataSet.Tables(0)
                        End If

                    Case DB_WEB
                        Dim l_objCommonDBWeb As New CommonDBWeb.Service
                        l_objDataSet = Nothing
                        If Not l_objCommonDBWeb.OpenWebSQLDataSet(v_strSQL, l_objDataSet, "COMMONDB", M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword) Then
                            GoTo OpenSQL_ErrorHandler
                        Else
                            l_objDataTable = l_objDataSet.Tables(0)
                        End If

                    ' DB_DAO, the OleDb connection.
                    Case Else
                        l_daoCommand = M_daoConn.CreateCommand
                        l_daoCommand.CommandText = v_strSQL
                        l_daoCommand.CommandTimeout = 600
                        l_daoCommand.Transaction = M_daoTrans
                        l_daoDBAdapter = New OleDb.OleDbDataAdapter
                        l_daoDBAdapter.SelectCommand = l_daoCommand
                        l_objDataSet = New DataSet
                        l_daoDBAdapter.Fill(l_objDataSet, "CommonDBData")
                        If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                        On Error GoTo 0
                        l_objDataTable = l_objDataSet.Tables(0)
                End Select

                ' Window example: with 50 rows, MinRowToRetrieve 11 and MaxRowToRetrieve 20, the
                ' last index 49 becomes 19, the first becomes 10, and the array holds rows 10-19
                ' at positions 0-9.
                R_arrRows = Nothing
                l_lngRowMax = l_objDataTable.Rows.Count - 1

                If MaxRowToRetrieve > 0 And l_lngRowMax > MaxRowToRetrieve Then
                    l_lngRowMax = MaxRowToRetrieve - 1
                End If

                If MinRowToRetrieve > 0 Then
                    MinRowToRetrieve -= 1  'shift by one for zero based rows consistency
                End If

                If MaxRecords > 0 And l_lngRowMax - MinRowToRetrieve > MaxRecords Then
                    l_lngRowMax = MaxRecords
                End If

                ' Caps the last copied index at 10000, whatever the other limits allow.
                l_lngRowMax = Utility.Min(l_lngRowMax, 10000)  'hard limit of number of rows that may be processed

                l_lngArrayElements = l_objDataTable.Columns.Count - 1

                ' An empty result or a table with no columns skips the copy, so R_arrRows stays
                ' Nothing.
                If l_lngArrayElements >= 0 And l_lngRowMax >= 0 Then
                    ReDim R_arrRows(l_lngArrayElements, l_lngRowMax - MinRowToRetrieve)
                    l_lngRowCount = -1
                    For l_intRows = MinRowToRetrieve To l_lngRowMax
                        l_objDatarow = l_objDataTable.Rows.Item(l_intRows)
                        l_lngRowCount = l_lngRowCount + 1
                        For l_lngCount = 0 To l_lngArrayElements
                            l_objDataColumn = l_objDataTable.Columns.Item(l_lngCount)
                            l_lngColType = Type.GetTypeCode(l_objDataColumn.DataType)
                            ' Values in these integer type codes are passed through CLng, so they
                            ' come back as Long; all other columns go through NullCheck.
                            If l_lngColType = TypeCode.Int16 Or l_lngColType = TypeCode.Int64 Or l_lngColType = TypeCode.Int64 Then
                                If Not IsDBNull(l_objDatarow.Item(l_lngCount)) Then
                                    R_arrRows(l_lngCount, l_lngRowCount) = CLng(l_objDatarow.Item(l_lngCount))
                                Else
                                    R_arrRows(l_lngCount, l_lngRowCount) = NullCheck(l_objDatarow.Item(l_lngCount), l_lngColType)
                                End If
                            Else
                                R_arrRows(l_lngCount, l_lngRowCount) = NullCheck(l_objDatarow.Item(l_lngCount), l_lngColType)
                            End If
                        Next l_lngCount
                    Next l_intRows
                End If

                If Not IsNothing(R_arrColDefs) Then
                    Select Case M_intDBType
                        Case DB_ADO
                            If Len(Trim(ODBCDSName)) = 0 Then
                                l_objDataSet = New DataSet
                                ' FillSchema runs the same command again to read column metadata
                                ' such as MaxLength; it is not taken from the data table.
                                l_adoDBAdapter.FillSchema(l_objDataSet, SchemaType.Mapped)
                                If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                                On Error GoTo 0
                                l_objDataTable = l_objDataSet.Tables(0)
                            Else
                                l_objDataSet = New DataSet
                                ' Mono's ODBC FillSchema (its key-info query) crashes the MariaDB driver: the columns come from the data call.
                                l_objDataSet.Tables.Add(l_objDataTable.Clone())
                                ' Text lengths come from the driver's column descriptions (no key info asked).
                                Using l_odbcReader As Odbc.OdbcDataReader = l_odbcCommand.ExecuteReader(CommandBehavior.SchemaOnly)
                                    For Each l_objDatarow In l_odbcReader.GetSchemaTable().Rows
                                        l_objDataColumn = l_objDataSet.Tables(0).Columns(CInt(l_objDatarow("ColumnOrdinal")))
                                        ' MaxLength is an Integer, so a driver size too large for
                                        ' one, such as that of a long text column, is capped at
                                        ' Integer.MaxValue.
                                        If l_objDataColumn.DataType Is GetType(String) Then l_objDataColumn.MaxLength = Math.Min(CLng(l_objDatarow("ColumnSize")), Integer.MaxValue)
                                    Next
                                End Using
                                If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                                On Error GoTo 0
                                l_objDataTable = l_objDataSet.Tables(0)
                            End If
                        ' The web result's own table supplies the column definitions unchanged.
                        Case DB_WEB
                        Case Else
                            l_objDataSet = New DataSet
                            l_daoDBAdapter.FillSchema(l_objDataSet, SchemaType.Mapped)
                            If Err.Number <> 0 Then GoTo OpenSQL_ErrorHandler
                            On Error GoTo 0
                            l_objDataTable = l_objDataSet.Tables(0)
                    End Select
                End If
                l_lngArrayElements = l_objDataTable.Columns.Count - 1
                ReDim R_arrColDefs(l_lngArrayElements, 2)

                For l_lngCount = 0 To l_lngArrayElements
                    l_objDataColumn = l_objDataTable.Columns.Item(l_lngCount)
                    R_arrColDefs(l_lngCount, 0) = l_objDataColumn.ColumnName
                    l_lngColType = Type.GetTypeCode(l_objDataColumn.DataType)
                    R_arrColDefs(l_lngCount, 1) = l_lngColType
                    R_arrColDefs(l_lngCount, 2) = l_objDataColumn.MaxLength
                Next l_lngCount

                l_objDataSet = Nothing

                ' After the loop, l_intRows is one past the last copied index, so this logs a note
                ' in SQLErrLog once 10000 or more rows are copied. The count goes in the error
                ' number field. With no rows the loop never runs, and l_intRows stays 0.
                If l_intRows >= 10000 Then
                    LogSQLError(l_intRows, "Maximum # Rows of exceeded.", v_strSQL)
                End If

                If SQLLogTimeOutInSeconds > 0 Then
                    l_intSQLTimeInSeconds = DateDiff(DateInterval.Second, l_dtmSQLStartTime, Now)
                    If l_intSQLTimeInSeconds > SQLLogTimeOutInSeconds Then
                        LogSQLTime(v_strSQL, l_intSQLTimeInSeconds)
                    End If
                End If
                If Not ContinuousConnection Then
                    'close if necessary
                    M_blnConnEstablished = False
                    CloseConnection()
                End If

                Exit Function
            End If

' Both outputs are cleared, so the caller never receives a partial array after a failure.
OpenSQL_ErrorHandler:
            R_arrRows = Nothing
            R_arrColDefs = Nothing
            OpenSQL = False

            If l_intRetries < 1 And Not m_blnInTrans Then
                CloseConnection()
                M_blnConnEstablished = False
                l_intRetries = l_intRetries + 1
            Else
                Exit While
            End If

        End While

        ' Err is read only after the loop ends, so it holds the error of the last failed pass.
        l_lngErrNumber = Err.Number
        l_strErrSource = Err.Source
        l_strErrDescript = Err.Description & vbCr & vbCr & "SQL STATEMENT: " & vbCr & v_strSQL

        On Error GoTo 0
        Err.Clear()

        'error handling
        '**************

        'log to database
        LogSQLError(l_lngErrNumber, l_strErrDescript, v_strSQL)

        'if not done, close
        If Not ContinuousConnection Then
            CloseConnection()
            M_blnConnEstablished = False
        End If

        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(l_lngErrNumber & vbCr & l_strErrDescript & vbCr & v_strSQL, MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(l_lngErrNumber, l_strErrSource, l_strErrDescript)
            End If
        Else
            Err.Clear()
        End If

    End Function

    ''' <summary>
    ''' Fills a DataSet under the given table name and hands it to the caller; unlike OpenSQL there
    ''' is no retry and no row limit. On Error GoTo covers the whole body, so any failure, including
    ''' a web call that returns False, goes straight to the handler.
    ''' </summary>
    Public Function OpenSQLDataSet(ByVal v_strSQL As String, ByRef r_objDataSet As DataSet, ByVal v_strDataSetName As String) As Boolean

        Dim l_lngErrNumber As Long
        Dim l_strErrSource As String
        Dim l_strErrDescript As String
        Dim l_adoCommand As SqlCommand
        Dim l_daoCommand As OleDbCommand
        Dim l_odbcCommand As OdbcCommand
        Dim l_daoDBAdapter As OleDb.OleDbDataAdapter
        Dim l_adoDBAdapter As SqlClient.SqlDataAdapter
        Dim l_odbcDBAdapter As Odbc.OdbcDataAdapter

        Dim l_dtmSQLStartTime As DateTime
        Dim l_intSQLTimeInSeconds As Integer

        l_dtmSQLStartTime = Now

        ' Cleared first, so a failure never leaves a DataSet from an earlier call in the caller's
        ' variable.
        r_objDataSet = Nothing

        OpenSQLDataSet = True

        On Error GoTo OpenSQLDataSet_ErrorHandler
        If OpenConnection() Then

            Select Case M_intDBType
                Case DB_ADO
                    If Len(Trim(ODBCDSName)) = 0 Then
                        l_adoCommand = M_adoConn.CreateCommand
                        l_adoCommand.CommandText = v_strSQL
                        l_adoCommand.CommandTimeout = 600
                        l_adoDBAdapter = New SqlClient.SqlDataAdapter
                        l_adoDBAdapter.SelectCommand = l_adoCommand
                        r_objDataSet = New DataSet
                        l_adoDBAdapter.Fill(r_objDataSet, v_strDataSetName)
                    Else
                        l_odbcCommand = M_odbcConn.CreateCommand
                        l_odbcCommand.CommandText = ODBCDialect(v_strSQL)
                        l_odbcCommand.CommandTimeout = 600
                        l_odbcDBAdapter = New Odbc.OdbcDataAdapter
                        l_odbcDBAdapter.SelectCommand = l_odbcCommand
                        r_objDataSet = New DataSet
                        l_odbcDBAdapter.Fill(r_objDataSet, v_strDataSetName)
                    End If

                Case DB_WEB
                    Dim l_objCommonDBWeb As New CommonDBWeb.Service
                    If Not l_objCommonDBWeb.OpenWebSQLDataSet(v_strSQL, r_objDataSet, v_strDataSetName, M_strMSAccessDBName, M_strMSAccessSystemDB, MSAccessUserID, MSAccessPassword, MSDBPassword, OLEDBConnect, OLEDBUserID, OLEDBPassword) Then
                        GoTo OpenSQLDataSet_ErrorHandler
                    End If

                Case Else
                    l_daoCommand = M_daoConn.CreateCommand
                    l_daoCommand.CommandText = v_strSQL
                    ' The OleDb adapter is built from the SQL text and the open connection.
                    l_daoDBAdapter = New OleDb.OleDbDataAdapter(v_strSQL, M_daoConn)
                    r_objDataSet = New DataSet
                    l_daoDBAdapter.Fill(r_objDataSet, v_strDataSetName)
            End Select

            If SQLLogTimeOutInSeconds > 0 Then
                l_intSQLTimeInSeconds = DateDiff(DateInterval.Second, l_dtmSQLStartTime, Now)
                If l_intSQLTimeInSeconds > SQLLogTimeOutInSeconds Then
                    LogSQLTime(v_strSQL, l_intSQLTimeInSeconds)
                End If
            End If
            If Not ContinuousConnection Then
                'close if necessary
                M_blnConnEstablished = False
                CloseConnection()
            End If

            Exit Function
        End If

OpenSQLDataSet_ErrorHandler:
        OpenSQLDataSet = False

        l_lngErrNumber = Err.Number
        l_strErrSource = Err.Source
        l_strErrDescript = Err.Description & vbCr & vbCr & "SQL STATEMENT: " & vbCr & v_strSQL

        On Error GoTo 0
        Err.Clear()

        'error handling
        '**************

        'log to database
        LogSQLError(l_lngErrNumber, l_strErrDescript, v_strSQL)

        'if not done, close
        If Not ContinuousConnection Then
            M_blnConnEstablished = False
            CloseConnection()
        End If

        If Not Silent Then
            If UseMsgBoxForErrors Then
                MsgBox(l_lngErrNumber & vbCr & l_strErrDescript & vbCr & v_strSQL, MsgBoxStyle.Critical, "Critical Error")
            Else
                Err.Raise(l_lngErrNumber, l_strErrSource, l_strErrDescript)
            End If
        Else
            Err.Clear()
        End If

        ' Reached only when the error was shown or swallowed. An Err.Raise above leaves the method
        ' before this line.
        r_objDataSet = Nothing

    End Function

    Public Sub AppendChunk(ByVal v_strTableName As String, ByVal v_strColName As String, ByVal v_strWhere As String, ByRef v_objBlob As Object)
        '@ Not Supported
    End Sub

    ''' <summary>
    ''' Returns the column names of the first primary-key index of the named table as a
    ''' one-dimensional array, or Nothing when the table has no such index. Every member used here
    ''' is late bound through M_adoCat.
    ''' </summary>
    Public Function GetPrimaryFields(ByVal v_strTableName As String)

        Dim l_lngTableCount As Integer
        Dim l_lngIndexCount As Long
        Dim l_lngFieldCount As Integer
        Dim l_lngPrimaryFieldsCount As Integer
        Dim l_arrPrimaryFields As Object = Nothing
        Dim w_intCount As Integer
        Dim w_intMaxIndexes As Integer
        Dim l_tdfNew As Object

        l_tdfNew = M_adoCat.Tables(v_strTableName)
        w_intCount = 0
        w_intMaxIndexes = l_tdfNew.Indexes.Count
        For l_lngTableCount = 0 To w_intMaxIndexes - 1
            If l_tdfNew.Indexes(l_lngTableCount).PrimaryKey Then

                l_lngPrimaryFieldsCount = l_tdfNew.Indexes(l_lngTableCount).Columns.Count
                ReDim l_arrPrimaryFields(l_lngPrimaryFieldsCount - 1)

                For l_lngFieldCount = 0 To l_lngPrimaryFieldsCount - 1
                    l_arrPrimaryFields(l_lngFieldCount) = l_tdfNew.Indexes(l_lngTableCount).Columns(l_lngFieldCount).Name
                Next l_lngFieldCount

                Exit For

            End If
        Next l_lngTableCount

        l_tdfNew = Nothing

        GetPrimaryFields = l_arrPrimaryFields

    End Function

    ''' <summary>
    ''' Returns a new array whose first dimension is one larger, with every old element copied
    ''' across and the new last slice left empty. For example, input bounds (1, 2) give a result
    ''' with bounds (2, 2). V_intDefCols is used only when the input is Nothing, and then gives
    ''' bounds (0, V_intDefCols).
    ''' </summary>
    Private Function AddRow(ByVal R_arrArray As Object, ByVal V_intDefCols As Long)

        Dim l_intUBound1 As Integer
        Dim l_intUBound2 As Integer
        Dim l_intNewUBound1 As Integer
        Dim l_intNewUBound2 As Integer
        Dim l_intCount1 As Integer
        Dim l_intCount2 As Integer
        Dim l_arrNewArray As Object

        If IsNothing(R_arrArray) Then
            ReDim l_arrNewArray(0, V_intDefCols)
        Else
            l_intUBound1 = UBound(R_arrArray, 1)
            l_intUBound2 = UBound(R_arrArray, 2)
            l_intNewUBound1 = l_intUBound1 + 1
            l_intNewUBound2 = l_intUBound2
            ReDim l_arrNewArray(l_intNewUBound1, l_intNewUBound2)

            For l_intCount1 = 0 To l_intUBound1
                For l_intCount2 = 0 To l_intUBound2
                    l_arrNewArray(l_intCount1, l_intCount2) = R_arrArray(l_intCount1, l_intCount2)
                Next l_intCount2
            Next l_intCount1

        End If

        AddRow = l_arrNewArray

    End Function

    ''' <summary>
    ''' Rolls back on the connection BeginTrans used, then restores the saved connection mode the
    ''' same way CommitTrans does.
    ''' </summary>
    Public Sub RollBack()
        If OpenConnection Then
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
        'restore old connection mode
        If Not ContinuousConnection Then
            ' close if necessary
            M_blnConnEstablished = False
            CloseConnection()
        End If
    End Sub

    Public Function Version() As Integer
        Version = 12
    End Function

    ''' <summary>
    ''' Switches to DB_WEB at once. OpenConnection also forces that mode again while the name is
    ''' non-blank.
    ''' </summary>
    Public WriteOnly Property CommonDBWebService() As String
        Set(ByVal Value As String)
            m_strCommonDBWebService = Value
            M_intDBType = DB_WEB
        End Set
    End Property

    ''' <summary>
    ''' Switches the mode to DB_DAO. Among the three setters, the last one called decides the mode,
    ''' except that a non-blank web service name always wins.
    ''' </summary>
    Public WriteOnly Property MSAccessDBName() As String
        Set(ByVal Value As String)
            M_strMSAccessDBName = Value
            M_intDBType = DB_DAO
        End Set
    End Property
    Public WriteOnly Property MSAccessSystemDB() As String
        Set(ByVal Value As String)
            M_strMSAccessSystemDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting it switches the mode to DB_ADO, so it must come before MSAccessDBName when the OLE
    ''' DB path should prefix the provider.
    ''' </summary>
    Public Property Provider() As String
        Get
            Provider = M_intProvider
        End Get
        Set(ByVal Value As String)
            M_intProvider = Value
            M_intDBType = DB_ADO
        End Set
    End Property

    Public Sub RegisterDatabase(ByVal DSN As String, ByVal Driver As String, ByVal Silent As Boolean, ByVal Attributes As String)
    End Sub

    ''' <summary>
    ''' Defaults give SqlClient mode (DB_ADO with no DSN), Jet user admin, no row limits, errors
    ''' raised to the caller, and Nothing for all null substitutes.
    ''' </summary>
    Public Sub New()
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
    ''' Tries one read of RoomsMap, at most once per instance, on the connection that is already
    ''' open; it never calls OpenConnection itself. M_blnConnectFailed is set only when the read
    ''' finishes without an exception. Any exception, including one from a missing connection, is
    ''' swallowed and leaves it False.
    ''' </summary>
    Private Sub CheckConnect()


        Dim l_strSQL As String
        Dim l_intDT As Date
        Dim l_adoCommand As SqlCommand
        Dim l_odbcCommand As OdbcCommand
        Dim l_adoDBAdapter As SqlClient.SqlDataAdapter
        Dim l_daoDBAdapter As OleDb.OleDbDataAdapter
        Dim l_objDataSet As DataSet
        Dim l_odbcDBAdapter As Odbc.OdbcDataAdapter
        'test simple connect by reading from a really small table
        l_strSQL = "SELECT * FROM RoomsMap"
        Try
            If Not M_blnCheckConnect Then

                M_blnCheckConnect = True

                If M_intDBType = DB_ADO Then
                    If Len(Trim(ODBCDSName)) = 0 Then

                        l_adoCommand = M_adoConn.CreateCommand
                        l_adoCommand.CommandText = l_strSQL
                        l_adoCommand.CommandTimeout = 600
                        l_adoCommand.Transaction = M_adoTrans
                        l_adoDBAdapter = New SqlClient.SqlDataAdapter
                        l_adoDBAdapter.SelectCommand = l_adoCommand
                        l_objDataSet = New DataSet
                        l_adoDBAdapter.Fill(l_objDataSet, "CommonDBData")
                    Else

                        l_odbcCommand = M_odbcConn.CreateCommand
                        l_odbcCommand.CommandText = ODBCDialect(l_strSQL)
                        l_odbcCommand.CommandTimeout = 600
                        l_odbcCommand.Transaction = M_odbcTrans
                        l_odbcDBAdapter = New Odbc.OdbcDataAdapter
                        l_odbcDBAdapter.SelectCommand = l_odbcCommand
                        l_objDataSet = New DataSet
                        l_odbcDBAdapter.Fill(l_objDataSet, "CommonDBData")
                    End If
                Else
                    l_daoDBAdapter = New OleDb.OleDbDataAdapter(l_strSQL, M_daoConn)
                    l_objDataSet = New DataSet
                    l_daoDBAdapter.Fill(l_objDataSet, "CommonDBData")

                End If

                M_blnConnectFailed = True

            End If
        Catch
        End Try


    End Sub


End Class
