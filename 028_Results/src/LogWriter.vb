''' <summary>
''' StreamWriter that records its last write time, set at construction and refreshed by
''' WriteLineChecked before each line; other Write calls leave it unchanged.
''' </summary>
Public Class LogWriter : Inherits System.IO.StreamWriter

  Private _lastWrite As New DateTime
  Public Function GetLastWrite() As DateTime
    Return _lastWrite
  End Function

  Public Sub New(ByVal [file] As String, ByVal append As Boolean, ByVal encoding As System.Text.Encoding, ByVal bufferSize As Integer)
    MyBase.New([file], append, encoding, bufferSize)
    _lastWrite = DateTime.Now
  End Sub

  Public Sub WriteLineChecked(ByVal value As String)
    _lastWrite = DateTime.Now
    MyBase.WriteLine(value)
  End Sub

End Class
