' Two private functions that each build one HTML table cell for the field at row intRow of
' arrColumns: one for a block of collapsible tabs and one for a label. Both work out a left, top,
' width and height, add a spacer cell for any gap after the previous field, and then move the
' shared ByRef cursor r_lngLastLeft to their own right edge. Callers must therefore pass the same
' variable for all fields of a row, in left-to-right order. The tab function raises UDFTab for
' each tab, which decides which tabs appear and which starts open through Sys.CurrentUDFTab, and
' it puts ScatterColumns output inside each tab body.
Option Strict Off
Option Explicit On

Imports System.Web.UI.WebControls
Imports CommonSystem

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Column index in arrColumns of a pixel height; when it is positive, SetLabelProperties uses
    ''' it instead of the scaled height.
    ''' </summary>
    Const pWEBHEIGHT As Integer = 58
    ''' <summary>
    ''' Column index in arrColumns of a flag; "Y" makes the tab block's outer table fill its cell at
    ''' 100% instead of the computed pixel width and height.
    ''' </summary>
    Const pRESIZEFIELD As Integer = 79

    ''' <summary>
    ''' Returns a TD that holds a vertical stack of tab headers, each followed by its body, and
    ''' moves r_lngLastLeft past this field.
    ''' </summary>
    Private Function SetTabPropertiesHorizontal(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByRef arrData As Object, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByVal GridOnly As Boolean, ByVal Activity As String, ByVal ViewOnly As Boolean, ByVal TableNumber As Long, ByVal strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByVal v_varSysRowID As Object, ByRef g_strAction As String, ByVal intRow As Integer, ByRef r_lngLastLeft As Long, ByVal v_strSearchParam As String, ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByRef r_strDisableButtons As String, ByVal v_blnShowCombo As Boolean, ByRef r_arrGridDefs As Object, ByRef r_strBarButtonScript As String, ByRef r_strJustBeforeSubmit As String, ByVal v_intTab As Integer) As String
        Dim l_strTempField As String
        Dim l_lngLeft As Long
        Dim l_lngHeight As Long
        Dim l_lngTop As Long
        Dim l_lngWidth As Long
        Dim l_strData As String
        Dim l_strData_view As String = ""
        Dim l_strCaption As String = ""
        Dim l_strIfTabUsed As String
        Dim intDebug As Integer
        Dim strTextHTML As String

        Dim strTD As String
        Dim strTable As String
        Dim strBreak As String
        Dim strCaption As String
        Dim strData As String
        Dim l_strDIV As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intDebugCount As Integer
        Dim blnTabUsed As Boolean
        Dim blnTabFailCondition As Boolean
        Dim blnHide As Boolean
        Dim strDIVCaption As String
        Dim intLoop As Integer
        Dim l_strWebToolTipText As String = ""
        Dim l_strTabName As String

        Dim l_intTabFromUDF As Integer = 0

        strTD = ""

        ' Column 18 gives top (less 60) and column 19 gives left, which defaults to 2305; columns
        ' 3 and 4 give width and height, which default to 1000 when they are zero.
        If NC(arrColumns(intRow, 18)) > 0 Then
            l_lngTop = NC(arrColumns(intRow, 18)) - 60
        End If
        If NC(arrColumns(intRow, 19)) > 0 Then
            l_lngLeft = NC(arrColumns(intRow, 19))
        Else
            l_lngLeft = 2305
        End If
        l_lngWidth = 1000
        If NC(arrColumns(intRow, 3)) Then
            l_lngWidth = CLng(arrColumns(intRow, 3))
        End If
        l_lngHeight = 1000
        If NC(arrColumns(intRow, 4)) Then
            l_lngHeight = CLng(arrColumns(intRow, 4))
        End If
        ' Integer division by 15 turns the stored values into the pixel figures used below; for
        ' example 2305 \ 15 = 153 and 1000 \ 15 = 66.
        l_lngLeft = l_lngLeft \ 15
        l_lngWidth = l_lngWidth \ 15
        l_lngTop = l_lngTop \ 15
        l_lngHeight = l_lngHeight \ 15


        ' With the web-position flag set, top and left come from their own columns as they stand,
        ' without division by 15.
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            l_lngTop = NC(arrColumns(intRow, pWEBTOP))
            l_lngLeft = NC(arrColumns(intRow, pWEBLEFT))
        End If

        ' Column 40 holds the tab count, and arrFieldProp column 38 holds the tab names separated
        ' by "|".
        Dim intcount As Integer = NC(arrColumns(intRow, 40))
        Dim i As Integer
        Dim j As Integer

        i = 1
        j = 1

        Dim l_strTempData As String

        For intLoop = 0 To intcount - 1

            ' Reads the next name from position j; for "A|Bc|D" the passes give "A" (j becomes 3),
            ' then "Bc" (j becomes 6), then "D" once no "|" is left. If the count is larger than
            ' the number of names, the last name repeats, because j stops moving.
            i = InStr(j, CC(arrFieldProp(intRow, 38)), "|")

            If i > 0 Then
                l_strData = Trim(Mid(CC(arrFieldProp(intRow, 38)), j, i - j))
                j = i + 1
            Else
                l_strData = Trim(Mid(CC(arrFieldProp(intRow, 38)), j))
            End If

            blnTabUsed = True
            blnTabFailCondition = True

            ' Each tab starts as shown, and a UDFTab handler can hide it by clearing
            ' blnTabFailCondition.
            RaiseEvent UDFTab(Sys, TableNumber, l_strData, blnTabUsed, blnTabFailCondition)

            If blnTabFailCondition = True Then
                ' Keeps the 1-based number of the first tab that stays shown.
                If l_intTabFromUDF = 0 Then
                    l_intTabFromUDF = intLoop + 1
                End If

            Else
                ' A hidden tab cannot be the open one, so the current selection is cleared if it
                ' points here.
                If Sys.CurrentUDFTab = intLoop + 1 Then
                    Sys.CurrentUDFTab = 0
                End If

            End If

        Next intLoop

        ' Falls back to the first shown tab. For example, if tab 1 is hidden and tab 2 is shown, a
        ' selection of 1 becomes 0 and then 2. If every tab is hidden it stays 0, and every body
        ' starts collapsed.
        If Sys.CurrentUDFTab = 0 Then
            Sys.CurrentUDFTab = l_intTabFromUDF
        End If

        ' Fills the gap since the previous field's right edge; with r_lngLastLeft 100 and left
        ' 153, this gives a 53px spacer.
        If l_lngLeft - r_lngLastLeft > 0 Then
            strTD = strTD & "<TD style=""white-space: nowrap; WIDTH:" & l_lngLeft - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
        End If

        If CC(arrColumns(intRow, pRESIZEFIELD)) <> "Y" Then
            strTable = "<table border=""0"" cellspacing=""0"" cellpadding=""0"" style=""width:" & l_lngWidth & "px; height:" & l_lngHeight & "px;"">" & Chr(13)

        Else
            strTable = "<table border=""0"" cellspacing=""0"" cellpadding=""0"" style=""width:100%; height:100%;"">" & Chr(13)
        End If

        strTable = strTable & "<tr><td style=""white-space: nowrap; width:100%;vertical-align: top;"" >" & Chr(13)
        strTable = strTable & "<TABLE BORDER=0 cellspacing=""0"" cellpadding=""0"" style=""WIDTH:100%;"">" & Chr(13)

        Dim l_lngTabCellWidth As Double = 100 \ CLng(NC(arrColumns(intRow, 41)))

        ' The split position must be reset because the first pass left j at the end of the name
        ' list.
        i = 1
        j = 1

        For intLoop = 0 To intcount - 1

            i = InStr(j, CC(arrFieldProp(intRow, 38)), "|")

            If i > 0 Then
                l_strData = Trim(Mid(CC(arrFieldProp(intRow, 38)), j, i - j))
                j = i + 1
            Else
                l_strData = Trim(Mid(CC(arrFieldProp(intRow, 38)), j))
            End If

            blnTabUsed = True
            blnTabFailCondition = True

            ' Handlers run a second time for each tab, and this second result decides whether the
            ' tab is rendered.
            RaiseEvent UDFTab(Sys, TableNumber, l_strData, blnTabUsed, blnTabFailCondition)

            If blnTabFailCondition = True Then
                l_strTabName = l_strData
                l_strIfTabUsed = "m_intUDFTab=" & intLoop + 1 & ";"

                ' Only the pass whose index equals this tab writes script, so a click toggles this
                ' tab's body alone and leaves the other tabs as they are; m_intUDFTab records the
                ' tab last clicked.
                For intintLoop As Integer = 1 To intcount

                    l_strTempField = "SW" & arrFieldProp(intRow, 10) & "TAB" & intintLoop

                    If intLoop + 1 = intintLoop Then
                        ' The toggle direction comes from the header cell's current class, so the
                        ' class, the body's display and the arrow image must change together.
                        l_strIfTabUsed = l_strIfTabUsed & "if(document.getElementById('" & l_strTempField & "CELL').className=='TabUDFInActiveRow'){"
                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "').style.display='';"
                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "CELL').className='TabUDFActiveRow';"
                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "CELLImage').src='" & Sys.SWServerName & "Images/doubledown.gif';"

                        l_strIfTabUsed = l_strIfTabUsed & "}else{"

                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "').style.display='none';"
                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "CELL').className='TabUDFInActiveRow';"
                        l_strIfTabUsed = l_strIfTabUsed & "document.getElementById('" & l_strTempField & "CELLImage').src='" & Sys.SWServerName & "Images/doubleup.gif';"
                        l_strIfTabUsed = l_strIfTabUsed & "};"

                    End If

                Next
                l_strIfTabUsed = "onclick=""" & l_strIfTabUsed & """"

                ' Element ids follow "SW" + arrFieldProp column 10 + "TAB" + tab number, with the
                ' suffix "CELL" for the header and "CELLImage" for its arrow; the script above
                ' depends on these ids.
                l_strTempField = "SW" & arrFieldProp(intRow, 10) & "TAB" & intLoop + 1 & "CELL"

                strTable = strTable & "<tr style=""width:100%;""><td id=""" & l_strTempField & """ class=""" & IIf(Sys.CurrentUDFTab = intLoop + 1, "TabUDFActiveRow", "TabUDFInActiveRow") & """ " & l_strIfTabUsed & " " & "onmouseover=""window.status='Click to Select Tab!'"" onmouseout=""window.status=''"" style=""width:100%;"">"
                strTable = strTable & "<table style=""WIDTH:100%"" BORDER=""0"" cellpadding=""0"" cellspacing=""0""><tr>"
                strTable = strTable & "<td style=""WIDTH:100%;""> " & l_strTabName & "</td><td><img id=""" & l_strTempField & "Image"" src=""" & Sys.SWServerName & "Images/" & IIf(Sys.CurrentUDFTab = intLoop + 1, "doubledown", "doubleup") & ".gif"" border=0 /></td>"
                strTable = strTable & "</tr></table>"
                strTable = strTable & "</td></tr>"
                strTable = strTable & "<tr><td>"
                l_strTempField = "SW" & arrFieldProp(intRow, 10) & "TAB" & intLoop + 1

                ' Only the body of Sys.CurrentUDFTab starts visible, which matches the active
                ' class and the doubledown image set on its header.
                strTable = strTable & "<div id=""" & l_strTempField & """ " & IIf(Not (Sys.CurrentUDFTab = intLoop + 1), "style=""display: none""", "") & ">"
                strTable = strTable & "<table class=""TabUDFBody"">"
                strTable = strTable & "<tr><td style=""white-space: nowrap;"">" & Chr(13)

                ' Passes the container from column 15 and this tab's number, so the nested markup
                ' is built for this tab alone.
                l_strTempData = ScatterColumns(Sys, arrColumns, arrFieldProp, arrData, arrColumns(intRow, 15), _
                                GridOnly, Activity, ViewOnly, TableNumber, strTableName, strSysRowID, _
                                strSysRowIDType, v_varSysRowID, g_strAction, v_strSearchParam, WhereClause, NewDefaults, HideAdd, _
                                HideDelete, FormOnly, intLoop + 1, False, l_strWebToolTipText, _
                                r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript, r_strJustBeforeSubmit, v_intTab)

                strTable = strTable & l_strTempData

                strTable = strTable & "</td>" & Chr(13)

                strTable = strTable & "</tr>" & Chr(13)
                strTable = strTable & "</table>" & Chr(13)
                strTable = strTable & "</div>" & Chr(13)
                strTable = strTable & "</td></tr>"
                strTable = strTable & Chr(13)

            End If

        Next intLoop

        strTable = strTable & "</TABLE>"
        strTable = strTable & "</td></tr></table>"
        strTable = strTable & l_strCaption

        strTD = strTD & "<TD style=""white-space: nowrap;width:100%;vertical-align: top;"" >" & strTable & "</TD>" & Chr(13)

        ' The next field's spacer is measured from this right edge.
        r_lngLastLeft = l_lngLeft + l_lngWidth

        SetTabPropertiesHorizontal = strTD & Chr(13)

    End Function


    ''' <summary>
    ''' Returns a TD that holds the label caption, preceded by a spacer cell when there is a gap,
    ''' and moves r_lngLastLeft to the label's right edge.
    ''' </summary>
    Private Function SetLabelProperties(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByVal intRow As Integer, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByRef arrFieldProp As Object) As String

        Dim l_strTempField As String
        Dim l_lngLeft As Long
        Dim l_lngHeight As Long
        Dim l_lngTop As Long
        Dim l_lngWidth As Long
        Dim l_fntLabelFont As String
        Dim l_strFieldType As String = ""
        Dim l_strFieldVisible As String = ""
        Dim l_strFieldBold As String = ""
        Dim l_strDebug As String = ""

        Dim strTD As String = ""
        Dim strLabel As String
        Dim strCaptionAlign As String
        Dim strCaptionStyle As String
        Dim strOnClick As String

        Dim l_strWebToolTipText As String

        If NC(arrColumns(intRow, 18)) > 0 Then
            l_lngTop = NC(arrColumns(intRow, 18)) - 60
        End If
        If NC(arrColumns(intRow, 19)) > 0 Then
            l_lngLeft = NC(arrColumns(intRow, 19))
        Else
            l_lngLeft = 2305
        End If
        l_lngWidth = 1000
        If NC(arrColumns(intRow, 3)) Then
            l_lngWidth = CLng(arrColumns(intRow, 3))
        End If
        l_lngHeight = 1000
        If NC(arrColumns(intRow, 4)) Then
            l_lngHeight = CLng(arrColumns(intRow, 4))
        End If
        l_lngLeft = l_lngLeft \ 15
        l_lngWidth = l_lngWidth \ 15
        l_lngTop = l_lngTop \ 15
        l_lngHeight = l_lngHeight \ 15

        'Screen Params Aug 01 2003
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then

            l_lngTop = NC(arrColumns(intRow, pWEBTOP))
            l_lngLeft = NC(arrColumns(intRow, pWEBLEFT))
        End If

        ' Web height and width override the scaled values in pixels as they stand, but only when
        ' they are positive.
        If NC(arrColumns(intRow, pWEBHEIGHT)) > 0 Then
            l_lngHeight = NC(arrColumns(intRow, pWEBHEIGHT))
        End If
        If NC(arrColumns(intRow, pWEBWIDTH)) > 0 Then
            l_lngWidth = NC(arrColumns(intRow, pWEBWIDTH))
        End If

        l_strFieldType = CC(arrFieldProp(intRow, 38))
        l_strFieldVisible = CC(arrColumns(intRow, 38))
        l_strFieldBold = CC(arrColumns(intRow, 37))
        Dim l_intTextAlign As Integer = NC(arrColumns(intRow, 36))
        Dim l_strFieldFontname As String = CC(arrColumns(intRow, 35))

        Dim l_booUnderline As Boolean = False

        Dim l_strCaption As String
        Dim strCaptionTextAlign As String
        Dim strCaptionNoWrap As String

        ' The markup returned by BuildFontForLabel becomes the cell content directly.
        l_fntLabelFont = BuildFontForLabel(l_strFieldType, l_strFieldVisible, l_strFieldBold, l_intTextAlign, l_strFieldFontname, l_booUnderline, arrFieldProp(intRow, 50),
            UCase(Trim(CC(arrColumns(intRow, 48)))) = "Y",
            CC(arrFieldProp(intRow, 0)), CC(arrColumns(intRow, 2)))

        l_strCaption = l_fntLabelFont
        strCaptionAlign = "left"
        strCaptionStyle = "white-space: nowrap;"

        ' Column 48 set to "Y" removes nowrap, so the caption may wrap; the same flag is also
        ' passed to BuildFontForLabel.
        If UCase(Trim(CC(arrColumns(intRow, 48)))) = "Y" Then
            strCaptionStyle = ""
        End If

        If l_lngLeft - r_lngLastLeft > 0 Then
            strTD = strTD & "<TD style=""" & strCaptionStyle & "WIDTH:" & l_lngLeft - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
        End If

        ' Widths under 1500 are fixed in pixels (66 gives "66px"); from 1500 up, the cell takes
        ' 100%.
        strTD = strTD & "<TD style=""" & strCaptionStyle & ";WIDTH:" & IIf(l_lngWidth < 1500, l_lngWidth & "px", "100%") & ";"" ALIGN=" & strCaptionAlign & ">" & l_strCaption & "</TD>"

        LW(arrColumns, intRow)
        ' Advances the shared cursor to left plus width, the same way the tab function does.
        r_lngLastLeft = l_lngLeft + l_lngWidth

        SetLabelProperties = strTD & Chr(13)

    End Function


End Class
