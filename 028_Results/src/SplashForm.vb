''' <summary>
''' Fills the splash labels from the license and version values in Program.Sys, then repaints at
''' once so the text shows while the caller keeps working; any key press closes the form.
''' </summary>
Friend Class SplashForm

    Public Sub ShowSplashInfo()
        lblLicensedTo.Visible = False
        lblLicense.Visible = True
        lblVersion.Visible = False
        lblSerial.Visible = True
        lblVersion.Text = Program.Sys.LIC_TypeName & " " & Program.Sys.EXE_FullVersion
        ' This reuses the version text built on the line above, so that line must run first. A
        ' blank or all-space serial shows "-Not Available-".
        lblSerial.Text = "S/N: " & IIf(Len(Trim(Program.Sys.LIC_Serial)) > 0, Program.Sys.LIC_Serial, "-Not Available-") & "  " & lblVersion.Text
        ' The line feed goes in only when both company and name are non-blank, so one of them
        ' alone leaves no empty line.
        lblLicense.Text = WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)) & IIf(Len(Trim(Program.Sys.LIC_RegName)) > 0 And Len(Trim(Program.Sys.LIC_RegCompany)) > 0, ControlChars.Lf, "") & WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegName))
        Refresh()
        ' Handling pending messages lets the splash paint before control returns to the caller.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub Frame1_Click()
        Me.Close()
    End Sub

    Private Sub SplashForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Me.Close()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
