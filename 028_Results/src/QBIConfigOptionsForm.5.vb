Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Legacy.ScreenWizard
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form

    Public Function QbiTimeInitControls() As Boolean

        Static s_blnTimeInitDone As Boolean
        Dim l_strIni As String

        ' Runs once per form instance, but runs again whenever the service item text is blank. The
        ' company file change handler clears it to force a reload. When skipped, the function
        ' returns False.
        If Not s_blnTimeInitDone Or cboServiceItem2.Text = "" Then
            QbiTimeInitControls = QBIGlobals.FillQBWageType(cboQBWageType3)
            If Not QbiTimeInitControls Then Exit Function
            cboQBWageType3.Tag = "QBI_WageTypeDefault"
            cboQBWageType3.Text = QBIIni.GetIniParam("[QBI]", cboQBWageType3.Tag, "")

            QBIGlobals.FillServiceItems2(cboServiceItem2, "QBI_ListID")
            ' Row 0 of the service item list is shown as "<None>" so the user can choose no
            ' default.
            cboServiceItem2.DataSource.rows(0).item(1) = "<None>"
            cboServiceItem2.Tag = "QBI_ServiceItemDefault"
            l_strIni = QBIIni.GetIniParam("[QBI]", cboServiceItem2.Tag, "<None>")
            ' "<None>" is stored as an empty value so the combo selects nothing rather than a
            ' literal item.
            If l_strIni = "<None>" Then l_strIni = ""
            cboServiceItem2.Value = l_strIni

            cboServiceItem2.DisplayLayout.Bands(0).Columns(0).Hidden = True

            l_strIni = "QBI_LastTimesheetExportDate"
            ' The INI key is kept in the Tag so a single shared leave handler can write each date
            ' back under its own key.
            dtmStartDate.tag = l_strIni             'this hack allows us to use the same leave event
            dtmStartDate.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/2007")
            cboDuration.Text = Program.Sys.Configuration.TimeSheetDuration

            l_strIni = "QBI_LastSalesOrderExportDate"
            dtmLastExpSO.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastExpSO.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            l_strIni = "QBI_LastSalesOrderImportDate"
            dtmLastImpSO.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastImpSO.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            l_strIni = "QBI_LastPurchaseOrderImportDate"
            dtmLastImpPO.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastImpPO.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            l_strIni = "QBI_LastPurchaseOrderExportDate"
            dtmLastExpPO.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastExpPO.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            l_strIni = "QBI_LastEstimateImportDate"
            dtmLastImpEst.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastImpEst.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            l_strIni = "QBI_LastQuoteExportDate"
            dtmLastExpQuote.tag = l_strIni             'this hack allows us to use the same leave event
            dtmLastExpQuote.Value = QBIIni.GetIniParam("[QBI]", l_strIni, "01/01/1980")

            QBIGlobals.SetCheckboxFromIni(chkOnlyCompleted, "QBI_ExTimesheetOnlyCompleted", "Y")
            QBIGlobals.SetCheckboxFromIni(chkOnlyApproved, "QBI_ExTimesheetOnlyApproved", "Y")
            QBIGlobals.SetCheckboxFromIni(chkOnlyNon0, "QBI_ExTimesheetOnlyNon0", "Y")
            QBIGlobals.SetCheckboxFromIni(chkOnlyPublic, "QBI_ExTimesheetOnlyPublic", "N")
            QBIGlobals.SetCheckboxFromIni(cbDoEmployees, "QBI_ExTimesheetDoEmployees", "Y")
            QBIGlobals.SetCheckboxFromIni(cbDoVendors, "QBI_ExTimesheetDoVendors", "Y")
            QBIGlobals.SetCheckboxFromIni(cbTimeUsedForPayroll, "QBI_TimeUsedForPayroll", "Y")
            QBIGlobals.SetCheckboxFromIni(cbTimeExclRecID, "QBI_TimeExcludeRecID", "N")
            QBIGlobals.SetCheckboxFromIni(cbTimeInclNotes, "QBI_TimeIncludeNotes", "N")
            QBIGlobals.SetCheckboxFromIni(chkResInvToQBRef, "QBI_ResInvNoToQBRefNo", "N")
            cboJobUpTo.Text = QBIIni.GetIniParam("[QBI]", "ProjectCodeUpTo", "^")
            ' A blank separator would be invisible in the combo, so one or two spaces are shown as
            ' words.
            If cboJobUpTo.Text = " " Then cboJobUpTo.Text = "Space"
            If cboJobUpTo.Text = "  " Then cboJobUpTo.Text = "Double Space"
            s_blnTimeInitDone = True
        End If

    End Function

    '
    Public Function QBPmtDescr(ByRef r_strQBListID As String, ByRef r_strAddPrefix As String) As String
        '
        '   Find a PayType SubName from the PiPayType in the form of blah:linkcode
        '
        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String

        QBPmtDescr = ""
        If r_strQBListID <> "" Then
            l_strList = lstQBPayTypes.Tag 'control tag
            ' This is a plain substring match, so an ID that is contained in another ID, or in a
            ' description, can match the wrong entry. The first hit wins.
            l_lngWhere = InStr(l_strList, r_strQBListID)        'just find the code which can be found anywhere in the string
            If l_lngWhere > 0 Then
                'we found the entry between the pipes, calc TAG pos
                l_lngWhere = l_lngWhere + Len(r_strQBListID) + 1    'move to where the actual description starts in tag string
                ' A pipe must follow the description. If none does, the length below is negative
                ' and Mid raises an error.
                l_lngLast = InStr(l_lngWhere, l_strList, "|") 'find the next pipe that brackets the next field
                QBPmtDescr = r_strAddPrefix & Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)
            End If
        End If

    End Function


    Public Function QBSalesRep(ByRef r_strQBListID As String, ByRef r_strAddPrefix As String) As String
        '
        '   Find a SalesRep SubName from the Pr sales rep in the form of blah:linkcode
        '
        Dim l_lngWhere As Integer
        Dim l_lngLast As Integer
        Dim l_strList As String

        QBSalesRep = ""
        If r_strQBListID <> "" Then
            l_strList = lstQBSalesReps.Tag 'control tag
            l_lngWhere = InStr(l_strList, r_strQBListID)        'just find the code which can be found anywhere in the string
            If l_lngWhere > 0 Then
                'we found the entry between the pipes, calc TAG pos
                l_lngWhere = l_lngWhere + Len(r_strQBListID) + 1    'move to where the actual description starts in tag string
                l_lngLast = InStr(l_lngWhere, l_strList, "|") 'find the next pipe that brackets the next field
                QBSalesRep = r_strAddPrefix & Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)
            End If
        End If

    End Function

    '
    Public Function QBTaxDescr(ByRef r_strQBListID As String, ByRef r_strAddPrefix As String) As String
        '
        '   Find a Tax SubName from the tax code in the form of blah:linkcode
        '
        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String

        QBTaxDescr = ""
        If r_strQBListID <> "" Then
            l_strList = lstQBTax.Tag 'control tag
            l_lngWhere = InStr(l_strList, r_strQBListID)        'just find the code which can be found anywhere in the string
            If l_lngWhere > 0 Then
                'we found the entry between the pipes, calc TAG pos
                l_lngWhere = l_lngWhere + Len(r_strQBListID) + 1    'move to where the actual description starts in tag string
                l_lngLast = InStr(l_lngWhere, l_strList, "|") 'find the next pipe that brackets the next field
                QBTaxDescr = r_strAddPrefix & Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)
            End If
        End If

    End Function

    '
    Public Function QBTerm(ByRef r_strQBListID As String, ByRef r_strAddPrefix As String) As String
        '
        '   Find a Term SubName from the terms code in the form of blah:linkcode
        '
        Dim l_lngWhere As Integer
        Dim l_lngLast As Integer
        Dim l_strList As String

        QBTerm = ""
        If r_strQBListID <> "" Then
            l_strList = lstQBTerms.Tag 'control tag
            l_lngWhere = InStr(l_strList, r_strQBListID)        'just find the code which can be found anywhere in the string
            If l_lngWhere > 0 Then
                'we found the entry between the pipes, calc TAG pos
                l_lngWhere = l_lngWhere + Len(r_strQBListID) + 1    'move to where the actual description starts in tag string
                l_lngLast = InStr(l_lngWhere, l_strList, "|") 'find the next pipe that brackets the next field
                QBTerm = r_strAddPrefix & Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)
            End If
        End If

    End Function

    '
    Private Sub RefreshControls(ByVal V_blnEdit As Boolean)
        M_blnPromptToSave = V_blnEdit
    End Sub


    Public Sub ResPmtInfoFromList(ByRef r_strDescr As String, ByRef r_strQBID As String, ByRef r_strCode As String, ByRef r_strQBDescr As String)

        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String
        Dim l_strLine As String

        l_strLine = lstResPayTypes.Text
        ' The arrow is appended so InStr always finds one. A line without a mapping yields the
        ' whole line as the description and an empty QB description. Left keeps the space before
        ' the arrow, which Trim removes, and +4 skips " -> ".
        l_lngWhere = InStr(l_strLine & " -> ", " -> ")
        r_strDescr = Trim(VB.Left(l_strLine, l_lngWhere))
        r_strQBDescr = Trim(Mid(l_strLine, l_lngWhere + 4))

        l_strList = lstResPayTypes.Tag
        ' The tag holds "|Descr|Code|QBID|". The two fields after the description are read in
        ' order.
        l_lngWhere = InStr(l_strList, "|" & r_strDescr & "|")                        'find the quantity
        l_lngWhere = l_lngWhere + Len(r_strDescr) + 2    'move to where the actual value starts
        l_lngLast = InStr(l_lngWhere, l_strList, "|")   'find the next field
        r_strCode = Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)  'get the value
        l_lngWhere = l_lngLast + 1    'move to where the actual value starts
        l_lngLast = InStr(l_lngWhere, l_strList, "|")   'find the next field
        r_strQBID = Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)  'get the value

    End Sub

    Public Sub ResSalesRepFromList(ByRef r_strDescr As String, ByRef r_strQBID As String, ByRef r_strCode As String, ByRef r_strQBDescr As String)

        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String
        Dim l_strLine As String

        l_strLine = lstResSalesReps.Text
        l_lngWhere = InStr(l_strLine & " -> ", " -> ")
        r_strDescr = Trim(VB.Left(l_strLine, l_lngWhere))
        r_strCode = r_strDescr
        r_strQBDescr = Trim(Mid(l_strLine, l_lngWhere + 4))
        If r_strQBDescr <> "" Then
            l_strList = lstQBSalesReps.Tag
            ' The QB ID is looked up in the QB sales rep tag, laid out as "|QBDescr|QBID|". When
            ' no closing pipe is found, r_strQBID keeps its incoming value.
            l_lngWhere = InStr(l_strList, "|" & r_strQBDescr & "|")
            l_lngWhere = l_lngWhere + Len(r_strQBDescr) + 2    'move to where the actual value starts
            l_lngLast = InStr(l_lngWhere, l_strList, "|")   'find the next field
            If l_lngLast Then r_strQBID = Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)  'get the value
        Else
            r_strQBID = ""
        End If

    End Sub

    Public Sub ResTaxFromList(ByRef r_strDescr As String, ByRef r_strQBID As String, ByRef r_strCode As String, ByRef r_strQBDescr As String)

        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String
        Dim l_strLine As String

        l_strLine = lstResTax.Text
        l_lngWhere = InStr(l_strLine & " -> ", " -> ")
        r_strDescr = Trim(VB.Left(l_strLine, l_lngWhere))
        r_strCode = r_strDescr
        r_strQBDescr = Trim(Mid(l_strLine, l_lngWhere + 4))
        If r_strQBDescr <> "" Then
            l_strList = lstQBTax.Tag
            l_lngWhere = InStr(l_strList, "|" & r_strQBDescr & "|")
            l_lngWhere = l_lngWhere + Len(r_strQBDescr) + 2    'move to where the actual value starts
            l_lngLast = InStr(l_lngWhere, l_strList, "|")   'find the next field
            If l_lngLast Then r_strQBID = Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)  'get the value
        Else
            r_strQBID = ""
        End If

    End Sub

    Public Sub InfoFromList(ByRef r_lstRes As System.Windows.Forms.ListBox, ByRef r_strResDescr As String, ByRef r_strQBID As String, ByRef r_strCode As String, ByRef r_strQBDescr As String)

        Dim l_lngWhere As Short
        Dim l_lngLast As Short
        Dim l_strList As String
        Dim l_strLine As String

        ' With nothing selected, all outputs keep their incoming values.
        If r_lstRes.SelectedIndex = -1 Then Exit Sub
        l_strLine = r_lstRes.Text
        l_lngWhere = InStr(l_strLine & " -> ", " -> ")
        r_strCode = Trim(VB.Left(l_strLine, l_lngWhere))
        r_strQBDescr = Trim(Mid(l_strLine, l_lngWhere + 4))

        l_strList = r_lstRes.Tag
        l_lngWhere = InStr(l_strList, "|~" & r_strCode & "|")
        ' Step back from "|~Code|" to the previous pipe; the text between them is the resource
        ' description. Tag layout: "|Desc|~Code|".
        l_lngLast = InStrRev(l_strList, "|", l_lngWhere - 1) + 1
        r_strResDescr = Mid(l_strList, l_lngLast, l_lngWhere - l_lngLast)

        If r_strQBDescr <> "" Then
            ' The QB ID comes from a separate "|Code|QBID|" entry without the tilde, so the tag
            ' must hold both forms of each code for this to find the ID.
            l_lngWhere = InStr(l_strList, "|" & r_strCode & "|")
            l_lngWhere = l_lngWhere + Len(r_strCode) + 2    'move to where the actual value starts
            l_lngLast = InStr(l_lngWhere, l_strList, "|")   'find the next field
            If l_lngLast Then r_strQBID = Mid(l_strList, l_lngWhere, l_lngLast - l_lngWhere)  'get the value
        Else
            r_strQBID = ""
        End If

    End Sub

    Public Sub SetContactTypeGridSizes()

        Static s_blnSized As Boolean

        If Not s_blnSized Then
        End If

    End Sub

    Public Sub SetListboxToolTip(ByRef r_lstA As System.Windows.Forms.ListBox, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single, ByRef r_strWhere As String)

        Static s_dtmLastToolTip As Date
        Dim l_lngWhere As Integer
        Dim l_lngLast As Integer
        Dim l_strData As String
        Dim l_strList As String

        l_lngWhere = r_lstA.IndexFromPoint(New System.Drawing.Point(X, Y))

        tb1.Text = Now() & " " & X & " " & Y & " " & l_lngWhere

        If l_lngWhere >= 0 Then
            l_strData = VB6.GetItemString(r_lstA, l_lngWhere)   'get the data
            ' The code is the text before "->" on the displayed line. Lines without an arrow use
            ' the whole line.
            l_strData = Trim(VB.Left(l_strData, InStr(l_strData & "->", "->") - 1))    'get the code

            l_strList = r_lstA.Tag
            l_lngWhere = InStr(l_strList, "|~" & l_strData & "|")
            If l_lngWhere Then
                'we found the entry between the pipes, calc TAG pos
                If r_strWhere = "Before" Then
                    ' "Before" shows the field just before "|~Code|". An entry at the very start
                    ' of the tag has nothing before it, so no tooltip is set.
                    l_lngLast = l_lngWhere - 1
                    If l_lngLast < 1 Then Exit Sub
                    l_lngLast = InStrRev(l_strList, "|", l_lngLast) + 1
                ElseIf r_strWhere = "2After" Then
                    ' "2After" skips the field right after the code and shows the one after that.
                    l_lngWhere = l_lngWhere + Len(l_strData) + 2
                    l_lngLast = InStr(l_lngWhere, l_strList, "|") + 1
                    l_lngWhere = InStr(l_lngLast, l_strList, "|")
                ElseIf r_strWhere = "NoMove" Then 'move back 1
                    ' "NoMove" shows the entry itself, starting at the tilde, so the text reads
                    ' "~Code".
                    l_lngLast = l_lngWhere + 1
                    l_lngWhere = InStr(l_lngLast, l_strList, "|")
                Else 'we want to put the tooltip at the end
                    MsgBox("Bad tooltip entry")
                    QBIGlobals.CloseQBIForm(Nothing)
                End If
                l_strList = Mid(l_strList, l_lngLast, l_lngWhere - l_lngLast)      'get the rest of the tag string from the value position on
            Else
                l_strList = l_strData
            End If

            ' The tooltip is reset only when its text changes or more than 3 seconds have passed.
            ' This keeps mouse moves within one item from restarting the popup timer. The
            ' timestamp is shared by every list box on the form.
            If QBIGlobals.NullB(m_ToolTip1.GetToolTip(r_lstA)) <> l_strList Or Math.Abs(DateDiff(DateInterval.Second, s_dtmLastToolTip, Now)) > 3 Then
                s_dtmLastToolTip = Now
                m_ToolTip1.SetToolTip(r_lstA, l_strList)
                Me.m_ToolTip1.AutoPopDelay = 2500 'reasonably static
                Me.m_ToolTip1.InitialDelay = 600 'reasonably static
                Me.m_ToolTip1.ReshowDelay = 500 'reasonably static
            End If
        End If

    End Sub

    Private Sub SSTab_Options_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab_Options.SelectedIndexChanged

        Dim l_blnPromptOnTabChange As Boolean = False
        Static s_intLastTab As Short = SSTab_Options.SelectedIndex
        Dim l_intScrollPos As Short = 0

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Lets the wait cursor paint before the slower tab initialisation runs.
        QBIMain.MyDoEvents()
        If SSTab_Options.SelectedIndex = 0 Then QbiFileInit()
        ' Tab 2 needs both the general controls and the project cost controls.
        If SSTab_Options.SelectedIndex = 1 Or SSTab_Options.SelectedIndex = 2 Then QbiInitControls()
        If SSTab_Options.SelectedIndex = 3 Then QbiProdInitControls()
        If SSTab_Options.SelectedIndex = 2 Then QbiProjCostInitControls()
        If SSTab_Options.SelectedIndex = 4 Then QbiInvInitControls()
        If SSTab_Options.SelectedIndex = 5 Then QbiTimeInitControls()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        QBIMain.MyDoEvents()

        If l_blnPromptOnTabChange And M_blnPromptToSave And (Not M_blnSkipDueToReset) Then
            Select Case QBIConfigOptionsForm_PromptToSave()
                Case Is = MsgBoxResult.Yes
                    cmdSave_Click(cmdSave, New System.EventArgs())
                Case Is = MsgBoxResult.No
                    QBIConfigOptionsForm_LoadControls()
                Case Is = MsgBoxResult.Cancel
                    M_blnSkipDueToReset = True
                    SSTab_Options.SelectedIndex = s_intLastTab
            End Select
        Else
            M_blnSkipDueToReset = False
        End If
        ' Tracks the previous tab so a Cancel can switch back to it.
        s_intLastTab = SSTab_Options.SelectedIndex
    End Sub


    Private Sub txtChgQBCompFile_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtChgQBCompFile.Leave
        If txtChgQBCompFile.Text <> QBIGlobals.g_strQBDataFile Then
            QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", txtChgQBCompFile.Text, "")
            QBIGlobals.g_strQBDataFile = txtChgQBCompFile.Text
            ' Lists that depend on the old company file are cleared. The blank service item makes
            ' the time tab reload on its next visit.
            lstResProdCats.Items.Clear()
            cboPiDfltPayType.Text = "Please "
            cboServiceItem2.Text = ""
            ' Closes the current QB connection so the next request opens the newly chosen file.
            QBIGlobals.g_strXmlRequest = "*-*CloseConnection*-*"
            QBIXML.ProcessXmlRequest()
        End If
    End Sub

    Private Sub chkLimitFieldLengths_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLimitFieldLengths.Leave
        ' Saved when focus leaves the box, as "Y" or "N", not on each click.
        Program.Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = IIf(chkLimitFieldLengths.Checked, "Y", "N")
    End Sub

    Private Sub grdConType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdConType.DoubleClick

        Dim l_strListType As String
        Dim l_intPos As Integer

        l_strListType = grdConType.SelectedItems(0).SubItems(1).Text
        ' Cycles C, E, V, N and back to C. An unknown value gives InStr 0, position 1, so "C".
        l_intPos = InStr("CEVN", l_strListType) + 1 'get next
        l_strListType = Mid("CEVNC", l_intPos, 1)
        MarkCTRowAs(l_strListType)
    End Sub

    Private Sub grdAssocType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAssocType.DoubleClick

        Dim l_strListTypes As String
        Dim l_intPos As Integer

        l_strListTypes = grdAssocType.SelectedItems(0).SubItems(1).Text
        ' Toggles Y and N. Any other value becomes "Y".
        l_intPos = InStr("YN", l_strListTypes) + 1    'get next
        l_strListTypes = Mid("YNY", l_intPos, 1)
        MarkATRowAs(l_strListTypes)
    End Sub

    Private Sub grdConType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdConType.KeyPress

        Dim l_strListType As String

        l_strListType = UCase(e.KeyChar) 'key stroke
        ' Only the keys C, E, V and N, in either case, change the row. Other keys are ignored.
        If InStr("CEVN", l_strListType) Then MarkCTRowAs(l_strListType)
    End Sub

    Private Sub grdAssocType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdAssocType.KeyPress

        Dim l_strListType As String
        l_strListType = UCase(e.KeyChar) 'key stroke
        If InStr("YN", l_strListType) Then MarkATRowAs(l_strListType)
    End Sub

    Public Sub MarkCTRowAs(ByVal r_strQBListType As String)

        Dim l_strListCode As String

        ' Requires a selected row. The grid, the database and the default contact type lists are
        ' updated in that order.
        grdConType.SelectedItems(0).SubItems(1).Text = r_strQBListType
        l_strListCode = grdConType.SelectedItems(0).SubItems(2).Text
        QBIDAO.ChangeQBContactType(l_strListCode, r_strQBListType)
        FillBothDefaultContactTypes()
    End Sub


    Private Sub cmdProjCostViewSample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProjCostViewSample.Click
        MsgBox("The Profit and Loss Job report will now run in QB showing the changes for the last 3 months." &
            "  If it is not displayed right away, bring up QB in a minute to view it.")
        ' Covers the three months up to now.
        QBIMain.JobPnLModifiedBetween(DateAdd(Microsoft.VisualBasic.DateInterval.Month, -3, Now), Now, 1)
    End Sub

    Public Function QBMatchName(ByRef r_strQBListID As String, ByRef r_strAddPrefix As String, ByRef r_lstQB As System.Windows.Forms.ListBox) As String
        On Error GoTo ErrHand

        Dim l_intWhere As Short
        Dim l_intLast As Short
        Dim l_strList As String

        QBMatchName = ""
        If r_strQBListID <> "" Then  '19601
            l_strList = r_lstQB.Tag 'control tag
            ' The backtick and both pipes make this an exact ID match. A shorter ID cannot hit
            ' inside a longer one.
            l_intWhere = InStr(l_strList, "|`" & r_strQBListID & "|")  'find the id 19601
            If l_intWhere > 0 Then
                'we found the entry between the pipes, find next |~
                l_intLast = InStrRev(l_strList, "|~", l_intWhere - 1) + 2    'where the full entry starts
                QBMatchName = r_strAddPrefix & Mid(l_strList, l_intLast, l_intWhere - l_intLast)
            End If
        End If

        ' Skips the error handler on success. On an error the result stays "" because it was set
        ' first.
        Exit Function

