''' <summary>
''' Holds one list row as nine string columns plus an index, ID and attached object, and the default
''' indexed property lets callers reach Column1 to Column9 by position, e.g. row(3) reads or writes
''' Column3.
''' </summary>
Public Class ListRow
    Public Property Index As Integer
    Public Property ID As Integer
    Public ItemData As Object
    Public Property Column1 As String
    Public Property Column2 As String
    Public Property Column3 As String
    Public Property Column4 As String
    Public Property Column5 As String
    Public Property Column6 As String
    Public Property Column7 As String
    Public Property Column8 As String
    Public Property Column9 As String

    ''' <summary>
    ''' Positions are 1-based, so 0 does not address Column1.
    ''' </summary>
    Default Public Property Column(v_intIndex As Integer) As Object
        Get
            Select Case v_intIndex
                Case 1
                    Return Me.Column1
                Case 2
                    Return Me.Column2
                Case 3
                    Return Me.Column3
                Case 4
                    Return Me.Column4
                Case 5
                    Return Me.Column5
                Case 6
                    Return Me.Column6
                Case 7
                    Return Me.Column7
                Case 8
                    Return Me.Column8
                Case 9
                    Return Me.Column9
                ' Any position outside 1 to 9 yields the Integer -1 rather than a string, so
                ' callers should check the type before treating the result as text.
                Case Else
                    Return -1
            End Select
        End Get
        Set(value As Object)
            ' Writes to positions outside 1 to 9 have no Case Else and change nothing.
            Select Case v_intIndex
                Case 1
                    ' CStr turns the value into text, so assigning 42 stores "42".
                    Me.Column1 = CStr(value)
                Case 2
                    Me.Column2 = CStr(value)
                Case 3
                    Me.Column3 = CStr(value)
                Case 4
                    Me.Column4 = CStr(value)
                Case 5
                    Me.Column5 = CStr(value)
                Case 6
                    Me.Column6 = CStr(value)
                Case 7
                    Me.Column7 = CStr(value)
                Case 8
                    Me.Column8 = CStr(value)
                Case 9
                    Me.Column9 = CStr(value)
            End Select
        End Set
    End Property
End Class
