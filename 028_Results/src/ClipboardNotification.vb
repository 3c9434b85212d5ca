Public NotInheritable Class ClipboardNotification
    ''' <summary>Raised when the clipboard is updated</summary>
    Public Shared Event ClipboardUpdate As EventHandler

    ''' <summary>
    ''' The shared field is initialized with the type, so listening starts the first time the class
    ''' is used.
    ''' </summary>
    Shared _form As New NotificationForm()
    Private Shared Sub OnClipboardUpdate(ByVal e As EventArgs)
        ' The event is shared, so the sender is always Nothing.
        RaiseEvent ClipboardUpdate(Nothing, e)
    End Sub

    Private Class NotificationForm
        Inherits Form
        Public Sub New()
            ' Create the window and register it as a clipboard format listener
            SetParent(Me.Handle, NativeMethods.HWND_MESSAGE)
            AddClipboardFormatListener(Me.Handle)
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = NativeMethods.WM_CLIPBOARDUPDATE Then
                OnClipboardUpdate(Nothing)
            End If
            MyBase.WndProc(m)
        End Sub
    End Class
End Class
