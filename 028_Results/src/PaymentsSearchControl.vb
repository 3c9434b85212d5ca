''' <summary>
''' Search panel for payments whose ResetFields blanks every criteria box, from the ID and invoice
''' fields to the two date bounds, so the next search starts empty.
''' </summary>
Public Class PaymentsSearchControl
    Inherits BaseSearchControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.RENVARELType = RENVAREL.RENVARELType.Payments

    End Sub

    Public Overrides Sub ResetFields()

        '********************************************************************
        '   Reset fields
        '********************************************************************

        Me.IDTextBox.Text = String.Empty
        ' The date-range controls are cleared through Text, the same way as the plain text boxes.
        Me.DateAfterUCC.Text = String.Empty
        Me.DateBeforeUCC.Text = String.Empty
        Me.InvoiceIDTextBox.Text = String.Empty
        Me.ContactIDTextBox.Text = String.Empty
        Me.DisplayNameTextBox.Text = String.Empty

    End Sub

End Class
