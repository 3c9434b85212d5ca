Public Class BaseSearchControl
    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Handlers receive this panel as sender, not the button, so a host can tell which search panel
    ''' raised the event.
    ''' </summary>
    Public Delegate Sub CloseEventHandler(sender As BaseSearchControl, e As EventArgs)
    Public Delegate Sub FindEventHandler(sender As BaseSearchControl, e As EventArgs)
    Public Delegate Sub ResetEventHandler(sender As BaseSearchControl, e As EventArgs)

    Public Event CloseButtonClicked As CloseEventHandler
    'Declares the Click event for Search controls
    Public Event FindButtonClicked As FindEventHandler
    'Declares the reset event for Search controls
    Public Event ResetButtonClicked As ResetEventHandler
    'Declares the RENVAREL type 
    Public RENVARELType As RENVAREL.RENVARELType


    'This will reset the current fields and turn off the grid so that the information can not be seen.
    Overridable Sub ResetFields()
    End Sub

    'This will set the selected row in the combo box based on a value passed in
    Protected Sub SetSelectedRow(comboBox As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal value As Object, Optional index As Integer = 0)


        ' Stays 0 when nothing matches, so the first row is selected instead.
        Dim rowIndex As Integer = 0

        For i As Integer = 0 To comboBox.Rows.Count - 1
            ' Comparison ignores case, so "smith" matches "SMITH"; the first matching row wins.
            If UCase(If(IsDBNull(value), "", CStr(value))) & "X" = UCase(If(IsDBNull(comboBox.Rows(i).Cells(index).Value), "", CStr(comboBox.Rows(i).Cells(index).Value))) & "X" Then
                rowIndex = comboBox.Rows(i).ListIndex
                Exit For
            End If
        Next

        comboBox.SelectedRow = comboBox.Rows.GetRowWithListIndex(rowIndex)

    End Sub

    Private Sub BaseSearchControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' ParentForm is Nothing when the control is not on a form; the error is swallowed so
        ' loading still succeeds.
        Try
            'When the user clicks on 'enter' button in the search it allches to the enter key to the find button click
            ParentForm.AcceptButton = FindButton
        Catch

        End Try

    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click

        RaiseEvent CloseButtonClicked(Me, e)

    End Sub

    'When the Find button is clicked the event is fired
    Private Sub FindButton_Click(sender As Object, e As EventArgs) Handles FindButton.Click

        RaiseEvent FindButtonClicked(Me, e)


    End Sub

    'When the Reset button is clicked the event is fired
    Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click

        RaiseEvent ResetButtonClicked(Me, e)

    End Sub

End Class
