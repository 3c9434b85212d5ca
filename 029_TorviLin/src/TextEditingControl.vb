' Adapts a clsTextBox so a DataGridView can use it as a cell's editing control. The grid supplies
' the row index and the grid reference. It reads and writes the cell text through the
' formatted-value members and asks which keys the box keeps. Text changes made while the box has
' focus set a changed flag and mark the grid's current cell dirty.
Imports System.Windows.Forms

Public Class TextEditingControl
    Inherits VBP_Controls.clsTextBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set by OnTextChanged and exposed through EditingControlValueChanged, whose setter lets the
    ''' grid clear it.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer


    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Set(ByVal newValue As Object)
            ' Non-string values are ignored and leave the current text as it was.
            If TypeOf newValue Is String Then
                Me.Text = CType(newValue, String)
            End If
        End Set
        Get
            Return Me.Text.ToString()
        End Get
    End Property


    ''' <summary>
    ''' The context is ignored. This returns the same plain text as the property getter, unlike the
    ''' numeric control, which returns FormattedText.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text.ToString()
    End Function


    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font is taken from the cell style; colours and alignment stay as the box sets
        ' them.
        Me.Font = dataGridViewCellStyle.Font
    End Sub


    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal newValue As Integer)
            rowIndexNum = newValue
        End Set
    End Property


    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with Keys.KeyCode strips modifier bits, so Shift+Left still matches Left. Caret
        ' keys always stay in the box; any other key goes to the box only when the grid does not
        ' claim it.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function


    ''' <summary>
    ''' The selectAll request has no effect here.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub


    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' A text change never asks the grid to reposition the control.
            Return False
        End Get
    End Property


    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal newValue As DataGridView)
            dataGridViewControl = newValue
        End Set
    End Property


    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal newValue As Boolean)
            valueIsChanged = newValue
        End Set
    End Property


    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The editing panel shows the box's own cursor.
            Return MyBase.Cursor
        End Get
    End Property


    Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
        ' A text change made while the box has focus marks the cell dirty, so the grid treats the edit as pending.
        ' Text assigned while the grid sets up the control, before it has focus, leaves the cell clean.
        ' EditingControlDataGridView must already be assigned when the box has focus.
        If Me.Focused Then
            valueIsChanged = True
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
        End If
        MyBase.OnTextChanged(eventargs)
    End Sub

End Class
