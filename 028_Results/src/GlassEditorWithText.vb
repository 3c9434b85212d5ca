' Supplies an editor whose text box is a GlassEmbeddableTextBox, created on first access and also
' stored in the base class's private field so base code shares it.
Imports Infragistics.Win

Public Class GlassEditorWithText
    Inherits EditorWithText
    Private _textBox As EmbeddableTextBox


    Public Overrides ReadOnly Property TextBox As EmbeddableTextBox
        Get
            If _textBox Is Nothing Then
                _textBox = New GlassEmbeddableTextBox(Me)
                Dim t As Type = GetType(EditorWithText)
                ' If no private instance field named textBox exists, m is Nothing and SetValue
                ' throws.
                Dim m As System.Reflection.FieldInfo = t.GetField("textBox", (System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.GetField))
                m.SetValue(Me, _textBox)
            End If
            Return _textBox
        End Get
    End Property

End Class
