''' <summary>
''' Asks which field the Find Duplicates search of contacts and associates compares. SelectedFields
''' is the chosen field's caption (e.g. "Display Name"), which the data centres match in upper case.
''' </summary>
Public Class SelectDuplicateForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstFields As New ListBox With {.Width = 260, .Height = 150}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public ReadOnly Property SelectedFields As String
        Get
            Return CStr(lstFields.SelectedItem)
        End Get
    End Property

    Public Sub New()
        Text = "Find Duplicates"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        lstFields.Items.AddRange({"Display Name", "First and Last Name", "Phonetic First and Last Name", "Company Name",
                                  "Phonetic Company Name", "Address Line 1 and City Name", "Primary Email Address", "Work Phone Number", "Home Phone Number"})
        lstFields.SelectedIndex = 0
        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdOK, cmdCancel})
        panel.Controls.AddRange({New Label With {.Text = "Find records with the same:", .AutoSize = True}, lstFields, buttons})
        Controls.Add(panel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

End Class
