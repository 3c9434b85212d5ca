Friend Class ProxyForm

    ''' <summary>
    ''' Closes without writing, so the stored proxy string stays unchanged.
    ''' </summary>
    Private Sub cmdCancel_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' User string 5 must match the slot read in ProxyForm_Load, or the saved proxy will not
    ''' reappear.
    ''' </summary>
    Private Sub cmdClose_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        ' save contents of form into pertinent User Strings
        LFileMain.SetUserString(5, Trim(txtProxyServer.Text))
        ' close the form 
        Me.Close()

    End Sub

    Private Sub ProxyForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.CenterToScreen()   ' screen form centered on screen
        ' populate form with contents of pertinent User Strings
        Me.txtProxyServer.Text = LFileMain.GetUserString(5)

    End Sub
End Class
