Imports System.Net
Imports Newtonsoft.Json

Namespace TSheets
   ' The desktop's part of the TSheets REST client: the OAuth steps of TSheetsWeb (authorize URI,
   ' code-for-token grant, keeping the tokens in Results_SystemConfiguration) and a GET without filters.
   Partial Public Class RestClient

      Public Function [Get](ByVal objectType As ObjectType) As String
         Return [Get](objectType, Nothing)
      End Function

      Public Shared Function BuildAuthorizationUri(ByVal connection As ConnectionInfo, ByVal state As String) As String
         Return connection.BaseUri & "/authorize?response_type=code&client_id=" & Uri.EscapeDataString(connection.ClientId) &
            "&redirect_uri=" & Uri.EscapeDataString(connection.RedirectUri) & "&state=" & Uri.EscapeDataString(state)
      End Function

      Public Shared Function GetAccessToken(ByVal authCode As String, ByVal connection As ConnectionInfo) As OAuthToken
         Using client As New WebClient()
            Dim form As New Specialized.NameValueCollection From {
               {"grant_type", "authorization_code"}, {"client_id", connection.ClientId}, {"client_secret", connection.ClientSecret},
               {"code", authCode}, {"redirect_uri", connection.RedirectUri}}
            Dim body As String = Text.Encoding.UTF8.GetString(client.UploadValues(connection.BaseUri & "/grant", form))
            Return JsonConvert.DeserializeObject(Of OAuthToken)(body)
         End Using
      End Function

      Public Shared Sub PersistTokens(ByVal accessToken As String, ByVal refreshToken As String)
         QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(accessToken), "TSheetsToken")
         QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(refreshToken), "TSheetsRefreshToken")
      End Sub

   End Class
End Namespace
