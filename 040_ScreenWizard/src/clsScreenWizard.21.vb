' Builds the HTML table cells for one user-defined field on a screen-wizard form from a row of the
' column layout array and the matching row of the field property array. The field is either a text
' box or textarea, or a checkbox. Each function emits output only when the row belongs to the
' requested tab, container and UDF sub-tab; otherwise it returns an empty string. Stored positions
' and sizes are divided by 15 to give pixel widths. The caller passes r_lngLastLeft through
' successive calls, so each field can emit a spacer cell covering the gap since the previous
' field's right edge.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports System.Web

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Returns the spacer, optional label and input cells for a text UDF. It reads r_lngLastLeft to
    ''' size the leading spacer and overwrites it with this field's right edge in pixels.
    ''' </summary>
    Private Function SetUDFBoxProperties(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByVal intRow As Integer, ByVal v_varValue As String, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByRef arrFieldProp As Object, ByVal v_intTab As Integer) As String

        Dim v_strItem As String
        Dim v_strResponce As String = ""
        Dim v_strLabelCaption As String
        Dim v_strFontCustomized As String
        Dim v_strTextTitle As String
        Dim v_strTextFieldStyle As String
        Dim v_lngLeft As Long 'Fault 9761
        Dim v_lngWidth As Long
        Dim v_lngActualHeight As Long
        Dim v_lngActualWidth As Long
        Dim v_lngLabelPosition As Long
        Dim v_lngTabPosition As Integer
        Dim v_blnViewOnly As Boolean


        ' The row is rendered only if its tab (column 20) matches v_intTab, its container (column
        ' 33) matches, and its sub-tab (column 34) matches the current UDF tab. A current tab of 0
        ' accepts any sub-tab.
        If v_intTab = arrColumns(intRow, 20) _
         And arrColumns(intRow, 33) = v_lngContainer_Col_ID _
        And (v_intCurrentUDFTab = arrColumns(intRow, 34) Or v_intCurrentUDFTab = 0) Then

            ' A stored tab order of zero or less falls back to the row index plus 4, so row 2 gets
            ' tabindex 6.
            v_lngTabPosition = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

            If NC(arrColumns(intRow, 18)) > 0 Then
                ' v_lngLeft stays 0 when column 18 is not positive.
                v_lngLeft = NC(arrColumns(intRow, 18)) - 60
            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                v_lngLabelPosition = NC(arrColumns(intRow, 19))
            Else
                ' 2305 is the default label position, used when column 19 holds no positive value.
                v_lngLabelPosition = 2305
            End If

            ' The label gap is taken from the unscaled label position, so the default 2305 gives
            ' (2305 - 2200) \ 15 = 7 pixels.
            v_lngWidth = v_lngLabelPosition - 2200
            v_lngWidth = v_lngWidth \ 15

            v_lngActualWidth = v_lngLeft \ 15 + 3
            'Set a default width for all entries from screen wizard box, then process any specific sizes screen profile box
            v_lngActualWidth = 1000
            ' Width and height default to 1000 units, which become 66 pixels after the division
            ' below.
            If NC(arrColumns(intRow, 3)) <> 0 Then v_lngActualWidth = arrColumns(intRow, 3)
            v_lngActualHeight = 1000
            If NC(arrColumns(intRow, 4)) <> 0 Then v_lngActualHeight = arrColumns(intRow, 4)

            ' From here on all positions are pixels. Integer division by 15 turns the default
            ' label position 2305 into 153.
            v_lngLabelPosition \= 15
            v_lngActualWidth \= 15
            v_lngLeft \= 15
            v_lngActualHeight \= 15

            'Fault 11291 - Added STDFontName, STDFontSize, STDFontStyle and STDFontColour
            v_strLabelCaption = BuildFontForLabel(CC(arrFieldProp(intRow, 38)), CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), _
                                                  CInt(NC(arrColumns(intRow, 50))), CC(arrColumns(intRow, 49)), _
                                                  False, arrFieldProp(intRow, 50), False, _
                                                  "", "")

            ' The box font style comes from columns 38, 37, 36, 35 and 25 and goes into the
            ' control's style attribute.
            v_strFontCustomized = BuildFontForBox(CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), CInt(NC(arrColumns(intRow, 36))), _
                                                  CC(arrColumns(intRow, 35)), CC(arrColumns(intRow, 25)))

            'Javascript call to the relevant function on the client-side
            v_strTextFieldStyle = "onkeydown=DisableButtons();"

            'Fault 5862
            v_blnViewOnly = Sys.ViewOnly Or Sys.ViewOnlyRecord Or CC(arrFieldProp(intRow, 15)) = "N" Or CC(arrFieldProp(intRow, 29)) = "N"

            ' A pixel height under 25 gives a single-line input, otherwise a textarea. A stored
            ' height of 315 gives 21 and a text input, while the default 1000 gives 66 and a
            ' textarea of 66 \ 17 = 3 rows. Either control is disabled when the system or record
            ' is view-only or field property 15 or 29 is "N", and the value is HTML-encoded.
            If v_lngActualHeight < 25 Then
                'Fault 5757
                v_strItem = "<input type=""text"" style=""WIDTH: " & v_lngActualWidth & "px""" & " name=""SW" _
                                         & arrFieldProp(intRow, 10) & """" _
                                         & " size=""" & v_lngActualWidth \ Sys.m_blnBoxDiv & """ " _
                                         & v_strTextFieldStyle _
                                         & " style=""" & v_strFontCustomized & """" _
                                         & " value = """ & HttpUtility.HtmlEncode(v_varValue) & """ " _
                                         & "TabIndex =""" & v_lngTabPosition & """" _
                                         & " Title=""" & CC(arrFieldProp(intRow, 11)) & """" _
                                         & " " & IIf(v_blnViewOnly, "disabled=on", "") _
                                         & ">"
            Else
                ' The pixel width is appended to the font style so it applies alongside the cols
                ' attribute.
                v_strTextTitle = "WIDTH: " & v_lngActualWidth & "px;"

                'Fault 10186
                v_strItem = "<textarea rows=""" & v_lngActualHeight \ 17 & """ name=""SW" & arrFieldProp(intRow, 10) & """" _
                                    & " cols=""" & v_lngActualWidth & """ " & v_strTextFieldStyle _
                                    & " style=""" & v_strFontCustomized & " " & v_strTextTitle & """ " _
                                    & "tabindex=""" & v_lngTabPosition & """" _
                                    & " Title=""" & CC(arrFieldProp(intRow, 11)) & """" _
                                    & " " & IIf(v_blnViewOnly, "disabled=on", "") & ">" _
                                    & HttpUtility.HtmlEncode(v_varValue) & "</textarea>"
            End If

            ' With no label text in field property 38, a single spacer fills from the previous
            ' field's right edge to the label position. With a label, the spacer runs to
            ' v_lngWidth and a right-aligned label cell follows. Spacers are skipped when the gap
            ' is zero or negative.
            If Len(Trim(arrFieldProp(intRow, 38))) = 0 Then
                If v_lngLabelPosition - r_lngLastLeft > 0 Then
                    v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & v_lngLabelPosition - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
                End If
            Else
                If (v_lngWidth - r_lngLastLeft) > 0 Then
                    v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & v_lngWidth - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
                End If
                'Fault 11358
                v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & LW(arrColumns, intRow) & "px;text-align: right;"" >" & v_strLabelCaption & "&nbsp;</TD>"
            End If


            ' The control's own cell uses the pixel width, 66px by default.
            v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & v_lngActualWidth & "px;text-align: left;"" >" & v_strItem & "</TD>"

        End If

        ' This runs even when the row was skipped. Both values are then 0, so the next field's
        ' spacer is measured from 0.
        r_lngLastLeft = v_lngLabelPosition + v_lngActualWidth

        ' A trailing carriage return is added only to non-empty output, so skipped rows contribute
        ' nothing when results are concatenated.
        SetUDFBoxProperties = v_strResponce & IIf(Len(v_strResponce) > 0, ControlChars.Cr, "")

    End Function

    ''' <summary>
    ''' Returns the spacer, checkbox and label cells for a checkbox UDF. It uses the same tab
    ''' filter, tabindex fallback, pixel scaling and r_lngLastLeft handoff as SetUDFBoxProperties.
    ''' </summary>
    Private Function SetUDFCheckBoxProperties(ByRef Sys As clsSystem, ByVal arrColumns As Object, ByVal intRow As Integer, ByVal v_varValue As String, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByRef arrFieldProp As Object, ByVal v_intTab As Integer) As String

        Dim v_intTabPosition As Integer
        Dim v_lngLeft As Long 'Fault 9761
        Dim v_lngHeight As Long
        Dim v_strChecked As String
        Dim v_strLabelCaption As String
        Dim v_strResponce As String = ""
        Dim v_lngActualLeft As Long
        Dim v_lngActualWidth As Long
        'Fault 11696 - Variables renamed
        Dim v_strCheckBoxControl As String
        Dim v_strLabelControl As String

        'Fault 5644 - Only return the checkbox property settings if required.
        'Get position information of checkbox.
        If v_intTab = arrColumns(intRow, 20) _
        And arrColumns(intRow, 33) = v_lngContainer_Col_ID _
        And (v_intCurrentUDFTab = arrColumns(intRow, 34) Or v_intCurrentUDFTab = 0) Then

            v_intTabPosition = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

            If NC(arrColumns(intRow, 18)) > 0 Then
                v_lngLeft = NC(arrColumns(intRow, 18)) - 60
            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                v_lngActualLeft = NC(arrColumns(intRow, 19))
            Else
                v_lngActualLeft = 2305
            End If

            v_lngActualWidth = 1000 'set default width, then test against the screen wiz size which is 30 units per character
            If NC(arrColumns(intRow, 3)) <> 0 Then v_lngActualWidth = arrColumns(intRow, 3)

            ' 315 units, which is 21 pixels after scaling, is the default checkbox height.
            v_lngHeight = 315
            If NC(arrColumns(intRow, 4)) <> 0 Then v_lngHeight = arrColumns(intRow, 4)

            v_lngActualLeft \= 15
            v_lngActualWidth \= 15
            v_lngLeft \= 15
            v_lngHeight \= 15

            'Fault 12527 - Code to set web coordinates if selected
            If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
                ' When the web-position flag is "Y", the web top and left columns replace the
                ' scaled positions as stored, without the division by 15.
                v_lngLeft = NC(arrColumns(intRow, pWEBTOP))
                v_lngActualLeft = NC(arrColumns(intRow, pWEBLEFT))
            End If

            'Checkbox
            'Fault 10034
            v_strChecked = ""

            ' With field property 28 set to "Y" and a numeric value, any nonzero number checks the
            ' box ("0" unchecked, "2" checked). Otherwise only the exact value "Y" does. So a
            ' non-numeric "Y" still checks it under the numeric flag, and "1" does not without
            ' that flag.
            If arrFieldProp(intRow, 28) = "Y" AndAlso IsNumeric(v_varValue) Then
                'Fault 9614
                v_strChecked = IIf(CDbl(v_varValue) = 0, "", " Checked")
            ElseIf Len(CC(v_varValue)) > 0 Then
                v_strChecked = IIf(v_varValue = "Y", " Checked", "")
            End If


            'Fault 11291 - Added STDFontName, STDFontSize, STDFontStyle and STDFontColour
            v_strLabelCaption = BuildFontForLabel(CC(arrColumns(intRow, 29)), CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), _
                                                  CInt(NC(arrColumns(intRow, 50))), CC(arrColumns(intRow, 49)), _
                                                  (CC(arrFieldProp(intRow, 2)) = "Y" Or arrFieldProp(intRow, 4) = "A"), arrFieldProp(intRow, 50), False, _
                                                  "", "")

            'get checkbox control
            'Fault 11696 - Label is output in its own cell
            v_strCheckBoxControl = "<input type=""checkbox"" name=""SW" & arrFieldProp(intRow, 10) & """" _
                & " value=""Y"" " & v_strChecked & " " _
                & "tabindex=""" & v_intTabPosition & """" _
                & " Title=""" & CC(arrFieldProp(intRow, 11)) & """" _
                & " >"
            v_strLabelControl = v_strLabelCaption


            'Fault 11696 - Output label/checkbox

            If (v_lngActualLeft - r_lngLastLeft) > 0 Then
                ' This spacer runs from the previous right edge to the checkbox's left position
                ' and is omitted when the gap is not positive.
                v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & v_lngActualLeft - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
            End If
            LW(arrColumns, intRow)

            ' The checkbox gets a fixed 20px cell and the label gets the rest of the field width,
            ' so the default 66px leaves 46px for the label.
            v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:20px;text-align: left;"" >" & v_strCheckBoxControl & "</TD>"
            v_strResponce &= "<TD style=""white-space: nowrap;WIDTH:" & v_lngActualWidth - 20 & "px;text-align: left;"" >" & v_strLabelControl & "</TD>"

        End If 'Fault 5644

        'Fault 12683
        r_lngLastLeft = v_lngActualLeft + v_lngActualWidth

        ' The handoff set just above is left plus width: with defaults, 2305 \ 15 + 1000 \ 15 =
        ' 153 + 66 = 219, and for a skipped row it is 0. Output gets the same trailing carriage
        ' return as the text box version.
        Return v_strResponce & IIf(Len(v_strResponce) > 0, ControlChars.Cr, "")

    End Function


End Class
