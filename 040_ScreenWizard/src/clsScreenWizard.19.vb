' Renders the HTML for two kinds of container controls in a generated screen layout. A frame wraps
' its child controls in one table. A tab set emits rows of clickable captions plus one div per
' tab, of which only one is visible. Both read the container's geometry and settings from row
' intRow of arrColumns and arrFieldProp, turn them into pixel values and hand the child controls
' to ScatterColumns. The ByRef r_lngLastLeft carries the previous cell's right edge between calls:
' each method pads from that edge to its own left position and then moves the edge to its own
' right side.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports CommonSystem
Imports CommonSystem.clsSystem
Imports System.Web
Imports System.Drawing.Color

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Returns an optional spacer cell that fills the gap after the previous control, then a cell
    ''' holding an optional caption and a table whose content is the frame's child controls as
    ''' rendered by ScatterColumns.
    ''' </summary>
    Private Function SetFrameProperties(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object,
            ByRef arrData As Object, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByVal GridOnly As Boolean, ByVal Activity As String,
            ByVal ViewOnly As Boolean, ByVal TableNumber As Long, ByVal strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String,
            ByVal v_varSysRowID As Object, ByRef g_strAction As String, ByVal intRow As Integer, ByRef r_lngLastLeft As Long, ByVal v_strSearchParam As String,
            ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean,
            ByRef r_strDisableButtons As String, ByVal v_blnShowCombo As Boolean, ByRef r_arrGridDefs As Object, ByRef r_strBarButtonScript As String,
            ByRef r_strJustBeforeSubmit As String, ByVal v_intTab As Integer) As String

        Dim l_strSQL As String
        Dim l_strSQLMarks As String

        Dim intUDFTab As Integer
        Dim l_strACLNames As String

        Dim intCellCounter As Integer
        Dim l_strUDFCaptionTmp As String
        Dim l_strUDFCaption As String
        Dim l_intUDFTabMPL As Integer
        Dim l_str1Column As String
        Dim l_vntProcessed As boolean
        Dim lngLeft As Long
        Dim lngActualWidth As Long
        Dim lngActualHeight As Long
        Dim lngWidth As Long
        Dim lngHeight As Long
        Dim lngDocked As Long

        l_strACLNames = ""
        l_strSQL = ""

        ' Column 18 holds the top position; 60 is subtracted before the pixel conversion, and a
        ' zero or negative value leaves the top at 0.
        If NC(arrColumns(intRow, 18)) > 0 Then
            lngActualHeight = NC(arrColumns(intRow, 18)) - 60
        End If

        If NC(arrColumns(intRow, 19)) > 0 Then  'S2005
            lngLeft = NC(arrColumns(intRow, 19))
        Else
            ' When column 19 is zero or missing the left position defaults to 2305, which becomes
            ' 153 after the division by 15 below.
            lngLeft = 2305
        End If

        lngActualWidth = 1000

        If NC(arrColumns(intRow, 3)) <> 0 Then
            lngActualWidth = arrColumns(intRow, 3)
        End If

        lngHeight = 1000

        If NC(arrColumns(intRow, 4)) <> 0 Then
            lngHeight = arrColumns(intRow, 4)
        End If

        ' Integer division by 15 yields the pixel values written into the style attributes; for
        ' example, the default width of 1000 becomes 66 px.
        lngLeft = lngLeft \ 15
        lngActualWidth = lngActualWidth \ 15
        lngActualHeight = lngActualHeight \ 15
        lngHeight = lngHeight \ 15

        ' Bordered frames lose 4 pixels of height, so a default height of 1000 ends as 66 - 4 =
        ' 62.
        If CC(arrColumns(intRow, pNOBORDER)) <> "Y" Then
            lngHeight = lngHeight - 4
        End If

        ' With the web-position flag set, top and left come straight from the web columns and are
        ' used as pixel values without the division by 15.
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            lngActualHeight = NC(arrColumns(intRow, pWEBTOP))
            lngLeft = NC(arrColumns(intRow, pWEBLEFT))
        End If

        'Left margin
        If lngLeft - r_lngLastLeft > 0 Then
            ' The spacer width is the gap from the previous cell's right edge; for example, a left
            ' of 153 after an edge of 100 gives a 53 px cell, while touching or overlapping
            ' controls get no spacer.
            l_strSQL = l_strSQL & "<TD style=""white-space: nowrap;WIDTH:" & lngLeft - r_lngLastLeft & "px;text-align: left;"" ></TD>"
        End If

        ' The frame passes its column 15 value and tab index 0 to ScatterColumns, whereas
        ' SetTabProperties passes a tab number from 1 upward in that position.
        l_strSQLMarks = ScatterColumns(Sys, arrColumns, arrFieldProp, arrData, arrColumns(intRow, 15), GridOnly, Activity, ViewOnly,
                                       TableNumber, strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction,
                                       v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, 0, False, l_strACLNames,
                                       r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript,
                                       r_strJustBeforeSubmit, v_intTab)

        l_str1Column = ""
        If Len(Trim(arrColumns(intRow, 29))) > 0 Then
            ' A non-blank caption in column 29 is drawn by BuildFontForLabel, using the font
            ' settings in columns 35 to 38 and field properties 2, 4 and 50.
            l_str1Column = "&nbsp;" & BuildFontForLabel(arrColumns(intRow, 29) & "&nbsp;", CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), CInt(NC(arrColumns(intRow, 36))), CC(arrColumns(intRow, 35)), (CC(arrFieldProp(intRow, 2)) = "Y" Or arrFieldProp(intRow, 4) = "A"), arrFieldProp(intRow, 50), False, "", "") & "<br>"
        End If
        ' The no-border flag selects the SWFrameNoBorder class instead of SWFrame; the width is
        ' the converted column 3 value.
        l_str1Column = l_str1Column & ("<table class=""" & IIf(CC(arrColumns(intRow, pNOBORDER)) = "Y", "SWFrameNoBorder", "SWFrame") & """ style=""width:" & lngActualWidth & "px;"">")
        l_str1Column = l_str1Column & "<tr>"
        l_str1Column = l_str1Column & "<TD style=""white-space: nowrap;width:100%;text-align: left;vertical-align: top;"" >" & l_strSQLMarks & "</td>"
        l_str1Column = l_str1Column & "</tr>"
        l_str1Column = l_str1Column & "</table>"
        ' stop title appearing on same row as table
        l_strSQL = l_strSQL & "<TD style=""white-space: nowrap;vertical-align: top;"" >" & l_str1Column & "</TD>"

        ' The right edge handed back is left plus width, so the next control in the same layout
        ' row pads from here.
        r_lngLastLeft = lngLeft + lngActualWidth

        SetFrameProperties = l_strSQL & vbCr

	End Function

	''' <summary>
	''' Returns an optional spacer and a nested table holding the visible tab captions in rows and a
	''' body with one div per tab. Column 40 gives the tab count, column 41 the captions per row,
	''' and arrFieldProp column 38 the captions separated by "|".
	''' </summary>
	Private Function SetTabProperties( _
			ByRef Sys As CommonSystem.clsSystem, _
			ByRef arrColumns As Object, _
			ByRef arrFieldProp As Object, _
			ByRef arrData As Object, _
			ByVal v_lngContainer_Col_ID As Long, _
			ByVal v_intCurrentUDFTab As Integer, _
			ByVal GridOnly As Boolean, _
			ByVal Activity As String, _
			ByVal ViewOnly As Boolean, _
			ByVal TableNumber As Long, _
			ByVal strTableName As String, _
			ByVal strSysRowID As String, _
			ByVal strSysRowIDType As String, _
			ByVal v_varSysRowID As Object, _
			ByRef g_strAction As String, _
			ByVal intRow As Integer, _
			ByRef r_lngLastLeft As Long, _
			ByVal v_strSearchParam As String, _
			ByVal WhereClause As String, _
			ByVal NewDefaults As String, _
			ByVal HideAdd As Boolean, _
			ByRef HideDelete As Boolean, _
			ByVal FormOnly As Boolean, _
			ByRef r_strDisableButtons As String, _
			ByVal v_blnShowCombo As Boolean, _
			ByRef r_arrGridDefs As Object, _
			ByRef r_strBarButtonScript As String, _
			ByRef r_strJustBeforeSubmit As String, _
			ByVal v_intTab As Integer) As String

		Dim l_strSQL As String
		Dim l_strSQLMarks As String
        Dim l_strTabColumns As String

		Dim intUDFTab As Integer
        Dim l_strACLNames As String
        Dim lngUDFTabCount As Integer
        Dim lngStop As Integer
        Dim lngStart As Integer

        Dim intCellCounter As Integer
        Dim intStart As Integer
		Dim l_strUDFCaptionTmp As String
		Dim l_strUDFCaption As String
		Dim l_intUDFTabMPL As Integer
		Dim l_str1Column As String
		Dim l_vntProcessed As Boolean
        Dim lngLeft As Long
        Dim lngActualWidth As Long
        Dim lngActualHeight As Long
        Dim lngWidth As Long
        Dim lngHeight As Long
        Dim lngDocked As Long
        Dim l_strFontStart As String
        Dim l_IsReadOnly As Boolean
        Dim l_strUDFCaptionShort As String
        Dim l_sngColumnSize As Double
        Dim intColCount As Integer
        Dim intRowCount As Integer
        Dim intStartFrom As Integer
        Dim intEndTo As Integer
        Dim intStep As Integer
        Dim strUDFTabEvent As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l_intFirstDisplay As Integer
        Dim l_intDisplayed As Integer
        Dim l_strDisplayCheck As String
        Dim l_bDisplayInit As Boolean
        Dim l_bDisplay As Boolean

        l_strACLNames = ""
		l_strSQL = ""
        l_str1Column = ""

        If NC(arrColumns(intRow, 18)) > 0 Then
            lngActualHeight = NC(arrColumns(intRow, 18)) - 60
        End If

        If NC(arrColumns(intRow, 19)) > 0 Then  'S2005
            lngLeft = NC(arrColumns(intRow, 19))
        Else
            lngLeft = 2305
        End If

        lngActualWidth = 1000

        If NC(arrColumns(intRow, 3)) <> 0 Then
            lngActualWidth = arrColumns(intRow, 3)
        End If

        lngHeight = 1000

        If NC(arrColumns(intRow, 4)) <> 0 Then
            lngHeight = arrColumns(intRow, 4)
        End If

        lngLeft = lngLeft \ 15
        lngActualWidth = lngActualWidth \ 15
        lngActualHeight = lngActualHeight \ 15
        lngHeight = lngHeight \ 15

        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            lngActualHeight = NC(arrColumns(intRow, pWEBTOP))
            lngLeft = NC(arrColumns(intRow, pWEBLEFT))
        End If
        ' Decide how many captions we need to display
        lngUDFTabCount = NC(arrColumns(intRow, 40))
        intRowCount = 0
        l_strUDFCaption = ""
        ' The per-row value is capped at the tab count and written back into arrColumns, so 2 tabs
        ' at 5 per row become 2 per row.
        If lngUDFTabCount < NC(arrColumns(intRow, 41)) Then
            arrColumns(intRow, 41) = lngUDFTabCount
        End If
        l_intDisplayed = 0

        ' SW2007:  Need just one loop to determine first/last tab to display
        intCellCounter = 1
        intStart = 1
        l_intFirstDisplay = 0
        ' This first pass offers each caption to the UDFTab event, which may clear the display
        ' flag, in order to find the first visible tab (1-based) and count the visible ones before
        ' any HTML is built.
        For k = 0 To lngUDFTabCount - 1
            ' Captions are split on "|" from intStart; once no separator is left the rest of the
            ' string is taken, so a string with fewer separators than tabs repeats its last
            ' caption.
            intCellCounter = InStr(intStart, CC(arrFieldProp(intRow, 38)), "|")
            If intCellCounter > 0 Then
                l_strUDFCaption = Trim(Mid(CC(arrFieldProp(intRow, 38)), intStart, intCellCounter - intStart))
                intStart = intCellCounter + 1
            Else
                l_strUDFCaption = Trim(Mid(CC(arrFieldProp(intRow, 38)), intStart))
            End If

            'S2005
            l_bDisplayInit = True
            l_bDisplay = True

            'S2005
            RaiseEvent UDFTab(Sys, TableNumber, l_strUDFCaption, l_bDisplayInit, l_bDisplay)
            ' Set variables accordingly
            If l_bDisplay = True Then
                If l_intFirstDisplay = 0 Then
                    l_intFirstDisplay = k + 1
                End If
                l_intDisplayed = l_intDisplayed + 1
            Else
                ' A current tab hidden by a handler is cleared so that the first visible tab is
                ' chosen below.
                If Sys.CurrentUDFTab = k + 1 Then
                    Sys.CurrentUDFTab = 0
                End If
            End If
        Next
        ' If none is set, assign it
        If Sys.CurrentUDFTab = 0 Then
            ' With no visible tab the first-visible index is still 0, so the current tab stays 0
            ' and every tab body is rendered hidden.
            Sys.CurrentUDFTab = l_intFirstDisplay
        End If
        ' When fewer tabs are visible than the per-row value, the per-row value is set to the full
        ' tab count.
        If l_intDisplayed < NC(arrColumns(intRow, 41)) Then
            arrColumns(intRow, 41) = lngUDFTabCount
        End If
            
        'Left margin
        If lngLeft - r_lngLastLeft > 0 Then
            ' The same gap rule applies as for frames, but this spacer holds a non-breaking space.
            l_strSQL = l_strSQL & "<TD style=""white-space: nowrap;WIDTH:" & lngLeft - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
        End If

        ' A resizable tab set fills its parent at 100% width and height; otherwise the converted
        ' width and height are used.
        If CC(arrColumns(intRow, pRESIZEFIELD)) <> "Y" Then
            l_strSQLMarks = "<table border=""0"" cellspacing=""0"" cellpadding=""0"" style=""width:" & lngActualWidth & "px; height:" & lngHeight & "px;"">" & vbCr
        Else
            l_strSQLMarks = "<table border=""0"" cellspacing=""0"" cellpadding=""0"" style=""width:100%; height:100%;"">" & vbCr
        End If
        l_strSQLMarks = l_strSQLMarks & "<tr><TD style=""white-space: nowrap; width:100%;vertical-align: top;"" >" & vbCr
        l_strSQLMarks = l_strSQLMarks & "<TABLE BORDER=0 cellspacing=""0"" cellpadding=""0"" style=""WIDTH:100%;""><TR>" & vbCr

        ' Determine how many columns we have
        l_sngColumnSize = 100 \ NC(arrColumns(intRow, 41))
        ' Each caption cell gets 100 \ perRow percent, and the number of caption rows is the tab
        ' count divided by perRow, rounded up; for example, 7 tabs at 3 per row give 33% cells and
        ' (7 + 2) \ 3 = 3 rows.
        intColCount = (lngUDFTabCount + NC(arrColumns(intRow, 41)) - 1) \ NC(arrColumns(intRow, 41))
        intStartFrom = 0
        intEndTo = intColCount - 1
        intStep = 1
        ' With several caption rows and the current tab in the first row, rows are emitted last to
        ' first, so the first row ends next to the tab body; otherwise they run top to bottom.
        If intColCount > 1 Then
            If Sys.CurrentUDFTab <= NC(arrColumns(intRow, 41)) Then
                intStartFrom = intColCount - 1
                intEndTo = 0
                intStep = -1
            End If
        End If

        For i = intStartFrom To intEndTo Step intStep
            lngStart = CInt(i * NC(arrColumns(intRow, 41)))
            ' Row i covers zero-based indexes from i * perRow to the smaller of (i + 1) * perRow -
            ' 1 and the last tab; with 7 tabs at 3 per row, row 2 holds only index 6.
            lngStop = CInt(Min(((i + 1) * Min(NC(arrColumns(intRow, 41)), lngUDFTabCount)) - 1, lngUDFTabCount - 1))
            For j = lngStart To lngStop
                intCellCounter = 1
                intStart = 1

                ' The caption list is rescanned from the start for every tab, stopping at entry j
                ' + 1, so l_strUDFCaption ends as tab j's caption.
                For k = 0 To j
                    intCellCounter = InStr(intStart, CC(arrFieldProp(intRow, 38)), "|")

                    If intCellCounter > 0 Then
                        l_strUDFCaption = Trim(Mid(CC(arrFieldProp(intRow, 38)), intStart, intCellCounter - intStart))
                        intStart = intCellCounter + 1
                    Else
                        l_strUDFCaption = Trim(Mid(CC(arrFieldProp(intRow, 38)), intStart))
                    End If
                Next

                'S2005
                l_bDisplayInit = True
                l_bDisplay = True
                ' The event is raised a second time for each caption as it is rendered, and this
                ' answer decides whether the caption is drawn.
                RaiseEvent UDFTab(Sys, TableNumber, l_strUDFCaption, l_bDisplayInit, l_bDisplay)

                'S2005
                If l_bDisplay = True Then
                    intRowCount = intRowCount + 1
                    ' Row breaks count drawn captions rather than following i, so hidden captions
                    ' let later ones move up and a new TR starts after every perRow drawn
                    ' captions.
                    If intRowCount > NC(arrColumns(intRow, 41)) Then
                        intRowCount = 1
                        l_strSQLMarks = l_strSQLMarks & "</TR><TR>" 'S2005
                    End If
                    l_strUDFCaption = l_strUDFCaption
                    ' The click script stores the 1-based tab number in m_intUDFTab, shows the
                    ' clicked tab's div, hides every other tab's div and switches the caption cell
                    ' classes between TabUDFActive and TabUDFInActive.
                    l_strUDFCaptionTmp = ("m_intUDFTab=" & ((j + 1)) & ";")

                    For k = 1 To lngUDFTabCount
                        ' Ids are "SW", arrFieldProp column 10, "TAB" and the 1-based tab number,
                        ' with "CELL" appended for caption cells; they must match the ids given
                        ' below. The CELL lookup is guarded because hidden tabs have no caption
                        ' cell.
                        l_strDisplayCheck = "SW" & arrFieldProp(intRow, 10) & "TAB" & k

                        If (j + 1) = k Then
                            l_strUDFCaptionTmp = l_strUDFCaptionTmp & "document.getElementById('" & l_strDisplayCheck & "').style.display='';"
                            l_strUDFCaptionTmp = l_strUDFCaptionTmp & "if(document.getElementById('" & l_strDisplayCheck & "CELL'))document.getElementById('" & l_strDisplayCheck & "CELL').className='TabUDFActive';"
                        Else
                            l_strUDFCaptionTmp = l_strUDFCaptionTmp & "document.getElementById('" & l_strDisplayCheck & "').style.display='none';"
                            l_strUDFCaptionTmp = l_strUDFCaptionTmp & "if(document.getElementById('" & l_strDisplayCheck & "CELL'))document.getElementById('" & l_strDisplayCheck & "CELL').className='TabUDFInActive';"
                        End If
                    Next

                    l_strUDFCaptionTmp = "onclick=""" & l_strUDFCaptionTmp & """"
                    l_strSQLMarks = l_strSQLMarks & "<td style=""width:" & l_sngColumnSize & "%; vertical-align: bottom;"">"
                    ' Add cell
                    l_strSQLMarks = l_strSQLMarks & "<TABLE style=""WIDTH:100%"" BORDER=""0"" cellpadding=""0"" cellspacing=""0""><tr>"
                    l_strDisplayCheck = "SW" & arrFieldProp(intRow, 10) & "TAB" & (j + 1) & "CELL"


                    ' Only the caption of Sys.CurrentUDFTab starts active, matching the body div
                    ' left visible below.
                    l_strSQLMarks = l_strSQLMarks & ("<td id=""" & l_strDisplayCheck & """ class=""" & IIf(Sys.CurrentUDFTab = (j + 1), "TabUDFActive", "TabUDFInActive") & """ " & l_strUDFCaptionTmp & " " & "onmouseover=""window.status='Click to Select Tab!'"" onmouseout=""window.status=''"" > " & l_strUDFCaption & "</td>")
                    l_strSQLMarks = l_strSQLMarks & "</tr></table>"
                    l_strSQLMarks = l_strSQLMarks & "</td>"
                    l_strSQLMarks = l_strSQLMarks & vbCr
                End If
            Next
        Next

        l_strSQLMarks = l_strSQLMarks & "</TR></TABLE>"

        l_strSQLMarks = l_strSQLMarks & "<TABLE class=""TabUDFBody"">"
        l_strSQLMarks = l_strSQLMarks & "<TR><TD style=""white-space: nowrap;"">" & vbCr

        'This is the crap that actually apply to the form... NOT the frame or tabs.
        '(the stuff with a name - like BaseTable - between the Begin and End clauses
        'apply just to the frame).

        'Scatter the columns so that they fit inside the group

        For j = 1 To lngUDFTabCount

            ' Each tab's children are rendered, including tabs hidden by the event, by passing the
            ' tab number to ScatterColumns. Only the current tab's div starts visible; the click
            ' script reveals the others.
            l_strTabColumns = ScatterColumns(Sys, arrColumns, arrFieldProp, arrData, arrColumns(intRow, 15), GridOnly, Activity, ViewOnly, TableNumber, strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, j, False, l_strACLNames, r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript, r_strJustBeforeSubmit, v_intTab)
            l_strDisplayCheck = "SW" & arrFieldProp(intRow, 10) & "TAB" & j
            l_strSQLMarks = l_strSQLMarks & ("<div id=""" & l_strDisplayCheck & """ " & IIf(Sys.CurrentUDFTab <> j, "style=""display: none""", "") & ">" & l_strTabColumns & "</div>" & vbCr)

        Next

        l_strSQLMarks = l_strSQLMarks & "</td>" & vbCr
        l_strSQLMarks = l_strSQLMarks & "</tr>" & vbCr
        l_strSQLMarks = l_strSQLMarks & "</table>" & vbCr
        l_strSQLMarks = l_strSQLMarks & "</TD></TR></TABLE>"

        l_strSQLMarks = l_strSQLMarks & l_str1Column

        l_strSQL = l_strSQL & "<TD style=""white-space: nowrap;width:100%;vertical-align: top;"" >" & l_strSQLMarks & "</TD>" & vbCr

        ' The right edge uses the converted width even when a resizable tab set was sized to 100%.
        r_lngLastLeft = lngLeft + lngActualWidth

        SetTabProperties = l_strSQL & vbCr

	End Function

End Class
