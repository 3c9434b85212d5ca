' Builds the HTML for one memo field of a screen-wizard row. The field is either a visible label
' and editable box laid out as table cells, or a hidden input that keeps its value. Layout values
' come from arrColumns and field properties from arrFieldProp at intRow, and sizes are divided by
' 15 to get pixels. r_lngLastLeft is shared with the caller: it sizes a spacer cell and is then
' moved to the memo's right edge, so fields must be rendered left to right.
Imports System.Web

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' arrColumns column whose "Y" puts the label in its own right-aligned cell beside the memo
    ''' instead of above it.
    ''' </summary>
    Const pMEMOLABELLEFT As Integer = 77
    ''' <summary>
    ''' arrColumns column whose "Y" renders the memo as an editable div holding raw HTML instead of
    ''' a textarea.
    ''' </summary>
    Const pUSEHTML As Integer = 80

    Private Function SetMemoProperties(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal intRow As Integer, ByVal v_varValue As String, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByVal v_blnDisplayNotOnScreen As Boolean) As String

        Dim strOutput As String
        Dim lngTotalLeftPos As Long
        Dim lngTotalTopPos As Long
        Dim lngTotalPixelHeight As Long

        Dim lngPixelWidth As Long
        Dim lngPixelHeight As Long

        Dim intCharacterLimit As Integer

        Dim strLeftAlignedLabel As String = ""

        Dim strFieldControl As String
        Dim strBox As String
        Dim strLabel As String

        Dim intTabOrder As Integer
        Dim blnReadOnly As Boolean = False

        Dim strMouseEvents As String

        Dim strSetPosnAndSize As String

        Dim strSetHeight As String

        Dim strNOWRAP As String = "nowrap"

        ' When column 25 is "Y" no tab order is set, so intTabOrder stays 0.
        If CC(arrColumns(intRow, 25)) <> "Y" Then
            ' A positive explicit tab order from column 43 wins; otherwise the row index plus 4 is
            ' used, e.g. row 2 gives tabindex 5.
            intTabOrder = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
        End If

        'get the size of the Memo
        If NC(arrColumns(intRow, 19)) > 0 Then
            lngTotalLeftPos = NC(arrColumns(intRow, 19))
        Else
            ' Default left position, which becomes 2305 \ 15 = 153 px.
            lngTotalLeftPos = 2305
        End If

        lngTotalTopPos = NC(arrColumns(intRow, 18))
        lngTotalPixelHeight = lngTotalTopPos + 285
        lngPixelWidth = 1000
        ' Width and height default to 1000, which becomes 66 px after integer division by 15.
        If NC(arrColumns(intRow, 3)) <> 0 Then lngPixelWidth = arrColumns(intRow, 3)
        lngPixelHeight = 1000
        If NC(arrColumns(intRow, 4)) <> 0 Then lngPixelHeight = arrColumns(intRow, 4)
        intCharacterLimit = 0
        If NC(arrColumns(intRow, 11)) > 0 Then intCharacterLimit = arrColumns(intRow, 11)


        ' Integer division truncates, so 2310 and 2305 both give 153 px.
        lngTotalLeftPos = lngTotalLeftPos \ 15
        lngPixelWidth = lngPixelWidth \ 15
        lngTotalPixelHeight = lngTotalPixelHeight \ 15
        lngPixelHeight = lngPixelHeight \ 15
        lngTotalTopPos = lngTotalTopPos \ 15

        'Create the DIV for controls not to be positioned on screen in ColumnMode (even though it's on screen as far as SW goes)
        If (CC(arrFieldProp(intRow, 18)) = "Y") And ((Not v_blnDisplayNotOnScreen) Or (arrFieldProp(intRow, 37) = "Y")) Then

            'Get the contents of the caption
            strLabel = BuildFontForLabel(arrFieldProp(intRow, 8) & "&nbsp;", CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), NC(arrColumns(intRow, 50)), CC(arrColumns(intRow, 49)), CC(arrFieldProp(intRow, 2)) = "Y" Or arrFieldProp(intRow, 4) = "A", arrFieldProp(intRow, 50))

            ' Kept as a separate copy so it can later get a trailing break or sit in its own cell.
            strLeftAlignedLabel = strLabel

            strBox = BuildFontForBox(CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), NC(arrColumns(intRow, 36)), CC(arrColumns(intRow, 35)), CC(arrColumns(intRow, 25)))

            ' RTF is flattened to text only when column 44 allows it and the value starts with
            ' {\rtf in any case.
            If (CC(arrColumns(intRow, 44)) = "Y") And (UCase(Left(v_varValue, 5)) = "{\RTF") Then
                Dim strWPAdjustment As String = "+CR"
                v_varValue = ConvertRTF.RTF2Text(v_varValue, strWPAdjustment)
            End If

            strMouseEvents = "onkeydown=DisableButtons(); "
            strMouseEvents = strMouseEvents & "onmousedown=if(event.which==3){DisableButtons();}; "
            If CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
                strMouseEvents = strMouseEvents & " onchange=onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"
            End If

            ' Any system-level view-only flag, or "N" in field property 15 or 29, locks the box.
            blnReadOnly = Sys.ViewOnly Or Sys.ViewOnlyRecord Or CC(arrFieldProp(intRow, 15)) = "N" Or CC(arrFieldProp(intRow, 29)) = "N"

            ' A percentage size is used only when the resize flag is "Y" and the browser is IE;
            ' otherwise fixed pixel sizes apply.
            If CC(arrColumns(intRow, pRESIZEFIELD)) <> "Y" Or Not (Sys.IsIE) Then
                strSetPosnAndSize = "WIDTH: " & lngPixelWidth & "px;"
                strSetHeight = "height: " & lngPixelHeight & "px;"
            Else
                strSetPosnAndSize = "WIDTH: 100%;"
                strSetHeight = "height: 100%;"
            End If


            ' In HTML mode the height stays fixed even when resizing, no character limit is
            ' applied, and events are attached only when editable.
            If CC(arrColumns(intRow, pUSEHTML)) = "Y" Then
                strNOWRAP = "pre-wrap"
                strSetHeight = "height: " & lngPixelHeight & "px;"
                ' The value is inserted unencoded so it renders as markup.
                strFieldControl = "<div name=""SW" & arrFieldProp(intRow, 10) & _
                                    """ class=""SWMemo"" contenteditable=""" & _
                                     IIf(blnReadOnly = False, "true", "false") & """ " & _
                                    IIf(blnReadOnly = False, strMouseEvents, "") & " style=""" & strSetPosnAndSize & strSetHeight & """ " & _
                                    "tabindex=""" & intTabOrder & """ Title=""" & CC(arrFieldProp(intRow, 11)) & """ >" & v_varValue & "</div>"
            Else
                ' Rows come from height \ 17, e.g. 66 px gives 3 rows. The value is HTML-encoded
                ' so it shows as literal text.
                strFieldControl = "<textarea rows=""" & (lngPixelHeight \ 17) & """ name=""SW" & arrFieldProp(intRow, 10) & """ cols=""" & lngPixelWidth & """ " & _
                                      strMouseEvents & " style=""" & _
                                      strBox & " " & _
                                      strSetPosnAndSize & """ " & _
                                      IIf(intCharacterLimit > 0, "maxlength=""" & intCharacterLimit & """ onkeyup=""return ismaxlength(this)"" ", "") & _
                                    "tabindex=""" & intTabOrder & """ Title=""" & CC(arrFieldProp(intRow, 11)) & """ " & IIf(blnReadOnly, "readonly=on", "") & ">" & System.Web.HttpUtility.HtmlEncode(v_varValue) & "</textarea>"
            End If


            'Display the field label and the field data
            If Len(Trim(arrFieldProp(intRow, 8))) > 0 Then
                ' With the label above, a spacer cell fills the gap since the previous field, e.g.
                ' left 153 minus last edge 100 gives 53 px. The label plus a break is then placed
                ' inside the memo cell.
                If CC(arrColumns(intRow, pMEMOLABELLEFT)) <> "Y" Then
                    If (lngTotalLeftPos - r_lngLastLeft) > 0 Then strOutput &= "<TD style=""white-space: " & strNOWRAP & ";WIDTH:" & lngTotalLeftPos - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
                    strLeftAlignedLabel &= "<br>"
                    strFieldControl = strLeftAlignedLabel & strFieldControl

                Else
                    ' Assigns rather than appends, so with the label on the left no spacer cell is
                    ' emitted.
                    strOutput = "<TD style=""white-space: " & strNOWRAP & ";WIDTH:" & LW(arrColumns, intRow) & "px;text-align: right;vertical-align: top;"">" & strLeftAlignedLabel & "</TD>"
                End If
            End If

            'output the memo

            If CC(arrColumns(intRow, pRESIZEFIELD)) <> "Y" Then
                ' Without resizing, the cell always uses nowrap, even in HTML mode.
                strOutput &= "<TD style=""white-space: nowrap;WIDTH:" & lngPixelWidth & "px;text-align: left;vertical-align: top;""  >" & strFieldControl & "</TD>"
            Else
                strOutput &= "<TD style=""white-space: " & strNOWRAP & ";WIDTH:100%;text-align: left;vertical-align: top;"" >" & strFieldControl & "</TD>"
            End If

            ' Records this field's right edge for the next field's spacer calculation.
            r_lngLastLeft = lngTotalLeftPos + lngPixelWidth

            'just need to build a hidden for the field
        Else
            ' A hidden field still posts its value under the same SW name, so it is not lost on
            ' submit.
            strOutput = "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & System.Web.HttpUtility.HtmlEncode(v_varValue) & """ >"
        End If

        ' A carriage return follows only when some HTML was produced.
        SetMemoProperties = strOutput & IIf(Len(strOutput) > 0, Chr(13), "")

    End Function

End Class
