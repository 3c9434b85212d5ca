' Loads and fills the timesheet form, builds its grid rows from project resource assignments, and
' keeps the daily and row totals up to date. Load holds m_blnNoEvent True while it sets controls
' from configuration and security values, fills the activity and employee combos, and then calls
' cmdInitialize_ClickEvent. AddGridRowsFromResourceTable queries the selected employee's
' assignments that overlap the displayed dates and passes each record to AddAndPopopulateGridLine.
' That method uses the r_strRowInfo string as a key index so each row is added only once, through
' AddRowForDataEntry, which appends to m_dataTable and grows m_udt_CellInfo. AddToTotal adds an
' amount to a day cell of the total row, to the entered row's total and to the total row's total.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class TimesheetForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timesheet grid: AddRowForDataEntry assumes its row indexes match the rows of m_dataTable,
    ''' and m_udt_CellInfo holds per-cell state indexed by column, then row.
    ''' </summary>
    Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents tmrLVEvent As System.Windows.Forms.Timer
    Public WithEvents cmdClearTB1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents cmdHide As System.Windows.Forms.Button
    Friend WithEvents cboEmployeeName As Infragistics.Win.UltraWinGrid.UltraCombo

	Private Sub TimesheetForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrLabel
        m_blnNoEvent = True
        m_intShowNameColumns = 1
        m_intShowCodeColumns = 0
        m_blnAdvancedButton = True
	   ' AddToTotal puts this separator between a rounded day total and the last character of the
	   ' column index.
	   m_strTotalSeperator = vbLf & "'"
	   
        GetUserSecurityInfo()
        Me.cmdDebug.Visible = False
        Me.txtHours.Visible = False
        cboActivity.BringToFront()
	   
        PositionControlsForAdvancedButton()
        lblKeyModifiedData.ForeColor = c_TextColorModified
        lblKeyNewEntries.ForeColor = c_TextColorNew
        lblKeyReadOnly.ForeColor = c_TextColorReadOnly
        lblKeySavedData.ForeColor = c_TextColorSaved
        lblKeyLocked.ForeColor = c_TextColorLocked

        Dim v_DoGotoWithoutEvent_Ctrl As System.Windows.Forms.Control
        ' Only the form's direct child controls lose TabStop; Resume Next per control keeps one
        ' failing control from jumping to ErrLabel.
        For Each v_DoGotoWithoutEvent_Ctrl In Me.Controls
            On Error Resume Next
            v_DoGotoWithoutEvent_Ctrl.TabStop = False
            On Error GoTo ErrLabel
        Next

	   ' Configuration dates are applied only when they parse as dates; the security value below
	   ' can then override the start date.
	   If IsDate((Program.Sys.Configuration.TimeSheetStartDate)) Then
		    dtmStartDate.Value = CDate(Program.Sys.Configuration.TimeSheetStartDate)
	   End If

	   If IsDate((Program.Sys.Configuration.TimeSheetEndDate)) Then
		   	dtmEndDate.Value = CDate(Program.Sys.Configuration.TimeSheetEndDate)
	   End If

        On Error Resume Next
        cboDuration.Text = Program.Sys.Configuration.TimeSheetDuration
        On Error GoTo ErrLabel

        If IsDate(m_objSecurity_TS_LastPeriodStartingDate) Then
         dtmStartDate.Value = CDate(m_objSecurity_TS_LastPeriodStartingDate)

                ' SelectedIndex is set to 0 first, so a duration text the combo rejects leaves the
                ' first entry selected.
                If Len(m_objSecurity_TS_PeriodDuration) > 1 Then
            cboDuration.SelectedIndex = 0
            On Error Resume Next
            cboDuration.Text = m_objSecurity_TS_PeriodDuration
            On Error GoTo ErrLabel
         End If

         ' The flag is cleared only for this direct handler call and set back afterwards, so the
         ' rest of the setup still runs with it True.
         m_blnNoEvent = False
         cboDuration_SelectedIndexChanged(cboDuration, New System.EventArgs())
         m_blnNoEvent = True
        End If

        On Error Resume Next
        MyBase.Show()
        On Error GoTo ErrLabel

        m_blnNoEvent = True

        ' Size is forced only when hosted in an MDI parent; at 96 DPI (15 twips per pixel) 7500 by
        ' 11250 twips is 500 by 750 pixels.
        If Not Me.MdiParent Is Nothing Then
            Me.Height = VB6.TwipsToPixelsY(7500)
            Me.Width = VB6.TwipsToPixelsX(11250)
        End If
        m_blnNoEvent = False

        TimesheetForm_Resize(Me, New System.EventArgs())

        Dim v_found_picture As Boolean
        Dim v_length As Integer
        v_found_picture = False

        ' If reading SplashImageFile raises an error, JustContinue sets v_found_picture, so the
        ' MainForm icon is not copied.
        On Error GoTo JustContinue
        v_length = Len(Trim(Program.Sys.Configuration.SplashImageFile))
        On Error GoTo ErrLabel
        If Not v_found_picture Then Me.Icon = MainForm.Icon

        SetSortITems(cboSort)

        Dim l_strSQL As String
        l_strSQL = "Select  Code, Description, DefaultStartTimeCode, DefaultStartTime, DefaultBillable, " & _
                      " DefaultProductCode, DefaultBillQuantity "
        l_strSQL = l_strSQL & "from Lookup_ActivityTypes Order By Code"
        QBIGlobals.LoadComboFromSQL(cboActivity, l_strSQL, "", -99, False)

        ' These indexes must stay in step with the SELECT column order above, from Code at 0 to
        ' DefaultBillQuantity at 6.
        Me.m_int_cboActCodeCol = 0
        Me.m_int_cboActDescrCol = 1
        Me.m_int_cboActStartTmCodeCol = 2
        Me.m_int_cboActStartTmCol = 3
        Me.m_int_cboActBillbaleCol = 4
        Me.m_int_cboActProductCol = 5
        Me.m_int_cboActHoursCol = 6

        l_strSQL = "SELECT  UserID,  Field2 as [Full Name], Field3 " & _
                   " FROM SecUsers "
        l_strSQL = l_strSQL & "WHERE IncludeInLookupList = 'Y' ORDER BY UserID"
        m_strAllUsersValue = "<All Users>"
        ' The current user is passed as the initial value, and an extra entry built from
        ' m_strAllUsersValue is passed along with the SQL rows.
        LoadComboFromSQL(cboEmployeeName, l_strSQL, Program.Security.ProperUserID, 1, False, m_strAllUsersValue & ",All Users")

        cboEmployeeName.DisplayMember = "UserID"
        cboEmployeeName.Value = Program.Security.ProperUserID
        l_strSQL = l_strSQL

        ' Only an exact "Y" enables choosing another employee; the same flag gates CmdAdvanced
        ' after initialisation.
        cboEmployeeName.Enabled = (Me.m_objSecurity_TS_CanSelectUsers = "Y")

        ' Adding is allowed when the security value is DBNull or "N"; any other value, such as
        ' "Y", disables the button.
        cmdAddLine.Enabled = IsDBNull(Me.m_objSecurity_TS_CanNotAddTSLines) Or _
                             Me.m_objSecurity_TS_CanNotAddTSLines = "N"

        cmdEditLine.Enabled = IsDBNull(Me.m_objSecurity_TS_CanNotEditTSLines) Or _
                              Me.m_objSecurity_TS_CanNotEditTSLines = "N"

        cmdApprove.Enabled = Me.m_objSecurity_TS_CanApproveTimesheets = "Y"
        cmdUnExported.Visible = False
        cmdUnExported.Enabled = False

        On Error Resume Next
        MyBase.Show()
        On Error GoTo ErrLabel

        MyDoEvents()

        txtAllDayHours.Text = m_objSecurity_TS_DefaultAllDayHours

        dtmStartDate.Focus()

        m_blnNoEvent = False
        MyDoEvents()

        ' Initialisation runs last, after the flag is cleared and pending messages are pumped, so
        ' its control changes raise events normally.
        cmdInitialize_ClickEvent(cmdInitialize, New System.EventArgs())
        If Not (Me.m_objSecurity_TS_CanSelectUsers = "Y") Then
            CmdAdvanced.Enabled = False
        End If
        HideDebuggingControls()

        Exit Sub
