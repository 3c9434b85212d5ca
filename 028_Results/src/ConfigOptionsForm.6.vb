Imports Infragistics.Win.UltraWinGrid

Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

    ' The DBConnectOnly and FileLocationsOnly variables get set by code that is
    ' calling this form.  If the calling code wants to show only the tab that
    ' interest it then it will set..."TRUE"

    Private Sub ConfigOptionsForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The label marks the test environment whenever the production flag is off.
        If Not g_bln_QBMS_Production Then gbIntegQBCC.Text = $"{gbIntegQBCC.Text} (Test Environment)"
        ' Page 5 is removed before page 4 further down. Removing 4 first would shift the old page
        ' 5 down to index 4, and the later RemoveAt(4) would then drop a different page.
        If Not fnDMATesting() Then TabControl1.TabPages.RemoveAt(5)

        ' The token is shown masked, but Text still holds the full value read from file.
        txtIntegTSAccessToken.Text = TSAccessTokenOnFile()
        txtIntegTSAccessToken.PasswordChar = "*"

        ' Index 4 still names the same page whether or not page 5 was removed above, because only
        ' pages after a removed one shift down.
        TabControl1.TabPages.RemoveAt(4)

        ' Set before the lists are filled. It is not cleared anywhere in this method.
        _skipDueToReset = True
        ' Kept False while the lists are being filled and set True only at the end of Load.
        _promptToSave = False
        _loadedOutlookDBNames = False
        ' add screens to the cbo or combo box
        cboDefaultContactScreen.Items.Clear()
        cboDefaultContactScreen.Items.Add("Contact Notes - Shows the Notes Tab")
        cboDefaultContactScreen.Items.Add("Contact Basics - Shows Crucial Tabs")
        cboDefaultContactScreen.Items.Add("Contact Profile - Shows All Tabs")

        ' add contact screen tab options to cbo - if you change a name make sure the user gets warning that it was changed or reset to default options and
        ' the user will have to reselect their preference on the options form
        cboDefaultContactTab.Items.Clear()
        If Program.isIntuitFENMEDOR Then chkUseResultsREFinMainDB.Hide() '10/6/17 - we dont need this for Productivity only options for DORLEDEX users.
        ' The two contact tab lists differ in length and order: 16 entries here and 20 in the
        ' other branch. A given position names a different tab in each list; index 3 is
        ' "Associates" here and "Quotes" below.
        If isDORLEDEX Then
            cboDefaultContactTab.Items.Add("Activities")
            cboDefaultContactTab.Items.Add("Emails")
            cboDefaultContactTab.Items.Add("Services")
            cboDefaultContactTab.Items.Add("Associates")
            cboDefaultContactTab.Items.Add("Funds")
            cboDefaultContactTab.Items.Add("Projects")
            cboDefaultContactTab.Items.Add("Docs/Links")
            cboDefaultContactTab.Items.Add("Groups")
            cboDefaultContactTab.Items.Add("Relations")
            cboDefaultContactTab.Items.Add("Notes")
            cboDefaultContactTab.Items.Add("Invoices")
            cboDefaultContactTab.Items.Add("Inv. detail")
            cboDefaultContactTab.Items.Add("Payments")
            cboDefaultContactTab.Items.Add("Finances")
            cboDefaultContactTab.Items.Add("Sales Orders")
            cboDefaultContactTab.Items.Add("M/C/D Info")
        Else
            cboDefaultContactTab.Items.Add("Activities")
            cboDefaultContactTab.Items.Add("Emails")
            cboDefaultContactTab.Items.Add("Services")
            cboDefaultContactTab.Items.Add("Quotes")
            cboDefaultContactTab.Items.Add("Sales Opp.")
            cboDefaultContactTab.Items.Add("Projects")
            cboDefaultContactTab.Items.Add("Docs/Links")
            cboDefaultContactTab.Items.Add("Groups")
            cboDefaultContactTab.Items.Add("User Fields")
            cboDefaultContactTab.Items.Add("Add'l Info")
            cboDefaultContactTab.Items.Add("Associate")
            cboDefaultContactTab.Items.Add("Relations")
            cboDefaultContactTab.Items.Add("Notes")
            cboDefaultContactTab.Items.Add("Finances")
            cboDefaultContactTab.Items.Add("Sales Orders")
            cboDefaultContactTab.Items.Add("Invoices")
            cboDefaultContactTab.Items.Add("Inv. detail")
            cboDefaultContactTab.Items.Add("Payments")
            cboDefaultContactTab.Items.Add("Products")
            cboDefaultContactTab.Items.Add("Expenses")
        End If
        cboDefaultDisplayName.Items.Clear()
        cboDefaultDisplayName.Items.Add("Last, First (Company)")
        cboDefaultDisplayName.Items.Add("Company")
        cboDefaultDisplayName.Items.Add("Last, First")
        cboDefaultDisplayName.Items.Add("First Last")

        ' add activity screen tab options to cbo
        cboDefaultActivityTab.Items.Clear()
        cboDefaultActivityTab.Items.Add("Links")
        cboDefaultActivityTab.Items.Add("All Activities")
        cboDefaultActivityTab.Items.Add("Calendar")
        cboDefaultActivityTab.Items.Add("Billable")
        cboDefaultActivityTab.Items.Add("Products")
        cboDefaultActivityTab.Items.Add("Process")
        cboDefaultActivityTab.Items.Add("Notes")
        cboDefaultActivityTab.Items.Add("Internal Notes")
        cboDefaultActivityTab.Items.Add("Resolution")

        cboDBTypeName.Items.Clear()
        cboDBTypeName.Items.Add("Microsoft SQL Server")
        ' A single choice with the box disabled, so the user cannot change the database type here.
        cboDBTypeName.Enabled = False

        Dim sFormat As String = TimeFormat
        Dim sStrDate As String = String.Empty
        Dim dtStartTime As Date = DateTime.Today
        cboStartTime.Items.Clear()
        ' 48 steps of 30 minutes cover 00:00 through 23:30 of today, each formatted with
        ' TimeFormat. For example, i = 17 gives 510 minutes, shown as 8:30 in that format.
        For i As Integer = 0 To 47
            dtStartTime = Date.Today.Add(TimeSpan.FromMinutes(i * 30))
            sStrDate = dtStartTime.ToString(sFormat)
            cboStartTime.Items.Add(sStrDate)
            cboStartTime.Value = TimeSpan.FromMinutes(510)  '08:30 all of the time
        Next i

        cboCalendarTimeSlotDuration.Items.Clear()
        ' Split here is the Visual Basic one. An empty setting gives a single empty element, which
        ' shows as " minutes". Spaces are not trimmed, so "15, 30" yields "15 minutes" and " 30
        ' minutes".
        Dim tempTsdArray() As String = Split(Program.Sys.Configuration.CalendarTimeSlotDurationsAllowed, ",")
        For i As Integer = 0 To tempTsdArray.Length - 1
            ' For example, the setting "15,30,60" gives the items "15 minutes", "30 minutes" and
            ' "60 minutes", in that order.
            sStrDate = tempTsdArray(i) & " minutes"
            cboCalendarTimeSlotDuration.Items.Add(sStrDate)
        Next i

        ' FileLocationsOnly is tested first and wins if both flags are set. Every page except the
        ' chosen one is disabled, so the user stays on that page.
        If (FileLocationsOnly = True) Then
            SSTab_Options.SelectedIndex = OPTIONS_TAB_FILES
            SSTab_Options.TabPages(0).Enabled = False
            SSTab_Options.TabPages(1).Enabled = False
            SSTab_Options.TabPages(2).Enabled = False
            SSTab_Options.TabPages(3).Enabled = False
            SSTab_Options.TabPages(4).Enabled = False
            SSTab_Options.TabPages(5).Enabled = False
            SSTab_Options.TabPages(6).Enabled = False
            SSTab_Options.TabPages(7).Enabled = False
            SSTab_Options.TabPages(8).Enabled = False
            SSTab_Options.TabPages(9).Enabled = False
        ElseIf (DBConnectOnly = True) Then
            ' Page 9 is the page left enabled in this mode, and the non-administrator path below
            ' disables that same page.
            SSTab_Options.SelectedIndex = 9
            SSTab_Options.TabPages(0).Enabled = False
            SSTab_Options.TabPages(1).Enabled = False
            SSTab_Options.TabPages(2).Enabled = False
            SSTab_Options.TabPages(3).Enabled = False
            SSTab_Options.TabPages(4).Enabled = False
            SSTab_Options.TabPages(5).Enabled = False
            SSTab_Options.TabPages(6).Enabled = False
            SSTab_Options.TabPages(7).Enabled = False
            SSTab_Options.TabPages(8).Enabled = False
            SSTab_Options.TabPages(OPTIONS_TAB_FILES).Enabled = False
        Else
            ' The lookup lists and the blank-value defaults are loaded only in this branch. When
            ' the form is opened with FileLocationsOnly or DBConnectOnly, those combos stay
            ' unbound.
            SSTab_Options.SelectedIndex = StartupTab
            ' Non-administrators lose page 9 and never see the password box. With isZalraLio they
            ' also lose the files page and three contact settings.
            If Security.IsAdministrator = False Then
                SSTab_Options.TabPages(9).Enabled = False
                txtDBPassword.Visible = False
                If Program.isZalraLio Then
                    SSTab_Options.TabPages(OPTIONS_TAB_FILES).Enabled = False
                    cboDefaultContactTab.Enabled = False
                    cboDefaultDisplayName.Enabled = False
                    chkCFGSourceReq.Enabled = False
                End If
            End If

            ' Blank defaults are filled in before the combos are bound. Trim makes a value of only
            ' spaces count as blank, so "   " for ActivityType becomes "".
            If Len(Trim(Program.Sys.Configuration.ActivityType)) = 0 Then
                Program.Sys.Configuration.ActivityType = ""
            End If

            If Len(Trim(Program.Sys.Configuration.ActivityPriority)) = 0 Then
                Program.Sys.Configuration.ActivityPriority = "N"
            End If

            If Len(Trim(Program.Sys.Configuration.ActivityLoadAll)) = 0 Then
                Program.Sys.Configuration.ActivityLoadAll = "Y"  'Modify code for 4.2 - default to load activities for all contacts
            End If

            If Len(Trim(Program.Sys.Configuration.UseFormHeaderInINIfile)) = 0 Then
                Program.Sys.Configuration.UseFormHeaderInINIfile = "Y"
            End If

            If Len(Trim(Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL)) = 0 Then
                Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"
            End If


            Dim tmpSQLStmt As String
            Dim tmpDataSet As DataSet
            Dim tmpDataTable As DataTable
            Dim tmpDataRow As DataRow

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_ActivityTypes ORDER BY PrintSequence, Code"

            ' A new DataSet for each query keeps tables from earlier queries out of the next
            ' lookup.
            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupActivityTypes") Then
                tmpDataTable = tmpDataSet.Tables("LookupActivityTypes")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Activity Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Activity Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If


            'Modify code for 4.3 Activity Tables
            With cboActivityType
                SetDefaultBackColor(cboActivityType)
                ' Headers are hidden and columns are sized to the rows visible after binding.
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                ' Display and value are both Code, so the value read back from the combo is the
                ' code, not the description.
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
            'Modify code for 4.4 Task Type Code implemented
            With cboActivityTaskType
                SetDefaultBackColor(cboActivityTaskType)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
            'Modify code for 4.4
            With cboDefaultEMailIn
                SetDefaultBackColor(cboDefaultEMailIn)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
            With cboDefaultEMailOut
                SetDefaultBackColor(cboDefaultEMailOut)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
            With cboDefaultLetterOut
                SetDefaultBackColor(cboDefaultLetterOut)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_InvoiceTerms ORDER BY Code"

            ' Assigning a new table to tmpDataTable only swaps the reference. The combos bound
            ' above keep the activity table.
            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupInvoiceTerms") Then
                tmpDataTable = tmpDataSet.Tables("LookupInvoiceTerms")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Invoice Terms Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Invoice Terms Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboFinanceTerms
                SetDefaultBackColor(cboFinanceTerms)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With


            ' Only the exact value "C" selects cost. Any other value, including an empty one,
            ' selects price, so exactly one of the two buttons ends up checked.
            rbPOCost.Checked = (Program.Sys.Configuration.PurchaseOrderPriceVsCost = "C")
            rbPOPrice.Checked = Not rbPOCost.Checked

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_ProjectTypes ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupProjectTypes") Then
                tmpDataTable = tmpDataSet.Tables("LookupProjectTypes")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Project Types Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Project Types Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If
            'Modify code for 4.4 project tab types
            With cboProjectType
                SetDefaultBackColor(cboProjectType)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_ProjectStatus ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupProjectStatus") Then
                tmpDataTable = tmpDataSet.Tables("LookupProjectStatus")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Project Status Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Project Status Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboProjectStatus
                SetDefaultBackColor(cboProjectStatus)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_ProjectStage ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupProjectStage") Then
                tmpDataTable = tmpDataSet.Tables("LookupProjectStage")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Project Stage Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Project Stage Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboProjectStage
                SetDefaultBackColor(cboProjectStage)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With


            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_OpportunityTypes ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupOpportunityTypes") Then
                tmpDataTable = tmpDataSet.Tables("LookupOpportunityTypes")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Types Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Types Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboSalesOppType
                SetDefaultBackColor(cboSalesOppType)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_OpportunityStatus ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupOpportunityStatus") Then
                tmpDataTable = tmpDataSet.Tables("LookupOpportunityStatus")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Status Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Status Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboSalesOppStatus
                SetDefaultBackColor(cboSalesOppStatus)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

            ' Initiliaze the SQL statement and return values.
            tmpSQLStmt = "SELECT Code, Description FROM Lookup_OpportunityStage ORDER BY Code"

            tmpDataSet = New DataSet
            If CommonDB.OpenDataSet(tmpSQLStmt, tmpDataSet, "LookupOpportunityStage") Then
                tmpDataTable = tmpDataSet.Tables("LookupOpportunityStage")
                If tmpDataTable Is Nothing = False Then
                    ' The current datatable has at least 1 record so lets insert a blank
                    ' record at top. The user can select a blank record.
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = ""
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                Else
                    ' The current datatable has NO records so lets create "fake" record for the user.
                    tmpDataTable = New DataTable
                    tmpDataTable.Columns.Add("Code")
                    tmpDataTable.Columns.Add("Description")
                    tmpDataRow = tmpDataTable.NewRow
                    tmpDataRow.Item("Code") = ""
                    tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Types Table>>"
                    tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
                End If
            Else
                ' There was some kind of problem executing the SQL so don't add any records 
                ' to the table so don't add any records. Supply the tool program a blank data table and a
                ' fake data row so the user can continue on and maybe fix the problem.
                tmpDataTable = New DataTable
                tmpDataTable.Columns.Add("Code")
                tmpDataTable.Columns.Add("Description")
                tmpDataRow = tmpDataTable.NewRow
                tmpDataRow.Item("Code") = ""
                tmpDataRow.Item("Description") = "<<There are No Records in the Opportunity Types Table>>"
                tmpDataTable.Rows.InsertAt(tmpDataRow, 0)
            End If

            With cboSalesOppStage
                SetDefaultBackColor(cboSalesOppStage)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = tmpDataTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With

        End If

        ' Runs after all lists, defaults and bindings are set, whichever branch was taken.
        SetControls()

        ' Apply and OK are enabled only here, after every list and binding above is in place.
        _promptToSave = True
        cmdApply.Enabled = True
        cmdOK.Enabled = True

        _firstTimeThrough = False
    End Sub


    ''' <summary>
    ''' Returns the MsgBox result. On Yes the changes are saved before the result is returned; No
    ''' and Cancel are passed back for the caller to act on.
    ''' </summary>
    Private Function ConfigOptionsForm_PromptToSave() As Integer
        '--- PURPOSE: To ask the user if they want to save the changes before closing
        '               the form.
        If _promptToSave = True Then
            ' The three buttons map to vbYes, vbNo and vbCancel.
            ConfigOptionsForm_PromptToSave = MsgBox("Changes may have been made." & vbNewLine & vbNewLine & "Do you wish to save your changes?", vbYesNoCancel, "Save Changes")
            If ConfigOptionsForm_PromptToSave = vbYes Then
                SaveChanges()
            End If
        Else
            ' Before load has finished, the answer is No without asking, so closing during load
            ' never prompts or saves.
            ConfigOptionsForm_PromptToSave = vbNo
        End If
    End Function

    ''' <summary>
    ''' Takes the text ByRef and shortens it on every call, so the caller's variable is consumed
    ''' line by line.
    ''' </summary>
    Private Function GetCurrentTextLine(ByRef text As String) As String
        '--- PURPOSE: Reads line delimited text and returns the next line's text. It also
        '             removes that entire line from the text variable.
        '             For text containing "A", "bb" and "cccc" on separate lines it would
        '             return "A" to the first call, removing "A" from the text value. The
        '             next call will return "bb". etc..
        Dim line As Object = vbNewLine
        Dim pos As Integer
        ' A bare LF is not a match, so text separated only by LF comes back as a single line.
        pos = InStr(1, text, line, CompareMethod.Text)
        If pos > 0 Then
            GetCurrentTextLine = Strings.Left(text, pos - 1)
            ' vbNewLine is the two characters CR and LF, so the remainder starts two characters
            ' after the match. For "A" & vbNewLine & "bb", pos is 2, the line is "A" and the text
            ' becomes "bb".
            text = Mid(text, pos + 2)
        ElseIf pos = 0 AndAlso Len(Trim(text)) > 0 Then
            GetCurrentTextLine = text
            text = ""
        Else
            GetCurrentTextLine = ""
        End If
    End Function

End Class
