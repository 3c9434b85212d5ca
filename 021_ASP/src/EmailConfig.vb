Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.SqlClient

''' <summary>
''' The user's outgoing mail account that EmailSupport (EmailList.aspx) shows and saves: SecUsers' EmailSMTP,
''' EmailUser and EmailPassword, the last two kept with xx_crypt as ApplyEmailConfigChanges keeps them.
''' </summary>
Public Module EmailConfig
    Public Function GetConfigValuesNew(ByRef Sys As CommonSystem.clsSystem, ByRef SMTP As String, ByRef User As String, ByRef Password As String) As Boolean
        Using cmd As DbCommand = UserCommand(Sys, "SELECT EmailSMTP, EmailUser, EmailPassword FROM SecUsers WHERE UserID = ?"), r As DbDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If Not r.Read() Then Return False
            SMTP = CC(r(0))
            User = xx_uncrypt(CC(r(1)))
            Password = xx_uncrypt(CC(r(2)))
        End Using
        Return SMTP.Length > 0 And User.Length > 0 And Password.Length > 0
    End Function

    Public Sub ApplyEmailConfigChangesNew(ByRef Sys As CommonSystem.clsSystem, ByVal SMTP As String, ByVal User As String, ByVal Password As String)
        If NotValidInput(SMTP) Then Sys.m_strErrors &= "Please enter a valid SMTP server.  "
        If NotValidInput(User) Then Sys.m_strErrors &= "Please enter a valid user name.  "
        If NotValidInput(Password) Then Sys.m_strErrors &= "Please enter a valid password.  "
        If Sys.m_strErrors IsNot Nothing Then Exit Sub
        Using cmd As DbCommand = UserCommand(Sys, "UPDATE SecUsers SET EmailSMTP = ?, EmailUser = ?, EmailPassword = ? WHERE UserID = ?", SMTP, xx_crypt(User), xx_crypt(Password))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End Using
    End Sub

    ' An open command on the site's database (the ODBC DSN, else SQL Server), the values and then the user's ID as parameters.
    Private Function UserCommand(ByVal Sys As CommonSystem.clsSystem, ByVal sql As String, ByVal ParamArray values() As String) As DbCommand
        Dim conn As DbConnection
        Dim cmd As DbCommand
        Dim i As Integer
        If Len(Trim(Sys.objCommonDB.ODBCDSName)) > 0 Then
            conn = New OdbcConnection("DSN=" & Sys.objCommonDB.ODBCDSName & ";UID=" & Sys.objCommonDB.ODBCUserID & ";PWD=" & Sys.objCommonDB.ODBCPassword)
        Else
            conn = New SqlConnection(SecurityHTML.BuildRENVARELConnectionString(Sys))
            Dim parts() As String = sql.Split("?"c)
            sql = parts(0)
            For i = 1 To parts.Length - 1
                sql &= "@p" & (i - 1) & parts(i)
            Next
        End If
        cmd = conn.CreateCommand()
        cmd.CommandText = sql
        For Each v As String In values.Concat({Sys.objSecurity.UserID})
            Dim p As DbParameter = cmd.CreateParameter()
            p.ParameterName = "@p" & cmd.Parameters.Count
            p.Value = v
            cmd.Parameters.Add(p)
        Next
        conn.Open()
        Return cmd
    End Function
End Module
