''' <summary>
''' The standard search panel of the activities data centre. Double-clicking the contact ID or project code
''' box asks the data centre to pick one (ContactIDButtonClicked, ProjectCodeButtonClicked).
''' </summary>
Public Class ActivitiesSearchControl
    Inherits BaseSearchControl

    Public Event ContactIDButtonClicked(sender As ActivitiesSearchControl, e As EventArgs)
    Public Event ProjectCodeButtonClicked(sender As ActivitiesSearchControl, e As EventArgs)

    Friend WithEvents IDTextBox As New TextBox
    Friend WithEvents ContactIDTextBox As New TextBox
    Friend WithEvents ProjectCodeTextBox As New TextBox
    Friend WithEvents TypeComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UserNameComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents DateAfterUCC As New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateBeforeUCC As New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents ForTheNextNUD As New NumericUpDown
    Friend WithEvents NotesTextBox As New TextBox
    Friend WithEvents PendingOnlyCheckBox As New CheckBox
    Friend WithEvents InvoicedOnlyCheckBox As New CheckBox
    Friend WithEvents BeforeTodayCheckBox As New CheckBox

    Public Sub New()
        AddSearchField("ID:", IDTextBox)
        AddSearchField("Contact ID:", ContactIDTextBox)
        AddSearchField("Project Code:", ProjectCodeTextBox)
        AddSearchField("Type:", TypeComboBox)
        AddSearchField("User:", UserNameComboBox)
        AddSearchField("Date After:", DateAfterUCC)
        AddSearchField("Date Before:", DateBeforeUCC)
        AddSearchField("For the next (days):", ForTheNextNUD)
        AddSearchField("Notes:", NotesTextBox)
        AddSearchField("Pending only", PendingOnlyCheckBox)
        AddSearchField("Invoiced only", InvoicedOnlyCheckBox)
        AddSearchField("Before today", BeforeTodayCheckBox)
        FillLookupCombo(TypeComboBox, "SELECT Code, Description FROM Lookup_ActivityTypes ORDER BY PrintSequence, Code", "Code")
        FillLookupCombo(UserNameComboBox, UsersLookupSQL, "UserID")
        ResetFields()
        RENVARELType = RENVAREL.RENVARELType.Activities
    End Sub

    Public Overrides Sub ResetFields()
        ClearSearchFields()
    End Sub

    ''' <summary>
    ''' Preselects the current user's ID in the user combo.
    ''' </summary>
    Public Sub SetMy()
        SetSelectedRow(UserNameComboBox, Program.Security.ProperUserID, 0)
    End Sub

    Private Sub ContactIDTextBox_DoubleClick(sender As Object, e As EventArgs) Handles ContactIDTextBox.DoubleClick
        RaiseEvent ContactIDButtonClicked(Me, e)
    End Sub

    Private Sub ProjectCodeTextBox_DoubleClick(sender As Object, e As EventArgs) Handles ProjectCodeTextBox.DoubleClick
        RaiseEvent ProjectCodeButtonClicked(Me, e)
    End Sub

End Class
