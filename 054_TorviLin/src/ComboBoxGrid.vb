' Lets a DataGridView column edit its cells with the lookup combo control: ComboCell is the cell
' type, and ComboEditingControl is the control the grid hosts while a cell is being edited. When
' editing starts, the grid gets a ComboEditingControl through EditType.
' ComboCell.InitializeEditingControl then copies lookup settings from the control stored on the
' column's template cell and loads the cell's text into it. As the user edits, text changes or
' Change events flag the control as changed and mark the grid cell dirty, and the grid reads the
' result back through the formatted-value members. Cell values are strings, and new rows start
' empty.
Option Strict On

'----------------------------------------------
Public Class ComboCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Configured lookup control whose settings are copied into the editing control; during
    ''' editing, only the instance held by the column's CellTemplate is read, not the one on each
    ''' cell.
    ''' </summary>
    Private m_objSWComboEditingControl As VBP_Lookup.ctlLookup = Nothing
    Public Property SWComboEditingControl() As VBP_Lookup.ctlLookup
        Get
            Return m_objSWComboEditingControl
        End Get
        Set(vValue As VBP_Lookup.ctlLookup)
            m_objSWComboEditingControl = vValue
        End Set
    End Property


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The cast depends on EditType returning ComboEditingControl; any other hosted control
        ' would throw InvalidCastException here.
        Dim SWComboEditControl As ComboEditingControl = _
            DirectCast(Me.DataGridView.EditingControl, ComboEditingControl)
        ' Settings are taken from the column's template cell rather than from this cell, so one
        ' configured template drives every cell in the column.
        Dim c As ComboCell = DirectCast(Me.DataGridView.Columns(Me.ColumnIndex).CellTemplate, ComboCell)

        'Pass changed properties of the baseclass over to the editing control
        Dim objWrapperBase As VBP_Lookup.ctlLookup = c.SWComboEditingControl
        ' With no template control set, the editing control keeps whatever settings it already has
        ' before the value is loaded below.
        If Not IsNothing(objWrapperBase) Then
            SWComboEditControl.ToolTip = objWrapperBase.ToolTip
            SWComboEditControl.FocusSelect = objWrapperBase.FocusSelect
            SWComboEditControl.EmptyIsValid = objWrapperBase.EmptyIsValid
            SWComboEditControl.FieldRequired = objWrapperBase.FieldRequired
            SWComboEditControl.DefaultOrderBy = objWrapperBase.DefaultOrderBy
            SWComboEditControl.DefWhereClause = objWrapperBase.DefWhereClause
            SWComboEditControl.objCommonDB = objWrapperBase.objCommonDB
            SWComboEditControl.arrDefinitions = objWrapperBase.arrDefinitions
            SWComboEditControl.intDBType = objWrapperBase.intDBType
            SWComboEditControl.FieldType = objWrapperBase.FieldType
            SWComboEditControl.MaxRows = objWrapperBase.MaxRows
            SWComboEditControl.WildChar = objWrapperBase.WildChar
            SWComboEditControl.UDFLookup = objWrapperBase.UDFLookup
            SWComboEditControl.TableName = objWrapperBase.TableName
            ' ComboData is copied only when it is set and is an array, and Refresh then redraws
            ' the filled list; any other value leaves the editing control's list as it was.
            If Not IsNothing(objWrapperBase.ComboData) Then
                If IsArray(objWrapperBase.ComboData) Then
                    SWComboEditControl.ComboData = objWrapperBase.ComboData 'Fills the Combo from an Array
                    SWComboEditControl.Refresh()
                End If
            End If
        End If

        ' The first argument is False only when TableName equals REFUDFCOMBO in any letter case,
        ' because both sides are compared after UCase; a DBNull cell loads as an empty string and
        ' any other value goes through CStr.
        SWComboEditControl.Value((UCase(SWComboEditControl.TableName) <> "REFUDFCOMBO"), If(IsDBNull(Me.Value), "", CStr(Me.Value)))
    End Sub

    ''' <summary>
    ''' The grid creates an instance of this type as the hosted editor, and InitializeEditingControl
    ''' casts the grid's EditingControl to it.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(ComboEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property


    ''' <summary>
    ''' New rows start as an empty string, which matches the String ValueType.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

End Class

''' <summary>
''' Lookup control hosted by the grid while a combo cell is edited; it stores its grid, row and
''' changed flag itself so the interface members can hand them back.
''' </summary>
Public Class ComboEditingControl
    Inherits VBP_Lookup.ctlLookup
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Assigned by the grid through EditingControlDataGridView; both change handlers below call
    ''' into it.
    ''' </summary>
    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set True by any text change or Change event and read by the grid through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean
    Private rowIndexNum As Integer

    Public Sub New()
        valueIsChanged = False
    End Sub

    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Reads the lookup value with the same REFUDFCOMBO-dependent flag used when loading,
            ' so reading and writing use the same mode.
            Return CStr(Me.Value((UCase(Me.TableName) <> "REFUDFCOMBO"))).ToString
        End Get
        Set(ByVal value As Object)
            ' Values that are not strings are ignored, leaving the current value in place.
            If (TypeOf value Is String) Then
                Me.Value((UCase(Me.TableName) <> "REFUDFCOMBO"), CStr(value))
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return CStr(Me.Value((UCase(Me.TableName) <> "REFUDFCOMBO"))).ToString()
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

        ' Let the control handle the keys listed.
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
            ' The control's own cursor is used over the editing panel.
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnTextChanged( _
        ByVal eventargs As EventArgs)

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Marking the current cell dirty makes the grid treat it as modified so the edited value
        ' is committed when editing ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    ''' <summary>
    ''' Handles the lookup's own Change event so changes reported there set the same flag and dirty
    ''' notification as a text change.
    ''' </summary>
    Public Sub OnDataChange(ByVal UniqueID As Object) Handles Me.Change

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub


End Class
'----------------------------------------------
