Imports Infragistics.Win

''' <summary>
''' The in-place text box of GlassEditorWithText. It paints its own background, so the ribbon's glass
''' shows through around the text while the tool is edited.
''' </summary>
Public Class GlassEmbeddableTextBox
    Inherits EmbeddableTextBox

    Public Sub New(ByVal owner As EditorWithText)
        MyBase.New(owner)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

End Class
