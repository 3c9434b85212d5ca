Namespace TSheets
''' <summary>
''' Interface that can be used to access, set, or update the Access and Refresh Tokens. Not required for OAuth but required for OAuth2.
''' </summary>
Public Interface IOAuth2

	Function GetAccessToken() As String
	''' <summary>
	''' The access token can be set here; the refresh token is only read.
	''' </summary>
	Sub SetAccessToken(ByVal accessToken As String)
	Function GetRefreshToken() As String

End Interface

End Namespace
