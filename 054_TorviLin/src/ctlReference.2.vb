' Holds the public properties of a reference-editing user control and the routine that puts it
' into add mode with every field reset to a default. The objCommonDB setter hands one database
' layer object to three internal fields. The strActivity setter mirrors the current mode into the
' status label. AddReference walks the field property array, asks NewDefault for each starting
' value and writes it into the control stored for that row, then clears grids and switches the
' form to ADD. NewDefault first checks a collection of supplied overrides and only then reads the
' default held in the field property array.
Imports VB = Microsoft.VisualBasic
Imports CommonDBFunctions
Imports System.Data.odbc
Imports VB.clsGeneralDef


Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Write-only, so callers cannot read the layer back; all three fields end up holding the same
    ''' object reference.
    ''' </summary>
    Public WriteOnly Property objCommonDB As CommonDBLayer.clsCommonDBLayer
        Set(ByVal value As CommonDBLayer.clsCommonDBLayer)
            objSWCommonDB = value
            objRefCommonDB = value
            objQBCommonDB = value
        End Set
    End Property

    Public Property intDBType() As Integer
        Get
            Return pintDBType
        End Get
        Set(ByVal Value As Integer)
            pintDBType = Value
            ' The wildcard is set to "%" for every assigned value, whatever the database type.
            WildChar = "%"

        End Set
    End Property

    Public Property HideAdd() As Boolean
        Get
            Return m_blnHideAdd
        End Get
        Set(ByVal Value As Boolean)
            m_blnHideAdd = Value
        End Set
    End Property
    Public Property HideDelete()
        Get
            Return m_blnHideDelete
        End Get
        Set(ByVal Value)
            m_blnHideDelete = Value
        End Set
    End Property
    Public Property ViewOnly()
        Get
            Return bolViewOnly
        End Get
        Set(ByVal value)
            ' Once ViewOnly has been set to True it can no longer be changed back, because later
            ' assignments are ignored while the flag is True.
            If bolViewOnly = False Then
                bolViewOnly = value
            End If
        End Set
    End Property
    Public Property HidePrint() As Boolean
        Get
            Return m_blnHidePrint
        End Get
        Set(ByVal Value As Boolean)
            m_blnHidePrint = Value
        End Set
    End Property
    Public Property HideReplicate()
        Get
            Return m_blnHideReplicate
        End Get
        Set(ByVal Value)
            m_blnHideReplicate = Value
        End Set
    End Property

    Public Property SysRowID()
        Get
            Return strHoldSysRowID
        End Get
        Set(ByVal Value)
            strHoldSysRowID = Value
        End Set
    End Property

    Public Property TableNumber() As Long
        Get
            Return lngTableNumber
        End Get
        Set(ByVal Value As Long)
            lngTableNumber = Value
        End Set
    End Property

    Public Property strActivity() As String
        Get
            strActivity = m_strActivity
        End Get
        Set(ByVal NewValue As String)
            m_strActivity = NewValue
            ' "NOACT" is displayed as VIEW, while any other activity, such as LOAD or ADD from
            ' AddReference, is shown as written.
            Select Case m_strActivity
                Case "NOACT"
                    lblEditStatus.Text = "VIEW"
                Case Else
                    lblEditStatus.Text = m_strActivity
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Returns the starting value for the field in row v_intPropRow, trying objNewDefaults, then
    ''' the array default in column 3, and otherwise returning varDefault unchanged.
    ''' </summary>
    Private Function NewDefault(ByVal strFieldName As String, ByVal varDefault As Object, ByVal v_intPropRow As Integer)
        Dim intCount As Integer
        Dim intCountStop As Integer
        Dim bolDefaultFound As Boolean
        'The purpose of this procedure would be to basically get a value, whether the default from arrFieldProp(5, row), a date offset or a date/time constant that would need to be reevaluated before setting the field to it.
        NewDefault = varDefault
        bolDefaultFound = False
        If Not IsNothing(objNewDefaults) Then
            ' Overrides are only looked at when the row's column 16 is "N", which matches the rows
            ' AddReference resets.
            If objNewDefaults.Count > 0 And arrFieldProp(v_intPropRow, 16) = "N" Then 'There is at least one default that will be needed.
                intCountStop = objNewDefaults.Count()
                ' The collection is walked 1-based, and the first match wins, so a duplicate field
                ' name later in the list is never used.
                For intCount = 1 To intCountStop
                    ' Only the stored name is upper-cased, so strFieldName must already be upper
                    ' case to match.
                    If UCase(objNewDefaults(intCount).FieldName) = strFieldName Then
                        NewDefault = objNewDefaults(intCount).Value
                        bolDefaultFound = True
                        Exit For
                    End If
                Next
            End If
        End If
        If bolDefaultFound = False Then
            If Not IsNothing(arrFieldProp(v_intPropRow, 3)) Then 'There is a default
                ' Any conversion failure from here on jumps to HandleErr, and the function then
                ' returns whatever value it held before the failure.
                On Error GoTo HandleErr
                Select Case arrFieldProp(v_intPropRow, 1)
                    Case "N", "B"
                        ' A non-numeric default for N or B rows leaves varDefault in place instead
                        ' of raising a conversion error.
                        If IsNumeric(arrFieldProp(v_intPropRow, 3)) Then
                            NewDefault = CDbl(arrFieldProp(v_intPropRow, 3))
                        End If
                    Case "C", "M"
                        NewDefault = CStr(arrFieldProp(v_intPropRow, 3))
                    Case "D"
                        ' Date defaults are relative to today, and a literal date in column 3 is
                        ' ignored. For example, "DATE+5" yields today plus five days. "DATE-3", or
                        ' any character other than "+" at position five, subtracts the number that
                        ' follows.
                        If VB.Left(arrFieldProp(v_intPropRow, 3), 4) = "DATE" Then
                            If Mid(arrFieldProp(v_intPropRow, 3), 5, 1) = "+" Then
                                ' A bare "DATE" gives Val("") = 0, so the result is today's date
                                ' at midnight.
                                NewDefault = DateAdd(DateInterval.Day, Val(Mid(arrFieldProp(v_intPropRow, 3), 6)), Format(Now, "yyyy-MM-dd"))
                            Else
                                NewDefault = DateAdd(DateInterval.Day, -Val(Mid(arrFieldProp(v_intPropRow, 3), 6)), Format(Now, "yyyy-MM-dd"))
                            End If
                            ' When column 26 is "Y", the current time of day is appended to the
                            ' computed date.
                            If arrFieldProp(v_intPropRow, 26) = "Y" Then
                                NewDefault = NewDefault + Format(Now, " HH:mm:ss")
                            End If
                        End If
                End Select
                On Error GoTo 0
            End If

        End If
