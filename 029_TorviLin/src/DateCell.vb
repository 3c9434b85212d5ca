' Grid cell that edits a date through a DateEditingControl. InitializeEditingControl lets the base
' class prepare the control and copies only the tooltip from the ctlDateBox stored on the column's
' cell template. It then writes the cell value into the control's text.
Option Strict On
Imports System.Windows.Forms
Imports VALROTIA_Controls

Public Class DateCell
    Inherits DataGridViewTextBoxCell
    ''' <summary>
    ''' InitializeEditingControl reads this from the column's CellTemplate, so it must be assigned
    ''' on the template to take effect.
    ''' </summary>
    Private m_objSWDateEditingControl As ctlDateBox = Nothing
    Public Property SWDateEditingControl() As ctlDateBox
        Get
            Return m_objSWDateEditingControl
        End Get
        Set(ByVal value As ctlDateBox)
            m_objSWDateEditingControl = value
        End Set
    End Property
    Public Overrides Sub InitializeEditingControl( _
        ByVal rowIndex As Integer, _
        ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        ' Set the value of the editing control to the current cell value.
        MyBase.InitializeEditingControl( _
            rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' Retrieve the editable calendar column control.
        Dim objEditControlCalendar As DateEditingControl = _
            CType(DataGridView.EditingControl, DateEditingControl)
        Dim objDateColumnControl As ctlDateBox = CType(DataGridView.Columns(ColumnIndex).CellTemplate, DateCell).SWDateEditingControl
        If Not IsNothing(objDateColumnControl) Then
            objEditControlCalendar.ToolTip = objDateColumnControl.ToolTip
        End If
        ' Set the value of the editing control to the current cell value.

        objEditControlCalendar.Text = Convert.ToString(Me.Value)
    End Sub

    ''' <summary>
    ''' This must match the cast in InitializeEditingControl, or that cast fails when editing
    ''' starts.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(DateEditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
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
