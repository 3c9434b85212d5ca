''' <summary>
''' Attribute that records an INI parameter name as a public string.
''' </summary>
Public Class INI : Inherits Attribute

    Public ParameterName As String

    Public Sub New(ByVal name As String)
        Me.ParameterName = name
    End Sub
End Class
