' Loads a contact's billable activities for a date range into a grid and, for the rows left
' selected, appends invoice detail lines to the invoice identified by InvoiceID. The caller sets
' the public fields before the form loads. Load picks a default date range and builds the grid
' columns. In AutoBill mode, Load also runs the load and process buttons itself. cmdLoadActivities
' fills m_arsActivities and LoadGrid copies it into m_dataTable, one row per record in the same
' order. ProcessActivities relies on that positional pairing to reach each selected record, then
' writes detail lines, marks activities billed and queues each new line through
' SWResults.SaveOrdersDetail.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Infragistics.Win.UltraWinGrid
Imports CommonDBLayer

Friend Class TimeBillingForm
	Inherits System.Windows.Forms.Form
    '+ GENERAL DECLARATIONS SECTION...
    Public AutoBill As Boolean
    ''' <summary>
    ''' When True, Load pre-checks chkRollDups, so ProcessActivities ends by calling
    ''' SWResults.RollUpAnInvoice.
    ''' </summary>
    Public Rollup As Boolean
    ''' <summary>
    ''' Changes the Select column from a Boolean checkbox to a hidden string column and leaves it
    ''' unset in LoadGrid. Under AutoBill it also skips processing and disables the filter and
    ''' action controls, so the form only shows what would be billed.
    ''' </summary>
    Public ViewOnly As Boolean
    ''' <summary>
    ''' When True, the activity query always filters on CategoryCode = ProjectCode, even when
    ''' ProjectCode is empty.
    ''' </summary>
    Public InvoicePerProject As Boolean
    ''' <summary>
    ''' Percentage, not a fraction: 10 means ten percent off each activity line's unit price.
    ''' </summary>
    Public DiscountRate As Double
    ''' <summary>
    ''' Percentage applied to taxable lines. In UK configuration ProcessActivities overwrites it per
    ''' product from the VAT code, and the new value carries over to the rows that follow.
    ''' </summary>
    Public TaxRate As Double
    ''' <summary>
    ''' EndDate, StartDate and OnlyCompleted are copied into the filter controls only when AutoBill
    ''' is set.
    ''' </summary>
    Public EndDate As Date
    ''' <summary>
    ''' Cast directly to CheckState, so 0 leaves chkOnlyComplete unchecked and 1 checks it.
    ''' </summary>
    Public OnlyCompleted As Integer
    Public ContactID As Integer
    ''' <summary>
    ''' Invoice that receives the new detail lines and whose ID is written to each billed activity's
    ''' BilledInvoiceID.
    ''' </summary>
    Public InvoiceID As Integer
    Public StartDate As Date
    ''' <summary>
    ''' When greater than zero, the load query selects just this ActivityID and ignores all date,
    ''' completion, billed and project filters.
    ''' </summary>
    Public m_intOnlyThisActivityID As Integer
    Public m_intInvoiceID As Integer
    Public ProjectCode As String
    '+ End specs!

    Private m_arsActivities As Arrayset
    ''' <summary>
    ''' Backing table for ug2. Its row index is the record position in m_arsActivities.
    ''' </summary>
    Private m_dataTable As New DataTable("ImportData")
    Private m_blnNoEvents As Boolean

    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the activity query from the form controls and public fields, then fills the grid.
    ''' With the default filters, only activities overlapping the chosen range and not yet billed
    ''' are returned.
    ''' </summary>
    Private Sub cmdLoadActivities_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadActivities.Click
        Dim l_strSQL As String
        ' An activity qualifies if it starts on or before the end date and ends after the start
        ' date, so activities that straddle either boundary are included.
        l_strSQL = "SELECT * FROM Results_Activities WHERE ContactID = " & ContactID & " AND BillableActivity = 'Y' AND StartDate <= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmEndDate.Value, Nothing) & " AND EndDateTime > " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmStartDate.Value, Nothing)
        ' CheckState is tested as a number, so both Checked and Indeterminate add the Completed
        ' filter.
        If chkOnlyComplete.CheckState Then l_strSQL = l_strSQL & " AND Completed = 'Y' "
        ' Already-billed activities are excluded unless the box is fully checked. Both 0 and NULL
        ' count as unbilled.
        If chkIncBilled.CheckState <> CheckState.Checked Then l_strSQL = l_strSQL & " AND (BilledInvoiceID = 0 OR BilledInvoiceID IS NULL)"
        If Len(ProjectCode) > 0 Or InvoicePerProject = True Then l_strSQL = l_strSQL & " AND CategoryCode = '" & SWUtilities.ApostropheConvert(ProjectCode) & "'"
        l_strSQL = l_strSQL & " ORDER BY StartDateTime"
        ' This replaces the whole statement built above, including the ORDER BY, rather than
        ' adding to it.
        If m_intOnlyThisActivityID > 0 Then l_strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & m_intOnlyThisActivityID
        ' If OpenArraySet returns False, nothing is shown and the grid keeps its previous
        ' contents.
        If Program.CommonDB.OpenArraySet(l_strSQL, m_arsActivities) Then
            If m_arsActivities.IsEmptySet() Then
                MsgBox("No Activities found during requested time period.", MsgBoxStyle.Exclamation, "Results")
            Else
                LoadGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Processing needs a prior successful load, because ProcessActivities positions
    ''' m_arsActivities from the grid rows.
    ''' </summary>
    Private Sub cmdProcess_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        If m_arsActivities Is Nothing Then
            MsgBox("Activities have not yet been loaded.", MsgBoxStyle.Exclamation, "Results")
        Else
            If m_arsActivities.IsEmptySet Then
                MsgBox("No Activities to process.", MsgBoxStyle.Exclamation, "Results")
            Else
                ProcessActivities()
            End If
        End If
    End Sub
    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub
    ''' <summary>
    ''' Creates a Results_Products row for a product code that has none, so billing can continue.
    ''' The description comes from the matching Lookup_ActivityTypes row when there is one,
    ''' otherwise from v_strDefaultDesc. Returns the insert's result, or False if the lookup query
    ''' itself fails.
    ''' </summary>
    Private Function TimeBillingForm_AddMissingProduct(ByVal v_strProductCode As String, ByVal v_strDefaultDesc As String) As Boolean
        Dim l_strSQL As String
        Dim l_ars_product As Arrayset = Nothing

        l_strSQL = "SELECT Description FROM Lookup_ActivityTypes WHERE Code = '" & SWUtilities.ApostropheConvert(v_strProductCode) & "'"
        If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_product) Then
            If Not l_ars_product.IsEmptySet() Then v_strDefaultDesc = l_ars_product.Fields("Description").Value

            ' The new product gets price 0 and Taxable 'N', so an activity billed through it is
            ' priced at zero unless its OverrideProductPrice is 'Y'.
            l_strSQL = "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & SWUtilities.ApostropheConvert(v_strProductCode) & "', '" & SWUtilities.ApostropheConvert(v_strDefaultDesc) & "', 0, 'N', '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ", '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ")"
            Return Program.CommonDB.ExecuteSQL(l_strSQL)
        Else
            Return False
        End If
    End Function

    Private Sub TimeBillingForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Defines the grid's columns and layout. It must run only once per form: Clear removes rows
    ''' but not columns, so adding the same column names again would raise an error.
    ''' </summary>
    Private Sub InitGrid()
        Dim lngWidth As Integer
        Dim lngHalfWidth As Integer
        On Error GoTo bye

        m_dataTable.Clear()
        With m_dataTable.Columns
            If ViewOnly = True Then
                ' In view-only mode the selection column is a plain string and is hidden below, so
                ' no checkbox is offered.
                .Add(New DataColumn("Select", GetType(System.String)))
            Else
                .Add(New DataColumn("Select", GetType(System.Boolean)))
            End If
            .Add(New DataColumn("Completed", GetType(System.Boolean)))
            .Add(New DataColumn("ActType", GetType(System.String)))
            .Add(New DataColumn("Duration", GetType(System.Single)))
            .Add(New DataColumn("Bill", GetType(System.Single)))
            .Add(New DataColumn("Product", GetType(System.Single)))
            .Add(New DataColumn("StartDate", GetType(System.String)))
            .Add(New DataColumn("StartTime", GetType(System.String)))
            .Add(New DataColumn("Project", GetType(System.String)))
            .Add(New DataColumn("Description", GetType(System.String)))
            .Add(New DataColumn("AssignedTo", GetType(System.String)))
        End With

        ' Setup column properties...
        ug2.DataSource = m_dataTable ' Set DataSource 

        With ug2.DisplayLayout.Bands.Item(0) ' Set column properties...
            .Columns.Item("Select").Header.Caption = "Select"
            .Columns.Item("Completed").Header.Caption = "Done?"
            .Columns.Item("ActType").Header.Caption = "Activity Type"
            .Columns.Item("Duration").Header.Caption = "Dur."
            .Columns.Item("Product").Header.Caption = "Prdct"
            .Columns.Item("StartDate").Header.Caption = "Start Date"
            .Columns.Item("StartTime").Header.Caption = "Time"
            .Columns.Item("AssignedTo").Header.Caption = "Assigned To"
        End With

        With ug2.DisplayLayout.Bands.Item(0)
            ' Every width is a multiple of column 0's default width, read before Select is
            ' resized. For a default of 100, Select and Completed get 45, ActType 175 and
            ' Description 410.
            lngWidth = .Columns(0).Width
            lngHalfWidth = lngWidth * 0.45
            .Columns.Item("Select").Width = lngHalfWidth
            .Columns.Item("Completed").Width = lngHalfWidth
            .Columns.Item("ActType").Width = lngWidth * 1.75
            .Columns.Item("Duration").Width = lngWidth * 0.5
            .Columns.Item("Bill").Width = lngWidth * 0.5
            .Columns.Item("Product").Width = lngWidth * 0.5
            .Columns.Item("StartDate").Width = lngWidth * 1
            .Columns.Item("StartTime").Width = lngWidth * 0.8
            .Columns.Item("Project").Width = lngWidth * 1.2
            .Columns.Item("Description").Width = lngWidth * 4.1
            .Columns.Item("AssignedTo").Width = lngWidth * 1.85
        End With

        ' Setup grid properties...
        ug2.DisplayLayout.Override.AllowColSwapping = AllowColSwapping.NotAllowed
        ' A band-level Default defers to the layout-level setting, so column swapping stays
        ' disallowed.
        ug2.DisplayLayout.Bands(0).Override.AllowColSwapping = AllowColSwapping.Default

        ug2.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed
        ug2.DisplayLayout.Bands(0).Override.AllowColMoving = AllowColMoving.NotAllowed
        ug2.DisplayLayout.Bands(0).Override.AllowGroupMoving = AllowGroupMoving.Default
        ug2.DisplayLayout.Bands(0).Override.AllowGroupSwapping = AllowGroupSwapping.Default

        ' Set user interface for cells...
        ug2.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortSingle

        QBIMain.MyDoEvents()

        ug2.DisplayLayout.Override.CellClickAction = CellClickAction.CellSelect
        If Not ViewOnly Then
            ' Only the Select cells are editable by clicking; the other cells can be selected but
            ' are edited nowhere in this form.
            ug2.DisplayLayout.Bands(0).Columns("Select").CellActivation = Activation.AllowEdit
            ug2.DisplayLayout.Bands(0).Columns("Select").CellClickAction = CellClickAction.Edit
        Else
            ug2.DisplayLayout.Bands(0).Columns("Select").Hidden = True
        End If

        Exit Sub
' Resume Next reports the failing step and carries on with the next setting, so one bad property
' does not leave the rest of the grid unconfigured.
bye:
        MsgBox("Error in Time Bill Init Grid: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' F1 opens the same help as the title-bar help button. Load sets KeyPreview, so the form sees
    ''' the key before the focused control does.
    ''' </summary>
    Private Sub TimeBillingForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets the default date range, builds the grid and, under AutoBill, runs load and process
    ''' without user input. The public fields must already be set when the form loads.
    ''' </summary>
    Private Sub TimeBillingForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim dtmDate As Date
        On Error GoTo bye

        Me.KeyPreview = True
        If Rollup Then chkRollDups.CheckState = CheckState.Checked
        ' From day 10 onward the default range is the current month; before day 10 it is the whole
        ' previous month. Either way, the end is the first of the following month minus one day.
        ' For example, on the 15th of April the range is 1 to 30 April; on the 5th it is 1 to 31
        ' March.
        If VB.Day(VB.Today) >= 10 Then
            dtmDate = VB.DateSerial(VB.Year(VB.Today), VB.Month(VB.Today), 1)
            dtmStartDate.Value = dtmDate
            dtmEndDate.Value = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, VB.DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, dtmDate))
        Else
            dtmDate = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Month, -1, VB.Today)
            dtmDate = VB.DateSerial(VB.Year(dtmDate), VB.Month(dtmDate), 1)
            dtmStartDate.Value = dtmDate
            dtmEndDate.Value = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, VB.DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, dtmDate))
        End If
        InitGrid()
        lblDescribeBillingProcess.Text = "You have clicked the 'Load Billable Activities' button. Before proceeding, please read the following notice:" & vbNewLine & " " & vbNewLine & "This feature will automatically append to this invoice any Activities that are found to be associated " & vbNewLine & "with the current Contact record and are flagged as Billable but have not been marked as previously billed." & vbNewLine & " " & vbNewLine & "The system will then automatically update any appended activity records with the current invoice number," & vbNewLine & "effectively linking the records to this invoice -- flagging them as Billed (to prevent future duplicate billings.)" & vbNewLine & " " & vbNewLine & vbNewLine & "WARNING: This feature cannot be automatically reversed -- Make sure that you wish to proceed."
        ' AutoBill replaces the computed defaults with the caller's StartDate, EndDate and
        ' OnlyCompleted. It forces already-billed activities out before loading.
        If AutoBill Then
            chkOnlyComplete.CheckState = CType(OnlyCompleted, System.Windows.Forms.CheckState)
            dtmStartDate.Value = StartDate
            dtmEndDate.Value = EndDate
            chkIncBilled.CheckState = System.Windows.Forms.CheckState.Unchecked
            cmdLoadActivities_ClickEvent(cmdLoadActivities, New System.EventArgs())
            ' DoEvents lets the grid repaint between the automated steps.
            System.Windows.Forms.Application.DoEvents()
            If Not ViewOnly Then
                ' Without ViewOnly, every loaded row is processed, because LoadGrid sets Select to
                ' True on each. The form then closes itself.
                cmdProcess_ClickEvent(cmdProcess, New System.EventArgs())
                System.Windows.Forms.Application.DoEvents()
                Me.Close()
            Else
                cmdLoadActivities.Enabled = False
                cmdProcess.Enabled = False
                dtmEndDate.Enabled = False
                dtmStartDate.Enabled = False
                chkIncBilled.Enabled = False
                chkOnlyComplete.Enabled = False
            End If
        End If

        Exit Sub
' Unlike the grid routines there is no Resume here, so an error ends Load after the message.
bye:
        MsgBox("Error in time billing load: " & Err.Description)
    End Sub
    ''' <summary>
    ''' Rebuilds m_dataTable from m_arsActivities, one row per record in record order.
    ''' ProcessActivities depends on that order to map a grid row back to its record.
    ''' </summary>
    Private Sub LoadGrid()
        Dim datRow As DataRow
        ' With Resume Next below, a field that fails to convert leaves its cell empty but the row
        ' is still added, so rows and records stay paired by position.
        On Error GoTo bye

        With m_dataTable
            .Rows.Clear()
            m_arsActivities.MoveFirst()
            Do While Not m_arsActivities.EOF
                datRow = m_dataTable.NewRow
                If Not ViewOnly Then
                    ' Every loaded activity starts selected, so processing bills all of them
                    ' unless the user clears some boxes.
                    datRow.Item("Select") = True
                End If
                ' Completed is matched case-insensitively, so 'y' and 'Y' both show as done.
                datRow.Item("Completed") = (VB.UCase(m_arsActivities.Fields("Completed").Value) = "Y")
                datRow.Item("ActType") = m_arsActivities.Fields("ProductCode").Value
                ' Durationtotal is taken as minutes and shown in hours to two places: 90 becomes
                ' 1.5 and 100 becomes 1.67. A non-numeric or null value shows 0.
                If IsNumeric(m_arsActivities.Fields("Durationtotal").Value) Then
                    datRow.Item("Duration") = SWUtilities.Round(m_arsActivities.Fields("Durationtotal").Value / 60, 2)
                Else
                    datRow.Item("Duration") = 0
                End If
                datRow.Item("Bill") = m_arsActivities.Fields("BillQuantity").Value
                datRow.Item("Product") = m_arsActivities.Fields("ProductsCount").Value
                datRow.Item("StartDate") = VB6.Format(m_arsActivities.Fields("StartDate").Value, "Short Date")
                datRow.Item("StartTime") = m_arsActivities.Fields("StartTime").Value
                datRow.Item("Project") = m_arsActivities.Fields("CategoryCode").Value
                datRow.Item("Description") = m_arsActivities.Fields("Description").Value
                datRow.Item("AssignedTo") = m_arsActivities.Fields("AssignedTo").Value

                m_dataTable.Rows.Add(datRow)
                m_arsActivities.MoveNext()
            Loop
        End With
        ug2.DataSource = m_dataTable
        Exit Sub
bye:
        MsgBox("Error in Time Bill Load Grid: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' For each selected grid row, writes one invoice detail line for the activity, marks the
    ''' activity billed, and copies its activity products onto the invoice. New lines are numbered
    ''' after any existing detail. The routine ends with an optional roll-up and a refresh of the
    ''' grid.
    ''' </summary>
    Private Sub ProcessActivities()
        Dim l_strSQL As String
        Dim l_ars_product As Arrayset = Nothing
        Dim l_ars_lastdetail As Arrayset = Nothing
        Dim l_dbl_price As Double
        Dim l_str_taxable As String
        Dim l_dbl_cost As Double
        Dim l_str_uofm As String
        Dim l_dbl_weight As Double
        Dim l_str_trackqty As String
        Dim l_lng_ordersdetailid As Integer
        Dim l_ars_before As Arrayset = Nothing
        Dim l_int_rows As Short
        Dim l_dbl_qty As Double
        Dim l_dbl_totalprice As Double
        Dim l_int_createdseq As Integer
        Dim l_int_processed As Short
        Dim l_int_article As Integer
        ' Stays -1 when no existing detail row is found; otherwise it holds the highest
        ' PrintSequence already on the invoice and is handed to RollUpAnInvoice.
        Dim l_int_rollups As Integer = -1
        Dim l_str_bnotes As String
        Dim l_str_dnotes As String
        Dim l_state As String
        Dim l_dbl_fp As Integer
        Dim l_ars_detailproducts As Arrayset = Nothing

        l_dbl_fp = 0
        l_int_createdseq = 0

        ' See if any detail exists...
        l_strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM Results_OrdersDetail WHERE ContactID = " & ContactID & " AND InvoiceID = " & InvoiceID
        If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_before) Then
            If Not l_ars_before.IsEmptySet() Then
                ' New activity lines continue from the current maximum in steps of 10: with a
                ' maximum of 30, the next two lines get 40 and 50.
                l_int_createdseq = CInt(l_ars_before("MaxOfPrintSequence").Value)
                l_int_rollups = l_int_createdseq
            End If
        End If

        ' Begin adding Activities to the invoice.
        For l_int_rows = 0 To ug2.Rows.Count - 1
            l_int_article = 0
            ' The cell value is used directly as the condition, so only True selections are
            ' billed.
            If ug2.Rows(l_int_rows).Cells("Select").Value Then
                ' The grid row's ListIndex, its position in m_dataTable, is used as record position
                ' in m_arsActivities. LoadGrid added the table rows in load order, one per record from
                ' MoveFirst, so sorting the grid does not break the pairing.
                m_arsActivities.Move(ug2.Rows(l_int_rows).ListIndex, 0)
                ' Counts rows attempted, whether or not their insert later succeeds.
                l_int_processed = l_int_processed + 1
                ' A non-empty code returned here replaces ProductCode in the loaded record. The
                ' product lookup, the insert and the QtyUnbilled update below then use the
                ' replacement.
                l_state = SWResults.SetActivityProductFromActivityType(m_arsActivities("ActivityID").value, False)
                If Not l_state = "" Then
                    m_arsActivities.Fields("ProductCode").Value = l_state
                End If

                With m_arsActivities
                    ' Runs at most once per call: the first selected activity with an AssociateID
                    ' above zero sets the invoice's ShipToAssociateID. The nonzero l_dbl_fp then
                    ' blocks further updates.
                    If Program.isZalraLio And l_dbl_fp = 0 Then
                        If .Fields("AssociateID").value > 0 Then
                            l_dbl_fp = .Fields("AssociateID").value
                            l_strSQL = "Update Results_Orders set ShipToAssociateID = " & l_dbl_fp
                            l_strSQL = l_strSQL & " Where InvoiceID = " & InvoiceID
                            Program.CommonDB.ExecuteSQL(l_strSQL)
                        End If
                    End If
                    ' These defaults apply when the product query fails. The line is then billed
                    ' at zero price, untaxed, with no unit of measure or weight.
                    l_str_taxable = "N"
                    l_dbl_price = 0
                    l_str_uofm = ""
                    l_dbl_weight = 0
                    l_str_trackqty = "N"
                    l_dbl_cost = 0
                    l_strSQL = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(m_arsActivities.Fields("ProductCode").Value) & "'"
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_product) Then
                        If l_ars_product.IsEmptySet() Then
                            ' Refresh re-runs the product query so the row just inserted by
                            ' TimeBillingForm_AddMissingProduct is read below.
                            If TimeBillingForm_AddMissingProduct(m_arsActivities.Fields("ProductCode").Value, m_arsActivities.Fields("Description").Value) Then l_ars_product.Refresh()
                        End If
                        If Not l_ars_product.IsEmptySet() Then
                            l_str_taxable = l_ars_product("Taxable").Value
                            ' In UK configuration every line is taxable and uses the contact's VAT
                            ' code override. The form-wide TaxRate becomes that code's percentage:
                            ' a fraction of 0.2 gives 20.
                            If Program.Sys.Configuration.Country = "UK" Then
                                l_str_taxable = "Y"
                                l_ars_product("VATCode").value = SWResults.ContactVATCodeOverride(ContactID, l_ars_product("VATCode").value)
                                TaxRate = QBIGlobals.GetVATPct(True, l_ars_product("VATCode").value) * 100
                            End If
                            ' An activity with OverrideProductPrice 'Y' bills its own
                            ' BillUnitPrice. Otherwise the price comes from QBIDAO.GetPrice for
                            ' this contact, with the product's list price passed in.
                            If m_arsActivities("OverrideProductPrice").value = "Y" Then
                                l_dbl_price = SWUtilities.NumericCheck(m_arsActivities.Fields("BillUnitPrice").Value)
                            Else
                                l_dbl_price = SWUtilities.NumericCheck(QBIDAO.GetPrice(ContactID, m_arsActivities.Fields("ProductCode").Value, l_ars_product.Fields("Price").Value))
                            End If
                            l_dbl_cost = SWUtilities.NumericCheck(l_ars_product.Fields("Cost").Value)
                            l_str_uofm = "" & l_ars_product.Fields("UnitOfMeasure").Value
                            l_dbl_weight = SWUtilities.NumericCheck(l_ars_product.Fields("Weight").Value)
                            l_str_trackqty = l_ars_product.Fields("TrackQtyOnHand").Value
                        End If
                    End If
                    l_int_createdseq = l_int_createdseq + 10
                    l_lng_ordersdetailid = SWUtilities.NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
                    l_dbl_qty = SWUtilities.NumericCheck(.Fields("BillQuantity").Value)
                    ' Discount is taken off the unit price before multiplying by quantity, then
                    ' rounded to cents. For quantity 1.5, price 80 and DiscountRate 10: 1.5 × (80
                    ' − 8) = 108.00.
                    l_dbl_totalprice = SWUtilities.Round(l_dbl_qty * (l_dbl_price - (l_dbl_price * (DiscountRate * 0.01))), 2)
                    l_str_bnotes = .Fields("Notes").Value
                    l_str_dnotes = .Fields("Description").Value
                    ' When Program.isSYNOLIA is set and the activity has notes, the notes are
                    ' appended to the line description after " - Resolution: ". Remarks is then
                    ' left empty.
                    If Program.isSYNOLIA And Len(Trim(l_str_bnotes)) > 0 Then
                        l_str_bnotes = ""
                        l_str_dnotes = l_str_dnotes & " - Resolution: " & .Fields("Notes").value
                    End If
                    l_strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, CategoryCode, ProductCode, PrintSequence,"
                    l_strSQL = l_strSQL & " OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS, DiscountRate, TotalPrice, Taxable,"
                    l_strSQL = l_strSQL & " TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, VATCode, AddedBy, AddedOn, UpdatedBy, UpdatedOn, Remarks) "
                    l_strSQL = l_strSQL & "VALUES (" & l_lng_ordersdetailid & ", " & ContactID & ", " & InvoiceID & ", " & .Fields("ActivityID").Value & ", " & WinAPIUtilities.SQLString(.Fields("CategoryCode").Value) & ", " & WinAPIUtilities.SQLString(.Fields("ProductCode").Value) & ", " & l_int_createdseq
                    l_strSQL = l_strSQL & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, .Fields("StartDate").Value, Nothing) & ", " & WinAPIUtilities.SQLString(l_str_dnotes) & ", " & l_dbl_qty & ", " & l_dbl_qty & ", " & l_dbl_price & ", " & l_dbl_cost & ", " & DiscountRate & ", " & l_dbl_totalprice & ", " & WinAPIUtilities.SQLString(l_str_taxable) & ", "
                    ' Tax is stored per line to four places and only for taxable lines: 108.00 at
                    ' a TaxRate of 20 gives 21.6.
                    l_strSQL = l_strSQL & IIf(l_str_taxable = "Y", SWUtilities.Round(l_dbl_totalprice * (TaxRate * 0.01), 4), 0)
                    l_strSQL = l_strSQL & ", " & WinAPIUtilities.SQLString(l_str_uofm) & ", " & SWUtilities.Round(l_dbl_weight * l_dbl_qty, 2) & ", " & WinAPIUtilities.SQLString(.Fields("assignedto").Value) & ", " & WinAPIUtilities.SQLString(l_ars_product.Fields("VATCode").Value) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ", " & WinAPIUtilities.SQLString(l_str_bnotes) & ")"
                    ' The follow-up updates run only after a successful insert. If the insert
                    ' fails, the activity keeps no BilledInvoiceID and will be offered again on
                    ' the next load.
                    If Program.CommonDB.ExecuteSQL(l_strSQL) Then
                        l_strSQL = "UPDATE Results_Activities SET BilledInvoiceID = " & InvoiceID & " WHERE ActivityID = " & .Fields("ActivityID").Value
                        Program.CommonDB.ExecuteSQL(l_strSQL)

                        ' Un-reserve any activity products...
                        l_strSQL = "UPDATE Results_Products SET QtyUnbilled = ( QtyUnbilled - " & l_dbl_qty & ") WHERE ProductCode = '" & SWUtilities.ApostropheConvert(m_arsActivities.Fields("ProductCode").Value) & "'"
                        Program.CommonDB.ExecuteSQL(l_strSQL)

                        ' Append to the queue
                        l_strSQL = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, FromSalesOrdersDetailID, " & " 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, " & "TotalPrice, 0 as Dbl_OldTotalPrice, " & "TaxAmount, 0 AS Dbl_OldTaxAmount, '" & l_str_trackqty & "' AS Str_TrackQty " & "FROM Results_OrdersDetail WHERE OrdersDetailID = " & l_lng_ordersdetailid
                        If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_lastdetail) Then
                            If Not l_ars_lastdetail.IsEmptySet Then
                                SWResults.SaveOrdersDetail(l_ars_lastdetail, "ADD")
                            End If
                        End If

                        ' Next, handle any Activity Products defined for this Actvity...
                        l_strSQL = "SELECT * FROM Results_ActivitiesProducts WHERE ActivityID = " & m_arsActivities.Fields("ActivityID").Value
                        ' When Program.isZENTEZO is set, activity products whose full quantity is
                        ' already on a vendor PO are skipped. Rows with no PO vendor or no PO
                        ' quantity are kept.
                        If Program.isZENTEZO Then l_strSQL &= " And ( (Not (POVendorID > 0 AND POQtyOrdered = QtyOrdered)) or PoVendorID is Null or PoQtyOrdered is null)"
                        If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_detailproducts) Then
                            If Not l_ars_detailproducts.IsEmptySet Then
                                l_ars_detailproducts.MoveFirst()
                                Do While Not l_ars_detailproducts.EOF
                                    ' SCR 20319 - Each subtotaled line gives the total tax for that
                                    ' line only, so we recalc the taxamount at this time.
                                    ' Already calculated taxamount may not always be zero even if
                                    ' Tax is 0%.
                                    If TaxRate > 0 And l_ars_detailproducts("Taxable").value = "Y" Then
                                        l_ars_detailproducts("TaxAmount").value = SWUtilities.Round(l_ars_detailproducts("TotalPrice").value * TaxRate * 0.01, 4)
                                    Else
                                        l_ars_detailproducts("TaxAmount").value = 0
                                    End If
                                    ' Only the unit of measure and quantity-tracking flag come
                                    ' from the product table here. Price, cost, discount, weight
                                    ' and sequence are taken from the stored activity product row.
                                    l_str_uofm = ""
                                    l_str_trackqty = "N"
                                    l_strSQL = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(l_ars_detailproducts("ProductCode").value) & "'"
                                    If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_product) Then
                                        If l_ars_product.IsEmptySet() Then
                                            If TimeBillingForm_AddMissingProduct(l_ars_detailproducts("ProductCode").value, l_ars_detailproducts("Description").Value) Then l_ars_product.Refresh()
                                        End If
                                        If Not l_ars_product.IsEmptySet() Then
                                            l_str_uofm = "" & l_ars_product.Fields("UnitOfMeasure").Value
                                            l_str_trackqty = l_ars_product.Fields("TrackQtyOnHand").Value
                                        End If
                                    End If

                                    l_lng_ordersdetailid = SWUtilities.NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
                                    Dim l_dblQtyOrd As Single
                                    l_dblQtyOrd = l_ars_detailproducts("QtyOrdered").Value
                                    ' Under Program.isZENTEZO, a quantity partly placed on a PO
                                    ' bills only the remainder, as both ordered and shipped.
                                    ' Ordered 10 with 4 on the PO bills 6.
                                    If Program.isZENTEZO Then
                                        If QBIGlobals.NullZ(l_ars_detailproducts("POVendorID").Value) > 0 Then
                                            l_dblQtyOrd = l_dblQtyOrd - l_ars_detailproducts("POQtyOrdered").Value
                                            l_ars_detailproducts("QtyShipped").Value = l_dblQtyOrd
                                        End If
                                    End If
                                    ' The line keeps the activity product's own PrintSequence
                                    ' rather than the running l_int_createdseq. Its SalesRep is
                                    ' the parent activity's AssignedTo.
                                    l_strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, CategoryCode, ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS, DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & "VALUES (" & l_lng_ordersdetailid & ", " & ContactID & ", " & InvoiceID & ", " & l_ars_detailproducts("ActivityID").value & ", " & "'" & SWUtilities.ApostropheConvert(l_ars_detailproducts("CategoryCode").value) & "', " & "'" & SWUtilities.ApostropheConvert(l_ars_detailproducts("ProductCode").value) & "', " & l_ars_detailproducts("PrintSequence").value & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, l_ars_detailproducts("ordereddate").value, Nothing) & ", " & "'" & SWUtilities.ApostropheConvert(l_ars_detailproducts("Description").value) & "', " & l_dblQtyOrd & ", " & l_ars_detailproducts("QtyShipped").value & ", " & l_ars_detailproducts("UnitPrice").value & ", " & l_ars_detailproducts("CostAtPOS").value & ", " & l_ars_detailproducts("discountrate").value & ", " & l_ars_detailproducts("TotalPrice").value & ", " & "'" & l_ars_detailproducts("Taxable").value & "', " & l_ars_detailproducts("TaxAmount").value & ", " & "'" & l_str_uofm & "', " & l_ars_detailproducts("TotalWeight").value & ", " & "'" & SWUtilities.ApostropheConvert(.Fields("assignedto").Value) & "', " & "'" & Program.Security.ProperUserID & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ", " & "'" & Program.Security.ProperUserID & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, VB.Now, Nothing) & ")"
                                    If Program.CommonDB.ExecuteSQL(l_strSQL) Then
                                        ' Links the activity product to this invoice only when its
                                        ' detail line was inserted.
                                        l_strSQL = "UPDATE Results_ActivitiesProducts SET InvoiceID = " & InvoiceID & " WHERE ActivitiesProductsID = " & l_ars_detailproducts("ActivitiesProductsID").value
                                        Program.CommonDB.ExecuteSQL(l_strSQL)
                                    End If

                                    ' Append to the queue
                                    l_strSQL = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, FromSalesOrdersDetailID, " & " 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, " & "TotalPrice, 0 as Dbl_OldTotalPrice, " & "TaxAmount, 0 AS Dbl_OldTaxAmount, '" & l_str_trackqty & "' AS Str_TrackQty " & "FROM Results_OrdersDetail WHERE OrdersDetailID = " & l_lng_ordersdetailid
                                    If Program.CommonDB.OpenArraySet(l_strSQL, l_ars_lastdetail) Then
                                        If Not l_ars_lastdetail.IsEmptySet Then SWResults.SaveOrdersDetail(l_ars_lastdetail, "ADD")
                                    End If

                                    l_ars_detailproducts.MoveNext()
                                Loop
                            End If
                        End If
                    End If
                End With
            End If
        Next l_int_rows

        ' Rolls up duplicate lines when the box is checked. The value passed is the pre-existing
        ' maximum PrintSequence, or -1 when none was found.
        If chkRollDups.CheckState Then SWResults.RollUpAnInvoice(InvoiceID, l_int_rollups)

        ' Interactive runs report the count and close the form when anything was processed.
        ' AutoBill runs stay silent, and Load closes the form instead.
        If Not AutoBill Then
            MsgBox(l_int_processed & " records processed.", MsgBoxStyle.Exclamation, "Results")
            If l_int_processed > 0 Then
                cmdExit_ClickEvent(Nothing, Nothing)
            End If
        End If
        ' Rebuilds the grid from the records already in m_arsActivities without re-running the
        ' query.
        If Not ViewOnly Then LoadGrid()
    End Sub

    Private Sub ug2_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug2.InitializeLayout
        ' sender is used late-bound under Option Strict Off to keep the active row's text black.
        sender.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
    End Sub
End Class
