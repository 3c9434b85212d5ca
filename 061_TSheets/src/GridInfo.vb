' Builds and runs paged grid queries against SQL Server. A caller sets ConnectionString,
' SqlforGrid, TableNumber and optionally SortColumns, then calls GetPagedDataSet. That method
' rewrites the base query through AssemblePagedSelectSql and runs it either directly through
' GetDataSet or through a table-specific stored procedure in GetDataSetfor2000. The
' IsSQLServer2005 app setting picks the path, and it is read separately in GetPagedDataSet and
' AssemblePagedSelectSql, so the SQL shape and the way it is run stay matched. Count is only
' stored here; nothing in the class computes it.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text


Public Class GridInfo
    Private _connectionString As String = String.Empty
    ''' <summary>
    ''' Raw ORDER BY expression spliced into the generated SQL; it keeps its value between calls
    ''' until a non-empty one replaces it.
    ''' </summary>
    Private _sortColumns As String = String.Empty
    ''' <summary>
    ''' Base SELECT that the pager wraps; in row-number mode it is split at its first FROM, so the
    ''' column list must come before that word.
    ''' </summary>
    Private _sql As String = String.Empty
    ''' <summary>
    ''' Total row count assigned by the caller; the class never fills it from the database.
    ''' </summary>
    Private _Count As Integer
    ''' <summary>
    ''' Selects which paging stored procedure GetDataSetfor2000 calls; numbers not listed there give
    ''' no result.
    ''' </summary>
    Private _tableNumber As Integer

    Public Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
        Set(ByVal value As String)
            _connectionString = value
        End Set
    End Property

    Public Property TableNumber() As Integer
        Get
            Return _tableNumber
        End Get
        Set(ByVal value As Integer)
            _tableNumber = value
        End Set
    End Property

    Public Property Count() As Integer
        Get
            Return _Count
        End Get
        Set(ByVal value As Integer)
            _Count = value
        End Set
    End Property

    Public Property SqlforGrid() As String
        Get
            Return _sql
        End Get
        Set(ByVal value As String)
            _sql = value
        End Set
    End Property

    Public Property SortColumns() As String
        Get
            Return _sortColumns
        End Get
        Set(ByVal value As String)
            _sortColumns = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever was last assigned to Count, without querying.
    ''' </summary>
    Public Function GetRowCount() As Integer

        Return _Count

    End Function

    ''' <summary>
    ''' Runs the given SQL text as is and returns every result set it yields. Returning inside the
    ''' Using blocks still disposes the adapter and the connection, including when Fill throws.
    ''' </summary>
    Public Function GetDataSet(ByVal sql As String) As DataSet
        Dim ds As New DataSet
        Using sqlConn As New SqlConnection(ConnectionString)
            sqlConn.Open()

            'The standard default method of getting rows is to use a SqlDataAdapter directly
            Using sqlDA As New SqlDataAdapter(sql, sqlConn)
                sqlDA.Fill(ds)
                Return ds
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The sql passed here has no row limits, so paging is left to the stored procedure, which gets
    ''' the same three parameters in every branch. For a table number with no Case, the connection
    ''' is opened, nothing runs, and the method returns Nothing.
    ''' </summary>
    Public Function GetDataSetfor2000(ByVal sql As String, ByVal startRow As Integer, ByVal pageSize As Integer, ByVal tableNumber As Integer) As DataSet
        Dim ds As New DataSet
        Using sqlConn As New SqlConnection(ConnectionString)
            sqlConn.Open()

            Select Case tableNumber
                ' Two table numbers share the activities procedure.
                Case 57, 112
                    Using cmd As New SqlCommand("USP_PageActivities", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 64
                    Using cmd As New SqlCommand("USP_PageContacts", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 59
                    Using cmd As New SqlCommand("USP_PageExpenses", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 62
                    Using cmd As New SqlCommand("USP_PageOrders", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 61
                    Using cmd As New SqlCommand("USP_PagePayments", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 60
                    Using cmd As New SqlCommand("USP_PageProducts", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 142
                    Using cmd As New SqlCommand("USP_PageProjects", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 109
                    Using cmd As New SqlCommand("USP_PageQuotes", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
                Case 107
                    Using cmd As New SqlCommand("USP_PageSalesOpportunities", sqlConn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@sql", sql)
                        cmd.Parameters.AddWithValue("@startRow", startRow)
                        cmd.Parameters.AddWithValue("@pageSize", pageSize)

                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                            Return ds
                        End Using
                    End Using
            End Select
        End Using
        ' Reached only when tableNumber matched no Case above.
        Return Nothing
    End Function


    ''' <summary>
    ''' An empty sortColumns leaves the previous sort in place, so a caller can pass an empty string
    ''' to reuse the last ordering.
    ''' </summary>
    Public Function GetPagedDataSet(ByVal startRow As Integer, ByVal pageSize As Integer, ByVal sortColumns As String) As DataSet
        If sortColumns.Length > 0 Then
            _sortColumns = sortColumns
        End If
        ' Exact, case-sensitive match on "Y"; any other value sends the query to the
        ' stored-procedure path, whose SQL carries no row limits.
        If System.Configuration.ConfigurationManager.AppSettings("IsSQLServer2005").ToString().Equals("Y") Then
            Return GetDataSet(AssemblePagedSelectSql(startRow, pageSize, TableNumber))
        Else
            Return GetDataSetfor2000(AssemblePagedSelectSql(startRow, pageSize, TableNumber), startRow, pageSize, TableNumber)
        End If
    End Function

    Private Function AssemblePagedSelectSql(ByVal startRow As Integer, ByVal pageSize As Integer, ByVal tableNumber As Integer) As String
        Dim sb As StringBuilder = New StringBuilder()

        'SELECT column-names
        'or
        'SELECT DISTINCT column-names
        '<<optional FROM clause(s)...>>
        'WHERE <<where clause>> AND user-role-name AND etc.
        'GROUP BY <<whatever...>>
        Dim i As Integer

        Dim scs_fromfirst As String = String.Empty
        Dim scs_fromrest As String = String.Empty

        If System.Configuration.ConfigurationManager.AppSettings("IsSQLServer2005").ToString().Equals("Y") Then
            'May need to modify this code if you need to handle embedded or duplicate keywords in your column names or string values.
            i = UCase(SqlforGrid).IndexOf("FROM")
            ' IndexOf is zero-based while Left and Mid are one-based. For "SELECT a FROM t", i is
            ' 9, Left gives "SELECT a" and Mid from 9 gives " FROM t", so the space before FROM
            ' moves into the rest. The first FROM anywhere in the text wins, even inside a column
            ' name.
            scs_fromfirst = Left(SqlforGrid, i - 1)
            scs_fromrest = Mid(SqlforGrid, i)

            i = UCase(scs_fromrest).IndexOf("ORDER BY")
            ' For " FROM t ORDER BY a", i is 8 and Left(…, 7) leaves " FROM t". The original ORDER
            ' BY is dropped because the OVER clause below now decides row order.
            If i > 0 Then
                scs_fromrest = Left(scs_fromrest, i - 1)
            End If

            'Now insert the rownumber ordering value
            sb.Append("SELECT * FROM (")

            sb.Append(scs_fromfirst)
            ' The row-number column is appended to the inner select list, so _sortColumns must
            ' name columns that resolve in the inner query.
            sb.AppendFormat(", ROW_NUMBER() OVER (ORDER BY {0}) AS ResultSetRowNumber ", _sortColumns)

            sb.Append(scs_fromrest)

            sb.Append("  ) AS PagedResults")

            ' ROW_NUMBER starts at 1, so startRow is the number of rows skipped. For example,
            ' startRow 20 and pageSize 10 keep rows 21 through 30.
            sb.AppendFormat(" WHERE ResultSetRowNumber > {0} AND ResultSetRowNumber <= {1}", _
                startRow.ToString(), (startRow + pageSize).ToString())
        Else
            ' This branch wraps the whole query, ORDER BY included, in a derived table and only
            ' sorts it. The page bounds are passed to the stored procedure as separate parameters
            ' instead.
            sb.Append("SELECT * FROM (")
            sb.Append(SqlforGrid)
            sb.Append(" ) as PageResults")
            sb.AppendFormat("  order by {0} ", _sortColumns)
        End If

        Return sb.ToString()
    End Function

End Class
