' Lines up Results database records (contacts, products, invoices, payments, projects, purchase
' orders) with the matching QB records fetched through QBIDataTable.GetQBInfo3, then writes the QB
' IDs back into the Results tables. The record-type combo drives every handler: it sets the object
' type in curparams(5,1) and picks either the name query file or the ref-number query file. Find
' fills cboFound with entries ending in " ^ {id}", which Link parses to update the matching table,
' and Info looks up the ID typed into txtCurLink. Relink Contacts replays Find and then Link for
' each job line of a compare file, and Go runs the checked comparisons into one report file that
' View opens.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports Microsoft
Imports Microsoft.VisualBasic

Partial Friend Class QBICompareForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These two buttons are declared WithEvents so that the Handles clauses on their click
    ''' handlers below can bind to them.
    ''' </summary>
    Public WithEvents cmdImportQtyOnHand As System.Windows.Forms.Button
    Public WithEvents cmdSolreRioFix As System.Windows.Forms.Button
    Public WithEvents chkActVendBill As System.Windows.Forms.CheckBox
    Public WithEvents dtmActStart As VBP_Controls.ctlDateBox
    Public WithEvents dtmActEnd As VBP_Controls.ctlDateBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents dtmActBill As VBP_Controls.ctlDateBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents chkCompProj As System.Windows.Forms.CheckBox
    Public WithEvents chkCompPO As System.Windows.Forms.CheckBox
    Public WithEvents chkCompProj2 As System.Windows.Forms.CheckBox
    Public WithEvents chkFixContToJobs As System.Windows.Forms.CheckBox
    Public WithEvents chkCompQuotes As System.Windows.Forms.CheckBox
    Public WithEvents chkCompSO As System.Windows.Forms.CheckBox
    Public WithEvents cmdZalbeVioProjName As System.Windows.Forms.Button

    ''' <summary>
    ''' Passes the work to QBIDesktopForm's own handler with no sender; DoEvents after each cursor
    ''' change lets the wait cursor paint before the long call starts.
    ''' </summary>
    Private Sub cmdAllInvoiceFix_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdAllInvoiceFix.Click
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        QBIDesktopForm.cmdAllInvoiceFix_Click(Nothing, New EventArgs())
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

    Private Sub cmdAllInvoicesReport_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdAllInvoicesReport.Click
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

    Private Sub cmdExit_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' curparams slots used by the query files: (1,1) is an exact name, (2,1) a prefix with the
    ''' trailing star removed, (3,1) an ID and (5,1) the QB object type.
    ''' </summary>
    Private Sub cmdFind_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdFind.Click
        Dim sw As String = "FindByNameQry.txt"
        Dim rs As DataTable = New DataTable
        Dim s As String
        Dim success As Boolean
        Dim numitems As Short
        Dim i As Short

        Dim curparams(20, 1) As String

        ' On any error the message box shows and Resume Next continues at the following statement,
        ' so the list fill and the *nada* fallback still run.
        On Error GoTo eh

        ' A "Working..." placeholder stays selected while the query runs; it is cleared again just
        ' before the query results are added.
        cboFound.Items.Clear()
        cboFound.Items.Add("Working...")
        cboFound.SelectedIndex = 0
        Application.DoEvents()
        ' With a Results ID given, the search becomes a prefix search on that record's text plus
        ' "*". txtQBText is only filled when empty, so text the user typed takes priority.
        ' Project/Customer text goes through UnReverseCustJob first.
        If txtResID.Text <> "" Then
            s = TextFromResultsRec() & "*"
            If txtQBText.Text = "" Then
                txtQBText.Text = s
                If cboRecType.Text = "Project/Customer" Then
                    txtQBText.Text = UnReverseCustJob(s)
                End If
                MyDoEvents()
            End If

        End If

        ' Matching the last 8 characters catches "Project/Customer" as well as any other type
        ' ending in "Customer". Invoices, payments and purchase orders switch to the ref-number
        ' query file.
        If Strings.Right(cboRecType.Text, 8) = "Customer" Then
            curparams(5, 1) = "Customer"
        ElseIf cboRecType.Text = "Product" Then
            curparams(5, 1) = "Item"
        ElseIf cboRecType.Text = "Invoice" Then
            curparams(5, 1) = "Invoice"
            sw = "FindByRefNoQry.txt"
        ElseIf cboRecType.Text = "Payment" Then
            curparams(5, 1) = "ReceivePayment"
            sw = "FindByRefNoQry.txt"
        ElseIf cboRecType.Text = "Contact/Vendor" Then
            curparams(5, 1) = "Vendor"
        ElseIf cboRecType.Text = "Purch Ord" Then
            curparams(5, 1) = "PurchaseOrder"
            sw = "FindByRefNoQry.txt"
        End If
        ' For example "Smith*" puts "Smith" in the prefix slot (2,1); text without a trailing star
        ' goes unchanged into the exact-name slot (1,1).
        If Strings.Right(txtQBText.Text, 1) = "*" Then
            curparams(2, 1) = Strings.Left(txtQBText.Text, Len(txtQBText.Text) - 1)
        Else
            curparams(1, 1) = txtQBText.Text
        End If

        cboFound.Items.Clear()

        success = QBIDataTable.GetQBInfo3(sw, curparams, rs, False)


        If success Then
            ' Row 0, column 0 carries the item count and the items themselves are in rows 1 to
            ' numitems; an empty count gives Val 0 and the loop does not run.
            numitems = Val(QBIDataTable.GetDTValue(rs, 0, 0))
            For i = 1 To numitems
                If sw = "FindByNameQry.txt" Then
                    ' FullName is preferred; when it is blank, the shorter "Name>" tag fragment is
                    ' tried instead.
                    s = QBIDataTable.GetDTValue(rs, "<FullName>", i)
                    If s = "" Then
                        s = QBIDataTable.GetDTValue(rs, "Name>", i)
                    End If
                Else
                    ' Transaction results are shown as the ref number followed by a space and the
                    ' transaction date.
                    s = QBIDataTable.GetDTValue(rs, "<RefNumber>", i)
                    s = s & " " & QBIDataTable.GetDTValue(rs, "<TxnDate>", i)
                End If
                'Set something like  aaaHome office has ListID {1234abd-123...}
                If Trim(s) = "" Then
                Else
                    ' Entries look like "Acme ^ {ABC-1}". cmdLink_ClickEvent finds the ID by
                    ' searching for " ^ {", so this format must not change. Blank entries are
                    ' skipped.
                    cboFound.Items.Add(s & " ^ {" & QBIDataTable.GetDTValue(rs, "ID>", i) & "}")
                End If
            Next
        End If
        ' The "*nada*" entry keeps SelectedIndex = 0 valid. It has no " ^ {" marker, so Link would
        ' read an empty ID from it.
        If cboFound.Items.Count = 0 Then cboFound.Items.Add("*nada*")

        cboFound.SelectedIndex = 0
        MyDoEvents()
        Exit Sub
