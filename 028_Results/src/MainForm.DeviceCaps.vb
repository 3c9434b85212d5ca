Partial Class MainForm

    ''' <summary>
    ''' The screen heights that the DPI check asks the desktop device context for: VERTRES (10) and
    ''' DESKTOPVERTRES (117). .NET gives the primary screen's height in pixels for both.
    ''' </summary>
    Private Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
        Return Screen.PrimaryScreen.Bounds.Height
    End Function

End Class
