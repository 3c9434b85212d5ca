' Exports user-defined custom field values for checked contacts, vendors, associates, projects or
' quotes, and lets the user page through projects, sort the pick lists and open checked records.
' CustomFieldsExport reads the field definitions once per kind through GetCustomFieldList and
' caches them, with a SELECT prefix, in Static arrays. It then sends checked IDs in batches of
' five to OutputCustomFields, which runs the query, fills a template array and submits it as an
' XML request. ReworkBelnoRenContact works on checked contacts whose current and old list IDs
' differ. cmdOpen_Click gathers the checked IDs into an IN clause and opens a grid.
Partial Friend Class QBIExportCustomersVendorsForm
	Inherits System.Windows.Forms.Form
    Private Sub lvwPick_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick
        ' The Static arrays keep sort state between clicks. The column array is built on the first
        ' click so that it picks up the display-name column index current at that time.
        Static ThisSortCol() As Integer
        Static ThisSortAsc() As Integer = Nothing

        If ThisSortCol Is Nothing Then ThisSortCol = New Integer() {-1, m_QBDispNameCol}

        QBIGlobals.SortListView(sender, e, ThisSortCol, ThisSortAsc)
    End Sub
    ''' <summary>
    ''' Same as the contact list's handler, but its own Static arrays keep project sort state apart
    ''' and start from the project code column.
    ''' </summary>
    Private Sub lvwPickProj_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPickProj.ColumnClick
        Static ThisSortCol() As Integer
        Static ThisSortAsc() As Integer = Nothing

        If ThisSortCol Is Nothing Then ThisSortCol = New Integer() {-1, m_ProjCodeCol}

        QBIGlobals.SortListView(sender, e, ThisSortCol, ThisSortAsc)
    End Sub
    ''' <summary>
    ''' Index 0 loads the first page. Any other Index loads the next page, keyed on codes greater
    ''' than the last loaded code, so the result is keyset paging rather than an offset.
    ''' </summary>
    Private Sub LoadProjectsGrid(Index As Short)
        Dim rsGrid As DataSet
        Dim strWhere(0 To 10, 0 To 1) As String
        Dim intMaxRecs As Integer
        Dim strSearchStr As String
        Dim i As Integer
        Dim strProjCode As String
        Dim strOrder As String = ""

        rsGrid = New DataSet

        strWhere(1, 1) = SQLDate(Program.Sys.DB_Type, dtmCVModDate.Value, Nothing)
        ' When exclusion is off, a far-future date goes in place of the modification date.
        strWhere(2, 1) = IIf(chkExclude.Checked, strWhere(1, 1), SQLDate(Program.Sys.DB_Type, "01/01/3000", Nothing))

        If Index = 0 Then
            strWhere(6, 1) = ""
        Else
            ' The last code must be read before the list is cleared below, or the next page would
            ' have no starting point.
            i = lvwPickProj.Items.Count - 1
            strProjCode = MyLvTextMatrix(lvwPickProj, i, m_ProjCodeCol)
            ' Each fragment ends in AND so that further conditions can follow it.
            strWhere(6, 1) = "Code > " & SQLString(strProjCode) & " AND "
        End If

        If Not QBIGlobals.GetIniCheckboxBoolean("ExpSlsOpAsJob", True) Then
            strWhere(6, 1) = strWhere(6, 1) & " IsOpportunity<>'Y' AND "
        End If

        ' The ini value sets the page size and defaults to 1000.
        intMaxRecs = QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", 1000)
        strWhere(7, 1) = "Top " & intMaxRecs
        Me.lvwPickProj.Items.Clear()

        HourGlassCursor(Me)
        MyDoEvents()
        Call GetProjectsToSelect(strWhere, rsGrid)

        If rsGrid.Tables(0).Rows.Count > 0 Then
            Call FillListViewFromRecordset(rsGrid, lvwPickProj, True, False)

            Me.cmdAllSelectProj.Enabled = True
            Me.cmdAllUnSelectProj.Enabled = True
            Me.cmdProcess.Enabled = True
        End If

        Me.lvwPickProj.Visible = True
        ' The next-page button appears only when the page came back full, because a short page
        ' means no more rows. With the 1000 default, 1000 rows show it and 400 rows hide it.
        Me.cmdLoadContacts_1.Visible = Me.lvwPickProj.Items.Count >= intMaxRecs
        Me.cmdLoadContacts_1.Text = "Load Next Set of " & intMaxRecs & " Projects"

        NormalCursor(Me)
        MyDoEvents()
    End Sub

    ''' <summary>
    ''' Returns "NTD" when the kind is unknown or has no custom fields, and "Yeah!" after the
    ''' batches are sent. A nonzero v_TransIDCol overwrites the shared m_ContactIDcol field, and the
    ''' change persists after the call.
    ''' </summary>
    Public Function CustomFieldsExport(ByVal v_strExpWhat As String, v_lvwA As ListView, Optional v_TransIDCol As Integer = 0) As String
        Dim strFromTables As String = ""
        Dim shtExpWhat As Short
        Dim shtCurrentExpWhat As Short
        Dim strCurrentField As String
        Dim strIDList As String = ""
        Dim shtICount As Short
        Static blnDone(0 To 8) As Boolean
        Static strSQL(0 To 8) As String
        Static strTables(0 To 8, 0 To 27) As String
        Static shtTables(0 To 8, 0 To 27) As Short
        Static strWhereField(0 To 8, 0 To 27) As String
        Dim strMyAddon As String = ""
        Dim I As Integer
        Dim shtWhichID As Short

        On Error GoTo PROC_ERR

        ' The first letter picks a kind index from 1 to 6. For example, "Project" gives P, which
        ' is position 5.
        shtExpWhat = InStr("CVEAPQ", Microsoft.VisualBasic.Left(v_strExpWhat, 1))
        If shtExpWhat = 0 Then
            CustomFieldsExport = "NTD"
            Exit Function
        End If

        ' This letter is matched against the pick list's type column. Associates and projects both
        ' map to J.
        strCurrentField = Mid("CVEJJQ", shtExpWhat, 1)

        If v_TransIDCol > 0 Then
            m_ContactIDcol = v_TransIDCol
            strMyAddon = "Hdr"
        End If

        shtWhichID = IIf(strCurrentField = "J", m_AssocIDCol, m_ContactIDcol)
        If Microsoft.VisualBasic.Left(v_strExpWhat, 1) = "P" Then shtWhichID = m_ProjCodeCol

        ' The cache is keyed by kind alone, so whichever ini key form was read first (with or
        ' without the Hdr suffix) is reused later. blnDone is set even when no fields exist, which
        ' leaves strSQL empty and makes later calls return "NTD" at once.
        If Not blnDone(shtExpWhat) Then
            'First Time
            strFromTables = GetCustomFieldList(v_strExpWhat & strMyAddon, shtExpWhat, strTables, shtTables, strWhereField)
            blnDone(shtExpWhat) = True
            If strFromTables <> "" Then
                If v_strExpWhat = "Associate" Then
                    strSQL(shtExpWhat) = "SELECT " & strFromTables & " FROM Results_ContactAssociates "
                    strSQL(shtExpWhat) = strSQL(shtExpWhat) & "WHERE AssociateID in "
                ElseIf v_strExpWhat = "Project" Then
                    strSQL(shtExpWhat) = "SELECT " & strFromTables & " FROM Results_Projects "
                    strSQL(shtExpWhat) = strSQL(shtExpWhat) & "WHERE Code in "
                ElseIf v_strExpWhat = "Quote" Then
                    ' For "Quote", this produces Results_Quotes filtered on QuoteID.
                    strSQL(shtExpWhat) = "SELECT " & strFromTables & " FROM Results_" & v_strExpWhat & "s "
                    strSQL(shtExpWhat) = strSQL(shtExpWhat) & "WHERE " & v_strExpWhat & "ID  in "
                Else
                    strSQL(shtExpWhat) = "SELECT " & strFromTables & " FROM Results_Contacts "
                    strSQL(shtExpWhat) = strSQL(shtExpWhat) & "WHERE ContactID in "
                End If

            End If
        End If

        If strSQL(shtExpWhat) = "" Then
            CustomFieldsExport = "NTD"
            Exit Function
        End If


        txtProgGen.Text = "Exporting custom fields for " & v_strExpWhat
        txtProgress.Text = "Starting..."

        For I = 0 To v_lvwA.Items.Count - 1
            If v_lvwA.Items(I).Checked Then
                If MyLvTextMatrix(v_lvwA, I, m_QBCustVendCol) = strCurrentField Then
                    If v_strExpWhat = "Project" Then
                        ' Project codes are strings and get quoted. Other IDs are inserted
                        ' unquoted as numbers.
                        strIDList = strIDList & SQLString(MyLvTextMatrix(v_lvwA, I, shtWhichID)) & ","
                    Else
                        strIDList = strIDList & MyLvTextMatrix(v_lvwA, I, shtWhichID) & ","
                    End If
                    shtICount = shtICount + 1

                    ' Batches hold five records because OutputCustomFields fills at most five
                    ' record columns per request. For example, 12 matching checked rows are sent
                    ' as 5, 5 and 2.
                    If shtICount = 5 Then
                        txtProgress.Text = "Exporting " & I & " of " & v_lvwA.Items.Count
                        Call MyDoEvents()
                        ' The trailing comma is dropped before the list goes into the IN clause.
                        OutputCustomFields(v_strExpWhat, shtExpWhat, strSQL(shtExpWhat), Microsoft.VisualBasic.Left(strIDList, Len(strIDList) - 1), strWhereField, shtTables, strTables)
                        strIDList = ""
                        shtICount = 0
                    End If
                End If
            End If
        Next

        ' This flushes any partial batch left after the loop.
        If shtICount > 0 Then
            txtProgress.Text = "Exporting final set..."
            Call MyDoEvents()
            OutputCustomFields(v_strExpWhat, shtExpWhat, strSQL(shtExpWhat), Microsoft.VisualBasic.Left(strIDList, Len(strIDList) - 1), strWhereField, shtTables, strTables)
        End If

        CustomFieldsExport = "Yeah!"

        Exit Function

PROC_ERR:
        MsgBox("Error in custom field export " & Erl() & " " & Err.Description)
        ' After the message box, execution continues with the statement after the one that failed.
        Resume Next
    End Function
    ''' <summary>
    ''' Reads ini keys QB_Custom plus the kind plus 1, 2, 3 and so on, and stops at the first
    ''' missing one. The three arrays are filled in the same slot as the key number. It returns a
    ''' select list with the first word of each value aliased as P1, P2 and so on.
    ''' </summary>
    Public Function GetCustomFieldList(ByVal v_strExpWhat As String, ByVal v_shtExpWhat As Short, ByRef r_strQBFields(,) As String, ByRef r_shtQBLengths(,) As Short, ByRef r_strOutputFormats(,) As String) As String
        Dim I As Short
        Dim strList As String = ""
        Dim strK As String
        Dim shtBarLoc As Integer
        Dim strLogPath As String

        On Error GoTo PROC_ERR

        'Lookup UDF
        For I = 1 To 1000
