' Lets a user pick contacts with unbilled billable activities in a date window, then turns each
' ticked grid row into an invoice. Loading copies the GetContactsToSelect result into m_dataTable,
' which is bound to ug2. Processing builds a clsSW of defaults for each ticked row, writes a
' Results_Orders header through CreateOrderHeader, lets a modal TimeBillingForm add the details
' and reads the totals back onto the grid. The per-project and per-activity boxes exclude each
' other, and both change the query's grouping and the header fields. With m_blnNoUserInterface
' set, Load itself loads, processes and closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports TorviLin
Imports Infragistics.Win.UltraWinGrid

Friend Class MassInvoicingForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' When True, Load fills and processes the grid at once and then closes the form. The
	''' completion message is suppressed, and unticking per-activity no longer clears
	''' m_intOnlyThisActivityID.
	''' </summary>
	Public m_blnNoUserInterface As Boolean = False
	''' <summary>
	''' Activity to restrict invoicing to, where 0 means no restriction. It is set from the grid's
	''' Activities column in per-activity mode and copied to each TimeBillingForm. In no-UI mode a
	''' value above 0 replaces the whole WHERE clause of the contact query.
	''' </summary>
	Public m_intOnlyThisActivityID As Integer = 0
	''' <summary>
	''' ID of the most recent header created by DoMassInvoicing, kept for the caller to read after
	''' the run. It stays 0 if no header was created.
	''' </summary>
	Public m_intLastInvoiceID As Integer = 0
	
	''' <summary>
	''' When above 0, overrides the ship-to associate of every invoice in a run.
	''' </summary>
	Public m_intAssociateShipToID As Integer = 0
	
	Private m_AmountCol As Integer
	''' <summary>
	''' Set while code changes grid cells or opens a dialog from a cell, so the ug2 and timer
	''' handlers return at once instead of entering EnsureValidCell again.
	''' </summary>
	Private m_blnNoEvents As Boolean
	Private m_ContactIDcol As Integer
	''' <summary>
	''' When True, processing starts without the Yes/No prompt.
	''' </summary>
	Public skipConfirmation As Boolean = False
	Private m_CountCol As Integer
	''' <summary>
	''' Grid source. Column 0 is the tick box, and columns 1 onwards match the fields of the contact
	''' query by position.
	''' </summary>
	Private m_dataTable As New DataTable("ImportData")
	Private m_DisplayNameCol As Integer
	Private m_InvoiceIDcol As Integer
	Private m_ProjCol As Integer
	Private m_TaxCol As Integer


	
	Private Sub cboSort_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		
		
	End Sub
	
	''' <summary>
	''' Whether the Project column shows follows this box. Ticking it unticks per-activity, so the
	''' two grouping modes never combine.
	''' </summary>
	Private Sub chkInvPerProj_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkInvPerProj.CheckStateChanged
		
		SetProjectColumnWidth()
		If chkInvPerProj.Checked Then
			chkInvPerActivity.Checked = False
		End If
	End Sub

    Private Sub chkInvPerActivity_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkInvPerActivity.CheckedChanged
        ' Ticking per-activity unticks per-project. Unticking it forgets the chosen activity,
        ' except in no-UI mode, where the activity ID set by the caller is kept.
        If chkInvPerActivity.Checked Then
            chkInvPerProj.Checked = False
        ElseIf Not m_blnNoUserInterface Then
            m_intOnlyThisActivityID = 0
        End If
    End Sub

    Private Sub cmdAllSelect_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAllSelect.Click

		QBIGlobals.SelectAllUG(ug2, "Y")

	End Sub
	
	Private Sub cmdAllUnselect_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAllUnselect.Click
		
		QBIGlobals.SelectAllUG(ug2, "N")
		
	End Sub
	
	Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click
		
	End Sub

	Private Sub cmdExit_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub
	
	Private Sub cmdHelp_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		
		SWUtilities.ResultsHelp(Me)
		
	End Sub
	
	''' <summary>
	''' Reruns the contact query and rebuilds m_dataTable from scratch. When no row comes back, the
	''' grid is rebound to the emptied table so old rows disappear.
	''' </summary>
	Private Sub cmdLoadContacts_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdLoadContacts.Click
		Dim rsComp As CommonDBLayer.Arrayset = Nothing

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		QBIMain.MyDoEvents()
		
		GetContactsToSelect(rsComp)
		
		m_dataTable.Rows.Clear()
		
		If rsComp.EOF Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			ug2.DataSource = m_dataTable
			QBIMain.MyDoEvents()
			MsgBox("No activities to invoice based on cutoff date.", MsgBoxStyle.Information)
		Else
			While rsComp.EOF = False
				Dim newRow As DataRow = m_dataTable.NewRow()
				' Rows start ticked unless Program.isZENTEZO is set.
				newRow(0) = IIf(Not Program.isZENTEZO, True, False)
				' Arrayset fields are read from 1, and field N lands in table column N, so the
				' query's six fields fill ContactID through Activities in order. The query and
				' SetupGrid's columns must stay in step.
				Dim intFldsCt As Integer = rsComp.Fields.Count
				For intCtr As Integer = 1 To intFldsCt
					newRow(intCtr) = rsComp.Fields(intCtr).value
				Next
				m_dataTable.Rows.Add(newRow)
				rsComp.MoveNext()
			End While
			
			ug2.DataSource = m_dataTable
			
			' The View icon goes into the unbound column row by row after binding, because it is
			' not part of the data table.
			For i As Integer = 1 To ug2.Rows.Count
				ug2.Rows(i - 1).Cells("View").Value = picView.Image
			Next
			
			cmdAllSelect.Enabled = True
			cmdAllUnselect.Enabled = True
			
			cmdProcess.Enabled = True
			' Print and e-mail stay disabled until a run has created invoices.
			cmdPrint.Enabled = False
			cmdEMail.Enabled = False
			
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			System.Windows.Forms.Application.DoEvents()
			
		End If
    End Sub

    Private Sub cmdPrint_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPrint.Click

        PrintInvoices()

    End Sub

    Private Sub cmdProcess_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdProcess.Click

        ' Unless skipConfirmation is set, answering No leaves everything unchanged.
        If Not skipConfirmation AndAlso MsgBox("Run Selected Invoices", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        QBIMain.MyDoEvents()
        DoMassInvoicing()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If Not m_blnNoUserInterface Then
            MsgBox("Invoicing completed.")
        End If
        ' Print is enabled after any run. PrintInvoices itself reports when no row holds an
        ' invoice ID.
        cmdPrint.Enabled = True
    End Sub

    Private Sub cmdRedispGrid_Click()

        cmdProcess.Enabled = False
        lblGrdPick.Visible = True

    End Sub
	
	''' <summary>
	''' Allocates the next InvoiceID, inserts one Results_Orders row from the defaults in r_objSW
	''' and returns that ID. After a failed insert it shows the error and returns 0, and
	''' DoMassInvoicing then skips the row so no details are created for it.
	''' </summary>
	Function CreateOrderHeader(ByRef r_objSW As clsSW, ByVal v_dteInvoiceDate As Date) As Integer
		
		'This creates an ORDER HEADER in the Results_Orders table
		
		Dim l_lngInvoiceID As Integer, l_lngMaxID As Integer
		Dim l_strFields, l_strValues As String
        Dim rs As CommonDBLayer.ArraySet = Nothing
        Dim l_strsql As String
		Dim strPO As String = ""
		Dim lngShipToAssociateID As Integer, lngBillToAssociateID As Integer
        Dim strSalesPerson As String
		
		' The ID is taken from the sequence before the insert and written explicitly, so the
		' returned value is known without reading the row back.
		l_lngMaxID = SWUtilities.NewSeqID(Program.CommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)
		l_lngInvoiceID = l_lngMaxID
		
		lngShipToAssociateID = r_objSW.Fields("ShipToAssociateID").Value
		lngBillToAssociateID = r_objSW.Fields("BillToAssociateID").Value
        strSalesPerson = r_objSW.Fields("SalesRep").Value
		
		'PO
		If chkInvPerProj.CheckState Then
			' In per-project mode the project record supplies the purchase order and sales rep. It
			' fills bill-to or ship-to only where the contact defaults left them at 0. Example:
			' bill-to 0 and ship-to 12 on the contact, with project associate 7, gives bill-to 7
			' and ship-to 12.
			If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
				l_strsql = "SELECT AssociateID, SalesRep, PurchaseOrder FROM Results_Projects WHERE CODE = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value)
				If Program.CommonDB.OpenArraySet(l_strsql, rs) = True Then
					If lngBillToAssociateID = 0 Then
						lngBillToAssociateID = rs.Fields("AssociateID").Value
					End If
					If lngShipToAssociateID = 0 Then
						lngShipToAssociateID = rs.Fields("AssociateID").Value
					End If
					strSalesPerson = rs.Fields("SalesRep").Value
					strPO = rs.Fields("PurchaseOrder").Value
				End If
			End If
		End If
		
        l_strFields = "InvoiceID, ContactID, DiscountRate, TaxRate, BillToAssociateID, ShipToAssociateID, Term, SalesRep, InvoiceDate, AddedBy, AddedOn, UpdatedBy, UpdatedOn "

        ' The global option replaces the date chosen on the form with today's date.
        If QBIGlobals.g_blnMassInvoicingTodaysDate = True Then
            v_dteInvoiceDate = Format(Now, "yyyy-MM-dd")
        End If

        ' Values follow l_strFields position by position. Text goes through SQLString and dates
        ' through SQLDate for the current database type, while the numeric fields are joined in as
        ' they come.
        l_strValues = l_lngMaxID & "," & _
                      r_objSW.Fields("ContactID").Value & "," & _
                      r_objSW.Fields("discountrate").Value & "," & _
                      r_objSW.Fields("TaxRate").Value & "," & _
                      lngBillToAssociateID & "," & _
                      lngShipToAssociateID & ", " & _
                      WinAPIUtilities.SQLString(r_objSW.Fields("Term").Value) & "," & _
                      WinAPIUtilities.SQLString(strSalesPerson) & "," & _
                      SWUtilities.SQLDate(Program.Sys.DB_Type, v_dteInvoiceDate, Nothing) & "," & _
                      WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & _
                      SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & "," & _
                      WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & _
                      SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now)

        ' Project code and PO are stored on the header only in per-project mode.
        If chkInvPerProj.CheckState Then
			l_strFields = l_strFields & ", CategoryCode, PurchaseOrder"
			l_strValues = l_strValues & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value)
			l_strValues = l_strValues & ", " & WinAPIUtilities.SQLString(strPO)
		End If
		
		' Access gets INSERT ... SELECT with a value list, and other databases get the VALUES
		' form.
		If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
			l_strsql = "INSERT INTO Results_Orders (" & l_strFields & ") SELECT " & l_strValues & ";"
		Else
			l_strsql = "INSERT INTO Results_Orders (" & l_strFields & ") VALUES (" & l_strValues & ")"
		End If
		
		'Add it
		On Error GoTo Login_Error
		Program.CommonDB.ExecuteSQL(l_strsql)
        On Error GoTo 0
		CreateOrderHeader = l_lngInvoiceID
		Exit Function
		
		
Login_Error: 
		' The message includes the failing statement, so the exact SQL is visible.
		MsgBox("Failed add " & Err.Number & " " & ErrorToString() & vbCr & l_strsql)
		CreateOrderHeader = 0
	End Function
	
	''' <summary>
	''' Creates one invoice for each ticked grid row, in row order. Any runtime error shows one
	''' message and ends the whole run. Rows after the failing one stay unprocessed, while invoices
	''' already created remain.
	''' </summary>
	Sub DoMassInvoicing()

		
		Dim lngContactID As Integer
		Dim lngContRow As Integer
		Dim objSDFs As clsSW
		Dim lngInvoiceID As Integer
		Dim rs As CommonDBLayer.Arrayset = Nothing
		Dim strProject As String = ""
		

        'Get the orders items for this contact
        On Error GoTo Login_Error
        Dim intRow As Integer
        Dim intRow2 As Integer
        For lngContRow = 0 To ug2.Rows.Count - 1
            intRow = lngContRow
            ug2.ActiveRow = ug2.Rows(lngContRow)
            intRow2 = 0
            ' Only ticked rows are invoiced. The ContactID cell, and in per-project mode the
            ' Project cell, decide which defaults and activities apply.
            If ug2.Rows(lngContRow).Cells("ChkBox").Value Then
                lngContactID = ug2.Rows(lngContRow).Cells("ContactID").Value
                If chkInvPerProj.CheckState Then
                    strProject = ug2.Rows(lngContRow).Cells("Project").Value
                End If

                objSDFs = New clsSW
                QBIGlobals.AddSWField(objSDFs, lngContactID, "ContactID")
                If chkInvPerProj.CheckState Then
                    QBIGlobals.AddSWField(objSDFs, strProject, "CategoryCode")
                End If
                ' CreateOrderHeader then reads TaxRate, discountrate, Term, SalesRep and both
                ' associate IDs from objSDFs, so they must be present after this call.
                SWResults.DefaultOrders(objSDFs, True, rs)

                ' A ship-to set by the caller applies to every invoice in the run. For ZalraLio it
                ' can still be replaced per activity below.
                If (m_intAssociateShipToID > 0) Then
                    objSDFs.DefField("ShipToAssociateID").Value = m_intAssociateShipToID
                End If


                If chkInvPerActivity.Checked Then
                    ' In per-activity mode the query put the ActivityID itself into the Activities
                    ' column, so each row becomes one invoice for one activity.
                    m_intOnlyThisActivityID = ug2.Rows(intRow).Cells("Activities").Value
                    If Program.isZalraLio Then
                        Dim ds As DataSet = Nothing
                        Dim stSQL As String = "Select AssociateID from Results_Activities where ActivityID=" & CStr(m_intOnlyThisActivityID)
                        Program.CommonDB.OpenDataSet(stSQL, ds, "Hi")
                        ' Only a positive associate on the activity replaces the ship-to.
                        ' Otherwise the earlier ship-to stays.
                        If QBIGlobals.NullZ(ds.Tables(0).Rows(0)("AssociateID")) > 0 Then
                            objSDFs.DefField("ShipToAssociateID").Value = QBIGlobals.NullZ(ds.Tables(0).Rows(0)("AssociateID"))
                        End If
                    End If
                End If

                'Create the Order Header

                lngInvoiceID = CreateOrderHeader(objSDFs, dtmInvoiceDate.Value)
                ' A failed header skips the row, which keeps a blank InvID and its View icon.
                If lngInvoiceID = 0 Then Continue For
                m_intLastInvoiceID = lngInvoiceID
                ' The modal TimeBillingForm adds the detail lines. Totals are read from
                ' Results_Orders only after it closes.
                MassInvoicingCreateOrderDetails(objSDFs, lngInvoiceID, False, strProject)
                PutInvoiceAmountsOntoGrid(lngContRow, lngInvoiceID)
                ' The row swaps the activity icon for an invoice icon, and EnsureValidCell uses
                ' that column to open the invoice.
                ug2.Rows(lngContRow).Cells("ViewInv").Value = picView.Image
                ug2.Rows(lngContRow).Cells("View").Value = Nothing

                objSDFs = Nothing
            End If
        Next lngContRow
        Exit Sub


Login_Error:
        MsgBox("Error in Do Mass invoicing: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        Exit Sub
    End Sub
	
	''' <summary>
	''' Acts on the active grid cell in one of three ways. It can toggle the tick box, open the
	''' view-only activity detail from the View column, or open the saved invoice from the ViewInv
	''' column when the row's invoice ID is above 0. Each action runs with m_blnNoEvents set, so the
	''' cell changes it makes do not fire the grid handlers again.
	''' </summary>
	Private Sub EnsureValidCell(ByVal v_blnToggleCheckbox As Boolean)
		
		Dim l_intRow As Integer, l_intCol As Integer
		
		
		If ug2.Rows.Count = 0 Then Exit Sub
		If ug2.ActiveCell Is Nothing Then Exit Sub
		
		l_intRow = ug2.ActiveRow.Index
		l_intCol = ug2.ActiveCell.Column.Index
		
		If l_intCol = ug2.DisplayLayout.Bands(0).Columns("ChkBox").Index And v_blnToggleCheckbox Then
			m_blnNoEvents = True
			ug2.Rows(l_intRow).Cells("ChkBox").Value = Not (ug2.Rows(l_intRow).Cells("ChkBox").Value)
			QBIMain.MyDoEvents()
			m_blnNoEvents = False
		End If
		
		If l_intCol = ug2.DisplayLayout.Bands(0).Columns("View").Index Then
			'Put up ORDER DETAIL
			m_blnNoEvents = True
			ug2.ActiveCell = ug2.Rows(l_intRow).Cells(l_intCol + 1)
			ShowActivities()
			QBIMain.MyDoEvents()
			m_blnNoEvents = False
			
		ElseIf l_intCol = ug2.DisplayLayout.Bands(0).Columns("ViewInv").Index And Val(ug2.Rows(l_intRow).Cells("InvID").Value) > 0 Then 
			m_blnNoEvents = True
			ug2.ActiveCell = ug2.Rows(l_intRow).Cells(l_intCol + 1)
			ShowInvoice()
			QBIMain.MyDoEvents()
			m_blnNoEvents = False
			
		End If
		
	End Sub
	
	''' <summary>
	''' Builds the contact query from the check boxes, date pickers and sort combo and opens it into
	''' r_ContArry. Each row covers one contact, city, state and project (or state again when not
	''' per project). It counts the unbilled billable activities whose StartDate lies between the
	''' start and cutoff dates.
	''' </summary>
	Private Sub GetContactsToSelect(ByRef r_ContArry As CommonDBLayer.Arrayset)
		
		Dim l_strSQL As String, l_strOrder As String
		Dim l_intPos As Integer
		Dim strProjCol As String
		

        ' Without per-project grouping, State is selected a second time so the result still has
        ' six fields for the six data columns.
        If chkInvPerProj.CheckState Then
            strProjCol = "CategoryCode"
        Else
            strProjCol = "State"
        End If
        l_strSQL = "SELECT Results_Activities.ContactID, Results_Contacts.DISPLAYNAME, City, State, " & strProjCol & _
                   ", Count(Results_Activities.ActivityID) AS ActCntOfACTIVITYID " & _
                   "FROM Results_Activities INNER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.CONTACTID " & _
                   "WHERE   Results_Activities.BilledInvoiceID = 0 " & _
                   "And   Results_Activities.BillableActivity =  'Y' " & _
                   "And   Results_Activities.StartDate >= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmStartDate.Text, Nothing) & _
                   " And   Results_Activities.StartDate <= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmCutoffDate.Text, Nothing) & " "


        If chkOnlyCompleted.CheckState Then
            l_strSQL = l_strSQL & " and Results_Activities.completed = 'Y' "
        End If

        l_strSQL = l_strSQL & _
                   "GROUP BY Results_Activities.ContactID, Results_Contacts.DISPLAYNAME, City, State"

        l_strSQL = l_strSQL & ", " & strProjCol

        ' Grouping on ActivityID as well gives one row per activity. Further down, the Count is
        ' swapped for the ActivityID.
        If chkInvPerActivity.Checked = True Then
            l_strSQL = l_strSQL & ", Results_Activities.ActivityID"
        End If

        ' The sort column is the text after the run of spaces, minus its last three characters.
        ' Example: 'Display Name' plus 20 spaces plus 'Results_Contacts.DisplayName 00' trims to
        ' 'Results_Contacts.DisplayName 00' and then to 'Results_Contacts.DisplayName'. The
        ' three-character cut fits a one-digit column number.
        l_strOrder = cboSort.Text
        l_intPos = InStr(l_strOrder, "    ")
        l_strOrder = Trim(Mid(l_strOrder, l_intPos))
        l_strOrder = VB.Left(l_strOrder, Len(l_strOrder) - 3)

        l_strSQL = l_strSQL & _
                   " ORDER BY " & l_strOrder

        ' In no-UI mode with an activity given, everything after WHERE is cut. The date, billed,
        ' completed, GROUP BY and ORDER BY parts all go, only rows for that activity remain, and
        ' their count is fixed at 1.
        If (m_blnNoUserInterface = True) And (m_intOnlyThisActivityID > 0) Then
            l_strSQL = VB.Left(l_strSQL, InStr(l_strSQL, "WHERE ") + 5)
            l_strSQL = l_strSQL & " ActivityID = " & CStr(m_intOnlyThisActivityID)
            l_strSQL = Replace(l_strSQL, "Count(Results_Activities.ActivityID)", "1")
        End If

        If chkInvPerActivity.Checked Then
            l_strSQL = Replace(l_strSQL, "Count(Results_Activities.ActivityID)", "Results_Activities.ActivityID")
        End If

        Program.CommonDB.OpenArraySet(l_strSQL, r_ContArry)
	End Sub
	
	''' <summary>
	''' Returns InvoiceAmount and passes TaxAmount back through r_curInvoiceTax, both from the first
	''' result row. When the query fails or returns no array, the total is 0 and the tax argument
	''' keeps its earlier value.
	''' </summary>
	Private Function GetInvoiceTotal(ByVal l_lngInvoiceID As Integer, ByRef r_curInvoiceTax As Decimal) As Decimal
		Dim l_strSQL As String
		Dim l_vntResults As Object = Nothing
		
		l_strSQL = "Select InvoiceAmount, TaxAmount from Results_Orders "
		l_strSQL = l_strSQL & "Where InvoiceID = " & l_lngInvoiceID
		
		If Program.CommonDB.OpenSQL(l_strSQL, l_vntResults, Nothing, False) = True Then
			If IsArray(l_vntResults) Then
				GetInvoiceTotal = CDec(Val(l_vntResults(0, 0)))
				r_curInvoiceTax = CDec(Val(l_vntResults(0, 1)))
			End If
		End If
	End Function
	
	''' <summary>
	''' Returns the last day of the current month, or of the previous month during the first five
	''' days. Example: on 3 March, subtracting 6 days lands on 25 February, and adding the days left
	''' in that month gives 28 February (29 in a leap year). On 10 April it gives 30 April. The time
	''' of day from Now is kept.
	''' </summary>
	Private Function LastInvoiceDayOfMonth() As Date
		
		If Now.Day > 5 Then
			LastInvoiceDayOfMonth = Now
		Else
            LastInvoiceDayOfMonth = Now.AddDays(-6)
        End If

        LastInvoiceDayOfMonth = LastInvoiceDayOfMonth.AddDays((DateTime.DaysInMonth(LastInvoiceDayOfMonth.Year, LastInvoiceDayOfMonth.Month) - LastInvoiceDayOfMonth.Day))

	End Function
	
	''' <summary>
	''' Opens TimeBillingForm modally with the contact's rates, the form's date window and options,
	''' and the current activity restriction. With an invoice ID and ViewOnly False it is the
	''' billing step of a run. ShowActivities calls it with ID 0 and ViewOnly True to preview.
	''' </summary>
	Sub MassInvoicingCreateOrderDetails(ByRef r_objSW As clsSW, ByVal r_lngInvoiceID As Integer, ByVal r_blnViewOnly As Boolean, ByVal v_strProj As String)
		'This passes the important data to the Order Detail screen, via the objSDFs
        Using frmTimeBilling As New TimeBillingForm
            With frmTimeBilling
                .ContactID = r_objSW.Fields("ContactID").Value
		            .InvoiceID = r_lngInvoiceID
		            .TaxRate = r_objSW.Fields("TaxRate").Value
		            .DiscountRate = r_objSW.Fields("discountrate").Value
		            .AutoBill = True
		            .OnlyCompleted = chkOnlyCompleted.CheckState
		            .StartDate = dtmStartDate.Value
		            .EndDate = dtmCutoffDate.Value
		            .ProjectCode = v_strProj
		            .Rollup = chkRollDups.CheckState
		            .InvoicePerProject = chkInvPerProj.CheckState
		            .m_intOnlyThisActivityID = m_intOnlyThisActivityID
		            .ViewOnly = r_blnViewOnly
		            .ShowDialog(Me)
            End With
        End Using

    End Sub
	
	Private Sub MassInvoicingForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
	End Sub
	
	Private Sub MassInvoicingForm_HelpButtonClicked(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
		
		SWUtilities.ResultsHelp(Me)
		
	End Sub
	
	''' <summary>
	''' Maps a configuration string to a check state. 'y', 'checked' or '1' in any case, or anything
	''' Boolean.TryParse reads as True, gives Checked. Everything else, such as 'N' or 'False',
	''' gives Unchecked.
	''' </summary>
	Private Function IsChecked(ByVal strValue As String) As CheckState
		Dim cs As CheckState = CheckState.Unchecked
		Select Case strValue.ToLower()
			Case "y", "checked", "1"
				cs = CheckState.Checked
				Return cs
		End Select
		Dim b As Boolean
		If Boolean.TryParse(strValue, b) Then
			If b Then
				cs = CheckState.Checked
			End If
		End If
		Return cs
	End Function
	''' <summary>
	''' SetupGrid runs first because later steps, such as SetProjectColumnWidth, refer to grid
	''' columns by name.
	''' </summary>
	Private Sub MassInvoicingForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetupGrid()
        cmdProcess.Enabled = False
        Dim bError As Boolean = False

        ' Reading the configuration only probes for an error. If it fails, the handler sets bError
        ' and resumes, and the form keeps its own icon.
        On Error GoTo Login_Error
        Dim l_intLen As Integer = Len(Trim(Program.Sys.Configuration.SplashImageFile))
        On Error GoTo 0

        If bError = False Then
            Me.Icon = My.Forms.MainForm.Icon
        End If

        'Set default invoice dates
        dtmCutoffDate.Value = LastInvoiceDayOfMonth()

        ' The invoice date starts equal to the cutoff date, and the start date starts at
        ' 1980-01-01.
        dtmInvoiceDate.Value = dtmCutoffDate.Value
        dtmStartDate.Value = CDate("1980-01-01")

        'Clear the sort combos
        cboSort.Items.Clear()

        ' Each sort item holds its display text, a run of 20 spaces, and the ORDER BY column with
        ' a three-character suffix that GetContactsToSelect strips.
        cboSort.Items.Add("Display Name" & Space(20) & "Results_Contacts.DisplayName 0" & CStr(m_DisplayNameCol))
        cboSort.Items.Add("Contact ID #" & Space(20) & "Results_Activities.ContactID 0" & CStr(m_ContactIDcol))
        cboSort.Text = VB6.GetItemString(cboSort, 0)


        Me.chkRollDups.CheckState = IsChecked(Program.Sys.Configuration.MassInvSummarizeByProductCode)
        Me.chkInvPerProj.CheckState = IsChecked(Program.Sys.Configuration.MassInvInvoicePerProject)

		SetProjectColumnWidth()

        ' In no-UI mode the whole run happens here. It uses the configuration-based settings just
        ' applied, before the check box changes below.
        If m_blnNoUserInterface Then
            cmdLoadContacts_ClickEvent(Nothing, Nothing)
            cmdProcess_ClickEvent(Nothing, Nothing)
            Close()
        End If

        If Program.isZENTEZO Then
            chkInvPerProj.Checked = True
            chkRollDups.Checked = False
        End If
        chkOnlyCompleted.Checked = True
        chkInvPerProj.Checked = True

        Exit Sub

Login_Error:
        bError = True
        Resume Next
    End Sub
	
	Private Function NullB(ByVal varA As Object) As String
		If IsDBNull(varA) Then
			NullB = ""
		Else
			NullB = CStr(varA)
		End If
	End Function
	
	''' <summary>
	''' Prints the grid's invoices as one report whose filter covers the InvoiceID range from the
	''' first to the last row holding an ID. Every Results_Orders row whose ID falls in that range
	''' is included, whether or not this run created it.
	''' </summary>
	Private Sub PrintInvoices()
		
		Dim l_lngStart As Integer
		Dim l_lngInvoiceIDcol As Integer
		Dim l_lngInvoiceID As Integer
		
		l_lngInvoiceIDcol = m_InvoiceIDcol
		'Find the last pending invoice entered
		For l_lngStart = ug2.Rows.Count - 1 To 1 Step -1
			If Val(ug2.Rows(l_lngStart).Cells("InvID").Value) <> 0 Then Exit For
		Next l_lngStart
		If l_lngStart >= 0 Then
            l_lngInvoiceID = ug2.Rows(l_lngStart).Cells("InvID").Value
		End If
		
		If l_lngInvoiceID = 0 Then
			MsgBox("No invoices were completed.")
			Exit Sub
		End If
		
		For l_lngStart = 0 To ug2.Rows.Count - 1
			If Val(ug2.Rows(l_lngStart).Cells("InvID").Value) <> 0 Then Exit For
		Next l_lngStart
		' The first row holding an ID gives the lower bound of the range.
		l_lngStart = Val(Val(ug2.Rows(l_lngStart).Cells("InvID").Value))
		
        Using frmReport As New ReportsForm
            With frmReport
                .NoCriteriaMessage = True ' turn off prompt for filters
                .ReportModule = "ORDERS-INVOICES"
                .DefaultFilterExpression = "({Results_Orders.InvoiceID} >= " & l_lngStart & " AND {Results_Orders.InvoiceID} <= " & l_lngInvoiceID & ")"
                .CustomFilterExpression = ""
                .ReportFrom = "Results_Orders"

                .ShowDialog(Me)
            End With
        End Using

    End Sub
	
	''' <summary>
	''' Writes the invoice ID and the saved amount and tax into the row's unbound columns, formatted
	''' with the configured dollar format.
	''' </summary>
	Private Sub PutInvoiceAmountsOntoGrid(ByVal v_lngGridRow As Integer, ByVal v_lngInvoiceID As Integer)
		
		Dim l_curAmount As Decimal, l_curTax As Decimal
		l_curAmount = GetInvoiceTotal(v_lngInvoiceID, l_curTax)
		ug2.Rows(v_lngGridRow).Cells("InvID").Value = v_lngInvoiceID
        ug2.Rows(v_lngGridRow).Cells("InvAmt").Value = VB6.Format(l_curAmount, Program.Sys.Configuration.GridsFormatDollars)
        ug2.Rows(v_lngGridRow).Cells("TaxAmt").Value = VB6.Format(l_curTax, Program.Sys.Configuration.GridsFormatDollars)
		
	End Sub
	
	' This sets the objSDFs to a contact
	Private Sub SetObjSwToAContact(ByVal r_lngContactID As Integer, ByRef r_objSW As clsSW)
		
		Dim l_strSQL As String
		Dim rsContact As CommonDBLayer.Arrayset = Nothing
		Dim J As Integer
		
		' Every column of the contact row becomes a clsSW field named after that column.
		l_strSQL = "SELECT * from Results_Contacts where ContactID = " & r_lngContactID
		Program.CommonDB.OpenArraySet(l_strSQL, rsContact)
		
		For J = 1 To rsContact.Fields.Count
			On Error GoTo Login_Error
            QBIGlobals.AddSWField(r_objSW, rsContact.Fields(J).Value, rsContact.Fields(J).Name)
            On Error GoTo 0
        Next J
        Exit Sub
Login_Error:
		
        ' Error 457 is the Visual Basic duplicate-key error. The existing field is removed and the
        ' same add is retried through Resume. Any other error ends the sub quietly, leaving the
        ' remaining columns uncopied.
        If Err.Number = 457 Then
            r_objSW.Fields.Remove(rsContact.Fields(J).Name)
            Resume
        End If
    End Sub
	
	Private Sub SetProjectColumnWidth()
		
		ug2.DisplayLayout.Bands(0).Columns("Project").Hidden = Not chkInvPerProj.Checked
		
	End Sub
	
	''' <summary>
	''' Defines the six data columns after the tick box, in the order the contact query returns its
	''' fields, and binds the table. It then adds five unbound band columns for the view icons,
	''' invoice ID and amounts.
	''' </summary>
	Private Sub SetupGrid()
		Dim N As Integer, lngTemp As Integer
        Dim i As Integer
		Dim cc As DataColumnCollection = m_dataTable.Columns

        cc.Add(New DataColumn("chkBox", GetType(Boolean)))
        cc.Add(New DataColumn("ContactID", GetType(String)))
        cc.Add(New DataColumn("DisplayName", GetType(String)))
        cc.Add(New DataColumn("City", GetType(String)))
        cc.Add(New DataColumn("State", GetType(String)))
        cc.Add(New DataColumn("Project", GetType(String)))
        cc.Add(New DataColumn("Activities", GetType(Integer)))

        cc = Nothing
		ug2.DataSource = m_dataTable
		
		With ug2.DisplayLayout.Bands(0).Columns
			.Add("View", "Activities")
			.Add("InvID", "Inv ID")
			.Add("ViewInv", "View Inv")
			.Add("InvAmt", "Inv Amt")
			.Add("TaxAmt", "Tax Amt")
		End With
		
		With ug2.DisplayLayout.Bands(0)
			.Columns("ChkBox").Header.Caption = ""
			.Columns("ContactID").Header.Caption = "I.D."
			.Columns("DisplayName").Header.Caption = "Display Name"
		End With
		
		With ug2.DisplayLayout.Bands(0)
			' Widths are multiples of the first column's starting width. For example, a width of
			' 100 gives 50 for the tick box and 300 for Display Name.
			lngTemp = .Columns(0).Width
			N = lngTemp * 0.5
			.Columns("ChkBox").Width = N
			.Columns("ContactID").Width = lngTemp * 1.2
			.Columns("DisplayName").Width = lngTemp * 3
			.Columns("City").Width = lngTemp * 1.4
			.Columns("State").Width = lngTemp * 0.8
            .Columns("Project").Width = lngTemp * 1.1
            .Columns("Activities").Width = lngTemp * 0.5
			.Columns("Activities").Header.Caption = "#"
			.Columns("View").Width = lngTemp * 1
			.Columns("InvID").Width = lngTemp * 1.4
			.Columns("ViewInv").Width = lngTemp * 1
			.Columns("InvAmt").Width = lngTemp * 1.2
			.Columns("TaxAmt").Width = lngTemp * 1
			
			.Columns("View").DataType = GetType(Image)
			.Columns("ViewInv").DataType = GetType(Image)
			For i = 0 To ug2.DisplayLayout.Bands(0).Columns.Count - 1
				.Columns(i).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
			Next 
		End With
		
		With ug2.DisplayLayout
			.BorderStyle = Infragistics.Win.UIElementBorderStyle.Raised
			.Bands(0).HeaderVisible = False
			.Bands(0).ColHeadersVisible = True
			.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
			.Bands(0).Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.Default
			.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
			.Bands(0).Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
			.Bands(0).Override.AllowGroupMoving = Infragistics.Win.UltraWinGrid.AllowGroupMoving.Default
			.Bands(0).Override.AllowGroupSwapping = Infragistics.Win.UltraWinGrid.AllowGroupSwapping.Default
			.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
			
			QBIMain.MyDoEvents()
			.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
			' Only the tick box is editable. The icon columns can be activated but not edited, and
			' activation is what EnsureValidCell reacts to.
			.Bands(0).Columns("ChkBox").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.Bands(0).Columns("ChkBox").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
			.Bands(0).Columns("View").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
			.Bands(0).Columns("ViewInv").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
		End With
		
	End Sub
	
	''' <summary>
	''' Previews the activities behind the active row in a view-only TimeBillingForm with invoice ID
	''' 0. It uses the same defaults and project or activity selection as a real run. Errors from
	''' DefaultOrders and from the preview are reported separately, and each ends the sub.
	''' </summary>
	Private Sub ShowActivities()
		' Put up Order Detail screen
		'This fills the Screen with the selected item grid data and SQL data
		
		Dim l_lngContactID As Integer, l_lngSelRow As Integer
		Dim rsCont As CommonDBLayer.Arrayset = Nothing
		Dim objSDFs As clsSW
		Dim strProject As String = ""
		
		l_lngSelRow = ug2.ActiveRow.Index
		l_lngContactID = ug2.Rows(l_lngSelRow).Cells("ContactID").Value
        If chkInvPerProj.CheckState Then
            strProject = ug2.Rows(l_lngSelRow).Cells("Project").Value
        End If
		
		objSDFs = New clsSW
		QBIGlobals.AddSWField(objSDFs, l_lngContactID, "ContactID")
		
		On Error GoTo Default_Error
		
		SWResults.DefaultOrders(objSDFs, True, rsCont)
		On Error GoTo 0
		
		If chkInvPerActivity.Checked Then 
			' This also leaves m_intOnlyThisActivityID set to the row's activity for the next run.
			m_intOnlyThisActivityID = ug2.Rows(l_lngSelRow).Cells("Activities").Value
		End If
		
		On Error GoTo Insert_Error
		MassInvoicingCreateOrderDetails(objSDFs, 0, True, strProject)
		On Error GoTo 0
        Exit Sub
		
Default_Error: 
        MsgBox("Got error getting default orders " & Err.Description)
        Exit Sub
Insert_Error: 
        MsgBox("Got error creating order details " & Err.Description)
        Exit Sub
		
    End Sub
	
	''' <summary>
	''' Opens the saved Results_Orders record for the active row, or for the given ID, in a modal
	''' SWMainForm. It then rereads the totals, so edits made there show on the grid.
	''' </summary>
	Private Sub ShowInvoice(Optional ByVal r_lngInvoiceID As Integer = 0)
		
		Dim l_lngRow As Integer, l_lngInvoiceID As Integer
		
		l_lngRow = ug2.ActiveRow.Index
		If r_lngInvoiceID = 0 Then
			l_lngInvoiceID = ug2.ActiveRow.Cells("InvID").Value
		Else
			l_lngInvoiceID = r_lngInvoiceID
		End If

        'frmSW is a form, an instance of the SW module, for local use
        'frmSW as class module cannot be used to as template
        Using frmSW As New SWMainForm
            With frmSW
                .CommonDB = Program.CommonDB 'for SW module grid and other data
                .RefCommonDB = Program.RefCommonDB
                .TableNumber = 43 ' Results_Orders
                .WhereClause = "Results_Orders.InvoiceID = " & l_lngInvoiceID
                .SysRowID = Nothing 'ignore record locking and session only orders
                .FormOnly = True ' no menu
                .Init() 'query just this order, and reload this module
                .ShowDialog(Me)
            End With
        End Using

        PutInvoiceAmountsOntoGrid(l_lngRow, l_lngInvoiceID)
		
	End Sub
	
	''' <summary>
	''' Runs the click handling once, after a delay. The timer turns itself off first, appends the
	''' column index to TextBox1 as a trace, then runs EnsureValidCell.
	''' </summary>
	Private Sub tmrLVEvent_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrLVEvent.Tick
		
		On Error GoTo Check_Error
		
		Dim l_intRow As Integer, l_intCol As Integer
		
		tmrLVEvent.Enabled = False
		
		If m_blnNoEvents Then
			Exit Sub
		End If
		
		If ug2.Rows.Count = 0 Then
			Exit Sub
		End If
		
		If ug2.ActiveCell Is Nothing Then
			Exit Sub
		End If
		
		l_intRow = ug2.ActiveRow.Index
		l_intCol = ug2.ActiveCell.Column.Index
		
		TextBox1.Text = TextBox1.Text & "E" & l_intCol
		EnsureValidCell(False)
		Exit Sub
		
Check_Error:
		
		MsgBox("Got error in timer: " & Err.Description)
		' The guard flag is reset on error so later grid events are not blocked.
		m_blnNoEvents = False
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Shared handler for selection, click and cell-change events. TextBox1 gets a minute:second
	''' stamp. When TextBox2 holds a number above 100, tmrLVEvent delays the cell handling by that
	''' many milliseconds; otherwise it runs at once.
	''' </summary>
	Private Sub ug2_AfterCellActivate(ByVal sender As Object, ByVal e As EventArgs) Handles ug2.AfterSelectChange, ug2.AfterCellUpdate, ug2.Click, ug2.ClickCell, ug2.CellChange

		If m_blnNoEvents Then
			Exit Sub
		End If
		
		TextBox1.Text = "c" & Format(Now, "mm:ss ")
		If Val(TextBox2.Text) > 100 Then
			tmrLVEvent.Interval = CInt(TextBox2.Text)
			tmrLVEvent.Enabled = True
		Else
			EnsureValidCell(False)
		End If
		
	End Sub
	
	''' <summary>
	''' Keeps the active row's text black.
	''' </summary>
	Private Sub ug2_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug2.InitializeLayout
        sender.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
	End Sub

End Class
