' Implements IOAuth2 over an access token and refresh token given to the constructor. Reads pass
' the stored values through Utility.xx_uncryptHigh. SetAccessToken runs the new token through
' Utility.xx_cryptHigh before storing it, so a later GetAccessToken returns xx_uncryptHigh of that
' stored form.
Imports System.Web

Namespace TSheets
   Public Class StaticAuthentication
      Implements IOAuth2
      Private m_AccessToken As String
      Public Property AccessToken() As String
         Get
            Return Utility.xx_uncryptHigh(m_AccessToken)
         End Get
         Set(ByVal value As String)
            m_AccessToken = value
         End Set
      End Property
      ''' <summary>
      ''' Both values are stored unchanged and are only converted when read.
      ''' </summary>
      Public Sub New(ByVal accessToken As String, ByVal refreshToken As String)
         Me.AccessToken = accessToken
         Me.RefreshToken = refreshToken
      End Sub
      Private m_RefreshToken As String
      Public Property RefreshToken() As String
         Get
            Return Utility.xx_uncryptHigh(m_RefreshToken)
         End Get
         Set(ByVal value As String)
            m_RefreshToken = value
         End Set
      End Property

      Public Function GetAccessToken() As String Implements IOAuth2.GetAccessToken
         Return AccessToken
      End Function

      Public Sub SetAccessToken(ByVal newAccessToken As String) Implements IOAuth2.SetAccessToken
         AccessToken = Utility.xx_cryptHigh(newAccessToken)
      End Sub

      Public Function GetRefreshToken() As String Implements IOAuth2.GetRefreshToken
         Return RefreshToken
      End Function
   End Class
End Namespace