100:        strK = GetIniParam("[QBI]", "QB_Custom" & v_strExpWhat & I, "")

            If strK <> "" Then
                strList = strList & NextWord(strK, " ") & " as P" & I & ", "

                ' The text inside angle brackets is kept, and OutputCustomFields later drops its
                ' first and last characters.
                r_strQBFields(v_shtExpWhat, I) = TextBetween(strK, "<", ">", True, 1)

200:            shtBarLoc = InStr(strK, "|")
                strK = Mid(strK, shtBarLoc)
                ' Characters 6 to 8 of the word that starts at the bar are read as the length
                ' code. OutputCustomFields treats -1 as numeric and -2 as a date.
                r_shtQBLengths(v_shtExpWhat, I) = Val(Mid(NextWord(strK, " "), 6, 3))

                Dim strTemp As String
300:            strTemp = NextWord(strK, "}")

400:            If Len(strTemp) > 1 Then
                    ' Text up to the closing brace, minus its first character, becomes the Format
                    ' pattern. It is left unset when nothing follows that first character.
                    r_strOutputFormats(v_shtExpWhat, I) = Mid(strTemp, 2, Len(strTemp) - 1)
                End If

            Else
                Exit For
            End If
        Next

        GetCustomFieldList = ""
        ' This removes the trailing ", " left by the last field.
        If strList <> "" Then GetCustomFieldList = Microsoft.VisualBasic.Left(strList, Len(strList) - 2)
        Exit Function
