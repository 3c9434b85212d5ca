''' <summary>
''' Shows version and license details in labels that are filled once when the form loads, and opens
''' contact links through the shell's registered protocol handlers.
''' </summary>
Public Class ProductInformation

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The shell opens whichever mail client is registered for mailto; with none, Process.Start
        ' throws.
        System.Diagnostics.Process.Start("mailto:support@helpdesk.example")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Digits match the link text without its dots; keep both in step.
        System.Diagnostics.Process.Start("callto:5550100100")
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ' Like the other call link, this depends on a handler registered for callto; without one,
        ' Process.Start throws.
        System.Diagnostics.Process.Start("callto:5550100199")
    End Sub

    Private Sub ProductInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VersionText.Text = Application.ProductVersion
        SerialNumberText.Text = Sys.LIC_Serial
        UserCountText.Text = CStr(Sys.LIC_UsersCountMax)
        ' This is read once at load, so the logged-on count stays fixed while the form is open.
        LoggedInText.Text = CStr(LIC_GetUsersLoggedOn())
        ProductEditionText.Text = Sys.LIC_TypeName
        CustomEditionText.Text = If(isIntuitFENMEDOR, "Intuit FENMEDOR", "None")
        ' The end year comes from the local clock at load time, so the range ends with the current
        ' year.
        lblCopyrightStatement.Text = "Copyright © 2002-" + CStr(Date.Now.Year) + " Fabrikam Corp."
    End Sub
End Class
