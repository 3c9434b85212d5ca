''' <summary>
''' The standard search panel of the contacts data centre. Double-clicking the categories or product
''' box asks the data centre to pick them (GroupButtonClicked, ProductOrderedButtonClicked).
''' </summary>
Public Class ContactsSearchControl
    Inherits BaseSearchControl

    Public Event GroupButtonClicked(sender As ContactsSearchControl, e As EventArgs)
    Public Event ProductOrderedButtonClicked(sender As ContactsSearchControl, e As EventArgs)

    Friend WithEvents IDTextBox As New TextBox
    Friend WithEvents FirstNameTextBox As New TextBox
    Friend WithEvents LastNameTextBox As New TextBox
    Friend WithEvents CompanyTextBox As New TextBox
    Friend WithEvents DisplayNameTextBox As New TextBox
    Friend WithEvents PhoneTextBox As New TextBox
    Friend WithEvents FullAddressTextBox As New TextBox
    Friend WithEvents StateTextBox As New TextBox
    Friend WithEvents ZipTextBox As New TextBox
    Friend WithEvents EmailTextBox As New TextBox
    Friend WithEvents TypeComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents SourceComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents RemarksTextBox As New TextBox
    Friend WithEvents NotesTextBox As New TextBox
    Friend WithEvents ReferredByTextBox As New TextBox
    Friend WithEvents RepComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents TerritoryComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UpdatedAfterUCC As New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents GroupTextBox As New TextBox
    Friend WithEvents ProductOrderedTextBox As New TextBox
    Friend WithEvents cbxNoActivities As New CheckBox
    Friend WithEvents nudActivities As New NumericUpDown
    Friend WithEvents cbxNoQuotes As New CheckBox
    Friend WithEvents nudQuotes As New NumericUpDown
    Friend WithEvents cbxNoSalesOrders As New CheckBox
    Friend WithEvents nudSalesOrders As New NumericUpDown
    Friend WithEvents cbxNoInvoices As New CheckBox
    Friend WithEvents nudInvoices As New NumericUpDown
    Friend WithEvents ExAssociatesCheckBox As New CheckBox
    Friend WithEvents PhoneticCheckBox As New CheckBox

    Public Sub New()
        AddSearchField("Contact ID:", IDTextBox)
        AddSearchField("First Name:", FirstNameTextBox)
        AddSearchField("Last Name:", LastNameTextBox)
        AddSearchField("Company:", CompanyTextBox)
        AddSearchField("Display Name:", DisplayNameTextBox)
        AddSearchField("Phone:", PhoneTextBox)
        AddSearchField("Address:", FullAddressTextBox)
        AddSearchField("State:", StateTextBox)
        AddSearchField("Zip:", ZipTextBox)
        AddSearchField("E-mail:", EmailTextBox)
        AddSearchField("Type:", TypeComboBox)
        AddSearchField("Source:", SourceComboBox)
        AddSearchField("Remarks:", RemarksTextBox)
        AddSearchField("Notes:", NotesTextBox)
        AddSearchField("Referred By ID:", ReferredByTextBox)
        AddSearchField("Rep./Assigned:", RepComboBox)
        AddSearchField("Territory:", TerritoryComboBox)
        AddSearchField("Updated After:", UpdatedAfterUCC)
        AddSearchField("Categories:", GroupTextBox)
        AddSearchField("Product Ordered:", ProductOrderedTextBox)
        AddSearchField("No activities in (days):", cbxNoActivities)
        AddSearchField("", nudActivities)
        AddSearchField("No quotes in (days):", cbxNoQuotes)
        AddSearchField("", nudQuotes)
        AddSearchField("No sales orders in (days):", cbxNoSalesOrders)
        AddSearchField("", nudSalesOrders)
        AddSearchField("No invoices in (days):", cbxNoInvoices)
        AddSearchField("", nudInvoices)
        AddSearchField("Exclude associates", ExAssociatesCheckBox)
        AddSearchField("Phonetic search", PhoneticCheckBox)
        FillLookupCombo(TypeComboBox, "SELECT Code, Description FROM Lookup_ContactTypes ORDER By Code", "Code")
        FillLookupCombo(SourceComboBox, "SELECT Code, Description FROM Lookup_ContactSources WHERE (EXCLUDEFROMLIST <> 'Y' OR EXCLUDEFROMLIST Is Null) ORDER By Code", "Code")
        FillLookupCombo(RepComboBox, UsersLookupSQL, "UserID")
        FillLookupCombo(TerritoryComboBox, "SELECT Code, Description FROM Lookup_Territories ORDER By Code", "Code")
        ResetFields()
        RENVARELType = RENVAREL.RENVARELType.Contacts
    End Sub

    Public Overrides Sub ResetFields()
        ClearSearchFields()
    End Sub

    ''' <summary>
    ''' Preselects the current user's ID in the user combo.
    ''' </summary>
    Public Sub SetMy()
        SetSelectedRow(RepComboBox, Program.Security.ProperUserID, 0)
    End Sub

    Private Sub GroupTextBox_DoubleClick(sender As Object, e As EventArgs) Handles GroupTextBox.DoubleClick
        RaiseEvent GroupButtonClicked(Me, e)
    End Sub

    Private Sub ProductOrderedTextBox_DoubleClick(sender As Object, e As EventArgs) Handles ProductOrderedTextBox.DoubleClick
        RaiseEvent ProductOrderedButtonClicked(Me, e)
    End Sub

End Class
