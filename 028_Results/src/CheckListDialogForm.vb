''' <summary>
''' A check list dialog: lblHead says what to pick and CheckedListBox holds the items. All and None
''' tell whether every item or no item was left checked when OK was pressed.
''' </summary>
Public Class CheckListDialogForm
    Inherits System.Windows.Forms.Form

    Public lblHead As New Label With {.AutoSize = True}
    Public CheckedListBox As New CheckedListBox With {.Width = 300, .Height = 240, .CheckOnClick = True}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public ReadOnly Property All As Boolean
        Get
            Return CheckedListBox.CheckedItems.Count = CheckedListBox.Items.Count
        End Get
    End Property

    Public ReadOnly Property None As Boolean
        Get
            Return CheckedListBox.CheckedItems.Count = 0
        End Get
    End Property

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdOK, cmdCancel})
        panel.Controls.AddRange({lblHead, CheckedListBox, buttons})
        Controls.Add(panel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

End Class