ErrHand:
        MsgBox("Please report error in QB Match Name: {" & r_lstQB.Name & "} " & Err.Description)

        If QBIGlobals.fnDMATesting() Then Stop


    End Function

    Public Sub GetMatchingControlsFromFrame(ByRef r_frmMatch As System.Windows.Forms.GroupBox, ByRef r_lstRes As System.Windows.Forms.ListBox, ByRef r_lstQB As System.Windows.Forms.ListBox, ByRef r_cmdMatch As System.Windows.Forms.Button, ByRef r_cmdUnMatch As System.Windows.Forms.Button)

        Dim l_objControl As System.Windows.Forms.Control

        For Each l_objControl In r_frmMatch.Controls
            If TypeOf l_objControl Is System.Windows.Forms.ListBox Then
                ' Lists are classified by name. Any list box without "RES" in its name counts as
                ' the QB list. If more than one control matches a role, the last one wins.
                If InStr(l_objControl.Name.ToUpper, "RES") Then
                    r_lstRes = CType(l_objControl, System.Windows.Forms.ListBox)
                Else
                    r_lstQB = CType(l_objControl, System.Windows.Forms.ListBox)
                End If
            ElseIf TypeOf l_objControl Is System.Windows.Forms.Button Then
                ' A button whose name contains "UN" is the unmatch button. Every other button is
                ' treated as the match button.
                If InStr(l_objControl.Name.ToUpper, "UN") Then
                    r_cmdUnMatch = CType(l_objControl, System.Windows.Forms.Button)
                Else
                    r_cmdMatch = CType(l_objControl, System.Windows.Forms.Button)
                End If
            End If
        Next

    End Sub

End Class
