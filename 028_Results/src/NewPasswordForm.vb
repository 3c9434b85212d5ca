' Collects a new password typed twice and, on OK, stores it only when both entries are non-empty
' and equal after trimming and upper-casing, then closes. Load clears NewPassword first, so a
' caller reading it after the form closes gets an empty string after Cancel.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms

#End Region

Friend Class NewPasswordForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the trimmed, upper-cased password once both entries match.
    ''' </summary>
    Public NewPassword As String

    Private Sub cmdCancel_ClickEvent() Handles cmdCancel.Click

        Me.Close()
    End Sub

    Private Sub cmdOK_ClickEvent() Handles cmdOK.Click

        Dim strNewPass As String
        Dim strNewPass2 As String

        ' Upper-casing makes the comparison ignore case, so " abc" and "ABC" both become "ABC" and
        ' match.
        strNewPass = UCase(Trim(txtPassword1.Text))
        strNewPass2 = UCase(Trim(txtPassword2.Text))

		If Len(strNewPass) > 0 Then
			If Len(strNewPass2) > 0 Then
				If strNewPass = strNewPass2 Then
					NewPassword = strNewPass
					Me.Close()
				Else
					MsgBox("Passwords do not match! Please try again!", MsgBoxStyle.Exclamation, "Password Error")
					txtPassword1.Focus()
					' Selects the refocused box's text so the user's retyping replaces it.
					SendKeys.Send("{Home}+{End}")
				End If
			Else
				MsgBox("Please enter a Verification Password!", MsgBoxStyle.Exclamation, "Password Error")
				txtPassword2.Focus()
				SendKeys.Send("{Home}+{End}")
			End If
		Else
			MsgBox("Please enter a New Password!", MsgBoxStyle.Exclamation, "Password Error")
			txtPassword1.Focus()
			SendKeys.Send("{Home}+{End}")
		End If

    End Sub

    Private Sub frmNewPass_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen, at half the screen height minus half the form
        ' height.
        Me.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) / 2 - VB6.PixelsToTwipsY(Me.Height) / 2)
        Me.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / 2 - VB6.PixelsToTwipsX(Me.Width) / 2)

        NewPassword = ""

    End Sub

    Private Sub txtPassword1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword1.Enter
        ' Selects all existing text on entry, so typing overwrites it.
        txtPassword1.SelectionStart = 0
        txtPassword1.SelectionLength = Len(txtPassword1.Text)
    End Sub

    Private Sub txtPassword2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword2.Enter
        txtPassword2.SelectionStart = 0
        txtPassword2.SelectionLength = Len(txtPassword2.Text)
    End Sub
End Class
