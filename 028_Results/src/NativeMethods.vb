Friend Module NativeMethods
    ''' <summary>
    ''' Windows sends this message to every window registered through AddClipboardFormatListener
    ''' when the clipboard contents change.
    ''' </summary>
    Public Const WM_CLIPBOARDUPDATE As Integer = &H31D ' 797

    ''' <summary>
    ''' Registers the specified window to receive notifications when the contents of
    ''' the clipboard are updated.
    ''' </summary>
    ''' <param name="hwnd">The window to receive notifications</param>
    ''' <returns>Non-zero on success, zero on failure</returns>
    Public Declare Function AddClipboardFormatListener Lib "user32" (ByVal hwnd As IntPtr) As Boolean

    ''' <summary>
    ''' Changes the parent window of the specified child window.
    ''' </summary>
    ''' <param name="hWndChild">Handle to the child window.</param>
    ''' <param name="hWndNewParent">Handle to the new parent window.</param>
    ''' <returns>The return value is a handle to the previous parent window</returns>
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr

    ''' <summary>
    ''' Using -3 as a parent makes a window message-only. It is a field rather than a Const because
    ''' IntPtr cannot be a constant.
    ''' </summary>
    Public HWND_MESSAGE As New IntPtr(-3)
End Module
