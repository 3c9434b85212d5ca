''' <summary>
''' Dialog that edits a grid column: the caller sets the public fields, Form_Load shows them, and
''' after closing the caller reads them back only if OK2Save is True.
''' </summary>
Public Class frmGridsFields
    Public ColumnTitle As String
    Public ColumnSize As Int64
    Public WebLink As String
    Public OK2Save As Boolean

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        OK2Save = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        OK2Save = True
        ColumnTitle = Me.txtSLabel.Text
        ColumnSize = CLng(Me.dblCSize.Value)
        WebLink = IIf(chkWebLink.Checked, "Y", "N")
        Me.Close()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reset here so that closing the window any way other than OK counts as cancel.
        OK2Save = False
        Me.txtSLabel.Text = ColumnTitle
        Me.dblCSize.Value = CDec(ColumnSize)
        ' Any value except "N" checks the box.
        chkWebLink.Checked = (WebLink <> "N")
    End Sub
End Class