' The label sits at the end so an error simply ends the function with its current return value.
HandleErr:
    End Function

    ''' <summary>
    ''' Clears the form for a new record. When bolDupAdd is True, only rows whose column 4 is "A"
    ''' are reset, so the other fields keep the values copied from the current record.
    ''' </summary>
    Private Sub AddReference(ByVal bolDupAdd As Boolean)
        Dim intCount As Integer
        Dim intCountStop As Integer
        Dim varDefaultDate As Date
        'Not really able to do the combo boxes or radios or isreadonly (That's screen wiz set up.)
        Dim CtlTextBox As VBP_Controls.clsTextBox
        Dim objDouble As VBP_Controls.ctlDoubleBox
        Dim objDate As VBP_Controls.ctlDateBox
        Dim objCheck As CheckBox
        Dim objMemo As VBP_Controls.ctlMemo
        Dim objLookup As VBP_Lookup.ctlLookup
        Dim objImage As PictureBox
        Dim objGrid As DataGridView
        ' LOAD is set before the fields are written so UpdateControls(True) runs with that status
        ' while values change.
        strActivity = "LOAD" 'Set status of all controls to LOAD
        Call UpdateControls(True)
        'Reset all fields to their appropriate default values.
        intCountStop = UBound(arrFieldProp)
        For intCount = 0 To intCountStop
            ' Rows whose column 16 is not "N" are never touched, whichever add mode is used.
            If (Not bolDupAdd Or arrFieldProp(intCount, 4) = "A") And arrFieldProp(intCount, 16) = "N" Then
                Select Case arrFieldProp(intCount, 1)
                    Case "M"
                        objMemo = arrFieldProp(intCount, 44)
                        objMemo.Text = NewDefault(arrFieldProp(intCount, 0), "", intCount)
                    Case "C"
                        If arrFieldProp(intCount, 9) = "N" Then 'Textbox (that isn't readonly
                            CtlTextBox = arrFieldProp(intCount, 44)
                            CtlTextBox.Text = NewDefault(arrFieldProp(intCount, 0), "", intCount)
                            Call RefFieldsCheck(arrFieldProp(intCount, 0), arrFieldProp(intCount, 1), CtlTextBox.Text)
                        Else 'Lookup List (Combo or Radio).
                            objLookup = arrFieldProp(intCount, 44)
                            objLookup.Value = NewDefault(arrFieldProp(intCount, 0), "", intCount)
                            Call RefFieldsCheck(arrFieldProp(intCount, 0), arrFieldProp(intCount, 1), objLookup.Value)
                        End If
                    Case "D"
                        objDate = arrFieldProp(intCount, 44)
                        ' varDefaultDate is never assigned, so the fallback passed in is the Date
                        ' type's default value.
                        objDate.Value = NewDefault(arrFieldProp(intCount, 0), varDefaultDate, intCount)
                    Case "N", "S", "A" 'Numeric or Text code
                        If arrFieldProp(intCount, 9) = "N" Then 'Normal textbox
                            objDouble = arrFieldProp(intCount, 44)
                            objDouble.Value = NewDefault(arrFieldProp(intCount, 0), 0.0#, intCount)
                            ' For sequence fields the default is replaced by a new number from
                            ' Utility.NewSeqID, so any configured default is overwritten.
                            If arrFieldProp(intCount, 1) = "S" Then 'Sequence fld
                                objDouble.Value = Utility.NewSeqID(objSWCommonDB, strTableName, arrFieldProp(intCount, 0), arrFieldProp(intCount, 13), arrFieldProp(intCount, 14), False)
                            End If
                            Call RefFieldsCheck(arrFieldProp(intCount, 0), arrFieldProp(intCount, 1), objDouble.Value)
                        Else 'Lookup type
                            objLookup = arrFieldProp(intCount, 44)
                            objLookup.Value = NewDefault(arrFieldProp(intCount, 0), 0, intCount)
                            Call RefFieldsCheck(arrFieldProp(intCount, 0), arrFieldProp(intCount, 1), objLookup.Value)
                        End If
                    Case "B" 'Boolean defaults
                        objCheck = arrFieldProp(intCount, 44)
                        objCheck.Checked = NewDefault(arrFieldProp(intCount, 0), False, intCount)
                    Case "P"
                        objImage = arrFieldProp(intCount, 44)
                        objImage.Image = Nothing
                End Select
            End If
        Next
        ' Grids are optional; when arrGridProp is Nothing there are no detail rows to clear.
        If Not IsNothing(arrGridProp) Then
            intCountStop = UBound(arrGridProp)
            For intCount = 0 To intCountStop
                objGrid = arrGridProp(intCount, 13)
                objGrid.Rows.Clear()
            Next
        End If
        ' Reset the defaults into the fields.
        strActivity = "ADD"
        ' The status switches to ADD only after all values are in place, and then the controls are
        ' updated with False.
        Call UpdateControls(False)
        'Check to see whether tied fieldnumber is needed
        If bolDupAdd Then
            Call ValidCol("", 1, False, 0, Nothing, Nothing)
        Else
            Call ValidCol("", 0, False, 0, Nothing, Nothing)
        End If
        ' ValidCol is called with 1 for a duplicate add and 0 otherwise, and then always with 3,
        ' before FindFirst(True) runs last.
        Call ValidCol("", 3, False, 0, Nothing, Nothing)
        FindFirst(True)
    End Sub

   End Class
