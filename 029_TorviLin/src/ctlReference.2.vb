Imports VB = Microsoft.VisualBasic

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl
	Public Event JustBeforeLetterMerge As JustBeforeLetterMergeEventHandler
	Public Event ChangeBaseProperties As ChangeBasePropertiesEventHandler
    'database type querying easier.
	Public WriteOnly Property objCommonDB() As CommonDBLayer.clsCommonDBLayer
        Set(ByVal Value As CommonDBLayer.clsCommonDBLayer)
			' All three database layers share the one object passed in.
			objSWCommonDB = Value
			objRefCommonDB = Value
			objQBCommonDB = Value
		End Set
	End Property
	Private strHoldSysRowID As Object
	Public Property intDBType() As Integer
		Get
			intDBType = pintDBType
		End Get
		Set(ByVal Value As Integer)
            pintDBType = Value
            ' WildChar is set to "%" for every database type and stays Nothing until intDBType is
            ' first set.
            WildChar = "%"
        End Set
	End Property
	
	Public Property HideAdd() As Boolean
		Get
			HideAdd = m_blnHideAdd
		End Get
		Set(ByVal Value As Boolean)
			m_blnHideAdd = Value
		End Set
	End Property
	
	''' <summary>
	''' The value is stored in a Boolean, so it is converted at run time. A value that cannot
	''' convert, such as "Y", throws.
	''' </summary>
	Public Property HideDelete() As Object
		Get
			HideDelete = m_blnHideDelete
		End Get
		Set(ByVal Value As Object)
			m_blnHideDelete = Value
		End Set
	End Property
	
	Public Property ViewOnly() As Object
		Get
			ViewOnly = bolViewOnly
		End Get
		Set(ByVal Value As Object)
			' Once ViewOnly is True it cannot be set back to False; later assignments are ignored.
			If bolViewOnly <> True Then
				bolViewOnly = Value
			End If
		End Set
	End Property
	
	Public Property HidePrint() As Boolean
		Get
			HidePrint = m_blnHidePrint
		End Get
		Set(ByVal Value As Boolean)
			m_blnHidePrint = Value
		End Set
    End Property

    ''' <summary>
    ''' As with HideDelete, the assigned value is converted to Boolean.
    ''' </summary>
    Public Property HideReplicate() As Object
        Get
            HideReplicate = m_blnHideReplicate
        End Get
        Set(ByVal Value As Object)
            m_blnHideReplicate = Value
        End Set
    End Property

	Public Property SysRowID() As Object
		Get
			SysRowID = strHoldSysRowID
		End Get
		Set(ByVal Value As Object)
			strHoldSysRowID = Value
		End Set
	End Property
	
	Public Property TableNumber() As Long
		Get
			TableNumber = lngTableNumber
		End Get
		Set(ByVal Value As Long)
			lngTableNumber = Value
		End Set
	End Property
	
	Public Property strActivity() As String
		Get
			strActivity = m_strActivity
		End Get
        Set(ByVal Value As String)
            m_strActivity = Value

            ' "NOACT" is shown as VIEW; every other activity code is shown as it is.
            Select Case m_strActivity
                Case "NOACT"
                    lblEditStatus.Text = "VIEW"
                Case Else
                    lblEditStatus.Text = m_strActivity
            End Select
        End Set
	End Property
	
	''' <summary>
	''' Returns varDefault unless a caller override or a stored default applies. Overrides in
	''' objNewDefaults win over the stored default and are only looked at for fields whose read-only
	''' flag is "N".
	''' </summary>
	Private Function NewDefault(ByVal strFieldName As String, ByVal varDefault As Object, ByVal v_intPropRow As Integer) As Object
		Dim intCount As Integer
		Dim bolFound As Boolean
		NewDefault = varDefault
		bolFound = False
		'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If objNewDefaults.Count > 0 And arrFieldProp(v_intPropRow, ePropArrayMembers.eReadOnly) = "N" Then
            ' objNewDefaults is indexed from 1. It must not be Nothing, because this runs before
            ' any error handler is set.
            For intCount = 1 To objNewDefaults.Count
                ' Only the stored field name is upper-cased, so strFieldName must already be upper
                ' case to match. The first match wins, and later duplicates are ignored.
                If UCase(objNewDefaults(intCount).FieldName) = strFieldName Then
                    NewDefault = objNewDefaults(intCount).Value
                    bolFound = True
                    Exit For
                End If
            Next intCount
		End If
		If Not bolFound Then
			'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not IsNothing(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault)) Then
				' From here, any conversion error jumps to ErrorHandler, and the function returns
				' whatever NewDefault holds at that moment. That is varDefault, or the bare date
				' if only the time step failed.
				On Error GoTo ErrorHandler
				'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Select Case arrFieldProp(v_intPropRow, ePropArrayMembers.eFieldType)
					' A non-numeric default is ignored and varDefault is kept. For checkboxes the
					' Double becomes Checked, so "1" ticks the box and "0" leaves it clear.
					Case "N", "B"
						'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If IsNumeric(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault)) Then
							'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							NewDefault = CDbl(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault))
						End If
                    Case "C", "M"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        NewDefault = CStr(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault))
                    ' A date default only applies in the form "DATE", "DATE+n" or "DATE-n", in
                    ' days from today's midnight. For example, "DATE+7" gives a week from today,
                    ' and "DATE" alone gives today because Val("") is 0. Any character other than
                    ' "+" after DATE subtracts. Date defaults not starting with "DATE" leave
                    ' varDefault.
                    Case "D"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If VB.Left(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault), 4) = "DATE" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Mid(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault), 5, 1) = "+" Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                NewDefault = DateAdd(DateInterval.Day, Val(Mid(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault), 6)), CDate(Format(Now, "yyyy-MM-dd")))
                            Else
                                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                NewDefault = DateAdd(DateInterval.Day, -Val(Mid(arrFieldProp(v_intPropRow, ePropArrayMembers.eDefault), 6)), CDate(Format(Now, "yyyy-MM-dd")))
                            End If
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If arrFieldProp(v_intPropRow, ePropArrayMembers.eDefaultTime) = "Y" Then
                                ' Time is only appended to computed "DATE" defaults, and only when
                                ' the time flag is "Y".
                                NewDefault = NewDefault + Format(Now, " HH:mm:ss")
                            End If
                        End If
                End Select
                ' This clears the handler so later errors are not swallowed. It is skipped when
                ' the field has no stored default.
                On Error GoTo 0
            End If
        End If
