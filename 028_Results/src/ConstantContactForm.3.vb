' Manages list upkeep on this form: picking saved contact and associate filters, creating or
' editing a list code in the category lookup table, and adding or removing contacts in that list.
' CreateTables fills the two filter combos. Changing a combo runs GetAdvancedQuery, which turns
' the chosen filter into a WHERE expression, keeps it in a field and shows it in a label. Choosing
' an entry in cboList either loads an existing list's details or, for the <New> entry, prepares a
' generated code that cmdSave_Click inserts. AddRemoveNamesToResultsList then drives
' AddRemoveContacts, which walks the filtered contacts and inserts or deletes category rows in
' batches, checked against what the list already holds.
Imports System.Text.RegularExpressions
Imports Infragistics.Win.UltraWinGrid
Imports LorraTia.Results.Framework

Partial Friend Class ConstantContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds (True) or removes (False) the filtered contacts in the selected list, then tells the
    ''' user the list grid was updated. Only the contacts branch asks for confirmation on an
    ''' all-records filter, and answering No exits before anything is changed.
    ''' </summary>
    Sub AddRemoveNamesToResultsList(v_blnAdd As Boolean)
        Dim l_strWhere As String
        Dim l_strFrom As String
        Dim l_strList As String

        txtProcess.Visible = True

        If ExportContactsCheckBox.Checked Then
            l_strWhere = CombinedContactExpression
            ' When the combined expression equals AllRecordText, no filter applies. The expression
            ' is blanked, and the user must confirm acting on every record.
            If l_strWhere = AllRecordText Then
                l_strWhere = ""
                l_strList = IIf(v_blnAdd, "Add", "Remove")
                If MsgBox("Are you sure that you want to " & l_strList & " All the Records?",
                          MsgBoxStyle.YesNo) = vbNo Then Exit Sub
            End If
            ' GetRecordRestrictions gets the table number and the bare expression, and returns the
            ' WHERE text used from here on.
            l_strWhere = GetRecordRestrictions(G_con_intTableContacts, l_strWhere)
            l_strFrom = "Results_Contacts"
            ' The associates checkbox decides whether each contact's associates are written to the
            ' list as well.
            AddRemoveContacts(l_strFrom, l_strWhere, cbExpContAssociates.Checked, v_blnAdd)
            txtCodeInGrid.Text = ""
        End If
        If ExportAssociatesCheckBox.Checked Then
            l_strWhere = CombinedAssociateExpression
            If l_strWhere = AllRecordText Then l_strWhere = ""
            l_strWhere = GetRecordRestrictions(G_con_intTableContactAssociates, l_strWhere)
            txtCodeInGrid.Text = ""
        End If
        txtProcess.Text = ""
        txtProcess.Visible = False

        txtProcess.Text = "Finished at " & Format(Now, "hh:mm:ss")
        MsgBox("The Grid on the 'Results Contacts & Associates in this List' Tab has been updated." & vbCrLf & vbCrLf &
               "Click on that Tab to Export/Replace the List in Constant Contact.", MsgBoxStyle.OkOnly,
               "Results Constant Contact Integration (CCI)")
    End Sub

    ''' <summary>
    ''' Fills the contact combo and the associate combo using the same pattern of query; the
    ''' PreviewNewScreens setting chooses the source table. Saved-filter rows are aliased to
    ''' QueryID, RowID and ScreenNum, so both sources bind to the same display and value members.
    ''' </summary>
    Private Sub CreateTables()
        Dim l_tstData As DataSet
        Dim l_tblFilterData As DataTable
        Dim l_drRow As DataRow
        Dim l_colColumn As DataColumn
        Dim l_strSQL As String
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            ' Title and FilterID become QueryID and RowID. ScreenNum is a constant 0, so the
            ' column that is hidden below still exists.
            l_strSQL = "SELECT Title As QueryID, FilterID As RowID, 0 As ScreenNum FROM Results_SavedFilters WHERE Grid = 'Contacts' ORDER BY QueryID"
        Else
            l_strSQL = "SELECT DISTINCT QueryID, RowID, ScreenNum FROM QBProperties " _
                & "WHERE ScreenNum = " & G_con_intTableContacts & " AND QueryType = '" & "S" & "' " _
                & "ORDER BY ScreenNum, QueryID"
        End If

        l_tstData = New DataSet
        ' If OpenDataSet reports failure, this combo is left unbound.
        If CommonDB.OpenDataSet(l_strSQL, l_tstData, "QBProperties") Then
            l_tblFilterData = l_tstData.Tables("QBProperties")

            'add empty record with rowid = 0
            If l_tblFilterData Is Nothing Then
                l_tblFilterData = New DataTable
                l_colColumn = New DataColumn("QueryID", GetType(String))
                l_colColumn.MaxLength = 50
                l_tblFilterData.Columns.Add(l_colColumn)
                l_colColumn = New DataColumn("RowID", GetType(Integer))
                l_tblFilterData.Columns.Add(l_colColumn)
                l_colColumn = New DataColumn("ScreenNum", GetType(String))
                l_colColumn.MaxLength = 50
                l_tblFilterData.Columns.Add(l_colColumn)
            End If
            ' The blank row at index 0 carries RowID 0. GetAdvancedQuery treats 0 as no filter, so
            ' the combo starts with nothing applied.
            l_drRow = l_tblFilterData.NewRow
            l_drRow("QueryID") = ""
            l_drRow("RowID") = 0
            l_tblFilterData.Rows.InsertAt(l_drRow, 0)

            With ExportContactsUltraCombo
                SetDefaultBackColor(ExportContactsUltraCombo)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "QueryID"
                .ValueMember = "RowID"
                .DataSource = l_tblFilterData
                ' Selecting visible row 0 picks the blank entry inserted above.
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns("RowID").Hidden = True
                .DisplayLayout.Bands(0).Columns("ScreenNum").Hidden = True
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)
                ' After auto-sizing, a first column narrower than the combo is stretched to the
                ' combo's width, so the dropdown text spans it.
                If .DisplayLayout.Bands(0).Columns(0).Width < .Width Then
                    .DisplayLayout.Bands(0).Columns(0).Width = .Width
                End If
            End With
        End If

        ' Same steps as above for the associates combo, using the associates table number and grid
        ' name.
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            l_strSQL = "SELECT Title As QueryID, FilterID As RowID, 0 As ScreenNum FROM Results_SavedFilters WHERE Grid = 'Associates' ORDER BY QueryID"
        Else
            l_strSQL = "SELECT DISTINCT QueryID, RowID, ScreenNum FROM QBProperties " _
                & "WHERE ScreenNum = " & G_con_intTableContactAssociates & " AND QueryType = '" & "S" & "' " _
                & "ORDER BY ScreenNum, QueryID"
        End If

        l_tstData = New DataSet
        If CommonDB.OpenDataSet(l_strSQL, l_tstData, "QBProperties") Then
            l_tblFilterData = l_tstData.Tables("QBProperties")

            'add empty record with rowid = 0
            If l_tblFilterData Is Nothing Then
                l_tblFilterData = New DataTable
                l_colColumn = New DataColumn("QueryID", GetType(String))
                l_colColumn.MaxLength = 50
                l_tblFilterData.Columns.Add(l_colColumn)
                l_colColumn = New DataColumn("RowID", GetType(Integer))
                l_tblFilterData.Columns.Add(l_colColumn)
                l_colColumn = New DataColumn("ScreenNum", GetType(String))
                l_colColumn.MaxLength = 50
                l_tblFilterData.Columns.Add(l_colColumn)
            End If
            l_drRow = l_tblFilterData.NewRow
            l_drRow("QueryID") = ""
            l_drRow("RowID") = 0
            l_tblFilterData.Rows.InsertAt(l_drRow, 0)

            With ExportAssociatesUltraCombo
                SetDefaultBackColor(ExportAssociatesUltraCombo)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "QueryID"
                .ValueMember = "RowID"
                .DataSource = l_tblFilterData
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns("RowID").Hidden = True
                .DisplayLayout.Bands(0).Columns("ScreenNum").Hidden = True
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)
                'end with code to set the width of the column so that the first column covers full width of the combo in the dropdown list
                'this sets the width based on the width of the column, not the width of the dropdown, ala Access.
                If .DisplayLayout.Bands(0).Columns(0).Width < .Width Then
                    .DisplayLayout.Bands(0).Columns(0).Width = .Width
                End If
            End With
        End If
    End Sub

    Private Sub ExportAssociatesCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) _
        Handles ExportAssociatesCheckBox.CheckedChanged
    End Sub

    Private Sub ExportAssociatesUltraCombo_TextChanged(sender As Object, e As System.EventArgs) _
        Handles ExportAssociatesUltraCombo.TextChanged
    End Sub

    Private Sub ExportContactsCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) _
        Handles ExportContactsCheckBox.CheckedChanged
        ' The contacts filter combo and its filter button follow the checkbox. Add and Remove stay
        ' enabled while either export checkbox is checked.
        ExportContactsUltraCombo.Enabled = ExportContactsCheckBox.Checked
        bFilterContacts.Enabled = ExportContactsCheckBox.Checked
        cmdAdd.Enabled = ExportAssociatesCheckBox.Checked Or ExportContactsCheckBox.Checked
        cmdRemove.Enabled = cmdAdd.Enabled
    End Sub

    Private Sub ExportContactsUltraCombo_TextChanged(sender As Object, e As System.EventArgs) _
        Handles ExportContactsUltraCombo.TextChanged

        ' _isLoading stops query building while the form is still loading.
        If Not _isLoading Then
            Dim rowID As Integer = 0
            ' A value that does not parse as an integer becomes 0, which clears the contact filter
            ' expression.
            If Not Integer.TryParse(ExportContactsUltraCombo.Value.ToString(), rowID) Then rowID = 0
            GetAdvancedQuery(rowID, G_con_intTableContacts, "Results_Contacts")
        End If

    End Sub

    ''' <summary>
    ''' Turns a saved filter id into a WHERE expression for the given table and stores it in the
    ''' matching field. A rowID of 0 or less skips the lookup, so the stored expression becomes
    ''' empty and the label is refreshed to show that.
    ''' </summary>
    Private Sub GetAdvancedQuery(rowID As Integer, tableNumber As Integer, sourceTable As String)
        Dim l_strExpression As String = ""
        If rowID > 0 Then
            Try
                ' The Finally block resets the wait cursor even if reading the filter or building
                ' the query throws.
                Cursor.Current = Cursors.WaitCursor

                Dim l_objQuery As New ValvoTo.clsCommonQuery
                If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
                    ' Takes the first row read for this FilterID; its Filter column holds the
                    ' saved filter.
                    Dim filtersInfo = DatabaseHelper.Read("SELECT Filter FROM Results_SavedFilters WHERE FilterID = " & rowID, Nothing, False)(0)
                    Dim filter = filtersInfo("Filter")
                    Dim finalSavedFilter = api.GetFinalSavedFilter(filter)
                    Dim nvcFilterParams = New Specialized.NameValueCollection
                    ' The final filter is wrapped as the where member of a JSON object, for
                    ' example {"where":<filter>}, and passed as the filter parameter.
                    nvcFilterParams.Set("filter", "{""where"":" & finalSavedFilter & "}")
                    ' Substring(8) drops the eight-character "Results_" prefix, so
                    ' "Results_Contacts" becomes "Contacts".
                    Dim filterSQL = api.GetReadRequestSQL(sourceTable.Substring(8), nvcFilterParams)
                    ' The lazy pattern removes the leading SELECT ... FROM ... WHERE, leaving only
                    ' the condition text, which matches the bare expression the other branch
                    ' produces. With default options, "." does not cross line breaks.
                    filterSQL = Regex.Replace(filterSQL, "SELECT.*?FROM.*?WHERE", "")
                    l_strExpression = filterSQL
                Else
                    ' On the older path, QBSQLString writes the expression into l_strExpression,
                    ' which is passed by reference.
                    l_objQuery.QBSQLString(Program.Sys.DB_Type, CommonDB, RefCommonDB, tableNumber, CStr(rowID),
                                       ValvoTo.CommonQuery.LevelType.QUERY, sourceTable, l_strExpression, False, If(isZalveMex, "FA", "FULL"), False)
                End If
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If

        ' Only the contacts and associates table numbers store a result; for any other number the
        ' expression is discarded and no label changes.
        Select Case tableNumber
            Case G_con_intTableContacts
                _contactSearchExpression = l_strExpression
                ShowContactFilter()
            Case G_con_intTableContactAssociates
                _associateSearchExpression = l_strExpression
                ShowAssociateFilter()
        End Select
    End Sub

    Private Sub ConstContForm_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles Me.HelpButtonClicked

        ResultsHelp(Me)
    End Sub

    Private Sub ShowAssociateFilter()
        ExportAssociatesLabel.Text = CombinedAssociateExpression
    End Sub

    Private Sub ShowContactFilter()
        ExportContactsLabel.Text = CombinedContactExpression
    End Sub

    ''' <summary>
    ''' Loads cboList with the codes that have a campaign name, ordered by that name. The first row
    ''' of the bound table is then turned into the &lt;New&gt; entry that cboList_TextChanged looks
    ''' for.
    ''' </summary>
    Public Sub LoadListComboBox(l_strDefault As String)
        '1/25/11 replaced code in this sub with a call to LoadComboFromSQL
        Dim l_strSQL = "Select Code, ConstContCampaign, ConstContCampDate, Code from Lookup_ContactCategoryCodes "
        l_strSQL += " WHERE ConstContCampaign > ''"
        l_strSQL += " ORDER By ConstContCampaign"

        LoadComboFromSQL(cboList, l_strSQL, l_strDefault, 0)

        MyDoEvents()
        Dim l_drRow As DataRow
        l_drRow = cboList.DataSource.NewRow
        ' The first row's code and text are overwritten in place, so <New> appears at the top of
        ' the list.
        cboList.DataSource.rows(0).Item(0) = "<New>"
        cboList.DataSource.rows(0).Item(1) = "<Click here to, Create a New List>"

        cboList.DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
        ' Column 0, the code, is hidden after sizing so the dropdown shows campaign names.
        cboList.DisplayLayout.Bands(0).Columns(0).Hidden = True
    End Sub

    ''' <summary>
    ''' Switching cboList does one of two things. For an existing list, it shows the list read-only
    ''' with Edit available. For &lt;New&gt;, it blanks the fields, generates a code and swaps the
    ''' combo for the txtList box so a name can be typed. Both paths end by resetting the export
    ''' checkboxes and refreshing the tab page.
    ''' </summary>
    Private Sub cboList_TextChanged(sender As Object, e As System.EventArgs) Handles cboList.TextChanged
        Dim l_strSQL As String
        Dim l_tstGroupInfo As DataSet = Nothing

        If cboList.Value <> "<New>" Then
            tbcListMgmt.Enabled = True

            txtCode.Text = cboList.Value
            txtList.Text = cboList.Text

            l_strSQL = "Select Description, AddedBy, AddedOn,UpdatedBy,UpdatedOn  "
            l_strSQL += " From Lookup_ContactCategoryCodes WHERE Code = " & SQLString(cboList.Value)

            ' Reads the description and audit columns for the chosen code. The lines below take
            ' row 0, so the code is expected to exist in the lookup table.
            CommonDB.OpenDataSet(l_strSQL, l_tstGroupInfo, "GroupInfo")
            txtDescription.Text =
                NullB(l_tstGroupInfo.Tables(0).Rows(0).Item("Description"))

            txtAddedBy.Text =
                NullB(l_tstGroupInfo.Tables(0).Rows(0).Item("AddedBy"))

            dtmAddedOn.Value =
                NullB(l_tstGroupInfo.Tables(0).Rows(0).Item("AddedOn"))

            txtUpdatedBy.Text =
                NullB(l_tstGroupInfo.Tables(0).Rows(0).Item("UpdatedBy"))

            dtmUpdatedOn.Value =
                NullB(l_tstGroupInfo.Tables(0).Rows(0).Item("UpdatedOn"))

            cmdSave.Visible = False

            cmdEdit.Visible = True
            ' Edit takes Save's position on the form.
            cmdEdit.Left = cmdSave.Left

            txtList.Visible = False

            cmdAdd.Enabled = True
            cmdRemove.Enabled = True
        Else
            tbcListMgmt.Enabled = False

            ' GetNewGroupCode supplies the next CC_ code for today.
            txtCode.Text = GetNewGroupCode()
            txtList.Text = ""
            txtDescription.Text = ""

            '1/25/11 Adding date and Security.ProperUserID Automatically.
            dtmAddedOn.Text = CStr(Now)

            cmdSave.Visible = True
            cmdEdit.Visible = False
            ' Save stays disabled until txtCode_TextChanged finds the code, name and description
            ' all filled.
            cmdSave.Enabled = False
            txtList.Visible = True
            txtList.Text = ""
            cboList.Visible = False

            dtmAddedOn.Value = Now
            dtmUpdatedOn.Value = Now
            txtUpdatedBy.Text = Security.ProperUserID
            txtAddedBy.Text = Security.ProperUserID

            txtCode.Focus()
        End If

        ' The code is never typed by hand. The name and description are editable only while Save
        ' is showing, which is the new-list path.
        txtCode.ReadOnly = True
        txtList.ReadOnly = Not cmdSave.Visible

        txtDescription.ReadOnly = Not cmdSave.Visible

        ' Contacts export is switched on and associates export off each time the list changes.
        ' txtCode.ReadOnly was just set True, so both checkboxes end up enabled.
        ExportContactsCheckBox.Checked = True
        ExportAssociatesCheckBox.Checked = False
        ExportContactsCheckBox.Enabled = txtCode.ReadOnly
        ExportAssociatesCheckBox.Enabled = ExportContactsCheckBox.Enabled

        ' Calls the tab handler directly with Nothing arguments, so the tab page refreshes for the
        ' newly chosen list.
        tbcCCListMgmt_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub txtCode_TextChanged(sender As Object, e As System.EventArgs) _
        Handles txtList.TextChanged, txtDescription.TextChanged, txtCode.TextChanged

        ' Save is enabled only when code, list name and description are all non-blank after
        ' trimming. This one handler serves all three text boxes.
        If Len(Trim(txtCode.Text)) > 0 And
           Len(Trim(txtList.Text)) > 0 And
           Len(Trim(txtDescription.Text)) > 0 Then
            cmdSave.Enabled = True
        Else
            cmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the list to the lookup table, reloads cboList with the saved code passed as the
    ''' default, and returns the form to read-only view mode.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click

        Dim l_strSQL As String

        ' The INSERT is built first. Its values follow the column list: the campaign date comes
        ' from dtmAddedOn, and the project category is fixed text.
        l_strSQL = "Insert into Lookup_ContactCategoryCodes ("
        l_strSQL += "Code, Description, ProjectCategory, ConstContCampaign, ConstContCampDate, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ("
        l_strSQL += SQLString(Trim(txtCode.Text)) & ", "
        l_strSQL += SQLString(Trim(txtDescription.Text)) & ", "
        l_strSQL += "'Constant Contact Email List', "
        l_strSQL += SQLString(Trim(txtList.Text)) & ", "
        l_strSQL += SQLDate(Program.Sys.DB_Type, dtmAddedOn.Text, Nothing) & ", "

        l_strSQL += SQLString(Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
        l_strSQL += SQLString(Security.ProperUserID) & ",  " & SQLDate(Program.Sys.DB_Type, Now, Now) & ")"

        ' A code equal to the selected combo value means the list already exists. In that case the
        ' INSERT is replaced by an UPDATE that leaves AddedBy and AddedOn alone and refreshes the
        ' Updated fields shown on screen.
        If txtCode.Text = cboList.Value Then
            l_strSQL = "Update Lookup_ContactCategoryCodes Set "
            l_strSQL += "Description = " & SQLString(Trim(txtDescription.Text)) & ", "
            l_strSQL += "ConstContCampaign = " & SQLString(Trim(txtList.Text)) & ", "
            l_strSQL += "ConstContCampDate = " & SQLDate(Program.Sys.DB_Type, dtmAddedOn.Text, Nothing) & ", "
            l_strSQL += "UpdatedBy = " & SQLString(Security.ProperUserID) & ", UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now) & " "
            l_strSQL += " WHERE Code = " & SQLString(txtCode.Text)

            txtUpdatedBy.Text = Security.ProperUserID
            dtmUpdatedOn.Value = Now
        End If

        CommonDB.ExecuteSQL(l_strSQL)

        MyDoEvents()
        LoadListComboBox(txtCode.Text)
        cmdSave.Visible = False
        cmdEdit.Visible = True

        txtList.ReadOnly = True
        txtDescription.ReadOnly = True

        txtList.Visible = False
        cboList.Visible = True
        cmdEdit.Focus()

    End Sub

    '1/25/11 replaced the sql queries with a call to delete contacts and a call to append contacts.
    'GetRecordsInGroup gets the current batches into a string for comparison
    Sub AddRemoveContacts(v_strFrom As String, v_strWhere As String, v_blnAssocAlso As Boolean, v_blnAdd As Boolean)

        ' Inserts or deletes rows in Results_ContactCategories for the contacts returned by the
        ' contacts combo's saved filter. Every 50 records, it refreshes a string of IDs already in
        ' the list. Adding skips contacts in that string; removing deletes them.
        Dim l_strSQL As String
        Dim l_rstList As CommonDBLayer.Arrayset = Nothing
        Dim l_rstListX As CommonDBLayer.Arrayset = Nothing 'assoc var
        Dim l_lngCounter, l_lngCurrentBatchID As Integer
        Dim l_strUpdClause As String
        Dim l_strCurrentBatches As String = ""
        Dim l_strCurrentBatchesX As String = "" 'assoc var
        Dim l_strContactIDs As String = "" 'assoc var
        Dim l_lngTestContactID As Integer
        Dim l_strAddRemove As String
        Dim l_strCatClause As String = ""

        ' The contact set is rebuilt from the contacts combo's saved filter, using the same
        ' PreviewNewScreens split as the filter combos.
        Dim l_lngListCardCode As Integer = ExportContactsUltraCombo.Value

        '10/10/06 move AdvancedFind here
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            l_strSQL = AdvancedFindAutoFramework("Contacts", l_lngListCardCode)
        Else
            l_strSQL = AdvancedFindAuto(l_lngListCardCode, G_con_intTableContacts, False, l_strCatClause, "", False)
        End If

        'debug
        If fnDMATesting() Then
            MsgBox(l_strSQL)
        End If

        l_strAddRemove = IIf(v_blnAdd, "Adding", "Removing")
        ' A failed query, or an empty result, exits before any row is changed. The empty case
        ' writes the time to txtProcess.
        If Not CommonDB.OpenArraySet(l_strSQL, l_rstList) Then
            MsgBox("Could not execute SQL: " & l_strSQL)
            Exit Sub
        Else
            If l_rstList.IsEmptySet() Then
                txtProcess.Text = "No contacts selected at " & Format(Now, "hh:mm:ss")
                Exit Sub
            Else
                'Prepare the strings to be used in queries.
                l_strUpdClause = ", " & SQLString(Security.ProperUserID)
                ' The four audit values are appended in the INSERT column order AddedBy,
                ' UpdatedBy, AddedOn, UpdatedOn, so both user IDs come before both timestamps.
                l_strUpdClause += ", " & SQLString(Security.ProperUserID)

                l_strUpdClause += ", " & SQLDate(Program.Sys.DB_Type, Now, Nothing)
                l_strUpdClause += ", " & SQLDate(Program.Sys.DB_Type, Now, Nothing)

                txtProcess.Visible = True

                l_lngCounter = 0
                Do While Not l_rstList.EOF()
                    ' Progress is shown on every tenth record, and MyDoEvents keeps the form
                    ' responsive during the loop.
                    If l_lngCounter Mod 10 = 0 Then
                        txtProcess.Text = _
                            l_strAddRemove & " Contacts - Record " & CStr(l_rstList.AbsolutePosition + 1) _
                            & "/" & CStr(l_rstList.ArrayCount + 1)
                        MyDoEvents()
                    End If
                    ' On counters 0, 50, 100 and so on, GetRecordsInGroup is asked for up to 100
                    ' records starting at the counter. It returns caret-delimited IDs already in
                    ' the list and also fills the associate ID string.
                    If l_lngCounter Mod 50 = 0 Then
                        txtProcess.Text = "Checking for Entries Already in the List - Record " & CStr(l_rstList.AbsolutePosition + 1) _
                            & "/" & CStr(l_rstList.ArrayCount + 1)

                        l_strCurrentBatches = GetRecordsInGroup(l_rstList, l_lngCounter, 100, cbExpContAssociates.Checked, l_strCurrentBatchesX, l_strContactIDs)
                        MyDoEvents()
                        If Len(Trim(l_strCurrentBatches)) > 1 Then
                            ' Strips the outer carets and turns the rest into an IN list:
                            ' "^12^34^" becomes "12^34" and then "12,34".
                            l_strCatClause = Mid(l_strCurrentBatches, 2, Len(l_strCurrentBatches) - 2)
                            l_strCatClause = Replace(l_strCatClause, "^", ",")
                            l_strCatClause = "(CategoryCode = " & SQLString(cboList.Value) & ") AND ContactID in " _
                                & "(" & l_strCatClause & ") "

                            ' Without associates, the delete is limited to rows whose AssociateID
                            ' is 0 or Null, so associate rows stay in the list.
                            If Not cbExpContAssociates.Checked Then
                                l_strCatClause += " And (AssociateID = 0 or AssociateID is Null)"
                            End If

                            ' This delete runs only when removing, and only for rows in
                            ' the current category whose ContactID is in the batch list.
                            If Not v_blnAdd Then
                                l_strSQL = "DELETE from Results_ContactCategories WHERE " & l_strCatClause
                                CommonDB.ExecuteSQL(l_strSQL)
                            End If
                        End If
                    End If
                    l_lngCounter += 1

                    l_lngTestContactID = l_rstList.Fields("ContactID").value

                    ' The carets on both sides keep ID 12 from matching inside ^112^. A contact
                    ' already found in the batch string is not inserted again.
                    If v_blnAdd And InStr(l_strCurrentBatches, "^" & CStr(l_lngTestContactID) & "^") = 0 Then
                        ' Each row gets a fresh CategoryID from the sequence table. AssociateID 0
                        ' marks a contact-only row.
                        l_lngCurrentBatchID = NewSeqID(CommonDB, "RESULTS_CONTACTCATEGORIES", "CATEGORYID", "SeqNumbers", "RESULTS_CONTACTCATEGORIES", True)
                        l_strSQL = "INSERT INTO RESULTS_CONTACTCATEGORIES ("
                        l_strSQL += "CategoryID, ContactID, AssociateID, CategoryCode, AddedBy, UpdatedBy, AddedOn, UpdatedOn) "
                        l_strSQL += " VALUES ("
                        l_strSQL += CStr(l_lngCurrentBatchID) & ", " & CStr(l_lngTestContactID) & ", 0, " & SQLString(txtCode.Text)
                        l_strSQL += l_strUpdClause
                        l_strSQL += ")"
                        CommonDB.ExecuteSQL(l_strSQL)
                    End If

                    ' Also inserts one row for each associate of the contact, skipping associate
                    ' IDs already present in l_strContactIDs. This happens only when adding.
                    If v_blnAdd And v_blnAssocAlso Then
                        l_strSQL = "Select AssociateID from Results_ContactAssociates where " _
                            & "ContactID = " & CStr(l_lngTestContactID)

                        If CommonDB.OpenArraySet(l_strSQL, l_rstListX) Then
                            Do While Not l_rstListX.EOF()
                                If InStr(l_strContactIDs, "^" & l_rstListX.Fields("AssociateID").value & "^") = 0 Then
                                    l_lngCurrentBatchID = NewSeqID(CommonDB, "RESULTS_CONTACTCATEGORIES", "CATEGORYID", "SeqNumbers", "RESULTS_CONTACTCATEGORIES", True)

                                    l_strSQL = "INSERT INTO RESULTS_CONTACTCATEGORIES ("
                                    l_strSQL += "CategoryID, ContactID, AssociateID, CategoryCode, AddedBy, UpdatedBy, AddedOn, UpdatedOn) "
                                    l_strSQL += " VALUES ("
                                    l_strSQL += CStr(l_lngCurrentBatchID) & ", " & CStr(l_lngTestContactID) & ", "
                                    l_strSQL += l_rstListX.Fields("AssociateID").value & ", " & SQLString(txtCode.Text)
                                    l_strSQL += l_strUpdClause
                                    l_strSQL += ")"

                                    CommonDB.ExecuteSQL(l_strSQL)
                                End If
                                l_rstListX.MoveNext()
                            Loop
                        End If
                    End If

                    l_rstList.MoveNext()
                Loop
            End If
        End If
    End Sub

    '1/25/11 totally rewritten and shortened
    Function GetNewGroupCode() As String

        ' Builds the next list code for today as CC_yyMMdd_nnnn. It finds the highest existing
        ' code with today's prefix and adds one.
        Dim l_strSQL As String
        Dim l_strCodeDate As String
        Dim l_intCodeCounter As Integer
        Dim l_strLastCode As String
        Dim l_tstData As DataSet = Nothing

        l_intCodeCounter = 1
        l_strCodeDate = "CC_" & Format(Now, "yyMMdd") & "_"
        ' SQLWildCard supplies the database's any-characters wildcard, so LIKE matches every code
        ' with today's prefix. Zero-padding the counter makes the string MAX the highest number.
        l_strSQL = "Select Max(Code) from Lookup_ContactCategoryCodes where Code like '" _
            & l_strCodeDate & SQLWildCard(Program.Sys.DB_Type, True)

        If CommonDB.OpenDataSet(l_strSQL, l_tstData, "UsedCatNames") Then
            If l_tstData.Tables(0).Rows.Count > 0 Then
                l_strLastCode = NullB(l_tstData.Tables(0).Rows(0).Item(0))
                ' A returned code of five characters or fewer leaves the counter at 1, which gives
                ' the first code of the day.
                If Len(l_strLastCode) > 5 Then
                    ' The digits after the last underscore are read with Val and incremented, so a
                    ' maximum ending in _0007 gives 8.
                    l_intCodeCounter = CInt(Val(Mid(l_strLastCode, InStrRev(l_strLastCode, "_") + 1)) + 1)
                End If
            End If
        End If

        ' Pads the counter with "000" and keeps the right four characters: 8 gives "0008" and 12
        ' gives "0012". Past 9999, only the last four digits remain.
        l_strCodeDate = l_strCodeDate & Strings.Right("000" & Trim(Str(l_intCodeCounter)), 4)
        GetNewGroupCode = l_strCodeDate
    End Function

    Private Sub cboList_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles cboList.InitializeLayout
    End Sub

End Class
