''' <summary>
''' Adds an extension to UltraToolbarsManager that uses reflection to make in-place text tool
''' editing use a GlassEditorWithText. It finds the manager's non-public textEditor field and
''' HookEditorEvents method by name. It stores a new editor in that field, then invokes the hook
''' method with that same editor so its events are wired to the manager. It must run before any text
''' tool first enters edit mode: if the field already holds an editor, it throws instead of
''' replacing it.
''' </summary>
Friend Module UltraToolbarsManagerExtensions
    ''' <summary>
    ''' This method allows glass background support for "In-Place" text editing
    ''' </summary>
    ''' <param name="toolbarManager">The UltraToolbarsManager to add glass support to</param>
    <System.Runtime.CompilerServices.Extension()> Public Sub AddGlassSupportToTextTool(ByVal toolbarManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        Dim toolbarsManagerType As Type = GetType(Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        Dim editorField As Reflection.FieldInfo = toolbarsManagerType.GetField("textEditor",
                                                              Reflection.BindingFlags.NonPublic _
                                                                    Or Reflection.BindingFlags.Instance _
                                                                    Or Reflection.BindingFlags.GetField)


        If editorField.GetValue(toolbarManager) IsNot Nothing Then
            Throw New Exception("This must be called before the first text tool enters edit mode.")
        End If

        Dim editor As New GlassEditorWithText()
        editorField.SetValue(toolbarManager, editor)


        Dim hookEvents As Reflection.MethodInfo = toolbarsManagerType.GetMethod("HookEditorEvents",
                                                               Reflection.BindingFlags.NonPublic _
                                                                    Or Reflection.BindingFlags.Instance _
                                                                    Or Reflection.BindingFlags.InvokeMethod)
        hookEvents.Invoke(toolbarManager, New Object() {editor})
    End Sub
End Module
