Imports System.Data.SqlClient
Imports CommonSystem

Namespace ValroRixImportExport

    Public Class clsWebServicesData

        Friend Function GetContacts(ByVal Sys As clsSystem, ByVal ContactType As String, ByVal AssignedTo As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetContacts"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@pstrContactType", ContactType)
            cmd.Parameters.AddWithValue("@pstrAssignedTo", AssignedTo)
            cmd.Parameters.AddWithValue("@pstrContactSalesRep", SalesRep)
            cmd.Parameters.AddWithValue("@pstrGroupCode", GroupCode)
            cmd.Parameters.AddWithValue("@pstrProjectCode", ProjectCode)

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetContacts = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetAssociates(ByVal Sys As clsSystem, ByVal ContactType As String, ByVal AssignedTo As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetAssociates"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@pstrContactType", ContactType)
            cmd.Parameters.AddWithValue("@pstrAssignedTo", AssignedTo)
            cmd.Parameters.AddWithValue("@pstrContactSalesRep", SalesRep)
            cmd.Parameters.AddWithValue("@pstrGroupCode", GroupCode)
            cmd.Parameters.AddWithValue("@pstrProjectCode", ProjectCode)

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetAssociates = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetContactTypes(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetContactTypes"
            cmd.CommandType = CommandType.StoredProcedure

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetContactTypes = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetSecUsers(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetSecUsers"
            cmd.CommandType = CommandType.StoredProcedure

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetSecUsers = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetGroupCodes(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetGroupCodes"
            cmd.CommandType = CommandType.StoredProcedure

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetGroupCodes = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetProjectCodes(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetProjectCodes"
            cmd.CommandType = CommandType.StoredProcedure

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetProjectCodes = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Friend Function GetActivityTypes(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetActivityTypes"
            cmd.CommandType = CommandType.StoredProcedure

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds)

            GetActivityTypes = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        ' The signed-in user's activities, as the table "Activities" that PullResultsActivities returns.
        Friend Function GetActivities(ByVal Sys As clsSystem) As System.Data.DataSet

            Dim cmd As SqlCommand
            Dim conn As SqlConnection
            Dim dataAdpts As SqlDataAdapter
            Dim ds As New DataSet

            conn = New SqlConnection()
            conn.ConnectionString = BuildConnectionString(Sys)

            cmd = New SqlCommand
            cmd.Connection = conn
            cmd.Connection.Open()
            Try
            cmd.CommandText = "usp_GetActivities"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@pstrAssignedTo", Sys.objSecurity.UserID)

            dataAdpts = New Data.SqlClient.SqlDataAdapter(cmd)
            dataAdpts.Fill(ds, "Activities")

            GetActivities = ds
            Finally
            cmd.Connection.Close()
            cmd.Dispose()
            End Try

        End Function

        Private Function BuildConnectionString(ByRef Sys As clsSystem) As String
            Dim iPos As Integer
            Dim iServerPos As Integer

            Dim iDatabaseEnd As Integer
            Dim iServerEnd As Integer

            iPos = Sys.objCommonDB.OLEDBConnect.IndexOf("=")
            iDatabaseEnd = Sys.objCommonDB.OLEDBConnect.IndexOf(";")
            iServerPos = Sys.objCommonDB.OLEDBConnect.IndexOf("=", iDatabaseEnd)
            iServerEnd = Sys.objCommonDB.OLEDBConnect.IndexOf(";", iServerPos)
            Dim iTrustedPos As Integer = Sys.objCommonDB.OLEDBConnect.IndexOf("=", iServerEnd)
            Dim iTrustedEnd As Integer = Sys.objCommonDB.OLEDBConnect.IndexOf(";", iTrustedPos)
            Dim strDatabase As String = Sys.objCommonDB.OLEDBConnect.Substring(iPos + 1, iDatabaseEnd - iPos - 1)
            Dim strServer As String = Sys.objCommonDB.OLEDBConnect.Substring(iServerPos + 1, iServerEnd - iServerPos - 1)
            Dim strTrustedConnection As String = Sys.objCommonDB.OLEDBConnect.Substring(iTrustedPos + 1, iTrustedEnd - iTrustedPos - 1)
            Return "Server=" & strServer & ";Database=" & strDatabase & ";User ID=" & Sys.objCommonDB.OLEDBUserID _
                & ";Password=" & Sys.objCommonDB.OLEDBPassword & ";Trusted_Connection=" & strTrustedConnection & ";"
        End Function

    End Class

End Namespace
