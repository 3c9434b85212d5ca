' Grid cell whose string value is edited through a ComboEditingControl. When editing starts, the
' grid creates the control type named by EditType. InitializeEditingControl then copies lookup
' settings from the ctlLookup stored on the column's cell template into that control, and finally
' loads the cell's current value into it. The template's SWComboEditingControl must be assigned
' before editing begins, or the editor keeps its own defaults.
Option Strict On
Imports System.Windows.Forms
Imports VALROTIA_Lookup

'********************************************************************************
' Form:	 ComboCell
'
' Description:
'	This class defines a column that hosts a combo box editing control
'   in its cells in a DataGridView control.
'
' Assumptions:
'	None
'********************************************************************************/
''' <summary>
''' Cell edited through a ComboEditingControl. Values are strings, and a new row starts with an
''' empty string.
''' </summary>
Public Class ComboCell

    Inherits DataGridViewTextBoxCell
    ''' <summary>
    ''' Nothing by default. It only matters on the column's CellTemplate, because
    ''' InitializeEditingControl reads it from there and not from the cell being edited.
    ''' </summary>
    Private m_objSWComboEditingControl As ctlLookup = Nothing
    Public Property SWComboEditingControl() As ctlLookup
        Get
            Return m_objSWComboEditingControl
        End Get
        Set(ByVal value As ctlLookup)
            m_objSWComboEditingControl = value
        End Set
    End Property


    ''' <summary>
    ''' The order matters. The base call comes first, then the settings copy, then the value. The
    ''' value step computes its flag from the TableName copied here, so that flag is False only when
    ''' TableName is "REFUDFCOMBO" in any letter case. A DBNull cell value is loaded as "".
    ''' </summary>
    Public Overrides Sub InitializeEditingControl( _
        ByVal rowIndex As Integer, _
        ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        'Calling InitializeEditingControl calls the EditingControlFormattedValue
        'Set method in the ComboEditingControl
        MyBase.InitializeEditingControl( _
            rowIndex, initialFormattedValue, dataGridViewCellStyle)

        'Retrieve the editable combo box editing control
        Dim objComboEditControl As ComboEditingControl = _
            CType(DataGridView.EditingControl, ComboEditingControl)
        ' One lookup configured on the template therefore drives the editor for every cell in the
        ' column.
        Dim objSWComboEditingControl As ctlLookup = CType(DataGridView.Columns(ColumnIndex).CellTemplate, ComboCell).SWComboEditingControl
        If Not IsNothing(objSWComboEditingControl) Then
            objComboEditControl.ToolTip = objSWComboEditingControl.ToolTip
            objComboEditControl.FocusSelect = objSWComboEditingControl.FocusSelect
            objComboEditControl.EmptyIsValid = objSWComboEditingControl.EmptyIsValid
            objComboEditControl.FieldRequired = objSWComboEditingControl.FieldRequired
            objComboEditControl.DefaultOrderBy = objSWComboEditingControl.DefaultOrderBy
            objComboEditControl.DefWhereClause = objSWComboEditingControl.DefWhereClause
            objComboEditControl.objCommonDB = objSWComboEditingControl.objCommonDB
            objComboEditControl.arrDefinitions = objSWComboEditingControl.arrDefinitions
            objComboEditControl.intDBType = objSWComboEditingControl.intDBType
            objComboEditControl.FieldType = objSWComboEditingControl.FieldType
            objComboEditControl.MaxRows = objSWComboEditingControl.MaxRows
            objComboEditControl.WildChar = objSWComboEditingControl.WildChar
            objComboEditControl.UDFLookup = objSWComboEditingControl.UDFLookup
            objComboEditControl.TableName = objSWComboEditingControl.TableName
            ' ComboData is copied only when it is set and is an array. Refresh then redraws the
            ' control with that list; otherwise the control keeps its existing data.
            If Not IsNothing(objSWComboEditingControl.ComboData) Then
                If IsArray(objSWComboEditingControl.ComboData) Then
                    objComboEditControl.ComboData = objSWComboEditingControl.ComboData
                    objComboEditControl.Refresh()
                End If
            End If
        End If

        'Select the row for what was clicked on
        objComboEditControl.Value(UCase(objComboEditControl.TableName) <> "REFUDFCOMBO") = If(IsDBNull(Me.Value), "", CStr(Me.Value))

    End Sub
    ''' <summary>
    ''' This must stay ComboEditingControl, because InitializeEditingControl casts
    ''' DataGridView.EditingControl to that type.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(ComboEditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

End Class