PROC_ERR:
        ' In testing mode, the error stops in the debugger and the statement is retried. Otherwise
        ' the error is only logged, and the function returns the empty string.
        If fnDMATesting() Then
            MsgBox("Error in GCFL " & Err.Description)
            Stop
            Resume
        End If


        LogMe("Error in GCFL " & Err.Description & " " & Err.Erl & "[" & v_strExpWhat & "][" & I & "]", 0)
    End Function
    ''' <summary>
    ''' The caller passes its arrays positionally: its where-field array holds the formats, its
    ''' short array holds the length codes, and its table array holds the field names, exactly as
    ''' GetCustomFieldList filled them.
    ''' </summary>
    Public Sub OutputCustomFields(ByVal v_strExpWhat As String, ByVal v_shtExpWhat As Short, ByVal v_strSQL As String, ByVal v_strIDs As String, ByRef r_strOutputFormats(,) As String, ByRef r_shtQuickBookLengths(,) As Short, ByRef r_strQBFields(,) As String)
        Dim strMyTarget As String = ""
        Dim rsCustom As CommonDBLayer.Arrayset = Nothing
        Dim I As Short
        Dim X As Integer
        Dim strSQL As String
        Dim strOutputs(0 To 70, 0 To 5) As String
        Dim shtCols As Short

        ' Associates and projects are written as customers. Other kinds use their own name as the
        ' target.
        strMyTarget = IIf(v_strExpWhat = "Associate" Or v_strExpWhat = "Project", "Customer", v_strExpWhat)

        strSQL = v_strSQL & " (" & v_strIDs & ")"

        ' This adds two trailing columns before FROM. For example, "SELECT a as P1 FROM
        ' Results_Contacts WHERE ContactID in (3,7)" becomes "SELECT a as P1, QBI_ListID as QBID,
        ' DisplayName as IDInfo FROM …".
        strSQL = Replace(strSQL, " FROM", ", QBI_ListID as QBID, DisplayName as IDInfo FROM")
        If v_strExpWhat = "Project" Then
            strSQL = Replace(strSQL, "DisplayName", "Code")
        End If

        ' Kind 6 is the quote kind. Its records use a transaction ID and the quote number in place
        ' of a list ID and display name.
        If v_shtExpWhat = 6 Then
            strSQL = Replace(strSQL, ", DisplayName", ", QuoteID")
            strSQL = Replace(strSQL, "QBI_ListID", "QBI_TxnID")
            strMyTarget = "Estimate"
        End If

        On Error GoTo PROC_ERROR

500:    If Not Program.CommonDB.OpenArraySet(strSQL, rsCustom) Then
            MsgBox("problem opening SQL: " & v_strSQL & vbCrLf & Err.Description)
            Exit Sub
        End If

1000:   shtCols = rsCustom.Fields.Count

        strOutputs(2, 1) = strMyTarget
        strOutputs(3, 1) = Format(Val(g_strMaxXMLVersion), "#.0")


2000:   For X = 1 To shtCols - 2
            strOutputs(39 + X, 1) = Mid(r_strQBFields(v_shtExpWhat, X), 2, Len(r_strQBFields(v_shtExpWhat, X)) - 2)
        Next

3000:   rsCustom.MoveFirst()
        I = 0
        Dim strID As String
        Do Until rsCustom.EOF
            If NullB(rsCustom.Fields("QBID").value) <> "" Then
                I = I + 1
                strOutputs(1, I) = rsCustom.Fields("QBID").value
                strOutputs(4, I) = rsCustom.Fields("IDInfo").value

                For X = 1 To shtCols - 2
                    ' Numeric fields treat null as zero. Date fields stay empty unless the value
                    ' parses as a date. All other values are formatted as text.
                    If r_shtQuickBookLengths(v_shtExpWhat, X) = -1 Then
4000:                   strOutputs(X + 9, I) = Format(NullZ(rsCustom.Fields(X).value), r_strOutputFormats(v_shtExpWhat, X))
                    ElseIf r_shtQuickBookLengths(v_shtExpWhat, X) = -2 Then
5000:                   strID = NullB(rsCustom.Fields(X).value)

                        If IsDate(strID) Then
5050:                       strOutputs(X + 9, I) = Format(CDate(strID), r_strOutputFormats(v_shtExpWhat, X))
                        End If

                    Else
6000:                   strOutputs(X + 9, I) = Format(NullB(rsCustom.Fields(X).value), r_strOutputFormats(v_shtExpWhat, X))
                    End If

                Next

            End If

6100:       rsCustom.MoveNext()
        Loop

7000:   strOutputs(0, 0) = I

        ' Kinds 1 to 5 use the list-record template. The quote kind uses the transaction template.
        If v_shtExpWhat <= 5 Then
            LoadFileIntoRequest(g_strThisPath & "XML\CustomFieldsAddMod2.txt", strOutputs)
        Else
            LoadFileIntoRequest(g_strThisPath & "XML\CustomFieldsTransAddMod.txt", strOutputs)
        End If

        ProcessXmlRequest()

        Exit Sub
PROC_ERROR:
        ' X and the field value in the message point to the column that failed to format.
        MsgBox("error trying to retrieve custom match fields for " & v_strExpWhat & ", " & Err.Description & ", " & Err.Erl & vbCrLf & strSQL & vbCrLf & "I = " & X & " Format [" & r_strOutputFormats(v_shtExpWhat, X) & "] Value [" & NullB(rsCustom.Fields(X).value) & "]")
        If fnDMATesting() Then
            Stop
            Resume
        End If

    End Sub
    ''' <summary>
    ''' Finds the column by its header text, then joins the checked rows' non-blank values with
    ''' commas. Text IDs are quoted with doubled apostrophes, so O'Neil becomes 'O''Neil'. Returns
    ''' an empty string when nothing is checked.
    ''' </summary>
    Public Function GetIDListFromListView(lvwA As ListView, strIDColTitle As String, blnIDIsNumeric As Boolean) As String
        Dim I As Integer
        Dim z As Integer
        Dim shtIDCol As Integer = -1
        Dim strID As String = ""
        Dim strIDList As String = ""

        For z = 0 To lvwA.Columns.Count - 1
            If lvwA.Columns(z).Text = strIDColTitle Then
                shtIDCol = z
                Exit For
            End If
        Next

        For I = 0 To lvwA.Items.Count - 1
            If lvwA.Items(I).Checked Then
                strID = lvwA.Items(I).SubItems(shtIDCol).Text
                If strID <> "" Then
                    If Not blnIDIsNumeric Then strID = "'" & Replace(strID, "'", "''") & "'"
                    strIDList = strIDList & strID & ","
                End If
            End If
        Next
        If Len(strIDList) > 1 Then strIDList = Microsoft.VisualBasic.Left(strIDList, Len(strIDList) - 1)
        GetIDListFromListView = strIDList
    End Function
    ''' <summary>
    ''' Handles only checked contacts whose stored old list ID and current list ID are both
    ''' non-blank and different.
    ''' </summary>
    Public Sub ReworkBelnoRenContact()
        Dim I As Integer
        Dim strID As String
        Dim strSQL As String
        Dim rsSV As DataSet = Nothing
        Dim strCurrID As String
        Dim strOldId As String
        Dim blnSwapped As Boolean = False

        On Error GoTo PROC_ERR
