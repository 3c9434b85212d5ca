Imports System.Net
Imports Newtonsoft.Json.Linq

Namespace TSheets
   ' The TSheets REST client that clsTSheets calls: GET with query parameters, POST (Add) and PUT (Edit) of {"data":[...]}.
   Public Class RestClient
      Private ReadOnly _connection As ConnectionInfo
      Private ReadOnly _auth As IOAuth2

      Public Sub New(ByVal connection As ConnectionInfo, ByVal authProvider As IOAuth2)
         _connection = connection
         _auth = authProvider
      End Sub

      Public Function [Get](ByVal objectType As ObjectType, ByVal filters As Dictionary(Of String, String)) As String
         Dim query As String = ""
         If filters IsNot Nothing Then
            query = "?" & String.Join("&", filters.Select(Function(f) Uri.EscapeDataString(f.Key) & "=" & Uri.EscapeDataString(f.Value)))
         End If
         Return Send("GET", objectType, query, Nothing)
      End Function

      Public Function Add(ByVal objectType As ObjectType, ByVal data As List(Of JObject)) As String
         Return Send("POST", objectType, "", data)
      End Function

      Public Function Edit(ByVal objectType As ObjectType, ByVal data As List(Of JObject)) As String
         Return Send("PUT", objectType, "", data)
      End Function

      Private Function Send(ByVal method As String, ByVal objectType As ObjectType, ByVal query As String, ByVal data As List(Of JObject)) As String
         Dim url As String = _connection.BaseUri & "/" & EndPoint(objectType) & query
         Using client As New WebClient()
            client.Headers(HttpRequestHeader.Authorization) = "Bearer " & _auth.GetAccessToken()
            client.Encoding = System.Text.Encoding.UTF8
            Try
               If data Is Nothing Then Return client.DownloadString(url)
               client.Headers(HttpRequestHeader.ContentType) = "application/json"
               Return client.UploadString(url, method, New JObject(New JProperty("data", New JArray(data))).ToString())
            Catch ex As WebException
               Dim response = TryCast(ex.Response, HttpWebResponse)
               If response Is Nothing Then Throw New ApiException(ex.Message, ex, url)
               Dim body As String = New IO.StreamReader(response.GetResponseStream()).ReadToEnd()
               Throw New ApiException(ex.Message, ex, url, CStr(CInt(response.StatusCode)), body)
            End Try
         End Using
      End Function

      Private Shared Function EndPoint(ByVal objectType As ObjectType) As String
         Select Case objectType
            Case ObjectType.CurrentUser : Return "current_user"
            Case ObjectType.EffectiveSettings : Return "effective_settings"
            Case ObjectType.JobcodeAssignments : Return "jobcode_assignments"
            Case ObjectType.TimesheetsDeleted : Return "timesheets_deleted"
            Case ObjectType.LastModified : Return "last_modified_timestamps"
            Case Else : Return objectType.ToString().ToLowerInvariant()
         End Select
      End Function
   End Class
End Namespace
