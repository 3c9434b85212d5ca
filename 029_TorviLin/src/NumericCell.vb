' Gives a DataGridView a string-valued cell that is edited through NumericEditingControl. When
' editing starts, the grid calls InitializeEditingControl, which reads the ctlDoubleBox held by
' the column's cell template. If one is set, its tooltip, spin, decimal places and custom format
' are copied onto the live editing control. The cell's current value is then loaded as text. New
' rows start with the literal string "0.00".
Imports System.Windows.Forms
Imports System

Public Class NumericCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell

    ''' <summary>
    ''' Only read from the column's cell template when editing starts, so a box set on any other
    ''' cell of the column has no effect.
    ''' </summary>
    Private m_objSWNumericEditingControl As VBP_Controls.ctlDoubleBox = Nothing


    Public Property SWNumericEditingControl As VBP_Controls.ctlDoubleBox
        Set(ByVal newValue As VBP_Controls.ctlDoubleBox)
            m_objSWNumericEditingControl = newValue
        End Set
        Get
            Return m_objSWNumericEditingControl
        End Get
    End Property


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        ' The base setup runs first, so the settings and text applied below are laid over whatever
        ' it set.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' The cast holds because EditType names NumericEditingControl, which makes that type the
        ' grid's editing control for this cell.
        Dim ctl As NumericEditingControl = CType(DataGridView.EditingControl, NumericEditingControl)
        Dim NumericCellTemplate As NumericCell = CType(DataGridView.Columns(ColumnIndex).CellTemplate, NumericCell)
        Dim objNumBox As VBP_Controls.ctlDoubleBox = NumericCellTemplate.SWNumericEditingControl

        ' With no template box, the control keeps its own settings, but the text below is still
        ' loaded.
        If Not IsNothing(objNumBox) Then
            ctl.ToolTip = objNumBox.ToolTip
            ctl.Spin = objNumBox.Spin
            ctl.DecimalPlaces = objNumBox.DecimalPlaces
            ctl.CustomFormat = objNumBox.CustomFormat
        End If
        ' This takes the raw cell value, not initialFormattedValue. DBNull becomes Nothing; any
        ' other value is converted to String, matching ValueType.
        ctl.Text = If(Convert.IsDBNull(Me.Value), Nothing, CType(Me.Value, String))
    End Sub


    Public Overrides ReadOnly Property EditType As System.Type
        Get
            ' Return the type of the editing contol
            Return GetType(NumericEditingControl)
        End Get
    End Property


    Public Overrides ReadOnly Property ValueType As System.Type
        Get
            ' Return the type of the value that this cell contains
            Return GetType(String)
        End Get
    End Property


    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return "0.00"
        End Get
    End Property
End Class
