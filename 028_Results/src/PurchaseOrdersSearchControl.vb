Imports ResultsFramework
''' <summary>
''' The search control is a group of fields that searches for records in the database
''' </summary>
Public Class PurchaseOrdersSearchControl

    Public Sub New()
        InitializeComponent()
        Initialize()

        Me.RENVARELType = RENVAREL.RENVARELType.PurchaseOrders
    End Sub

    Public Overrides Sub ResetFields()
        IDTextBox.Text = String.Empty
        QBPOIDTextBox.Text = String.Empty
        VendorDisplayNameTextBox.Text = String.Empty
        DateAfterUCC.Text = String.Empty
        DateBeforeUCC.Text = String.Empty
        VendorIDTextBox.Text = String.Empty
        StatusComboBox.Text = String.Empty
    End Sub


    Private Sub Initialize()
        ' The empty first item gives the status a blank choice that ResetFields returns to.
        StatusComboBox.Items.Add("")
        StatusComboBox.Items.Add("Open")
        StatusComboBox.Items.Add("Closed")

        ' Runs after the items are added, so the status starts blank.
        ResetFields()
    End Sub

End Class
