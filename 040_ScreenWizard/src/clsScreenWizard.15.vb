' Builds the HTML tab strip for a screen from the RefTab rows linked to a table number. One
' function lays the tabs side by side in a single row, and the other gives each tab its own row.
' Each queries the tab descriptions in the session language, walks the rows in TabID order and
' skips tabs whose Sys.TabVisible entry is not visible. Each visible tab gets a cell whose onclick
' script shows that tab's panel and hides the other visible tabs' panels. When m_blnHTMLOnly is
' set, no click script is written and only the first visible tab is emitted.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls

Partial Public Class clsScreenWizard
    
#Region "Tabs"
    ''' <summary>
    ''' Returns one table row holding a cell per visible tab, and passes the tab count back through
    ''' r_intNumberOfTabs.
    ''' </summary>
    Private Function AssignTabCaption(ByRef Sys As CommonSystem.clsSystem, ByRef r_intNumberOfTabs As Integer, ByVal v_varSysRowID As Object, _
    ByVal v_strSearchParam As String, ByVal TableNumber As Long, ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal v_strActivity As String) As String
        Dim strHTML As String
        Dim strSQL As String
        Dim rsTable As CommonDBLayer.Arrayset
        Dim sngCellWidth As Double
        
        ' These defaults stand when the query fails or returns no rows: one tab, and a row with a
        ' single "Details" cell.
        r_intNumberOfTabs = 1
        rsTable = Nothing

        AssignTabCaption = "<TD style=""white-space: nowrap;"">Details</TD>"
        ' The column read is TabDescription suffixed with Sys.SWLanguage. The ORDER BY makes each
        ' row's 1-based position (AbsolutePosition + 1) its tab number, which the TabVisible
        ' lookups, element ids and CurrentTab comparison all rely on.
        strSQL = "SELECT TabDescription" & Sys.SWLanguage & " As TabDescription" & " FROM RefTab" & " WHERE Tab_LinkID = " & TableNumber & " ORDER BY TabID"
        If Sys.objRefCommonDB.OpenArraySet(strSQL, rsTable) = True Then
            With rsTable
                If .IsEmptySet = False Then
                    ' The "Details" default is cleared only once rows exist, so the cells built
                    ' below replace it rather than append to it.
                    AssignTabCaption = ""
                    r_intNumberOfTabs = .ArrayCount + 1 'DB Tabs start from 0 & Common from 1
                    ' This is integer division over every tab, hidden ones included. For example,
                    ' 3 tabs give 100 \ 3 = 33, so each cell is 33% wide. HTML-only output gives
                    ' 100, because only one cell is written.
                    sngCellWidth = 100 \ IIf(m_blnHTMLOnly, 1, r_intNumberOfTabs)
                    .MoveFirst()
                    Do While .EOF = False
                        ' Fault 3320
                        If Sys.TabVisible(.AbsolutePosition + 1).Value = True Then
                            Dim strOnClick As String
                            
                            ' The script first records the clicked tab number in the page's
                            ' m_intTab variable, then adjusts the panels and cells.
                            strOnClick = "m_intTab=" & rsTable.AbsolutePosition + 1 & ";"
                            ' Every visible tab is visited. Its panel "TabN" and cell "TabNCELL"
                            ' are shown and marked TabActive only when N is the clicked tab, and
                            ' are hidden and marked TabInActive otherwise. Hidden tabs are left
                            ' out because no cell is written for them.
                            For intIndex = 1 To rsTable.ArrayCount + 1
                                If Sys.TabVisible(intIndex).Value = True Then
                                Dim strLoopTabName As String
                                    strLoopTabName = "Tab" & intIndex
                                    If intIndex = rsTable.AbsolutePosition + 1 Then
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "').style.display='';"
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "CELL').className='TabActive';"
                                    Else
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "').style.display='none';"
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "CELL').className='TabInActive';"
                                    End If
                                End If
                            Next intIndex
                            
                            strOnClick = "onclick=""" & strOnClick & """"
                            ' Static HTML output carries no click handler, so its tabs cannot be
                            ' switched.
                            If m_blnHTMLOnly = True Then strOnClick = ""
                            
                            AssignTabCaption = AssignTabCaption & "<td style=""width:" & sngCellWidth & "%; vertical-align: bottom;"">"

                            AssignTabCaption = AssignTabCaption & "<TABLE style=""WIDTH:100%"" BORDER=""0"" cellpadding=""0"" cellspacing=""0""><tr>"
                            
                            Dim strTabName As String
                            strTabName = "Tab" & rsTable.AbsolutePosition + 1
                            
                            ' The starting class comes from Sys.CurrentTab. The caption text comes
                            ' from Sys.TabVisible(...).Caption rather than from the queried
                            ' TabDescription column.
                            AssignTabCaption = AssignTabCaption & "<td id=""" & strTabName & "CELL" & """ class=""" & IIf(Sys.CurrentTab = rsTable.AbsolutePosition + 1, "TabActive", "TabInActive") & """ " & strOnClick & " " & "onmouseover=""window.status='Click to Select Tab!'"" onmouseout=""window.status=''"" > " & Sys.TabVisible(rsTable.AbsolutePosition + 1).Caption() & "</td>"
                            AssignTabCaption = AssignTabCaption & "</tr></table>"

                            AssignTabCaption = AssignTabCaption & "</td>"

                            ' In HTML-only mode the loop stops after the first visible tab, which
                            ' matches the 100% width set above.
                            If m_blnHTMLOnly = True Then Exit Do
                        End If ' Fault 3320

                        .MoveNext()
                    Loop
                End If
            End With
            rsTable = Nothing
        End If
        ' All tab cells, or the "Details" fallback, are wrapped in the single row the caller
        ' receives.
        strHTML = "<TR>" & AssignTabCaption & "</TR>"
        Return strHTML
    End Function

    ' On this screen Tabs are set up horizontally rather than vertically (for now anyway)
    Private Function AssignTabCaptionHorizontal(ByRef Sys As CommonSystem.clsSystem, ByRef r_intNumberOfTabs As Integer, ByVal v_varSysRowID As Object, _
    ByVal v_strSearchParam As String, ByVal TableNumber As Long, ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal v_strActivity As String) As String
        ' The vertical variant follows the same query, visibility and script rules, but it writes
        ' a separate row for each tab and uses the TabActiveRow and TabInActiveRow classes.
        Dim strHTML As String
        Dim strSQL As String
        Dim rsTable As CommonDBLayer.Arrayset
        Dim sngCellWidth As Double
        
        r_intNumberOfTabs = 1
        rsTable = Nothing

        ' The fallback already carries its own row tags, because this variant does no outer
        ' wrapping.
        AssignTabCaptionHorizontal = "<tr><TD style=""white-space: nowrap;"">Details</TD></tr>"
        strSQL = "SELECT TabDescription" & Sys.SWLanguage & " As TabDescription" & " FROM RefTab" & " WHERE Tab_LinkID = " & TableNumber & " ORDER BY TabID"
        If Sys.objRefCommonDB.OpenArraySet(strSQL, rsTable) = True Then
            With rsTable
                If .IsEmptySet = False Then
                    AssignTabCaptionHorizontal = ""
                    r_intNumberOfTabs = .ArrayCount + 1 'DB Tabs start from 0 & Common from 1
                    sngCellWidth = 100 \ IIf(m_blnHTMLOnly, 1, r_intNumberOfTabs)
                    .MoveFirst()
                    Do While .EOF = False
                        ' Fault 3320
                        If Sys.TabVisible(.AbsolutePosition + 1).Value = True Then
                            Dim strOnClick As String
                            
                            ' Each visible tab opens its own row, so the tabs stack vertically.
                            AssignTabCaptionHorizontal = AssignTabCaptionHorizontal & "<tr>"
                            
                            strOnClick = "m_intTab=" & rsTable.AbsolutePosition + 1 & ";"
                            For intIndex = 1 To rsTable.ArrayCount + 1
                                If Sys.TabVisible(intIndex).Value = True Then
                                Dim strLoopTabName As String
                                    strLoopTabName = "Tab" & intIndex
                                    If intIndex = rsTable.AbsolutePosition + 1 Then
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "').style.display='';"
                                        ' The Row classes are used here so that the highlighting
                                        ' matches the classes given to the cells written below.
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "CELL').className='TabActiveRow';"
                                    Else
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "').style.display='none';"
                                        strOnClick = strOnClick & "document.getElementById('" & strLoopTabName & "CELL').className='TabInActiveRow';"
                                    End If
                                End If
                            Next intIndex
                            
                            strOnClick = "onclick=""" & strOnClick & """"
                            If m_blnHTMLOnly = True Then strOnClick = ""
                                                        
                            Dim strTabName As String
                            strTabName = "Tab" & rsTable.AbsolutePosition + 1
                            
                            AssignTabCaptionHorizontal = AssignTabCaptionHorizontal & "<td id=""" & strTabName & "CELL" & """ class=""" & IIf(Sys.CurrentTab = rsTable.AbsolutePosition + 1, "TabActiveRow", "TabInActiveRow") & """ " & strOnClick & " " & "onmouseover=""window.status='Click to Select Tab!'"" onmouseout=""window.status=''"" >" & Sys.TabVisible(rsTable.AbsolutePosition + 1).Caption() & "</td>"
                            
                            AssignTabCaptionHorizontal = AssignTabCaptionHorizontal & "</tr>"

                            ' As in the horizontal layout, HTML-only output keeps just the first
                            ' visible tab.
                            If m_blnHTMLOnly = True Then Exit Do
                        End If ' Fault 3320

                        .MoveNext()
                    Loop
                End If
            End With
            rsTable = Nothing
        End If

        ' The result is returned unchanged, since every tab row, or the fallback row, is already
        ' complete.
        strHTML = AssignTabCaptionHorizontal

        Return strHTML
    End Function
#End Region

End Class
