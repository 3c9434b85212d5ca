' Holds connection settings passed to the constructor: a base address, client ID, redirect URI and
' client secret.
Namespace TSheets
   Public Class ConnectionInfo
      Private _baseUri As String

      Sub New(ByVal baseUri As String, ByVal clientId As String, ByVal redirectUri As String, ByVal clientSecret As String)
         Me.BaseUri = baseUri
         Me.ClientId = clientId
         Me.RedirectUri = redirectUri
         Me.ClientSecret = clientSecret
      End Sub

      Public Property BaseUri() As String
         Get
            Return _baseUri
         End Get
         Set(ByVal value As String)
            ' All trailing slashes are trimmed, so "base//" is stored as "base".
            _baseUri = value.TrimEnd("/"c)
         End Set
      End Property
      ''' <summary>
      ''' This field and the two below are stored exactly as set, but each read returns them passed
      ''' through Utility.xx_uncryptHigh, so a value read back need not equal the one assigned.
      ''' </summary>
      Private m_ClientId As String
      Public Property ClientId() As String
         Get
            Return Utility.xx_uncryptHigh(m_ClientId)
         End Get
         Set(ByVal value As String)
            m_ClientId = value
         End Set
      End Property
      Private m_RedirectUri As String
      Public Property RedirectUri() As String
         Get
            Return Utility.xx_uncryptHigh(m_RedirectUri)
         End Get
         Set(ByVal value As String)
            m_RedirectUri = value
         End Set
      End Property
      Private m_ClientSecret As String
      Public Property ClientSecret() As String
         Get
            Return Utility.xx_uncryptHigh(m_ClientSecret)
         End Get
         Set(ByVal value As String)
            m_ClientSecret = value
         End Set
      End Property
   End Class
End Namespace
