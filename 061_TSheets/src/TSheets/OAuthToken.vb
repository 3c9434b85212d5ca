Imports System.Web
Imports Newtonsoft.Json

Namespace TSheets
   Public Class OAuthToken
      Private m_access_token As String
      Public Property access_token() As String
         Get
            Return m_access_token
         End Get
         Set(ByVal value As String)
            m_access_token = value
         End Set
      End Property
      Private m_expires_in As	Integer
      Public Property expires_in() As Integer
         Get
            Return m_expires_in
         End Get
         Set(ByVal value As Integer)
            m_expires_in = value
         End Set
      End Property
      Private m_token_type As String
      Public Property token_type() As String
         Get
            Return m_token_type
         End Get
         Set(ByVal value As String)
            m_token_type = value
         End Set
      End Property
      Private m_scope As String
      Public Property scope() As String
         Get
            Return m_scope
         End Get
         Set(ByVal value As String)
            m_scope = value
         End Set
      End Property
      Private m_refresh_token As String
      Public Property refresh_token() As String
         Get
            Return m_refresh_token
         End Get
         Set(ByVal value As String)
            m_refresh_token = value
         End Set
      End Property
      Private m_user_id As String
      Public Property user_id() As String
         Get
            Return m_user_id
         End Get
         Set(ByVal value As String)
            m_user_id = value
         End Set
      End Property
      Private m_client_url As String
      ''' <summary>
      ''' domain to make API calls to
      ''' </summary>
      Public Property client_url() As String
         Get
            Return m_client_url
         End Get
         Set(ByVal value As String)
            m_client_url = value
         End Set
      End Property
      Private m_issued As Date
      Public Property issued() As Date
         Get
            Return m_issued
         End Get
         Set(ByVal value As Date)
            m_issued = value
         End Set
      End Property

      ''' <summary>
      ''' Values are mapped to properties by name; if the JSON has no issued value, issued keeps the
      ''' default Date.
      ''' </summary>
      Public Shared Function FromJson(ByVal jsonData As String) As OAuthToken
         Return JsonConvert.DeserializeObject(Of OAuthToken)(jsonData)
      End Function

      Public Function ToJson() As String
         Return JsonConvert.SerializeObject(Me)
      End Function

      ''' <summary>
      ''' The refresh point is 604800 seconds before expiry. With expires_in = 5184000, that is
      ''' issued + 4579200 seconds, or issued + 53 days. When expires_in is below 604800 the span is
      ''' negative, so the token is due as soon as issued has passed, and with a default issued the
      ''' addition throws. issued is compared with UtcNow, so it has to hold a UTC time.
      ''' </summary>
      Public Function NeedsRefresh() As Boolean
         Dim refreshTime As Date = issued + New TimeSpan(0, 0, 0, expires_in - 604800)
         Return Date.UtcNow >= refreshTime
      End Function
   End Class
End Namespace