' This is reached both after normal completion and after an error.
ErrorHandler:
    End Function

	''' <summary>
	''' With bolDupAdd, only fields whose validation type is "A" are reset, and every other field
	''' keeps the duplicated record's value. Read-only fields are never touched in either mode.
	''' </summary>
	Private Sub AddReference(ByVal bolDupAdd As Boolean)
		Dim intPropRow As Integer
		Dim bytLoop As Integer
        Dim dtmField As DateTime
        Dim ctlTextBox As VALROTIA_Controls.clsTextBox
		Dim ctlRTF As VALROTIA_Controls.ctlMemo
        Dim ctlDateBox As VALROTIA_Controls.ctlDateBox
        Dim ctlDoubleBox As VALROTIA_Controls.ctlDoubleBox
        Dim ctlLookup As VALROTIA_Lookup.ctlLookup
        Dim objControl As Object

        ' The status shows LOAD while defaults are filled and only switches to ADD once every
        ' field and grid is reset.
        strActivity = "LOAD"

        UpdateControls(True)
		' arrFieldProp is a two-dimensional array with one row per field, indexed by
		' ePropArrayMembers. It must be filled before an add.
		For intPropRow = 0 To UBound(arrFieldProp) 'cycle through fields to add
			'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If (Not bolDupAdd Or arrFieldProp(intPropRow, ePropArrayMembers.eValidationType) = "A") And arrFieldProp(intPropRow, ePropArrayMembers.eReadOnly) = "N" Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				objControl = arrFieldProp(intPropRow, ePropArrayMembers.eFieldType)
				Select Case objControl
					Case "M"
						'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						ctlRTF = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                        ' Memo fields default to an empty string.
                        ctlRTF.Text = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), "", intPropRow)
                    ' RefFieldsCheck is given the value now in the control, so it sees the default
                    ' just applied.
                    Case "C"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If arrFieldProp(intPropRow, ePropArrayMembers.eAddMask) = "N" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlTextBox = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlTextBox.Text = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), "", intPropRow)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            RefFieldsCheck(arrFieldProp(intPropRow, ePropArrayMembers.eName), arrFieldProp(intPropRow, ePropArrayMembers.eFieldType), CStr(ctlTextBox.Text))
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlLookup = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                            ctlLookup.Value(False) = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), "", intPropRow)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            RefFieldsCheck(arrFieldProp(intPropRow, ePropArrayMembers.eName), arrFieldProp(intPropRow, ePropArrayMembers.eFieldType), ctlLookup.Value(False))
                        End If
                    Case "D"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        ctlDateBox = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        ctlDateBox.Value = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), dtmField, intPropRow)
                    ' A lookup is used instead of a number box when the add mask is not "N". For
                    ' "S" fields the default is then overwritten by NewSeqID, so a configured
                    ' default never survives for a sequence field.
                    Case "N", "S", "A"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If arrFieldProp(intPropRow, ePropArrayMembers.eAddMask) = "N" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlDoubleBox = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlDoubleBox.Value = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), 0.0#, intPropRow)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If arrFieldProp(intPropRow, ePropArrayMembers.eFieldType) = "S" Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                ctlDoubleBox.Value = NewSeqID(objSWCommonDB, strTableName, arrFieldProp(intPropRow, ePropArrayMembers.eName), arrFieldProp(intPropRow, ePropArrayMembers.eCheckIfDisabled), arrFieldProp(intPropRow, ePropArrayMembers.eCheckIfHidden), False)
                            End If
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            RefFieldsCheck(arrFieldProp(intPropRow, ePropArrayMembers.eName), arrFieldProp(intPropRow, ePropArrayMembers.eFieldType), ctlDoubleBox.Value)
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp().ctl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlLookup = arrFieldProp(intPropRow, ePropArrayMembers.ectl)
                            'UPGRADE_WARNING: Couldn't resolve default property of object NewDefault(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ctlLookup.Value(False) = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), 0, intPropRow)
                            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            RefFieldsCheck(arrFieldProp(intPropRow, ePropArrayMembers.eName), arrFieldProp(intPropRow, ePropArrayMembers.eFieldType), ctlLookup.Value(False))
                        End If
                    ' Defaults to unticked when no default applies.
                    Case "B"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        CType(arrFieldProp(intPropRow, ePropArrayMembers.ectl), System.Windows.Forms.CheckBox).Checked = NewDefault(arrFieldProp(intPropRow, ePropArrayMembers.eName), False, intPropRow)
                    ' Pictures have no default and are always cleared.
                    Case "P"
                        'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        CType(arrFieldProp(intPropRow, ePropArrayMembers.ectl), System.Windows.Forms.PictureBox).Image = Nothing
                End Select
			End If
		Next intPropRow
		
		' arrGridProp may be Nothing when the screen has no grids. Column 13 of each row holds the
		' DataGridView. These grids must not be data-bound, since Rows.Clear is not allowed on a
		' bound DataGridView.
		If Not IsNothing(arrGridProp) Then
			For bytLoop = 0 To UBound(arrGridProp)
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(bytLoop, 13).Rows. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                CType(arrGridProp(bytLoop, 13), System.Windows.Forms.DataGridView).Rows.Clear()
			Next bytLoop
		End If
		
		strActivity = "ADD"
		
		UpdateControls(False)
		
		' A duplicate add passes 1 and a plain add passes 0; the call with 3 follows in both
		' cases.
		If bolDupAdd Then
			Call ValidCol("", 1, False, 0)
		Else
			Call ValidCol("", 0, False, 0)
		End If
		Call ValidCol("", 3, False, 0)
		' Runs last, after the status is ADD and all defaults are in place.
		FindFirst(True)
    End Sub
End Class