eh:
        MsgBox("error in Compare Find " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' The processing frame is shown and the relink frame hidden during the run. Afterwards the
    ''' relink frame reappears only if either ini checkbox setting is on.
    ''' </summary>
    Private Sub cmdGo_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdGo.Click
        frmProcessing.Visible = True
        frmReLink.Visible = False
        txtProcessing.Text = "Initializing..."

        CompareWhatever()

        frmReLink.Visible = GetIniCheckboxBoolean("RunTestXMl_Vis", False) Or GetIniCheckboxBoolean("Relink_Vis", False)

    End Sub

    ''' <summary>
    ''' The exit flag is cleared before the import so an earlier exit request cannot stop it, and
    ''' cleared again so nothing left over affects later runs.
    ''' </summary>
    Private Sub cmdImportQtyOnHand_Click(sender As Object, e As EventArgs) Handles cmdImportQtyOnHand.Click
        g_blnExitClicked = False
        QbiImportProdOrInvOrX("Item Synch")
        g_blnExitClicked = False
    End Sub

    ''' <summary>
    ''' Looks up the single ID in txtCurLink through slot (3,1) and shows a summary of the first
    ''' result row. Transaction types add amounts or the payment method to the summary.
    ''' </summary>
    Private Sub cmdInfo_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdInfo.Click
        Dim curparams(20, 1) As String
        Dim rs As DataTable = New DataTable
        Dim found As String
        Dim sw As String = "FindByNameQry.txt"

        If txtCurLink.Text = "" Then
            MsgBox("Please Enter a ListID or Enter a Results ID and click Find.")
            Exit Sub
        End If
        If Strings.Right(cboRecType.Text, 8) = "Customer" Then
            curparams(5, 1) = "Customer"
        ElseIf cboRecType.Text = "Product" Then
            curparams(5, 1) = "Item"
        ElseIf cboRecType.Text = "Invoice" Then
            curparams(5, 1) = "Invoice"
            sw = "FindByRefNoQry.txt"
        ElseIf cboRecType.Text = "Payment" Then
            curparams(5, 1) = "ReceivePayment"
        ElseIf cboRecType.Text = "Contact/Vendor" Then
            curparams(5, 1) = "Vendor"
        ElseIf cboRecType.Text = "Purch Ord" Then
            curparams(5, 1) = "PurchaseOrder"
            sw = "FindByRefNoQry.txt"
        End If

        ' One leading and one trailing single quote are stripped, so "'ABC-1'" becomes "ABC-1".
        ' The link handler writes its SQLString output back into this box.
        If Strings.Left(txtCurLink.Text, 1) = "'" Then
            txtCurLink.Text = Mid(txtCurLink.Text, 2)
        End If
        If Strings.Right(txtCurLink.Text, 1) = "'" Then
            txtCurLink.Text = Strings.Left(txtCurLink.Text, Len(txtCurLink.Text) - 1)
        End If
        curparams(3, 1) = txtCurLink.Text
        ' The box shows "working..." during the query, and the cleaned ID kept in curparams(3,1)
        ' is written back once it finishes.
        txtCurLink.Text = "working..."
        Application.DoEvents()
        If QBIDataTable.GetQBInfo3(sw, curparams, rs, False) Then
            If sw = "FindByNameQry.txt" Then
                found = QBIDataTable.GetDTValue(rs, "<FullName>", 1)
                If found = "" Then
                    found = QBIDataTable.GetDTValue(rs, "Name>", 1)
                End If
            Else
                found = "Ref #: " & QBIDataTable.GetDTValue(rs, "<RefNumber>", 1)
                found = found & " " & QBIDataTable.GetDTValue(rs, "<TxnDate>", 1)
                If cboRecType.Text = "Invoice" Then
                    found = found & "  Full Name: " & QBIDataTable.GetDTValue(rs, "<FullName>", 1)
                    found = found & "  subtotal: " & QBIDataTable.GetDTValue(rs, "<Subtotal>", 1)
                    found = found & "  tax: " & QBIDataTable.GetDTValue(rs, "<SalesTaxTotal>", 1)
                ElseIf cboRecType.Text = "Payment" Then
                    found = found & "  Tot $" & QBIDataTable.GetDTValue(rs, "<TotalAmount>", 1)
                    found = found & "  via: " & QBIDataTable.GetDTValue(rs, "<PaymentMethodRef><FullName>", 1)
                ElseIf cboRecType.Text = "Purch Ord" Then
                    found = found & "  Total: " & QBIDataTable.GetDTValue(rs, "<TotalAmount>", 1)
                End If
            End If
            MsgBox("Found: " & found)
        Else
            MsgBox("ListID / TransactionID not found in QB")
        End If
        txtCurLink.Text = curparams(3, 1)

    End Sub

    ''' <summary>Set once the user asks not to see the relink message again.</summary>
    Private m_blnHideRelinkMessage As Boolean

    ''' <summary>
    ''' Reads the ID from the selected Find entry and writes it to the Results table chosen by the
    ''' record type. Contacts, invoices, payments and purchase orders are keyed by Val of the
    ''' Results ID; products and projects are keyed by the quoted text.
    ''' </summary>
    Private Sub cmdLink_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdLink.Click
        Dim listid As String = ""
        Dim fnd As String
        Dim i As Short
        Dim sql As String = ""

        fnd = cboFound.Text
        ' For "Acme ^ {ABC-1}", Mid from i + 4 gives "ABC-1}", and the text before "}" gives
        ' "ABC-1". Without the marker, listid stays empty.
        i = InStr(fnd, " ^ {")
        If i > 0 Then
            listid = Trim(Mid(fnd, i + 4))
            i = InStr(listid, "}")
            listid = Strings.Left(listid, i - 1)
        End If
        listid = SQLString(listid)
        ' Comparing only the first 7 characters lets "Contact/Vendor" take this branch.
        If Strings.Left(cboRecType.Text, 7) = "Contact" Then
            sql = "Update Results_Contacts set QBI_ListID = " & listid
            sql = sql & " Where ContactID = " & Val(txtResID.Text)
        ElseIf cboRecType.Text = "Product" Then
            sql = "Update Results_Products set QBI_ListID = " & listid
            sql = sql & " Where ProductCode = " & SQLString(txtResID.Text)
        ElseIf cboRecType.Text = "Invoice" Then
            Dim num As String = cboFound.Text
            ' The QB invoice number is the text before the first space of the entry. The appended
            ' space ensures a match, so "1042 ..." gives "1042" and a single word gives the whole
            ' word.
            i = InStr(num & " ", " ")
            num = SQLString(Strings.Left(num, i - 1))
            sql = "Update Results_Orders set QBI_TxnID = " & listid & ", QBI_QBInvoiceNo = " & num
            sql = sql & " Where InvoiceID = " & Val(txtResID.Text)
        ElseIf cboRecType.Text = "Payment" Then
            sql = "Update Results_Payments set QBI_TxnID = " & listid
            sql = sql & " Where PaymentID = " & Val(txtResID.Text)
        ElseIf cboRecType.Text = "Project/Customer" Then
            sql = "Update Results_Projects set QBI_ListID = " & listid
            sql = sql & " Where Code = " & SQLString(txtResID.Text)
        ElseIf cboRecType.Text = "Purch Ord" Then
            Dim num As String = cboFound.Text
            i = InStr(num & " ", " ")
            num = SQLString(Strings.Left(num, i - 1))
            sql = "Update Results_PurchaseOrders set QBI_TxnID = " & listid & ", QBI_QBOrderNo = " & num
            sql = sql & " Where PurchaseOrderID = " & Val(txtResID.Text)
        End If

        If Program.CommonDB.ExecuteSQL(sql) Then
            Application.DoEvents()
            ' The quoted ID is shown as the current link. The Info handler strips the quotes again
            ' before its lookup.
            txtCurLink.Text = listid
            ' Once the user answers No, m_blnHideRelinkMessage stays set and later relinks in this
            ' form skip the message.
            If m_blnHideRelinkMessage Then
            Else
                If MsgBox("Relink accomplished.  Keep showing this message?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    m_blnHideRelinkMessage = True
                End If
            End If
        End If
    End Sub

    Private Sub cmdSolreRioFix_Click(sender As Object, e As EventArgs) Handles cmdSolreRioFix.Click
        Call SolreRioFix()
    End Sub

    Private Sub cmdNoteUpdate_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdNoteUpdate.Click
        If MsgBox("Are you sure you want to remove the Results ID's from the QuickBooks Notes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Call QBIChangeCustomers()
        End If
    End Sub

    ''' <summary>
    ''' For each compare-file line starting with "  QB's JOB", the text after "DisplayName" (11
    ''' characters) is looked up in Results_Contacts. Find and Link are then run for that contact,
    ''' and each link made is logged.
    ''' </summary>
    Private Sub cmdRelinkContacts_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdRelinkContacts.Click
        Dim filename As String
        Dim strSql As String
        Dim strLine As String
        Dim rs As Arrayset = Nothing

        filename = Trim(txtCompareFile.Text)
        Dim f As Short = FreeFile()
        ' The error trap covers only the FileOpen call; On Error GoTo 0 afterwards lets later
        ' errors propagate to the caller.
        On Error GoTo trap1

        FileOpen(f, filename, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        Dim t As String = ""
        LogMe(t, -558)
        t = "Relinking Job/Contacts"
        LogMe(t, 558)


        ' The record type is set to the first combo entry so the Find and Link calls below use
        ' that entry's query and table.
        cboRecType.SelectedIndex = 0

        Dim s As String
        Dim i As Short
        Dim secondsStart As Single
        Do Until EOF(f)
            strLine = LineInput(f)
            If Strings.Left(strLine, 10) = "  QB's JOB" Then
                s = Trim(Mid(strLine, InStr(strLine, "DisplayName", CompareMethod.Binary) + 11))
                strSql = "Select ContactID from Results_Contacts where DisplayName = " & SQLString(s)
                If Program.CommonDB.OpenArraySet(strSql, rs) Then
                    If Not rs.EOF Then
                        txtResID.Text = rs.Fields("ContactID")
                        ' Clearing txtQBText makes Find rebuild its search from the Results record
                        ' found for this line.
                        txtQBText.Text = ""
                        cboFound.Items.Clear()
                        Application.DoEvents()
                        cmdFind_ClickEvent(cmdFind, New EventArgs)
                        Application.DoEvents()
                        i = 0
                        ' While the combo is still empty, this waits through up to 30 changes of
                        ' the Timer value, pumping events between checks.
                        Do While cboFound.Items.Count = 0 And i < 30
                            i = i + 1
                            secondsStart = Timer
                            Do While secondsStart = Timer
                                Application.DoEvents()
                            Loop
                        Loop
                        ' Link uses whichever entry Find left selected, which is index 0.
                        If cboFound.Items.Count > 0 Then
                            cmdLink_ClickEvent(cmdLink, New EventArgs)
                            s = rs.Fields("ContactID") & "  " & txtQBText.Text & " --> " & cboFound.Text
                            LogMe(s, 558)
                        Else
                            MsgBox("Could not find anything to  link with")
                        End If
                    End If
                End If
            End If
        Loop
        FileClose(f)
        MsgBox("All Done")
        Exit Sub
trap1:
        MsgBox("error opening " & filename & "  " & ErrorToString())
    End Sub

    Private Sub cmdView_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdView.Click
        Dim s As String


        ' Opens the compare report in Notepad; the path is the data directory followed by
        ' _QBI\QBCompare.txt.
        s = "Notepad """ & Program.Sys.Configuration.DataDirectory & "_QBI\QBCompare.txt" & """"
        Shell(s, AppWinStyle.NormalFocus)

    End Sub


    ''' <summary>
    ''' Every checked comparison writes to the one file number returned by QBICompareInitialize, so
    ''' they must all run before that file is closed.
    ''' </summary>
    Public Function CompareWhatever() As String
        Dim f As Short
        Dim r As String = ""

        CompareWhatever = ""

        f = QBICompareInitialize()
        If chkCompCust.Checked Then
            Call QBICompareCustomers(f)
        End If
        If chkCompVend.Checked Then
            Call QBICompareVendEmpl(f, "Vendor")
        End If
        If chkCompEmpl.Checked Then
            Call QBICompareVendEmpl(f, "Employee")
        End If
        If chkCompProd.Checked Then
            Call QBICompareProducts(f)
        End If
        If chkCompInv.Checked Then
            Call QBICompareInvoices(f)
        End If
        If chkCompPay.Checked Then
            Call QBIComparePayments(f)
        End If
        If chkCompProj.Checked Then
            Call QBICompareProjectLinks(f, False)
        End If
        If chkCompProj2.Checked Then
            ' Duplicate projects are handled before the second link pass, which also tries blank
            ' IDs. OrElse skips the question when fnVELRIVIATesting is False, so the pass then
            ' runs without asking.
            Call QBICompareFixProjectDups(f)
            If Not fnVELRIVIATesting() OrElse MsgBox("Try link blank ID's", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Call QBICompareProjectLinks(f, True)
            End If
        End If
        If chkCompPO.Checked Then
            Call QBIComparePurchaseOrders(f)
        End If
        If chkActVendBill.Checked Then
            ' The returned SQL is kept and only executed after the user agrees at the prompt
            ' below.
            r = QBICompareActVend(f)
        End If

        ' The file is closed before the report is opened, so the viewer sees everything that was
        ' written.
        FileClose(f)
        cmdView_ClickEvent(cmdView, New EventArgs())
        MyDoEvents()

        If r <> "" Then
            If MsgBox("Do you want to set the invalid ID's to blank?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Program.CommonDB.ExecuteSQL(r)
                MsgBox("Did it")
            End If
        End If
    End Function

End Class
