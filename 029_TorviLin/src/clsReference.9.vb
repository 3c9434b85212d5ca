' Finds the control stored against a grid column by scanning the two-dimensional arrFieldProp
' table for the row whose column 10 matches the requested column.
Imports VALROTIA_Controls.clsDynamicGrid.DynamicGridEventArgs
Imports VALROTIA_Controls.clsDynamicGrid
Imports VALROTIA_Controls.ctlDynamicGrid
Imports System.Windows.Forms
Imports VALROTIA_Controls.clsDynamicGrid.DynamicGridValidationEventArgs
Imports ValvoTo

Partial Public Class clsReference
    Function GetControl(v_lngCol_D As Long)
        Dim v_objControl = Nothing
        Dim i As Integer
        ' The first matching row wins; if none matches, Nothing is returned.
        For i = 0 To UBound(arrFieldProp, 1)
            If arrFieldProp(i, 10) = v_lngCol_D Then
                v_objControl = arrFieldProp(i, 44)
                Exit For
            End If
        Next
        Return v_objControl
    End Function

End Class
