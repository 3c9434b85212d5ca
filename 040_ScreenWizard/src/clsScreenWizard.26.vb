' Builds the HTML for one text-type field of a screen wizard form: a right-aligned label cell, a
' cell holding an input box, file box or textarea, and hidden inputs named SW plus the field's id
' that carry the value posted back. Layout and styling come from one row of arrColumns and
' arrFieldProp, with stored positions scaled down by 15 unless web positions are set. Card and
' password fields show a mask while script handlers keep the real entry in the hidden input, and
' the script they need before submit is appended to r_strJustBeforeSubmit. The caller gets the
' right edge of the drawn box back through r_lngLastLeft.
#Region "Imports"
Option Explicit On
Imports System.Web
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web.Mail
Imports CommonPortal.clsCommon
Imports CommonBasic
#End Region

Partial Public Class clsScreenWizard

	''' <summary>
	''' Either draws the field or, when it is not to be shown, emits only the hidden SW input so the
	''' value still posts.
	''' </summary>
	Private Function SetTextProperties(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal intRow As Integer, ByVal TableNumber As Long, _
																		 ByVal v_varValue As String, ByRef r_lngLastLeft As Long, ByVal Activity As String, ByVal v_lngContainer_Col_ID As Long, _
																		 ByVal v_intCurrentUDFTab As Integer, ByVal v_blnDisplayNotOnScreen As Boolean, _
																		 ByVal NewDefaults As String, ByVal v_blnShowCombo As Boolean, ByRef r_strJustBeforeSubmit As String) As String

		Dim strHTML As String
		Dim strBoxHTML As String
		Dim lngLeftPos As Long
		Dim lngTempLeft As Long
		Dim lngWidth As Long
		Dim lngHeight As Long
		Dim lngColNumber As Long
		Dim lngRowNumber As Long
		Dim intTextPosition As Integer
		Dim strFontString As String
		Dim strBoxFontString As String
		Dim blnReadOnly As Boolean = False
		Dim strOptionalStyleInfo As String
		Dim strType As String
		Dim strTagText As String
		Dim strID As String
		Dim strValue As String
		Dim strCCFocus As String = ""
		Dim lngAutocompleteColID As Long = 0

		' Hidden columns (column 25 = "Y") get no tab index, leaving it 0; otherwise an order from
		' column 43 wins, else the row index plus 4, so row 2 gives 6.
		If Utility.CC(arrColumns(intRow, 25)) <> "Y" Then
			intTextPosition = IIf(Utility.NC(arrColumns(intRow, 43)) > 0, Utility.NC(arrColumns(intRow, 43)), intRow + 4)
		End If
		'For Label
		If Utility.NC(arrColumns(intRow, 19)) > 0 Then
			lngLeftPos = Utility.NC(arrColumns(intRow, 19))
		Else
			' With no stored left the box starts at 2305, which after the scaling below is 153.
			lngLeftPos = 2305
		End If
		If Utility.NC(arrColumns(intRow, 18)) > 0 Then
			lngTempLeft = Utility.NC(arrColumns(intRow, 18)) - 60
		End If
		'For Input Box

		lngWidth = 1000
		If Utility.NC(arrColumns(intRow, 3)) <> 0 Then
			lngWidth = arrColumns(intRow, 3)
		End If

		lngHeight = 315
		If Utility.NC(arrColumns(intRow, 4)) <> 0 Then
			lngHeight = arrColumns(intRow, 4)
		End If

		Dim lngMaxLabelLength As Integer = 200
		If Utility.NC(arrColumns(intRow, 11)) > 0 Then
			lngMaxLabelLength = arrColumns(intRow, 11)
		End If

		' Worked example with the defaults: column number (2305-2200)\15 = 7, left 2305\15 = 153,
		' width 1000\15 = 66, height 315\15 = 21; integer division drops remainders.
		lngColNumber = (lngLeftPos - 2200) \ 15
		lngRowNumber = lngTempLeft \ 15 + 3

		lngLeftPos = lngLeftPos \ 15
		lngWidth = lngWidth \ 15
		lngTempLeft = lngTempLeft \ 15
		lngHeight = lngHeight \ 15

		' With web positions on, top and left are taken as they stand and replace the scaled
		' values, while width and height stay scaled.
		If Utility.CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
			lngTempLeft = Utility.NC(arrColumns(intRow, pWEBTOP))
			lngLeftPos = Utility.NC(arrColumns(intRow, pWEBLEFT))
			lngColNumber = lngLeftPos - 147
			lngRowNumber = lngTempLeft + 3
		End If

		' A stored password goes to the page only as its mask; SaveReference keeps the stored one
		' when the mask is posted back.
		If Utility.CC(arrColumns(intRow, pPASSWORD)) = "Y" And Not m_blnIsPostBack And Activity <> "NEW" And Activity <> "REPLICATE" Then v_varValue = CommonRef.MaskPassword(v_varValue)

		' A field is drawn only when property 18 is "Y" and either not-on-screen fields are shown
		' or property 37 is "Y"; otherwise the Else branch emits just the hidden input.
		If Utility.CC(arrFieldProp(intRow, 18)) = "Y" And (Not v_blnDisplayNotOnScreen Or arrFieldProp(intRow, 37) = "Y") Then
			Dim LabelText As String = arrFieldProp(intRow, 8) & "&nbsp;"
			Dim BoldText As String = Utility.CC(arrColumns(intRow, 52))
			Dim FontFace As String = Utility.CC(arrColumns(intRow, 51))
			Dim FontSize As Integer = Utility.NC(arrColumns(intRow, 50))
			Dim FontColour As String = Utility.CC(arrColumns(intRow, 49))
			' A colon is requested when property 2 is "Y" or the field is marked "A".
			Dim ShowColon As Boolean = (Utility.CC(arrFieldProp(intRow, 2)) = "Y") Or arrFieldProp(intRow, 4) = "A"

			strFontString = BuildFontForLabel(LabelText, BoldText, FontFace, FontSize, FontColour, ShowColon, arrFieldProp(intRow, 50), False, "", "")
			strBoxFontString = BuildFontForBox(Utility.CC(arrColumns(intRow, 38)), Utility.CC(arrColumns(intRow, 37)), Utility.NC(arrColumns(intRow, 36)), Utility.CC(arrColumns(intRow, 35)), Utility.CC(arrColumns(intRow, 25)))

			strType = "text"
			' Every key press disables the form buttons; with autopostback a change also submits
			' the form with this field's id, and that id is passed to the lookup dialog below as
			' well.
			strTagText = "onkeydown=DisableButtons();"
			If Utility.CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
				lngAutocompleteColID = arrFieldProp(intRow, 10)
				strTagText = strTagText & " onchange=onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"
			End If
			' A file box replaces the key handler with a change handler, and its autopostback call
			' is appended to the same attribute text.
			If Utility.CC(arrColumns(intRow, pFILETEXTBOX)) = "Y" Then
				strType = "file"
				strTagText = "onchange=DisableButtons();"
				If Utility.CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
					strTagText = strTagText & "onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"
				End If
			End If
			' Read-only if the whole system or this record is view-only, or if property 15 or 29
			' is "N".
			blnReadOnly = Sys.ViewOnly Or Sys.ViewOnlyRecord Or Utility.CC(arrFieldProp(intRow, 15)) = "N" Or Utility.CC(arrFieldProp(intRow, 29)) = "N"
			' 25 pixels are held back for the 20-pixel lookup button whenever property 9 is "Y",
			' so a width of 66 becomes 41.
			strOptionalStyleInfo = "WIDTH: " & (lngWidth - IIf(arrFieldProp(intRow, 9) = "Y", 25, 0)) & "px;"

			' The X prefix keeps read-only, card and password boxes from posting as SW; the hidden
			' SW input added below then carries the unmasked value (a stored password only its mask).
			strID = IIf(blnReadOnly Or Utility.CC(arrFieldProp(intRow, 48)) = "Y" Or Utility.CC(arrColumns(intRow, pPASSWORD)) = "Y", "X", "") & "SW" & arrFieldProp(intRow, 10)
			strValue = v_varValue
			strCCFocus = ""

			' Card fields (property 48) are masked by the MaskCCNo event's handlers unless
			' v_blnShowCombo is set.
			If Utility.CC(arrFieldProp(intRow, 48)) = "Y" Then
				If Not v_blnShowCombo Then
					RaiseEvent MaskCCNo(Sys, TableNumber, arrFieldProp(intRow, 0), 1, strValue)
				End If
				' On focus the visible box takes the real value from the hidden SW input; on blur
				' it writes its text back there and shows the mask again.
				strCCFocus = "onfocus=""document.getElementById('" & strID & "').value=document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value"" "
				strCCFocus = strCCFocus & "onblur=""document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value=document.getElementById('" & strID & "').value;" _
				 & "document.getElementById('" & strID & "').value=MaskCCNo(document.getElementById('" & strID & "').value);"""
				' Before submit, text whose second character is not '*' counts as a new entry and
				' is copied to the hidden input; a still-masked value leaves the hidden one
				' unchanged.
				r_strJustBeforeSubmit &= "if(document.getElementById('" & strID & "')&&document.getElementById('" & strID & "').value.substr(1,1)!='*'){document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value=document.getElementById('" & strID & "').value;}"
			End If

			If Utility.CC(arrColumns(intRow, pPASSWORD)) = "Y" Then
				' The password is masked on the server every time; the hidden SW input gets
				' v_varValue, which for a stored password is masked above as well.
				strValue = CommonRef.MaskPassword(v_varValue)
				' Same focus, blur and before-submit handling as for cards, masking with
				' MaskPassword instead.
				strCCFocus = "onfocus=""document.getElementById('" & strID & "').value=document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value"" "
				strCCFocus = strCCFocus & "onblur=""document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value=document.getElementById('" & strID & "').value;" _
				 & "document.getElementById('" & strID & "').value=MaskPassword(document.getElementById('" & strID & "').value);"""
				r_strJustBeforeSubmit &= "if(document.getElementById('" & strID & "')&&document.getElementById('" & strID & "').value.substr(1,1)!='*'){document.getElementById('SW" & arrFieldProp(intRow, 10) & "').value=document.getElementById('" & strID & "').value;}"
			End If

			' Column 48 = "Y" switches to a textarea whose rows are the scaled height divided by
			' 17, so the default 21 gives one row, and whose cols take the scaled width; the card
			' and password focus handlers go only on the single-line input.
			If UCase(Trim(Utility.CC(arrColumns(intRow, 48)))) <> "Y" Then
				strBoxHTML = "<input type=""" & strType & """ " & strTagText & " name=""" & strID & """ id=""" & strID & """ size=""" & lngWidth \ Sys.m_blnBoxDiv & """ style=""" & strBoxFontString & " " & strOptionalStyleInfo & """ " _
					 & "value = """ & System.Web.HttpUtility.HtmlEncode(strValue) & """ " _
					 & "maxlength=""" & lngMaxLabelLength & """ " _
					 & "TabIndex =""" & intTextPosition & """ " _
					 & "Title=""" & Utility.CC(arrFieldProp(intRow, 11)) & """ " & IIf(blnReadOnly, "disabled=on", "") & " " & strCCFocus & ">"
			Else
				strBoxHTML = "<textarea rows=""" & lngHeight \ 17 & """ name=""" & strID & """ id=""" & strID & """ cols=""" & lngWidth & """ " & strTagText & " style=""" & strBoxFontString & " " & strOptionalStyleInfo & """ " _
					 & "maxlength=""" & lngMaxLabelLength & """ tabindex=""" & intTextPosition & """ " _
					 & "Title=""" & Utility.CC(arrFieldProp(intRow, 11)) & """ " & IIf(blnReadOnly, "disabled=on", "") & ">" _
					 & System.Web.HttpUtility.HtmlEncode(strValue) & "</textarea>"
			End If

			' The lookup button opens a dialog tied to the SW field, passing column 15 and
			' NewDefaults as query text plus the autopostback id, which stays 0 without
			' autopostback.
			If arrFieldProp(intRow, 9) = "Y" And Not blnReadOnly Then
				strBoxHTML &= "<input type=""button"" name=""SWB" & arrFieldProp(intRow, 10) & """ id=""SWB" & arrFieldProp(intRow, 10) & """ style=""padding-left:0;padding-right:0;" & strBoxFontString & " WIDTH: 20px;"" " & IIf(Sys.ViewOnly Or Sys.ViewOnlyRecord, "disabled=on", "") & " " _
					 & "value=""...""" _
					 & " onclick=""openLookupDialog(SWMain.SW" & arrFieldProp(intRow, 10) & ", '&Col_ID=" & arrColumns(intRow, 15) & NewDefaults & "', 'dialogheight: 600px; dialogwidth: 500px;', " & lngAutocompleteColID & ");"">"
			End If

			' Label cell width comes from LW; for a textarea the label is aligned to the top of
			' the box.
			strHTML = "<TD style=""white-space: nowrap;WIDTH:" & LW(arrColumns, intRow) & "px;text-align: right;" _
			 & IIf(UCase(Trim(Utility.CC(arrColumns(intRow, 48)))) = "Y", "vertical-align: top;", "") _
			 & """>" & strFontString & "</TD>"

			' And binds tighter than Or here: a hidden column is always shown as text, while an
			' "A" field is shown as text only when the activity is neither NEW nor REPLICATE.
			If (Activity <> "NEW" And Activity <> "REPLICATE") And arrFieldProp(intRow, 4) = "A" Or Utility.CC(arrColumns(intRow, 25)) = "Y" Then
				'this column is hidden (disabled) so even if the user entered an override value for display the master value 
				strHTML = strHTML & "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """" _
							 & " value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"

				' The displayed text uses strValue, so card and password fields show their masked
				' form while the hidden input carries v_varValue.
				strFontString = BuildFontForLabel(strValue, Utility.CC(arrColumns(intRow, 38)), Utility.CC(arrColumns(intRow, 37)), Utility.NC(arrColumns(intRow, 36)), Utility.CC(arrColumns(intRow, 35)), False, arrFieldProp(intRow, 50), False, "", "")

				strHTML = strHTML & "<TD style=""white-space: nowrap;WIDTH:" & lngWidth & "px;text-align: left;" _
					 & IIf(UCase(Trim(Utility.CC(arrColumns(intRow, 48)))) = "Y", "vertical-align: top;", "") _
					 & """>" & strFontString & "</TD>"
			Else
				strHTML = strHTML & "<TD style=""white-space: nowrap;WIDTH:" & lngWidth & "px;text-align: left;"" >" & strBoxHTML & "</TD>"
				' This condition matches the one that gave the box its X prefix, so an input named
				' SW is still posted whenever the box itself is not.
				If blnReadOnly Or Utility.CC(arrFieldProp(intRow, 48)) = "Y" Or Utility.CC(arrColumns(intRow, pPASSWORD)) = "Y" Then
					'add a hidden element so the click event age or some other event can execute properly
					'when changing from a viewonly state to edit state
					strHTML = strHTML & "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ id=""SW" & arrFieldProp(intRow, 10) & """" _
						 & " value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
				End If
			End If

			' The right edge in scaled units, e.g. 153 + 66 = 219, is handed back for placing what
			' follows; it is left unchanged when the field is not drawn.
			r_lngLastLeft = lngLeftPos + lngWidth
		Else
			'add a hidden element so the click event age or some other event can execute properly
			'when changing from a viewonly state to edit state
			strHTML = "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ id=""SW" & arrFieldProp(intRow, 10) & """" _
				 & " value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
		End If
		' A carriage return separates this fragment from the next whenever there is output.
		SetTextProperties = strHTML & IIf(Len(strHTML) > 0, Chr(13), "")
		Exit Function
	End Function

End Class
