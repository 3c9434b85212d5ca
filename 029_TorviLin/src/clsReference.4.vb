' Builds one configured input control from a row of the two-dimensional field-definition array
' arrColumns, indexed as (row, attribute). There is one builder for each kind of control: text,
' numeric, check box, date, memo and lookup. Each builder creates a new control and copies
' tooltip, size, formatting and font settings from fixed attribute columns of that row. Most
' builders store the row index in Tag, and all but the check box also store it in UniqueID, which
' links the returned control back to its definition row. The text builder also writes to the
' shared arrFieldProp array, and the lookup builder depends on the database objects and flags held
' by the class.
Option Strict Off
Option Explicit On

Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports CommonDBLayer
Imports ValvoTo
Imports System.Windows.Forms
Imports VALROTIA_Search

Partial Public Class clsReference
	
	Private Function SetTextProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VALROTIA_Controls.clsTextBox
		
		Dim ctlText As VALROTIA_Controls.clsTextBox
		ctlText = New VALROTIA_Controls.clsTextBox()
		
		With ctlText
			.FocusSelect = True
			.Tag = intRow
			.UniqueID = intRow
			.ToolTip = arrColumns(intRow, 2)
			' Tab stop is turned off only when column 47 is exactly "N", so an empty value keeps
			' the field in the tab order.
			.TabStop = IIf(CC(arrColumns(intRow, 47)) = "N", False, True)
			.Multiline = (CC(arrColumns(intRow, 48)) = "Y") 'multiline
			
			' Column 12 values other than Y, P or F leave CaseStyle at the control's own default.
			Select Case CC(arrColumns(intRow, 12))
				Case "Y"
					.CaseStyle = 1 'Upper
				Case "P"
					.CaseStyle = 3 'Proper
				Case "F"
					.CaseStyle = 4 'Formatted
			End Select
			
			.Width = 67 ' default width
			' A zero or empty column 3 keeps the 67 pixel default; any other value is read as
			' twips and converted to pixels, and column 4 sets the height the same way.
			If NC(arrColumns(intRow, 3)) Then .Width = Twips2Pixel(arrColumns(intRow, 3))
			.Height = 20 ' default height
			If NC(arrColumns(intRow, 4)) Then .Height = Twips2Pixel(arrColumns(intRow, 4))
			
			'Set mask and character table
			.Mask = ""
			.CharacterTable = ""
			If Trim(CC(arrColumns(intRow, 5))) <> "" Then
				.Mask = arrColumns(intRow, 5)
				' Column 19 of arrFieldProp for this row receives the box's Text right after the
				' mask is applied.
				arrFieldProp(intRow, 19) = .Text
				' A character table from column 6 is used only when the mask contains "?", so a
				' mask such as "999" ignores column 6.
				If InStr(arrColumns(intRow, 5), "?") > 0 Then
					.CharacterTable = arrColumns(intRow, 6)
				End If
			End If
			
			' set max characters
			.MaxCharacters = 0
			If NC(arrColumns(intRow, 11)) > 0 Then .MaxCharacters = arrColumns(intRow, 11)
			
			' An empty column 35 falls back to Microsoft Sans Serif, and a size of zero or less in
			' column 36 falls back to 8. Columns 37 and 38 set the two style flags only when they
			' hold "Y".
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), CC(arrColumns(intRow, 38)) = "Y", False)
			
		End With
		
		SetTextProperties = ctlText
	End Function
	
	Private Function SetDoubleProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlDoubleBox
		
		Dim ctlTextNum As ctlDoubleBox
		ctlTextNum = New ctlDoubleBox()
		' add a new textbox
		With ctlTextNum
			' set property values
			.FocusSelect = True
			.Tag = intRow
			.UniqueID = intRow
			.ToolTip = arrColumns(intRow, 2)
			' The spinner is shown only when column 45 is exactly "Y". Columns 63 and 64 then give
			' the value range.
			.Spin = IIf(arrColumns(intRow, 45) = "Y", clsControls.SpinType.Right_Spin, clsControls.SpinType.No_Spin)
			.MinValue = NC(arrColumns(intRow, 63))
			.MaxValue = NC(arrColumns(intRow, 64))
			
			' default width
			.Width = 67
			If NC(arrColumns(intRow, 3)) Then .Width = Twips2Pixel(arrColumns(intRow, 3))
			' default height
			.Height = 20
			If NC(arrColumns(intRow, 4)) Then .Height = Twips2Pixel(arrColumns(intRow, 4))
			.DecimalPlaces = 0
			' Column 14 replaces the default of 0 decimal places only when it is nonzero.
			If NC(arrColumns(intRow, 14)) Then .DecimalPlaces = arrColumns(intRow, 14)
			.CustomFormat = CC(arrColumns(intRow, 59))
			
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), CC(arrColumns(intRow, 38)) = "Y", False)
		End With
		
		SetDoubleProperties = ctlTextNum
	End Function
	
	Private Function SetCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As System.Windows.Forms.CheckBox
		
		Dim cmdCheckBox As System.Windows.Forms.CheckBox
		Dim tt As System.Windows.Forms.ToolTip
		cmdCheckBox = New System.Windows.Forms.CheckBox()
		tt = New System.Windows.Forms.ToolTip
		With cmdCheckBox
			' APPLY GENERIC PROPERTIES
			.Text = arrColumns(intRow, 0)
			.FlatStyle = System.Windows.Forms.FlatStyle.System
			.Tag = intRow
			' Each check box gets its own ToolTip component. The Disposed handler releases it
			' together with the check box.
			tt.SetToolTip(cmdCheckBox, arrColumns(intRow, 2))
			AddHandler cmdCheckBox.Disposed, Sub(s As Object, ev As EventArgs) tt.Dispose()
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), CC(arrColumns(intRow, 38)) = "Y", False)
		End With
		
		SetCheckBoxProperties = cmdCheckBox
	End Function
	
	Private Function SetDateProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlDateBox
		
		Dim ctlDate As ctlDateBox
		ctlDate = New ctlDateBox()
		
		With ctlDate
			' APPLY GENERIC PROPERTIES TO CONTROLS
			.Tag = intRow
			.UniqueID = intRow
			.ToolTip = arrColumns(intRow, 2)
			
			.UseAMPM = CC(arrColumns(intRow, 56)) = "Y"
			' The date drop-down and the spinner both stay visible unless their columns hold
			' exactly "N", so a blank entry shows them.
			.ShowDateDrop = CC(arrColumns(intRow, 54)) <> "N"
			.ShowSpinner = CC(arrColumns(intRow, 53)) <> "N"
			.ShowCentury = True
			' ShowTime is only ever switched on here. Any value other than "Y" leaves it at the
			' control default.
			If CC(arrColumns(intRow, 31)) = "Y" Then
				.ShowTime = True
			End If
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), CC(arrColumns(intRow, 38)) = "Y", False)
			
		End With
		
		SetDateProperties = ctlDate
	End Function
	
	Private Function SetMemoProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlMemo
		
		Dim ctlMemoBox As ctlMemo
		ctlMemoBox = New ctlMemo
		
		With ctlMemoBox
			.Tag = intRow
			.UniqueID = intRow
			.ToolTipText = arrColumns(intRow, 2)
			.UseRTF = IIf(CC(arrColumns(intRow, 44)) = "Y", True, False)
			
			.MaxLength = 0
			If NC(arrColumns(intRow, 11)) > 0 Then .MaxLength = arrColumns(intRow, 11)
			' The fourth font flag is set when either column 38 or column 25 is "Y".
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y") Or CC(arrColumns(intRow, 25)) = "Y", False)
		End With
		
		SetMemoProperties = ctlMemoBox
	End Function
	
	Private Function SetLookupProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VALROTIA_Lookup.ctlLookup
		
		Dim bolAllowEdit As Boolean
		Dim bolEditable As Boolean
		Dim lngCRC As Long
		Dim ctlLook As VALROTIA_Lookup.ctlLookup
		ctlLook = New VALROTIA_Lookup.ctlLookup
		' After SetupLookup runs, AllowEdit is replaced with whatever bolAllowEdit then holds.
		ctlLook.AllowEdit = True
		CommonQuery2.SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, ctlLook, TableNumber, arrColumns(intRow, 15), arrColumns(intRow, 7), MaxRows, WildChar, m_strFlags, bolAllowEdit, lngCRC)
		ctlLook.AllowEdit = bolAllowEdit
		
		With ctlLook
			.Tag = intRow
			.UniqueID = intRow
			.ToolTip = arrColumns(intRow, 2)
			.FocusSelect = True
			' Column 30 is compared as is, so only an exact "Y" makes an empty lookup valid, and
			' column 8 marks the field as required in the same way.
			.EmptyIsValid = arrColumns(intRow, 30) = "Y"
			' CHECK REQUIRED STATUS
			' CHECKS IF LOOKUP SHOULD BE RED OR NOT OR DEPENDANT
			
			.FieldRequired = (arrColumns(intRow, 8) = "Y")
			' APPLY GENERIC PROPERTIES TO CONTROLS
			.Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), CC(arrColumns(intRow, 38)) = "Y", False)
		End With
		
		SetLookupProperties = ctlLook
	End Function
End Class
