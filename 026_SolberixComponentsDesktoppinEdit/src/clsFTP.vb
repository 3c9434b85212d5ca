''' <summary>
''' The editor's FTP client (the Ftp property): uploads a file to Server as UserName.
''' </summary>
Public Class clsFTP
    Public Property Server As String = ""
    Public Property Port As Integer = 21
    Public Property UserName As String = "anonymous"
    Public Property Password As String = ""

    Public Sub Upload(ByVal localFile As String, ByVal remoteFile As String)
        Dim request As System.Net.FtpWebRequest = CType(System.Net.WebRequest.Create("ftp://" & Server & ":" & Port & "/" & remoteFile.TrimStart("/"c)), System.Net.FtpWebRequest)
        request.Method = System.Net.WebRequestMethods.Ftp.UploadFile
        request.Credentials = New System.Net.NetworkCredential(UserName, Password)
        Dim data As Byte() = System.IO.File.ReadAllBytes(localFile)
        Using stream As System.IO.Stream = request.GetRequestStream()
            stream.Write(data, 0, data.Length)
        End Using
        request.GetResponse().Close()
    End Sub
End Class
