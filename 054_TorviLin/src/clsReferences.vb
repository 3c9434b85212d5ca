' Finds a column's entry in the shared arrFieldProp table and returns the value held in column 44
' of that row.
Partial Public Class clsReference

    ' ********************************************************************************
    ' GetControl
    ' ********************************************************************************
    Public Function GetControl(ByVal v_lngCol_D As Long) As Object
        Dim f, m_lngTotal As Integer
        GetControl = Nothing

        ' UBound with no dimension argument gives the row bound, so the loop covers every row.
        m_lngTotal = UBound(arrFieldProp)
        For f = 0 To m_lngTotal
            ' The first matching row wins; with no match the result stays Nothing.
            If arrFieldProp(f, 10) = v_lngCol_D Then
                GetControl = arrFieldProp(f, 44)
                Exit For
            End If
        Next

    End Function

End Class
