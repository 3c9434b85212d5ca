' Part of a form that applies the same field values to every contact whose ID is in ContactIDList,
' and fills the Infragistics combo boxes the user picks those values from. The update handler
' builds a single SQL UPDATE from whichever inputs are non-blank, marks the form with
' NeedToUpdate, and can then run an auto-event check per contact. Most lookup builders load a
' table, put a blank row first, and bind it to a combo. Because of that blank row, an untouched
' combo contributes nothing to the update. A start-time box filters keystrokes and normalises its
' text on leave, and the activity button can follow a successful update with a purchase-order
' conversion.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility

Partial Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

    '========================================================================================
    ' SQL does not include LookupBusTypeCat, but there is a Presentation Layer filter
    '========================================================================================
    Private Sub cmdUpdateFields_ClickEvent(sender As Object, e As EventArgs) Handles cmdUpdateFields.Click
        ' Collects "Column = value, " pairs, each ending in a comma, so the audit columns appended
        ' later always follow a comma; for example a chosen city of Leeds yields " City = 'Leeds',
        ' ".
        Dim strSQL As String

        strSQL = ""

        ' Combos are tested on their visible Text but write their Value, the bound code column, so
        ' the stored value is the lookup code rather than the displayed text.
        If Trim(cboContactType.Text) <> "" Then
            strSQL = strSQL & " ContactType = '" & ApostropheConvert(Trim(cboContactType.Value)) & "', "
        End If
        If Trim(cboSalesRep.Text) <> "" Then strSQL = strSQL & " ContactSalesRep = '" & ApostropheConvert(Trim(cboSalesRep.Value)) & "', "
        If Trim(cboAssignedTo.Text) <> "" Then strSQL = strSQL & " AssignedTo = '" & ApostropheConvert(Trim(cboAssignedTo.Value)) & "', "
        If Trim(cboTerritory.Text) <> "" Then strSQL = strSQL & " Territory = '" & ApostropheConvert(Trim(cboTerritory.Value)) & "', "
        If Trim(cboSource.Text) <> "" Then strSQL = strSQL & " ContactSource = '" & ApostropheConvert(Trim(cboSource.Value)) & "', "

        ' Val takes the leading number and ignores the rest, so "7.5%" writes 7.5 and "abc" writes
        ' 0; the value is left unquoted as a number.
        If Trim(txtTaxRate.Text) <> "" Then strSQL = strSQL & " InvTaxRate = " & CStr(Val(txtTaxRate.Text)) & ", "

        If Trim(txtAddr1.Text) <> "" Then strSQL = strSQL & " AddressLine1 = '" & ApostropheConvert(Trim(txtAddr1.Text)) & "', "
        If Trim(txtAddr2.Text) <> "" Then strSQL = strSQL & " AddressLine2 = '" & ApostropheConvert(Trim(txtAddr2.Text)) & "', "
        If Trim(txtAddr3.Text) <> "" Then strSQL = strSQL & " AddressLine3 = '" & ApostropheConvert(Trim(txtAddr3.Text)) & "', "
        If Trim(txtCity.Text) <> "" Then strSQL = strSQL & " City = '" & ApostropheConvert(Trim(txtCity.Text)) & "', "
        If Trim(cboState.Text) <> "" Then strSQL = strSQL & " State = '" & ApostropheConvert(Trim(cboState.Value)) & "', "
        If Trim(txtZipCode.Text) <> "" Then strSQL = strSQL & " ZipCode = '" & ApostropheConvert(Trim(txtZipCode.Text)) & "', "
        If Trim(txtCountry.Text) <> "" Then strSQL = strSQL & " Country = '" & ApostropheConvert(Trim(txtCountry.Text)) & "', "

        ' Still empty here means every input was blank, so nothing is sent to the database.
        If strSQL = "" Then
            MsgBox("Please enter a value in one or more of the listed fields, to update the selected Contact records.")
            Exit Sub
        End If

        If MsgBox("WARNING: This process cannot be reversed." & vbCrLf & vbCrLf & "Are you sure that you want to update each specified field value in each Selected Contact record?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The collected pairs are completed with the audit columns, and the WHERE clause limits
        ' the statement to the comma-separated IDs in ContactIDList.
        strSQL = "UPDATE Results_Contacts SET " & strSQL
        strSQL = strSQL & " UpdatedOn = " & SQLDate(Sys.DB_Type, Now(), Now()) & ", "
        strSQL = strSQL & " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'"
        strSQL = strSQL & " WHERE ContactID in (" & ContactIDList & ")"

        CommonDB.ExecuteSQL(strSQL)

        '===============================================
        '  cboContactType handles both tables
        '===============================================
        If (chkProcess.CheckState And (Trim(cboContactType.Text) <> "")) Then
            Dim strID As String
            Dim lngID As Integer
            strID = ContactIDList
            ' Walks the ID list one entry at a time: for "12,34", Val gives 12 and Mid leaves
            ' "34"; then Val gives 34 and the appended comma makes Mid return "", which ends the
            ' loop.
            Do Until Len(strID) = 0
                lngID = Val(strID)
                strID = Mid(strID, InStr(strID & ",", ",") + 1)
                SWResults.CheckAutoEvent(lngID, "QUICK_ADD", "")
            Loop
        End If

        ' Lets the code that opened this form know the contacts changed.
        NeedToUpdate = True
        MsgBox("Update completed successfully.")
    End Sub

    ''' <summary>
    ''' Builds the in-memory table bound to grdMain that lists the selected records, with both
    ''' columns read-only.
    ''' </summary>
    Private Sub ConfigureDataGrid()
        Dim col As DataColumn

        _dataTable = New DataTable("SelectedContacts")

        col = New DataColumn("ID", Type.GetType("System.String"))
        _dataTable.Columns.Add(col)

        col = New DataColumn("DisplayName", Type.GetType("System.String"))
        col.MaxLength = 50
        col.Caption = "Display Name"
        ' Mass-update modes 1 and 2 show a description instead of a display name in the second
        ' column.
        If _intMassWhat = 1 Or _intMassWhat = 2 Then
            col.Caption = "Description"
        End If
        _dataTable.Columns.Add(col)

        With grdMain
            .DataSource = _dataTable
            ' Column indexes 0 and 1 follow the order in which ID and DisplayName were added
            ' above.
            .DisplayLayout.Bands(0).Columns(0).Width = 80
            .DisplayLayout.Bands(0).Columns(1).Width = 200
            .DisplayLayout.Bands.Item(0).Columns.Item(0).CellActivation = Activation.NoEdit
            .DisplayLayout.Bands.Item(0).Columns.Item(1).CellActivation = Activation.NoEdit
            .DisplayLayout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
            .DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False

        End With
    End Sub

    ''' <summary>
    ''' Binds active lookup users to cboActAssignTo, keyed by UserID but showing FullName; a failed
    ''' query leaves the combo unbound.
    ''' </summary>
    Private Sub CreateActAssignToLookup()
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow

        strSQL = "SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER BY UserID"
        If CommonDB.OpenDataSet(strSQL, ds, "SecUsers") = False Then
            Exit Sub
        End If

        dt = ds.Tables("SecUsers")
        'insert a blank row at the beginning
        dr = dt.NewRow
        dr("UserID") = ""
        dr("FullName") = ""
        dt.Rows.InsertAt(dr, 0)

        With cboActAssignTo
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "UserID"
            .DisplayMember = "FullName"

        End With
    End Sub

    ''' <summary>
    ''' Fills the given combo with activity types sorted by business category then code, keyed and
    ''' shown by Code.
    ''' </summary>
    Private Sub CreateActivityTypeLookup(ByVal cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow

        strSQL = "SELECT Code, Description, BusinessCategory, ActivityGroup " &
            "FROM Lookup_ActivityTypes ORDER By BusinessCategory, Code"
        If CommonDB.OpenDataSet(strSQL, ds, "Lookup_Activitytypes") = False Then
            Exit Sub
        End If

        dt = ds.Tables("Lookup_Activitytypes")
        'insert a blank row at the beginning
        dr = dt.NewRow
        dr("Code") = ""
        dr("Description") = ""
        dr("businessCategory") = ""
        dr("ActivityGroup") = ""       '268 3/8/2012
        dt.Rows.InsertAt(dr, 0)

        With cboA
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            ' Column 3 is ActivityGroup, which is loaded but kept out of the drop-down.
            .DisplayLayout.Bands(0).Columns(3).Hidden = True
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "Code"
            .DisplayMember = "Code"
        End With
    End Sub

    Private Sub CreateActivityStatusLookup(ByVal cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        CreateCodeDescriptionLookup(cboA, "Lookup_ActivityStatus",
                o_strFieldList:="Code,Description")
    End Sub

    '10/12/11 created this one by changing both the DSN and the table name
    Private Sub CreateAssignedToLookup(ByRef cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow

        strSQL = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        If CommonDB.OpenDataSet(strSQL, ds, "SecUsers") = False Then
            Exit Sub
        End If

        dt = ds.Tables("SecUsers")
        'insert a blank row at the beginning
        dr = dt.NewRow
        dr("UserID") = ""
        dr("FullName") = ""
        dt.Rows.InsertAt(dr, 0)

        With cboA
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "UserID"
            .DisplayMember = "UserID"
        End With
    End Sub

    Private Sub CreateContactCategoryLookup()
        CreateCodeDescriptionLookup(cboContactCategory, "Lookup_ContactCategoryCodes",
                o_strFieldList:="Code,Description")
    End Sub

    Private Sub CreateClassLookup()
        CreateCodeDescriptionLookup(cboAPOClass, "Lookup_Class", o_strFieldList:="ClassCode,ClassDescription")
    End Sub

    Private Sub CreateContactTypeLookup()
        CreateCodeDescriptionLookup(cboContactType, "Lookup_ContactTypes",
                o_strFieldList:="Code,Description,EventID")
    End Sub

    ''' <summary>
    ''' Builds the three priority rows in memory rather than from the database.
    ''' </summary>
    Private Sub CreatePriorityLookup(ByVal cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        Dim dtPriority As New DataTable("Priority")
        Dim ColCode As New DataColumn("Code", Type.GetType("System.String"))
        Dim ColDescription As New DataColumn("Description", Type.GetType("System.String"))
        Dim dr As DataRow

        dtPriority.Columns.Add(ColCode)
        dtPriority.Columns.Add(ColDescription)

        dr = dtPriority.NewRow
        dr("Code") = "H"
        dr("Description") = "High"
        dtPriority.Rows.Add(dr)

        dr = dtPriority.NewRow
        dr("Code") = "L"
        dr("Description") = "Low"
        dtPriority.Rows.Add(dr)

        dr = dtPriority.NewRow
        dr("Code") = "N"
        dr("Description") = "Normal"
        dtPriority.Rows.Add(dr)

        With cboA
            .SetDefaultBackColor()
            .DataSource = dtPriority
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "Code"
            .DisplayMember = "Code"
            ' Set after SelectedRow, so Normal replaces the first row as the default choice.
            .Value = "N"
        End With

    End Sub

    'create a lookup of users as Sales Representatives only
    '11/02/2010 changed to 2 column grid lookup
    Public Sub CreateSalesRepLookup(ByVal cboSalesRep As Infragistics.Win.UltraWinGrid.UltraCombo)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow

        strSQL = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        If CommonDB.OpenDataSet(strSQL, ds, "SecUsers") = False Then
            Exit Sub
        End If

        dt = ds.Tables("SecUsers")
        'insert a blank row at the beginning
        dr = dt.NewRow
        dr("UserID") = ""
        dr("Fullname") = ""
        dt.Rows.InsertAt(dr, 0)

        With cboSalesRep
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "UserID"
            .DisplayMember = "UserID"
        End With
    End Sub

    Private Sub CreateSourceLookup()
        CreateCodeDescriptionLookup(cboSource, "Lookup_ContactSources",
                o_strFieldList:="Code,Description,SourceCategory")
    End Sub

    Private Sub CreateStateLookup()
        CreateCodeDescriptionLookup(cboState, "Lookup_States",
                o_strFieldList:="Code,Description")
    End Sub

    ''' <summary>
    ''' The shared helper sets both members to Code; this then switches the visible text to the
    ''' territory description.
    ''' </summary>
    Private Sub CreateTerritoryLookup(ByVal cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        CreateCodeDescriptionLookup(cboA, "Lookup_Territories",
                o_strFieldList:="Code,Description")
        cboA.DisplayMember = "Description"
    End Sub

    Public Sub CreateCompletedLookup()

        ' The CSV holds pairs of code and label, giving the rows Y/Yes and N/No under a blank row.
        CreateFixedLookup(cboA:=cboACompleted, strCSVRows:="Y,Yes,N,No")
    End Sub

    ''' <summary>
    ''' Uses an empty SecUsers result only to get a table with UserID and FullName columns, then
    ''' fills it with the code and label pairs from strCSVRows.
    ''' </summary>
    Private Sub CreateFixedLookup(ByRef cboA As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal strCSVRows As String)

        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow
        Dim i As Integer
        Dim astr() As String

        astr = Split(strCSVRows, ",")

        strSQL = "SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'XYZ&'"
        'the 'IncludeInLookupList = "XYZ&"' FORCES NO RECORDS TO SELECT,
        'SO CREATES COLUMNS FOR THE LOOKUP TABLE

        If CommonDB.OpenDataSet(strSQL, ds, "SecUsers") = False Then
            Exit Sub
        End If

        dt = ds.Tables("SecUsers")

        ' Walks the pairs from the end and inserts each at the top, so they keep their CSV order;
        ' for "Y,Yes,N,No", i is 3 and then 1, placing N/No first and then Y/Yes above it.
        For i = astr.Count - 1 To 0 Step -2
            dr = dt.NewRow
            dr("FullName") = astr(i)
            dr("UserID") = astr(i - 1)
            dt.Rows.InsertAt(dr, 0)
        Next i

        'insert a blank row at the beginning
        dr = dt.NewRow
        dr("UserID") = ""
        dr("FullName") = ""
        dt.Rows.InsertAt(dr, 0)

        With cboA
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = "UserID"
            .DisplayMember = "FullName"
        End With
    End Sub

    ''' <summary>
    ''' The first field in the list becomes the sort key, value and display member, and the list
    ''' needs at least two names because the blank row fills the first two.
    ''' </summary>
    Private Sub CreateCodeDescriptionLookup(cboA As Infragistics.Win.UltraWinGrid.UltraCombo,
            v_LookupTable As String,
            Optional o_strFieldList As String = "Code,Description")
        'Update UG Combo for the specified table with Code and Description column.

        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strSQL As String
        Dim dr As DataRow
        Dim astrFieldNames() As String

        'unlike non-lookup-table fixed lookups - there are real field names with NO spaces.
        astrFieldNames = Split(Replace(o_strFieldList, " ", ""), ",")

        strSQL = "SELECT " & o_strFieldList & " FROM " & v_LookupTable & " ORDER By " & astrFieldNames(0)

        ' From here on, any error shows its description with the SQL text and then resumes at the
        ' statement after the one that failed.
        On Error GoTo Err_End
        If CommonDB.OpenDataSet(strSQL, ds, "LookupTable") = False Then
            Exit Sub
        End If

        dt = ds.Tables("LookupTable")
        'insert a blank row at the beginning
        dr = dt.NewRow
        dr(astrFieldNames(0)) = ""
        dr(astrFieldNames(1)) = ""
        dt.Rows.InsertAt(dr, 0)

        With cboA
            .SetDefaultBackColor()
            .DataSource = dt 'load the table (data set)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            .ValueMember = astrFieldNames(0) ' 30551 Setting value of the combo to have a blank value as a first row item in the list at mass update 
            .DisplayMember = astrFieldNames(0)
        End With

        Exit Sub
Err_End:
        MsgBox("Error in CCDL: " & Err.Description & vbCrLf & strSQL)
        Resume Next
        Resume Next
    End Sub

    Private Sub ContactMassUpdateForm_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        ResultsHelp(Me)
    End Sub

    Private Sub txtStartTime_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartTime.KeyPress
        ' Only the character codes listed in the Case pass; any other key becomes code 0 and is
        ' marked handled, so it never reaches the text box.
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 48 To 58, 8, 112, 80, 109, 77
                'OK
            Case Else
                KeyAscii = 0
        End Select

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtStartTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartTime.Leave
        ' Despite its prefix, strA holds a Date.
        Dim strA As Date      'start time

        ' The message only warns; the text is still replaced below.
        If IsDate(txtStartTime.Text) = False Then
            MsgBox("The start time is not a valid time.")
        End If

        ' Text that CDate cannot convert falls back to 7:30 AM, and the Finally block always
        ' rewrites the box in 12-hour form, so "14:05" becomes "02:05 PM".
        Try
            strA = CDate(txtStartTime.Text)
        Catch
            strA = #7:30:00 AM#
        Finally
            txtStartTime.Text = VB6.Format(strA, "Hh:Nn AM/PM")
        End Try

    End Sub

    ' 34722 Creating the function UpdateFeilds as boolean
    Public Sub cmdAUpdateFields_Click(sender As Object, e As EventArgs) Handles cmdAUpdateFields.Click
        ' A purchase-order conversion runs only after AUpdateFields returns True and the PO box is
        ' checked.
        Dim blnUpdated As Boolean

        blnUpdated = AUpdateFields()
        If blnUpdated = True And chkPO.Checked = True Then
            ' A vendor ID whose leading number is zero or less stops the conversion with a prompt,
            ' and the activity update already applied stays in place.
            If Val(txtAPOVendorID.Text) > 0 Then
                ConvertActivities2PurchaseOrder(ContactIDList, CInt(txtAPOVendorID.Text), cboAPOClass.Text, Me, False)
            Else
                MsgBox("Please select a Vendor ID for the PO")
                Exit Sub
            End If
        End If

    End Sub


End Class