100:    For I = 0 To lvwPick.Items.Count - 1
            If lvwPick.Items(I).Checked Then
                strID = lvwPick.Items(I).SubItems(m_ContactIDcol).Text
                strSQL = "Select QBI_ListID, OldListID from Results_Contacts where ContactID = " & strID
                Program.CommonDB.OpenDataSet(strSQL, rsSV, "hi")

200:            strCurrID = NullB(rsSV.Tables(0).Rows(0).Item("QBI_ListID"))
                strOldId = NullB(rsSV.Tables(0).Rows(0).Item("OldListID"))
                If strOldId <> strCurrID And strOldId <> "" And strCurrID <> "" Then
300:                cmdProcess.Text = I & " of " & lvwPick.Items.Count & " " & strID
                    Call MyDoEvents()
                    ' The IDs are swapped before the BelnoRen call and restored after it, so the
                    ' order of these three steps matters.
                    strSQL = "Update Results_Contacts set QBI_ListID = " & SQLString(strOldId) & ", "
                    strSQL = strSQL & "OldListID = " & SQLString(strCurrID)
                    strSQL = strSQL & " Where ContactID = " & strID
                    Program.CommonDB.ExecuteSQL(strSQL)
                    blnSwapped = True

                    ' This runs while the record temporarily holds the old ID as current. The next
                    ' update then swaps the two IDs back, also when an error stops the run.
                    strSQL = "Update Results_Contacts set QBI_ListID = " & SQLString(strCurrID) & ", "
                    strSQL = strSQL & "OldListID = " & SQLString(strOldId)
                    strSQL = strSQL & " Where ContactID = " & strID
                    BelnoRen.BelnoRen_NewQBRecord("Contacts", strID, strCurrID, Nothing)
