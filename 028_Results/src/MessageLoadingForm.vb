' Switches to a wait cursor once the form is shown and puts the default cursor back when it
' closes.
Partial Friend Class MessageLoadingForm

    '*****************************************************************
    ' Form/Module: Messages.frm
    '
    ' Description: This form contains
    '   messages associated with the database interfaces
    '
    '*****************************************************************

    Private Sub MessageLoadingForm_FormClosing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.FormClosing

        ' Undoes the wait cursor set in the Shown handler.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub MessageLoadingForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Handles pending window messages now, so the form paints and the wait cursor shows at
        ' once.
        System.Windows.Forms.Application.DoEvents()

    End Sub

End Class
