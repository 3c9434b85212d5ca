Imports System.Windows.Forms

''' <summary>
''' Editing control for NumericCell, built on the double box.
''' </summary>
Public Class NumericEditingControl
    Inherits VBP_Controls.ctlDoubleBox
    Implements IDataGridViewEditingControl

    ' Variables to store data corresponding to properties          .
    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue
    ' property.
    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Set(ByVal newValue As Object)
            If TypeOf newValue Is String Then
                Me.Text = CType(newValue, String)
            End If
        End Set
        Get
            Return Me.Text.ToString()
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The grid calls this when it commits, so the cell gets FormattedText.
        ' EditingControlFormattedValue returns the raw Text, and the two can differ.
        Return Me.FormattedText.ToString()
    End Function

    ' Implements the IDataGridViewEditingControl
    ' .ApplyCellStyleToEditingControl method.
    ' This is used to set Font as the grid expects
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex
    ' property.
    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal newValue As Integer)
            rowIndexNum = newValue
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlWantsInputKey method.
    Public Function EditingControlWantsInputKey( _
            ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) _
            As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the numeric box handle the keys listed.
        Select Case key And Keys.KeyCode
            ' Caret keys stay in the box. Other keys go to the box only when the grid does not
            ' claim them.
            Case Keys.Left, Keys.Right, _
                Keys.Home, Keys.End
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ' Implements the IDataGridViewEditingControl 
    ' .PrepareEditingControlForEdit method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
            Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' No preparation needs to be done.
    End Sub

    ' Implements the IDataGridViewEditingControl
    ' .RepositionEditingControlOnValueChange property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() _
            As Boolean Implements IDataGridViewEditingControl _
            .RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlDataGridView property.
    Public Property EditingControlDataGridView() _
            As DataGridView Implements IDataGridViewEditingControl _
            .EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal newValue As DataGridView)
            dataGridViewControl = newValue
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean _
            Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal newValue As Boolean)
            valueIsChanged = newValue
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor _
            Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Requires EditingControlDataGridView to be assigned before any text change.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    ''' <summary>
    ''' The base box's data-change event is treated like a text change: it flags the value as
    ''' changed and marks the cell dirty. The grid must already be assigned.
    ''' </summary>
    Public Sub OnDataChange() Handles MyBase.OnDataChanged
        valueIsChanged = True
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
