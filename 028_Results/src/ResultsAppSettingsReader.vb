''' <summary>
''' Loads every appSettings key name into a shared set once, in the shared constructor. GetValue
''' then reads and converts a value only if its key existed at that moment; otherwise it returns the
''' caller's default.
''' </summary>
Public Class ResultsAppSettingsReader

	Private Shared appSettingsKeyMap As HashSet(Of String)

	Public Sub New()
	End Sub

	Shared Sub New()
		appSettingsKeyMap = New HashSet(Of String)()
		Dim keys() As String = System.Configuration.ConfigurationManager.AppSettings.AllKeys
		For Each key As String In keys
			appSettingsKeyMap.Add(key)
		Next
	End Sub

	Public Shared Function GetValue(ByVal key As String, ByVal type As Type, ByVal defaultValue As Object) As Object
		If appSettingsKeyMap.Contains(key) Then
			Dim reader As New System.Configuration.AppSettingsReader()
			Return reader.GetValue(key, type)
		Else
			Return defaultValue
		End If
	End Function

End Class
