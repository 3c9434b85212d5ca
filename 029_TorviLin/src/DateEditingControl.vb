Imports System.Windows.Forms
Imports VALROTIA_Controls

''' <summary>
''' Date editor hosted by DateCell. The grid always reads its value as the Text string.
''' </summary>
Public Class DateEditingControl
    Inherits ctlDateBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer


    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
    ' property.
    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text.ToString
        End Get
        Set(ByVal value As Object)
            ' A value that is not a DateTime, including a string, is ignored and Text stays
            ' unchanged. DateCell sets Text directly for this reason.
            If TypeOf value Is DateTime Then
                ' CStr formats with the current culture and leaves out the time part when it is
                ' midnight.
                Me.Text = CStr(CDate(value))
            End If
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue(ByVal context _
        As DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

        ' Text is returned unparsed. Turning it into a DateTime is left to the grid through
        ' DateCell's ValueType.
        Return Me.Text.ToString()

    End Function

    ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As _
        DataGridViewCellStyle) Implements IDataGridViewEditingControl. _
        ApplyCellStyleToEditingControl

        Me.Font = dataGridViewCellStyle.Font

    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex property.
    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey method.
    Public Function EditingControlWantsInputKey(ByVal key As Keys, _
       ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
       Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the control handle the keys listed.
        Select Case key And Keys.KeyCode
            ' These keys always stay in the editor, so the caret moves within the date text
            ' instead of changing cells.
            Case Keys.Left, Keys.Right, _
            Keys.Home, Keys.End
                Return True
            Case Else
                ' Any other key goes to the grid whenever the grid asks for it.
                Return Not dataGridViewWantsInputKey
        End Select

    End Function

    ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' No preparation needs to be done.

    End Sub

    ' Implements the IDataGridViewEditingControl
    ' .RepositionEditingControlOnValueChange property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
        Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange

        Get
            ' The editor is not repositioned when its value changes.
            Return False
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlDataGridView property.
    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor _
    Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ' Override OnTextChanged, from control.vb
    ' Indicate that the value of the text box has changed and allow the datagridview
    ' to serialize the save state of the control.
    Protected Overrides Sub OnTextChanged(ByVal eventargs As System.EventArgs)
        ' The flag is set before the grid is notified. EditingControlDataGridView must already be
        ' assigned, or any text change throws here.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    ' Track whether the value of the control has been changed and allow the datagridview
    ' to serialize the save state of the control.  This procedure handles the
    ' Change event of the date control.
    Public Sub OnDataChange(ByVal UniqueID As Object) Handles MyBase.Change
        ' Marks the cell dirty for changes the date box reports through its Change event. No base
        ' method is called.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