' Any error shows a message and resumes at the following statement, so the load carries on past
' the failing line.
ErrLabel:

        MsgBox("Error in Timesheet Load")
        Resume Next
JustContinue:
        v_found_picture = True
        Resume Next
    End Sub

    ''' <summary>
    ''' The key is "|contact,project,activity,product,wagetype^" in upper case; for example 12,
    ''' "p1", "dev", "X", "r" gives "|12,P1,DEV,X,R^". If it is absent, a row is added and the key
    ''' is appended followed by the new row index, e.g. "|12,P1,DEV,X,R^4", so a later call with the
    ''' same values adds nothing.
    ''' </summary>
    Public Sub AddAndPopopulateGridLine(ByRef r_strRowInfo As Object, _
                              ByVal v_lngContactID As Integer, _
                              ByVal v_ProjCode As String, _
                              ByVal v_ProdCode As String, _
                              ByVal v_ActiveCode As String, _
                              ByVal v_ActDescr As String, _
                              ByVal v_WageType As String)

        Dim l_intPos As Integer
        Dim l_intRow As Integer
        Dim l_strCompare As String

        l_strCompare = "|" & v_lngContactID & "," & v_ProjCode & ","

        l_strCompare = l_strCompare & v_ActiveCode & ","
        l_strCompare = l_strCompare & v_ProdCode
        l_strCompare = l_strCompare & "," & v_WageType
        l_strCompare = l_strCompare & "^"
        l_strCompare = UCase(l_strCompare)
        l_intPos = InStr(r_strRowInfo, l_strCompare)
        If l_intPos = 0 Then
            AddRowForDataEntry(True)
            ' AddRowForDataEntry appends at the end, so the new row is always the last one.
            l_intRow = GetNumberOfRows(ug2) - 1
            r_strRowInfo = r_strRowInfo & l_strCompare & l_intRow
            SetCellValue(ug2, l_intRow, m_ContactIDcol, v_lngContactID)
            SetCellValue(ug2, l_intRow, m_ProductCodeCol, v_ProdCode)
            SetCellValue(ug2, l_intRow, m_ProjectCodeCol, v_ProjCode)
            SetCellValue(ug2, l_intRow, m_ActivityTypeCol, v_ActiveCode)
            SetCellValue(ug2, l_intRow, m_DescriptionCol, v_ActDescr)
            SetCellValue(ug2, l_intRow, m_WageTypeCol, v_WageType)

            ' With no activity description, the product code is shown as the description instead.
            If v_ActDescr = "" Then
                SetCellValue(ug2, l_intRow, m_DescriptionCol, v_ProdCode)
            End If
            FillLeftSideNames(l_intRow)


        End If

    End Sub
	
    ''' <summary>
    ''' The range runs from the start date to start + (column count - 1 - m_FirstDayCol) days; with
    ''' 12 columns and m_FirstDayCol = 5 it covers 7 days. An assignment qualifies when it overlaps
    ''' that range: it starts on or before the end and ends on or after the start.
    ''' </summary>
    Public Sub AddGridRowsFromResourceTable(ByRef r_strRowInfo As String)
        Dim l_strStartDate As String
        Dim l_strEndDate As String
        Dim l_strSQL As String
        Dim l_rsData As CommonDBLayer.Arrayset
        Dim l_strOrderBy As String
        Dim l_intCommaPos As Integer

        l_strStartDate = Format$(dtmStartDate.Value, "d")
        l_strEndDate = DateAdd(DateInterval.Day, GetNumberOfColumns(ug2) - 1 - m_FirstDayCol, CDate(dtmStartDate.Text))
        l_strEndDate = Format$(CDate(l_strEndDate), "d")

        l_strSQL = "SELECT RESULTS_PROJECTRESOURCES.ASSIGNEDTO AS ResAssign, " & _
               "RESULTS_PROJECTRESOURCES.ProductCode AS ResProdCode, " & _
               "RESULTS_PROJECTRESOURCES.CATEGORYCODE AS ResProject, " & _
               "RESULTS_PROJECTRESOURCES.STARTDATE AS ResStart, " & _
               "RESULTS_PROJECTRESOURCES.REMARKS AS ResEnd, " & _
               "RESULTS_PROJECTRESOURCES.ActivityType AS ResActivity, " & _
               "Lookup_ActivityTypes.Description AS ActDescr, " & _
                "Results_Projects.CONTACTID, Results_Contacts.DisplayName"
        l_strSQL = l_strSQL & ", Results_ProjectResources.QBI_WageType "
        l_strSQL = l_strSQL & "FROM ((RESULTS_PROJECTRESOURCES LEFT JOIN Results_Projects " & _
                                  "ON RESULTS_PROJECTRESOURCES.CATEGORYCODE = Results_Projects.CODE) " & _
                                  "LEFT JOIN Lookup_ActivityTypes ON RESULTS_PROJECTRESOURCES.ActivityType = Lookup_ActivityTypes.CODE) " & _
                                  "LEFT JOIN Results_Contacts ON Results_Projects.CONTACTID = Results_Contacts.CONTACTID "
        l_strSQL = l_strSQL & " WHERE "
        l_strSQL = l_strSQL & "RESULTS_PROJECTRESOURCES.AssignedTo = '" & Replace(GetComboBoxValue(cboEmployeeName), "'", "''") & "' AND "
        l_strSQL = l_strSQL & "StartDate <= " & SWUtilities.SQLDate(Program.Sys.DB_Type, l_strEndDate, Nothing) & " AND "
        l_strSQL = l_strSQL & "EndDate >= " & SWUtilities.SQLDate(Program.Sys.DB_Type, l_strStartDate, Nothing)
        If Len(Trim(txtOnlyContact.Text)) > 0 Then
            ' The contact filter goes through Val, so non-numeric text becomes 0; the project
            ' filter has its quotes doubled.
            l_strSQL = l_strSQL & " AND ContactID = " & Val(Trim(txtOnlyContact.Text)) & " "
        End If
        If Len(Trim(txtOnlyProject.Text)) > 0 Then
            l_strSQL = l_strSQL & " AND CategoryCode = '" & Replace(Trim(txtOnlyProject.Text), "'", "''") & "' "
        End If


        l_strOrderBy = LoadSortOrder()
        l_strOrderBy = UCase(l_strOrderBy)
        If Len(l_strOrderBy) > 0 Then
            ' InStr gives the position of the 11-character "PRODUCTCODE", and +10 is its last
            ' character, so the ORDER BY is cut right after it. For "PROJECT, PRODUCTCODE,
            ' ACTIVITY" the position is 10 and 20 characters are kept. When PRODUCTCODE is not
            ' present, InStr returns 0 and the first 10 characters are used.
            l_intCommaPos = InStr(l_strOrderBy, "PRODUCTCODE") + 10
            l_strSQL = l_strSQL & " Order By " & Strings.Left(l_strOrderBy, l_intCommaPos)
        End If


        Program.CommonDB.OpenArraySet(l_strSQL, l_rsData)
        Do While Not l_rsData.EOF
            ' Records with the same key collapse into one grid row through r_strRowInfo.
            AddAndPopopulateGridLine(r_strRowInfo, l_rsData.Fields("ContactID").Value, _
                    l_rsData.Fields("ResProject").Value, l_rsData.Fields("ResProdCode").Value, _
                    l_rsData.Fields("ResActivity").Value, l_rsData.Fields("ActDescr").Value, _
                    l_rsData.Fields("QBI_WageType").Value)

            l_rsData.MoveNext()
        Loop

    End Sub
	
    ''' <summary>
    ''' Appends an empty data row, colours it, makes room for it in m_udt_CellInfo and restores the
    ''' cell that was active beforehand.
    ''' </summary>
    Public Sub AddRowForDataEntry(Optional ByVal v_blnLoading As Boolean = False)

      Dim l_intCol As Integer
      Dim l_intLastActiveRow As Integer = -1, l_intLastActiveCol As Integer
      Dim l_intRow As Integer
      Dim r_blnIsDateInTheFuture As Boolean
      Dim l_intTempCol As Integer
      
      If Not ug2.ActiveCell Is Nothing Then
         l_intLastActiveRow = ug2.ActiveCell.Row.Index
         l_intLastActiveCol = ug2.ActiveCell.Column.Index
      End If

        'Add a row to the grid
        Dim l_datarow As System.Data.DataRow
        l_datarow = m_dataTable.NewRow()
        m_dataTable.Rows.Add(l_datarow)

        ' Messages are pumped so the grid shows the new data row before it is indexed below.
        MyDoEvents()


        'get row
        l_intRow = m_dataTable.Rows.Count - 1

        'color background
        For l_intCol = 0 To GetNumberOfColumns(ug2) - 1
            ug2.Rows(l_intRow).Cells(l_intCol).Appearance.BackColor = System.Drawing.Color.White
            ug2.Rows(l_intRow).Cells(l_intCol).Appearance.ForeColor = System.Drawing.Color.Black
        Next

        ug2.Rows(l_intRow).Cells("Totals").Appearance.BackColor = c_TotalColor
        ug2.Rows(l_intRow).Cells("Totals").Appearance.ForeColor = System.Drawing.Color.Black

        'expand cellinfo matrix
        If UBound(m_udt_CellInfo, 2) < l_intRow Then
            ' ReDim Preserve may change only the last dimension, so rows grow with 10 spare slots,
            ' e.g. UBound 9 and row 10 grows to 20.
            ReDim Preserve m_udt_CellInfo(0 To UBound(m_udt_CellInfo, 1), 0 To l_intRow + 10)
        End If

        'initialize left side fields		
        If v_blnLoading Or r_blnIsDateInTheFuture Then
            ' Every column left of Totals gets data state 1 for the new row.
            For l_intTempCol = 0 To ug2.DisplayLayout.Bands(0).Columns("Totals").Index - 1
                m_udt_CellInfo(l_intTempCol, l_intRow).intDataState = 1
                If r_blnIsDateInTheFuture Then
                    ug2.Rows(l_intRow).Cells(l_intTempCol).Appearance.ForeColor = c_TextColorReadOnly
                End If
            Next
        End If


        If l_intLastActiveRow >= 0 Then
            ug2.ActiveCell = ug2.Rows(l_intLastActiveRow).Cells(l_intLastActiveCol)
        End If

    End Sub ' AddRowsforDataEntry
    
    ''' <summary>
    ''' The total row's day cell holds text: the rounded sum, m_strTotalSeperator, then the last
    ''' character of the column index. For column 12 with 5.5 already present and an amount of 2 it
    ''' becomes "7.5", a line feed and a quote, then "2". The entered row's Totals cell and the
    ''' total row's Totals cell both get the same amount added.
    ''' </summary>
    Public Sub AddToTotal(ByVal v_sngAmount As Object, ByRef r_intTotalRow As Object, _
            ByRef r_intRow As Object, ByRef r_intCol As Object)

        Dim l_sngValue As Single
        Dim l_strTotal As String

        l_sngValue = NullZ(ug2.Rows(r_intTotalRow).Cells.Item(r_intCol).value) + v_sngAmount
        l_strTotal = TSRound(l_sngValue) & m_strTotalSeperator & Strings.Right(Trim$(r_intCol), 1)
        ug2.Rows(r_intTotalRow).Cells(r_intCol).value = l_strTotal

        ug2.Rows(r_intRow).Cells(m_TotalCol).value = TSRound(NullZ(ug2.Rows(r_intRow).Cells(m_TotalCol).value) + v_sngAmount)
        'add to the row total
        ug2.Rows(r_intTotalRow).Cells(m_TotalCol).value = TSRound(NullZ(ug2.Rows(r_intTotalRow).Cells(m_TotalCol).value) + v_sngAmount)
        MyDoEvents()

        ' check the row that the total row is in
        If Not IsAllEmployeesSelected() Then
            ' The 24-hour warning applies only to a single selected employee and only when hours
            ' are being added.
            If v_sngAmount > 0 And NullZ(ug2.Rows(r_intTotalRow).Cells.Item(r_intCol).value) > 24 Then
                l_strTotal = "Date in column " & r_intCol
                MsgBox("Warning -- the day's total hours for " & l_strTotal & " exceeds 24 Hours.")
            End If
        End If
    End Sub ' AddToTotal

    ''' <summary>
    ''' Stamps the current user and the present time as approver on every activity matching
    ''' m_strGridWhere, the filter of the grid's current contents.
    ''' </summary>
    Public Sub ApproveAllActivities()
        Dim l_strSQL As String
        l_strSQL = "Update Results_Activities Set "
        l_strSQL = l_strSQL & "TSApprovedBy = '" & Replace(Program.Security.ProperUserID, "'", "''") & "', "
        l_strSQL = l_strSQL & "TSApprovedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Nothing) & " "
        l_strSQL = l_strSQL & "WHERE " & m_strGridWhere
        Program.CommonDB.ExecuteSQL(l_strSQL)
        MsgBox("Timesheet approved")

    End Sub ' ApproveAllActivities
	
    Public Function CanUserOverrideLocks() As Boolean
        ' The result is whatever ValidUser returns for the "Acti&vity / Service Types" item.
        CanUserOverrideLocks = Program.Security.ValidUser("Acti&vity / Service Types", False)
    End Function
	
	
    Private Sub cboActivity_ClickEvent(ByVal uniqueID As Object)
        'Call to ensure new row has been added to grid if necessary
        If 0 + Len(cboActivity.Text) = 0 Then
            Exit Sub
        End If
        MakeTSRowAvailable()

    End Sub

    Private Sub cboActivity_KeyDownEvent(ByVal eventSender As System.Object, ByRef eventArgs As System.Windows.Forms.KeyEventArgs)
        ' Tab and Enter move one cell right and the Left arrow moves one cell left; other keys are
        ' ignored here.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Tab OrElse eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then

            MoveToNextCell("Right")

        ElseIf eventArgs.KeyCode = System.Windows.Forms.Keys.Left Then
            MoveToNextCell("Left")


        End If
    End Sub

    Private Sub cboActivity_KeyPressEvent(ByVal uniqueID As Object, ByVal keyascii As Integer)
        'Do manual uppercase
        If keyascii = System.Windows.Forms.Keys.Tab OrElse keyascii = System.Windows.Forms.Keys.Return Then 'this prevents the tab from causingthe 9 and 13 characteristic sounds 
            keyascii = 0
        ElseIf keyascii = System.Windows.Forms.Keys.Escape Then 'Escape
            ' Escape reloads txtHours from the grid cell the overlay control currently sits on.
            txtHours.Text = GetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol)
        End If
        ' Lower-case letters are shifted by Asc("a") - Asc("A"), which is 32, so "a" (97) becomes
        ' "A" (65).
        If keyascii >= Asc("a") And keyascii <= Asc("z") Then
            keyascii = keyascii - (Asc("a") - Asc("A"))
        End If

    End Sub

End Class
