' Gives a DataGridView a date column whose cells are edited with the date box control.
' GridDateColumn installs DateCell as its template. DateCell names DateEditingControl as the
' editor, and when editing starts it copies the tooltip from the control stored on the column's
' template cell and loads the cell value as text. The editing control keeps its content as text,
' flags each change and marks the grid cell dirty. The grid reads that text back as the formatted
' value and, because the cell's value type is DateTime, converts it when committing.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class GridDateColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' Passing a DateCell to the base constructor makes it the template from which the column's
        ' cells are created.
        MyBase.New(New DateCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)

            If (value IsNot Nothing) _
                AndAlso Not value.[GetType]().IsAssignableFrom(GetType(DateCell)) Then
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class


Public Class DateCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' During editing only the instance on the column's template cell is read.
    ''' </summary>
    Private m_objSWDateEditingControl As VBP_Controls.ctlDateBox = Nothing    'This is the control we want to pass on to the editing control
    Public Property SWDateEditingControl() As VBP_Controls.ctlDateBox
        Get
            Return m_objSWDateEditingControl
        End Get
        Set(vValue As VBP_Controls.ctlDateBox)
            m_objSWDateEditingControl = vValue
        End Set
    End Property


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The cast depends on EditType returning DateEditingControl; another hosted control type
        ' would throw InvalidCastException.
        Dim SWDateEditControl As DateEditingControl = DirectCast(Me.DataGridView.EditingControl, DateEditingControl)
        ' Reading the template cell means settings stored there apply to every cell in the column.
        Dim c As DateCell = DirectCast(Me.DataGridView.Columns(Me.ColumnIndex).CellTemplate, DateCell)

        'Pass changed properties of the baseclass over to the editing control
        Dim objWrapperBase As VBP_Controls.ctlDateBox = c.SWDateEditingControl
        ' Only ToolTip is carried over; with no template control, the editing control keeps its
        ' previous tooltip.
        If Not IsNothing(objWrapperBase) Then
            SWDateEditControl.ToolTip = objWrapperBase.ToolTip
        End If

        ' Convert.ToString gives an empty string for Nothing or DBNull and formats a DateTime
        ' using the current culture.
        SWDateEditControl.Text = Convert.ToString(Me.Value)
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(DateEditingControl)
        End Get
    End Property

    ''' <summary>
    ''' Declaring DateTime makes the grid parse the edited text into a DateTime on commit, so text
    ''' it cannot parse fails the commit and raises the grid's DataError event.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            Return GetType(DateTime)
        End Get
    End Property


    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

End Class

''' <summary>
''' Date box hosted by the grid while a date cell is edited, keeping its grid, row and changed flag
''' for the interface members.
''' </summary>
Public Class DateEditingControl
    Inherits VBP_Controls.ctlDateBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean
    Private rowIndexNum As Integer

    Public Sub New()
        valueIsChanged = False
    End Sub

    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Text is returned unchanged; CStr and ToString only restate it as a String.
            Return CStr(Me.Text).ToString
        End Get
        Set(ByVal value As Object)
            ' Only DateTime values are applied, formatted by CStr with the current culture's date
            ' format; strings and all other types are ignored.
            If (TypeOf value Is DateTime) Then
                Me.Text = CStr(CDate(value))
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return CStr(Me.Text).ToString()
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
        Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
        Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the date box handle the keys listed.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' No preparation needs to be done.
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
        Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False tells the grid not to move or resize the control when its value changes.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnTextChanged( _
        ByVal eventargs As EventArgs)

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Flags the change and marks the grid's current cell dirty so the edited text is committed
        ' when editing ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    ''' <summary>
    ''' Handles the date box's own Change event with the same flag and dirty notification as a text
    ''' change.
    ''' </summary>
    Public Sub OnDataChange(ByVal UniqueID As Object) Handles Me.Change

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub


End Class
