' Gives a DataGridView a string-valued cell that is edited through TextEditingControl. It follows
' the same pattern as the numeric cell. When editing starts, a clsTextBox held by the column's
' cell template supplies the case style, tooltip, mask, character table and maximum characters for
' the live editing control. The cell's value is then loaded as text. New rows start empty.
Imports System.Windows.Forms
Imports System

Public Class TextCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Read only from the column template during InitializeEditingControl; a box set on an ordinary
    ''' cell is never consulted.
    ''' </summary>
    Private m_objSWTextEditingControl As VBP_Controls.clsTextBox = Nothing


    Public Property SWTextEditingControl As VBP_Controls.clsTextBox
        Set(ByVal newValue As VBP_Controls.clsTextBox)
            m_objSWTextEditingControl = newValue
        End Set
        Get
            Return m_objSWTextEditingControl
        End Get
    End Property


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' Safe to cast only because EditType returns TextEditingControl.
        Dim ctl As TextEditingControl = CType(DataGridView.EditingControl, TextEditingControl)
        Dim TextCellTemplate As TextCell = CType(DataGridView.Columns(ColumnIndex).CellTemplate, TextCell)
        Dim objTextBox As VBP_Controls.clsTextBox = TextCellTemplate.SWTextEditingControl
        ' Without a template box, these five settings keep the control's existing values.
        If Not IsNothing(objTextBox) Then
            ctl.CaseStyle = objTextBox.CaseStyle
            ctl.ToolTip = objTextBox.ToolTip
            ctl.Mask = objTextBox.Mask
            ctl.CharacterTable = objTextBox.CharacterTable
            ctl.MaxCharacters = objTextBox.MaxCharacters
        End If
        ' DBNull shows as Nothing; other values are cast to String. Because this follows the
        ' copies above, the mask and case style are already in place when the text is assigned.
        ctl.Text = If(Convert.IsDBNull(Me.Value), Nothing, CType(Me.Value, String))
    End Sub


    Public Overrides ReadOnly Property EditType As System.Type
        Get
            Return GetType(TextEditingControl)
        End Get
    End Property


    Public Overrides ReadOnly Property ValueType As System.Type
        Get
            Return GetType(String)
        End Get
    End Property


    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return ""
        End Get
    End Property
End Class