500:                Program.CommonDB.ExecuteSQL(strSQL)
                    blnSwapped = False

                End If
            End If
        Next
        MsgBox("Done with resetting BelnoRen documents")
        Exit Sub
PROC_ERR:
        MsgBox("Error in RSV " & Erl() & " " & Err.Description)
        If blnSwapped Then Program.CommonDB.ExecuteSQL(strSQL)
    End Sub
    ''' <summary>
    ''' This only raises the shared exit flag. Disabling the button makes the cancel a one-time
    ''' action.
    ''' </summary>
    Private Sub cmdCancel_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdCancel.Click
        CType(eventSender, Button).Enabled = False
        g_blnExitClicked = True
    End Sub
    ''' <summary>
    ''' Tab 0 holds contacts and any other tab holds projects, the same test cmdOpen_Click uses.
    ''' </summary>
    Private Sub tbcMain_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles tbcMain.SelectedIndexChanged
        If tbcMain.SelectedIndex = 0 Then
            cmdOpen.Text = "Open selected Contacts"
        Else
            cmdOpen.Text = "Open selected Projects"
        End If
    End Sub
    Private Sub cmdOpen_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim strSearchStr As String
        Dim strIDList As String = ""

        If tbcMain.SelectedIndex = 0 Then
            strIDList = GetIDListFromListView(lvwPick, "Contact ID", True)
            If Len(strIDList) > 0 Then
                strSearchStr = "(Results_Contacts.ContactID In (" & strIDList & "))"
                ' The single-record argument is true when the ID list has no comma, meaning
                ' exactly one contact was checked.
                OpenDataGridForm(Me, "Contacts", "", strSearchStr, False, (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"), InStr(strSearchStr, ",") = 0, 0, True)
            Else
                MsgBox("No Contacts are checked yet")
            End If
        Else
            ' Project codes are text, so they are collected with quotes.
            strIDList = GetIDListFromListView(lvwPickProj, "Project Code", False)
            If Len(strIDList) > 0 Then
                strSearchStr = "(Results_Projects.Code In (" & strIDList & "))"
                OpenDataGridForm(Me, "Projects", "", strSearchStr, False, (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"), InStr(strSearchStr, ",") = 0, 0, True)
            Else
                MsgBox("No Projects are checked yet")
            End If
        End If
    End Sub
End Class
