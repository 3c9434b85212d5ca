Imports System.Windows.Forms
Imports VALROTIA_Lookup

''' <summary>
''' Lookup editor hosted by ComboCell. Each change marks the grid's current cell dirty so the edit
''' gets committed.
''' </summary>
Public Class ComboEditingControl
    Inherits ctlLookup
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer


    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
    ' property.
    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The argument is False only when TableName equals REFUDFCOMBO in any letter case. The
            ' getter, the setter and GetEditingControlFormattedValue must all use the same test,
            ' or the grid reads back a different value than it wrote.
            Return Me.Value(UCase(TableName) <> "REFUDFCOMBO").ToString
        End Get
        Set(ByVal value As Object)
            ' A value that is not a String is ignored, and the editor keeps its previous value.
            If TypeOf value Is String Then
                Me.Value(UCase(TableName) <> "REFUDFCOMBO") = CStr(value)
            End If
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue(ByVal context _
        As DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

        Return Me.Value(UCase(TableName) <> "REFUDFCOMBO").ToString()

    End Function

    ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As _
        DataGridViewCellStyle) Implements IDataGridViewEditingControl. _
        ApplyCellStyleToEditingControl

        ' Only the font is taken from the cell style. Colors and alignment are not applied.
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
            ' These keys always stay in the editor, so they move within the text instead of moving
            ' to another cell.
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
            ' The editor keeps its position and size when the value changes.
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
        ' assigned, or this line throws on any text change.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    ' Track whether the value of the control has been changed and allow the datagridview
    ' to serialize the save state of the control.  This procedure handles the
    ' Change event of the lookup control.
    Public Sub OnDataChange(ByVal UniqueID As Object) Handles MyBase.Change
        ' Marks the cell dirty for changes the lookup reports through its Change event. Unlike
        ' OnTextChanged, it calls no base method.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
