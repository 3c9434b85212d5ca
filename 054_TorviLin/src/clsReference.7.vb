Option Strict Off
Option Explicit On

Imports Legacy.ClientDialogs
Imports Legacy.CommonDBLayer
Imports Legacy.CommonToolLayer
Imports Legacy.ExceptionManagement
Imports Legacy.GlobalsAdmin
Imports Legacy.GlobalsDataTypes
Imports Legacy.GlobalsForm
Imports Legacy.GlobalsImages
Imports Legacy.GlobalsRecordset
Imports Legacy.GlobalsScreenDef
Imports Legacy.GlobalsSelect
Imports Legacy.GlobalsString
Imports Legacy.GlobalsTableDef
Imports VB = Microsoft.VisualBasic

Partial Public Class clsReference
	
	' **** Field Properties from arrFieldProp() ****
	
	''' <summary>
	''' Returns True only when a row matches v_lngCol_D, its type code is known, and its control
	''' held a different value before the assignment.
	''' </summary>
	Public Function UpdateControl(ByVal v_lngCol_D As Long, ByVal r_objValue As Object) As Boolean

		Dim lngPropCtr As Integer
		Dim lngMaxCol As Integer
		
		Dim r_strControlType As Object
		
		Dim objTextbox As VBP_Controls.clsTextBox
		Dim objDoubleTextbox As VBP_Controls.ctlDoubleBox
		Dim objDateTextbox As VBP_Controls.ctlDateBox
		Dim objCheckbox As System.Windows.Forms.CheckBox
		Dim objMemo As VBP_Controls.ctlMemo
		Dim objLookup As VBP_Lookup.ctlLookup
		
		' Starts True; each branch below clears it when the control already holds the value.
		UpdateControl = True
		
		lngMaxCol = UBound(arrFieldProp, 1)
		For lngPropCtr = 0 To lngMaxCol
			
			' Column 10 of each row holds the bound column number; only the first matching row is
			' used.
			If arrFieldProp(lngPropCtr, 10) = v_lngCol_D Then
				
				r_strControlType = arrFieldProp(lngPropCtr, 1)
				
				If r_strControlType = "M" Then
					' Column 44 holds the control, and its class must fit the type code in column
					' 1, or this assignment fails at run time.
					objMemo = arrFieldProp(lngPropCtr, 44)
					'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If objMemo.Text <> r_objValue Then
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						objMemo.Text = r_objValue
					Else
						UpdateControl = False
					End If
				ElseIf r_strControlType = "C" Then 
					' Column 9 set to "N" selects a plain text box; any other value means the
					' control is a lookup.
					If arrFieldProp(lngPropCtr, 9) = "N" Then
						objTextbox = arrFieldProp(lngPropCtr, 44)
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If objTextbox.Text <> r_objValue Then
							'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							objTextbox.Text = r_objValue
						Else
							UpdateControl = False
						End If
					Else
						' The Boolean index to Value is True for every table except REFUDFCOMBO
						' (compared case-insensitively), so only that table is read and written
						' with False.
						objLookup = arrFieldProp(lngPropCtr, 44)
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If objLookup.Value(UCase(objLookup.TableName) <> "REFUDFCOMBO") <> r_objValue Then 
							'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							objLookup.Value(UCase(objLookup.TableName) <> "REFUDFCOMBO") = r_objValue
						Else
							UpdateControl = False
						End If
					End If
				ElseIf r_strControlType = "D" Then 
					objDateTextbox = arrFieldProp(lngPropCtr, 44)
					'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If objDateTextbox.Value <> r_objValue Then
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						objDateTextbox.Value = r_objValue
					Else
						UpdateControl = False
					End If
				ElseIf ((r_strControlType = "N") OrElse (r_strControlType = "S")) OrElse (r_strControlType = "A") Then 
					' As above, "N" in column 9 selects the numeric box instead of a lookup.
					If arrFieldProp(lngPropCtr, 9) = "N" Then
						objDoubleTextbox = arrFieldProp(lngPropCtr, 44)
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If objDoubleTextbox.Value <> r_objValue Then
							'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							objDoubleTextbox.Value = r_objValue
						Else
							UpdateControl = False
						End If
					Else
						objLookup = arrFieldProp(lngPropCtr, 44)
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If objLookup.Value(UCase(objLookup.TableName) <> "REFUDFCOMBO") <> r_objValue Then 
							'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							objLookup.Value(UCase(objLookup.TableName) <> "REFUDFCOMBO") = r_objValue
						Else
							UpdateControl = False
						End If
					End If
				ElseIf r_strControlType = "B" Then 
					objCheckbox = arrFieldProp(lngPropCtr, 44)
					'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If objCheckbox.Checked <> r_objValue Then
						'UPGRADE_WARNING: Couldn't resolve default property of object r_objValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						objCheckbox.Checked = r_objValue
					Else
						UpdateControl = False
					End If
					
				Else
					' An unknown type code also returns False, even though a row matched.
					UpdateControl = False
				End If
				
				Exit For
			End If
		Next lngPropCtr
		
		' When the loop ends without Exit For, the counter stands at lngMaxCol + 1, so this test
		' means no row matched the column. A match leaves the counter at that row.
		If lngPropCtr > lngMaxCol Then
			UpdateControl = False
		End If
		
	End Function
End Class
