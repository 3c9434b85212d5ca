''' <summary>
''' Parsing helpers for derived serializable items: each converts an object through its ToString
''' text, returning an empty nullable Date or Integer when that text does not parse and the raw text
''' for strings.
''' </summary>
<Serializable()> Public Class BaseItem
    Protected Sub New()
    End Sub

    Protected Shared Function LoadDate(ByVal item As Object) As Date?

        Dim tempDate As Date
        If Not Date.TryParse(item.ToString, tempDate) Then
            Return New Date?
        End If
        Return New Date?(tempDate)
    End Function

    Protected Shared Function LoadInteger(ByVal item As Object) As Integer?
        Dim tempInteger As Integer
        If Not Integer.TryParse(item.ToString, tempInteger) Then
            Return New Integer?
        End If
        Return New Integer?(tempInteger)
    End Function

    Protected Shared Function LoadString(ByVal item As Object) As String
        Return item.ToString
    End Function

End Class
