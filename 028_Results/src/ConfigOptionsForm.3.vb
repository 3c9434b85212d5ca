' Event handlers for the configuration options form. A changed database type or trusted-connection
' setting re-runs SetSQL. Text typed into the start-time or slot-duration combo that is not in its
' list is reverted. The two Outlook checkboxes are kept mutually exclusive and switch the
' dependent mail controls on or off. chkUseResultsEMailForm.Tag carries that box's checked state
' across an Outlook off-then-on toggle.
Imports Infragistics.Win.UltraWinEditors
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly Property TimeFormat As String
        Get
            Dim ShortTimeFmt = CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
            ' Removes the seconds token if the culture's short time pattern has one. Only the
            ' exact text "ss" is dropped, together with one separator directly before it.
            ShortTimeFmt = Regex.Replace(ShortTimeFmt, "[^\w\s]?ss", String.Empty)
            ' For a pattern of h:mm:ss tt the result is h:mm tt; a pattern without ss is returned
            ' unchanged.
            Return ShortTimeFmt
        End Get
    End Property

    Private Sub cboDBTypeName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDBTypeName.SelectedIndexChanged

        SetSQL()

    End Sub

    Private Sub cboStartTime_ItemNotInList(sender As Object, e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cboStartTime.ItemNotInList, cboCalendarTimeSlotDuration.ItemNotInList
        ' Both combos share this handler, so sender is used late-bound to put back the last valid
        ' text of whichever one raised it.
        sender.Text = e.LastValidValue
    End Sub

    Private Sub chkLoginWindowsUserID_CheckStateChanged(sender As Object, e As EventArgs) Handles chkLoginWindowsUserID.CheckStateChanged

    End Sub
    Private Sub chkSQLServerTrusted_CheckStateChanged(sender As Object, e As System.EventArgs) Handles chkSQLServerTrusted.CheckStateChanged
        SetSQL()
    End Sub

    Private Sub chkUseOutLook_CheckStateChanged(sender As Object, e As EventArgs) Handles chkUseOutlook.CheckStateChanged, chkUseOutlook64.CheckStateChanged

        Dim chkBox = DirectCast(sender, Windows.Forms.CheckBox)

        'Uncheck the other outlook and set checkboxes accordingly
        If chkBox.Checked Then
            ' The 64-bit box is told apart only by "64" in its Name. Unchecking the other box
            ' raises this handler again for it, running the Else branch first; the code below then
            ' re-enables everything.
            If InStr(chkBox.Name, "64") > 0 Then
                chkUseOutlook.Checked = False
            Else
                chkUseOutlook64.Checked = False
            End If
        End If

        frmOutlookDefaults.Enabled = chkBox.Checked

        'Correct default email login location and checkboxes
        If chkBox.Checked Then
            cboDefaultOutlookDB.Value = Program.Sys.Configuration.MailFolderNumber
            chkScanAllMailFolders.Enabled = True
            chkUseResultsEMailForm.Checked = chkUseResultsEMailForm.Tag
            cboDefaultOutlookDB.Enabled = True
            ctlIntBoxMailSubFolders.Enabled = True
            chkLogonUI.Enabled = True
        Else
            chkScanAllMailFolders.Enabled = False
            chkScanAllMailFolders.CheckState = Windows.Forms.CheckState.Unchecked

            chkUseResultsEMailForm.Tag = chkUseResultsEMailForm.Checked
            chkUseResultsEMailForm.Checked = False

            cboDefaultOutlookDB.Enabled = False
            ctlIntBoxMailSubFolders.Enabled = False
            chkLogonUI.Enabled = False
            chkLogonUI.CheckState = Windows.Forms.CheckState.Unchecked

            frmInternalDefaults.Enabled = False
        End If


    End Sub

End Class
