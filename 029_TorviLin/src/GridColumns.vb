''' <summary>
''' Columns whose new cells are cloned from a TextCell, ComboCell or NumericCell template, as
''' GridDateColumn does for dates.
''' </summary>
Public Class GridTextColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New TextCell())
    End Sub
End Class

Public Class GridComboColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New ComboCell())
    End Sub
End Class

Public Class GridNumericColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New NumericCell())
    End Sub
End Class
