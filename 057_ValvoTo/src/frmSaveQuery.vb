''' <summary>
''' Asks for the name under which the query builder saves the current query. A new name saves a
''' new query; the current name replaces the saved one.
''' </summary>
Public Class frmSaveQuery
    Inherits Form
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public QBParent As ctlQueryBuilder
    Public SearchOnly As Boolean
    Public QueryID As String = ""
    Public QueryRowID As Long
    Public TableNumber As Long
    Private txtName As New TextBox With {.Location = New Point(10, 30), .Width = 260}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(110, 60)}
    Private WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(195, 60)}

    Public Sub New()
        Size = New Size(300, 130)
        FormBorderStyle = FormBorderStyle.FixedDialog
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Name:", .Location = New Point(10, 10)}, txtName, cmdOK, cmdCancel})
    End Sub

    Private Sub frmSaveQuery_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = IIf(SearchOnly, "Save Named Search", "Save Query")
        txtName.Text = QueryID
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim strName As String = Trim(txtName.Text)
        If Len(strName) = 0 Then
            MsgBox("Please enter a name!", vbExclamation, Text)
            Exit Sub
        End If
        If strName <> QueryID Then QueryRowID = 0
        QBParent.SelectSave(strName, QueryRowID)
        QBParent.WhereSave(QueryRowID)
        QBParent.QueryID(QueryRowID) = strName
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
