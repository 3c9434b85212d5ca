''' <summary>
''' The "F" (first letter) and "P" (proper) case styles of a RefColumn's CUCase.
''' </summary>
Public Class clsProperCase
  ''' <summary>
  ''' First only: upper-cases the first letter. Otherwise every word's first letter, a word starting
  ''' after a space, an apostrophe or "Mc". Other letters keep their case.
  ''' </summary>
  Public Function properSentence(ByVal v_strText As String, ByVal v_blnFirstOnly As Boolean) As String
    Dim chars() As Char = (v_strText & "").ToCharArray()
    Dim i As Integer
    For i = 0 To chars.Length - 1
      If i = 0 OrElse (Not v_blnFirstOnly AndAlso (chars(i - 1) = " "c OrElse chars(i - 1) = "'"c OrElse (i > 1 AndAlso chars(i - 2) = "M"c AndAlso chars(i - 1) = "c"c))) Then
        chars(i) = Char.ToUpper(chars(i))
      End If
    Next
    Return New String(chars)
  End Function
End Class
