''' <summary>
''' The standard search panel of the contact associates data centre.
''' </summary>
Public Class AssociatesSearchControl
    Inherits BaseSearchControl

    Friend WithEvents IDTextBox As New TextBox
    Friend WithEvents ContactIDTextBox As New TextBox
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
    Friend WithEvents RemarksTextBox As New TextBox
    Friend WithEvents NotesTextBox As New TextBox
    Friend WithEvents UpdatedAfterUCC As New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents PhoneticCheckBox As New CheckBox

    Public Sub New()
        AddSearchField("Associate ID:", IDTextBox)
        AddSearchField("Contact ID:", ContactIDTextBox)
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
        AddSearchField("Remarks:", RemarksTextBox)
        AddSearchField("Notes:", NotesTextBox)
        AddSearchField("Updated After:", UpdatedAfterUCC)
        AddSearchField("Phonetic search", PhoneticCheckBox)
        FillLookupCombo(TypeComboBox, "SELECT Code, Description FROM Lookup_ContactTypes ORDER By Code", "Code")
        ResetFields()
        RENVARELType = RENVAREL.RENVARELType.Associates
    End Sub

    Public Overrides Sub ResetFields()
        ClearSearchFields()
    End Sub

End Class
