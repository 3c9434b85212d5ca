' Builds the HTML for one numeric field of a wizard screen from row intRow of the column and
' field-property arrays. Layout values from the arrays are scaled down by 15 into pixel sizes, and
' the digit counts set the input's maxlength. A shown field yields an optional right-aligned label
' cell plus either an editable text box with an optional lookup button, or the value as plain text
' for active lookups. A field that is not shown yields only a hidden input. Each path posts the
' value under SW plus the field ID, and the box's right edge goes back to the caller through
' r_lngLastLeft.
Option Explicit On

Imports CommonSystem

Imports System.Web

Partial Public Class clsScreenWizard


    ''' <summary>
    ''' arrColumns supplies layout and font settings, and arrFieldProp supplies visibility, label,
    ''' ID and edit flags for the same row.
    ''' </summary>
    Private Function SetDoubleProperties( _
                                    ByRef Sys As clsSystem, _
                                    ByRef arrColumns As Object, _
                                    ByRef arrFieldProp As Object, _
                                    ByVal TableNumber As Long, _
                                    ByVal intRow As Integer, _
                                    ByVal v_varValue As String, _
                                    ByRef r_lngLastLeft As Long, _
                                    ByVal Activity As String, _
                                    ByVal v_lngContainer_Col_ID As Long, _
                                    ByVal v_intCurrentUDFTab As Integer, _
                                    ByVal v_blnDisplayNotOnScreen As Boolean, _
                                    ByVal NewDefaults As String _
                            ) As String
        Dim strHTML As String = ""
        Dim lngLeft As Long
        Dim lngRight As Long
        Dim lngTop As Long
        Dim lngBoxWidth As Long
        Dim lngBoxHeight As Long

        Dim strLabel As String
        Dim strBox As String
        Dim strStyle As String

        Dim intTabIndex As Integer

        Dim VK As String
        Dim strStyle1 As String

        Dim blnDisabled As Boolean = False

        Dim lngReportFieldID As Long = 0

        ' Column 25 set to Y leaves the tab index at 0. Otherwise column 43 sets it, falling back
        ' to the row number plus 4, so row 2 gets tab index 6.
        If CC(arrColumns(intRow, 25)) <> "Y" Then
            intTabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
        End If

        ' A zero or missing left position falls back to 2305 before scaling.
        If NC(arrColumns(intRow, 19)) > 0 Then
            lngLeft = NC(arrColumns(intRow, 19))
        Else
            lngLeft = 2305
        End If
        If NC(arrColumns(intRow, 18)) > 0 Then
            lngRight = NC(arrColumns(intRow, 18)) - 60
        End If

        ' Zero widths and heights fall back to 1000 and 315 before scaling.
        lngBoxWidth = 1000
        If NC(arrColumns(intRow, 3)) <> 0 Then lngBoxWidth = arrColumns(intRow, 3)

        lngBoxHeight = 315
        If NC(arrColumns(intRow, 4)) <> 0 Then lngBoxHeight = arrColumns(intRow, 4)

        Dim lngMaxLength As Integer
        Dim intIntegers As Integer = 10
        If NC(arrColumns(intRow, 13)) <> 0 Then intIntegers = arrColumns(intRow, 13)
        Dim intDecimals As Integer = 0
        If NC(arrColumns(intRow, 14)) <> 0 Then intDecimals = arrColumns(intRow, 14)

        Dim dblNewLeftColumnAvgPix As Double

        Dim dblNewRightColumnAvgPix As Double

        dblNewLeftColumnAvgPix = (lngLeft - 2200) \ 15

        dblNewRightColumnAvgPix = (lngRight \ 15) + 3


        ' Integer division by 15 turns the stored sizes into pixels: the default width 1000
        ' becomes 66, the default left 2305 becomes 153, and the default height 315 becomes 21.
        lngLeft \= 15
        lngBoxWidth \= 15

        lngRight \= 15
        lngBoxHeight \= 15

        'Web positioning 
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            ' Web positions are taken as they stand and skip the division by 15 above.
            lngRight = NC(arrColumns(intRow, pWEBTOP))
            lngLeft = NC(arrColumns(intRow, pWEBLEFT))
            lngTop = lngLeft - 147
            lngRight = lngRight + 3
        End If

        ' The decimal point takes one extra character, so 10 integer digits with 2 decimals allow
        ' 13 characters, while the default of 10 digits and no decimals allows 10.
        If intDecimals = 0 Then
            lngMaxLength = intIntegers
        Else
            lngMaxLength = intIntegers + intDecimals + 1
        End If


        ' The field is shown only when property 18 is Y, and, when fields not on screen are being
        ' displayed, only if property 37 is also Y.
        If (CC(arrFieldProp(intRow, 18)) = "Y" And (Not v_blnDisplayNotOnScreen Or arrFieldProp(intRow, 37) = "Y")) Then

            Dim strTempLabel As String = arrFieldProp(intRow, 8) & "&nbsp;"

            Dim strTempFont As String = CC(arrColumns(intRow, 52))
            Dim strTempColour As String = CC(arrColumns(intRow, 51))
            Dim strTempSize As Integer = NC(arrColumns(intRow, 50))
            Dim strTempWeight As String = CC(arrColumns(intRow, 49))
            ' The label is italic for property 2 set to Y or for an A lookup type.
            Dim blnTempItalic As Boolean = CC(arrFieldProp(intRow, 2)) = "Y" Or arrFieldProp(intRow, 4) = "A"

            strLabel = BuildFontForLabel(strTempLabel, strTempFont, strTempColour, strTempSize, strTempWeight, blnTempItalic, arrFieldProp(intRow, 50), False)

            strStyle = BuildFontForBox(CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), _
            NC(arrColumns(intRow, 36)), _
            CC(arrColumns(intRow, 35)), CC(arrColumns(intRow, 25)))

            VK = "onkeydown=DisableButtons();"

            ' With auto-postback, a change submits the form with the field ID, which is also
            ' passed to the lookup dialog below.
            If CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
                lngReportFieldID = arrFieldProp(intRow, 10)
                VK = VK & " onchange=onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"
            End If

            ' Any read-only setting on the system or on the field's properties 15 or 29 disables
            ' the box.
            blnDisabled = Sys.ViewOnly Or Sys.ViewOnlyRecord Or CC(arrFieldProp(intRow, 15)) = "N" Or CC(arrFieldProp(intRow, 29)) = "N"

            ' With a lookup, 25 pixels are taken off the box to make room for the 20-pixel button.
            strStyle1 = "WIDTH: " & lngBoxWidth - IIf(arrFieldProp(intRow, 9) = "Y", 25, 0) & "px;"

            ' Browsers do not post a disabled input, and the X prefix keeps the SW name free for
            ' the hidden input added later. That hidden input carries the value.
            strBox = "<input type=""text"" name=""" & IIf(blnDisabled, "X", "") & "SW" & arrFieldProp(intRow, 10) & _
                    """ size=""" & lngBoxWidth / Sys.m_blnBoxDiv & """ " & VK & " style=""" & strStyle & " " & strStyle1 & """ value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ maxlength=""" & lngMaxLength & """ " & "tabindex=""" & intTabIndex & """" & " Title=""" & CC(arrFieldProp(intRow, 11)) & """ " & IIf(blnDisabled, "disabled=on", "") & ">" & Chr(13)

            ' The cell is widened by 10 for the button. A 66-pixel box with a lookup becomes a
            ' 41-pixel input plus the button, in a 76-pixel cell.
            If arrFieldProp(intRow, 9) = "Y" And Not blnDisabled Then
                strBox = strBox & "<input type=""button"" name=""SWB" & arrFieldProp(intRow, 10) & """ " & _
                        "style=""padding-left:0;padding-right:0;" & strStyle & " WIDTH: 20px;"" value=""..."" " & _
                        "onclick=""openLookupDialog(SWMain.SW" & arrFieldProp(intRow, 10) & ", '&Col_ID=" & arrColumns(intRow, 15) & NewDefaults & " " & IIf(Sys.ViewOnly Or Sys.ViewOnlyRecord, "disabled=on", "") & "', 'dialogheight: 600px; dialogwidth: 500px;', " & lngReportFieldID & ");"">"
                lngBoxWidth = lngBoxWidth + 10
            End If

            ' A blank label gets no label cell at all.
            If Len(Trim(arrFieldProp(intRow, 8))) > 0 Then
                strHTML = "<TD style=""white-space: nowrap;WIDTH:" & CStr(LW(arrColumns, intRow)) & "px;text-align: right;"" >" & strLabel & "</TD>"
            End If

            ' Active lookups on forms
            If (Activity <> "NEW" And Activity <> "REPLICATE") And _
               arrFieldProp(intRow, 4) = "A" Or _
               arrFieldProp(intRow, 16) = "Y" Then

                ' VB's And binds tighter than Or, so this branch runs whenever property 16 is Y,
                ' whatever the activity. Otherwise it needs an A lookup type and an activity other
                ' than NEW or REPLICATE. The value then shows as encoded text in the box font and
                ' is posted through a hidden input.
                strHTML = strHTML & "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
                strLabel = BuildFontForLabel(System.Web.HttpUtility.HtmlEncode(v_varValue), CC(arrColumns(intRow, 38)), _
                                             CC(arrColumns(intRow, 37)), _
                                             NC(arrColumns(intRow, 36)), _
                                             CC(arrColumns(intRow, 35)), _
                                             False, arrFieldProp(intRow, 50), False)

                strHTML = strHTML & "<TD style=""white-space: nowrap;WIDTH:" & CStr(lngBoxWidth) & "px;text-align: left;"" >" & strLabel & "</TD>"

            Else
                strHTML = strHTML & "<TD style=""white-space: nowrap;WIDTH:" & CStr(lngBoxWidth) & "px;text-align: left;"" >" & strBox & "</TD>"

                If blnDisabled Then
                    strHTML = strHTML & "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
                End If
            End If
            ' The caller receives the right edge in pixels, including the lookup widening.
            r_lngLastLeft = lngLeft + lngBoxWidth

        Else
            ' Fields that are not shown still post their value.
            strHTML = "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
        End If


        ' A carriage return is added only after non-empty markup.
        SetDoubleProperties = strHTML & IIf(Len(strHTML) > 0, Chr(13), "")

    End Function
End Class
