''' <summary>
''' The standard search panel of the invoice line items data centre.
''' </summary>
Public Class OrdersDetailSearchControl
    Inherits BaseSearchControl

    Friend WithEvents LineItemIDTextBox As New TextBox
    Friend WithEvents InvoiceIDTextBox As New TextBox
    Friend WithEvents CustomerNameTextBox As New TextBox
    Friend WithEvents ProductCodeTextBox As New TextBox
    Friend WithEvents DescriptionTextBox As New TextBox
    Friend WithEvents OrderedTextBox As New TextBox
    Friend WithEvents ShippedTextBox As New TextBox
    Friend WithEvents UnitPriceTextBox As New TextBox
    Friend WithEvents TotalPriceTextBox As New TextBox
    Friend WithEvents SalesRepComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo

    Public Sub New()
        AddSearchField("Line Item ID:", LineItemIDTextBox)
        AddSearchField("Invoice ID:", InvoiceIDTextBox)
        AddSearchField("Customer:", CustomerNameTextBox)
        AddSearchField("Product Code:", ProductCodeTextBox)
        AddSearchField("Description:", DescriptionTextBox)
        AddSearchField("Ordered:", OrderedTextBox)
        AddSearchField("Shipped:", ShippedTextBox)
        AddSearchField("Unit Price:", UnitPriceTextBox)
        AddSearchField("Total Price:", TotalPriceTextBox)
        AddSearchField("Sales Rep:", SalesRepComboBox)
        FillLookupCombo(SalesRepComboBox, UsersLookupSQL, "UserID")
        ResetFields()
        RENVARELType = RENVAREL.RENVARELType.OrdersDetail
    End Sub

    Public Overrides Sub ResetFields()
        ClearSearchFields()
    End Sub

End Class
