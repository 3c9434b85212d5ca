''' <summary>
''' A case-insensitive store of string values, built on a VB Collection of clsSessionItem objects
''' keyed by name. Reading a missing key yields Nothing, and assigning to a missing key adds a new
''' item.
''' </summary>
Public Class clsSessionItem
    Public Value As String	 'Value of session item
    Public Name As String	'  Name of session item
End Class
Public Class clsSession
    Public m_colSession As New Collection

    Default Public Property Value(ByVal v_strKey As String)
        Get
            ' A missing key raises an error that is swallowed here, which leaves the return value
            ' as Nothing.
            On Error GoTo skip_error
            Value = CType(m_colSession.Item(v_strKey), Object).Value
            On Error GoTo 0
            Exit Property
skip_error:
            On Error GoTo 0
        End Get
        Set(ByVal Value)
            On Error GoTo skip_error
            CType(m_colSession.Item(v_strKey), Object).Value = Value
            On Error GoTo 0
            Exit Property
skip_error:
            On Error GoTo 0
            ' Reached only when the key is absent: a new item is added, with the value converted
            ' to String.
            Dim colSessionItem As New clsSessionItem
            colSessionItem.Value = CType(Value, String)
            colSessionItem.Name = v_strKey
            m_colSession.Add(colSessionItem, colSessionItem.Name)
        End Set
    End Property
    Public Sub Remove(ByVal v_strKey As String)
        Dim lngCount As Integer
        Dim lngCnt As Integer

        v_strKey = UCase(v_strKey)
        lngCount = m_colSession.Count
        For lngCnt = 1 To lngCount
            ' Names are compared in upper case and only the first match is removed; Exit For ends
            ' the loop before the shortened collection's indexes matter.
            If UCase(CType(m_colSession.Item(lngCnt), Object).Name) = v_strKey Then
                m_colSession.Remove(lngCnt)
                Exit For
            End If
        Next lngCnt
    End Sub
End Class
