' Loads one invoice, sales order or quote, shows its current header values next to blank "new"
' fields, and writes the user's changes back to the header row and to every detail line. The
' caller sets m_intTransID and m_strTransType before the form loads. Each edit is applied to the
' detail ListView, which serves as the working copy of the lines. RecalcDetailLines turns the grid
' into new totals, and UpdateTransaction builds its UPDATE statements from those totals and from
' the grid cells. Each "new" control keeps the last value it pushed to the grid in its Tag, so the
' grid is only rewritten when the text has really changed.
#Region "Imports"

Option Strict Off
Option Explicit On

#End Region

Friend Class InvoiceSOQReplaceForm
    Inherits System.Windows.Forms.Form

#Region "Class Properties and Member Variables"

    Private m_blnMovingAll As Boolean

    ''' <summary>
    ''' Set by the caller before Load. m_strTransType is matched by substring ("SALES", "QUOTE",
    ''' "INV"/"INVOICE"), so any text that contains one of these words selects that table family.
    ''' </summary>
    Public m_intTransID As Integer
    Public m_strTransType As String

    ''' <summary>
    ''' These heading strings double as the ListView column keys. SetupGrid copies each column's
    ''' Text into its Name, so GetLV, PutLV and NewEntryOnGrid find columns by this exact text, and
    ''' renaming a heading changes which column is found.
    ''' </summary>
    Private m_strIDHdg As String = "ID"
    Private m_strTaxRateHdg As String = "Tax Rate"
    Private m_strInitPriceHdg As String = "Init Price"
    Private m_strDiscountHdg As String = "Discount"
    Private m_strNetPriceHdg As String = "Net Price"
    Private m_strTaxableHdg As String = "Taxable?"
    Private m_strTaxAmountHdg As String = "Tax Amount"
    Private m_strQtyHdg As String = "Quantity"
    Private m_strProjectHdg As String = "Project/Opp"
    Private m_strDateHdg As String = "Date"
    Private m_strSalesRepHdg As String = "Sales Rep"

#End Region

#Region "Form_Load"

    ''' <summary>
    ''' Order matters here. The header must load first, since a failed load closes the form.
    ''' SetupGrid must define and name the columns before InitializeAllFields fills rows into them,
    ''' and only then are the captions relabelled for the transaction type.
    ''' </summary>
    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lvwA As System.Windows.Forms.ListView

        ContactMassUpdateForm.CreateSalesRepLookup(cboSalesRepNew)

        ' FillInvoiceInfo sets its result to True at the start and never sets False, so this close
        ' path is not taken by the code as written.
        If Not (FillInvoiceInfo()) Then
            Me.Close()
            Exit Sub
        End If

        ' SetupGrid takes the ListView ByRef, so it goes through a local and the result is
        ' assigned back to the control field.
        lvwA = lvwDetails
        SetupGrid(lvwA)
        lvwDetails = lvwA

        InitializeAllFields()

        If InStr(m_strTransType.ToUpper, "SALES") > 0 Then
            frmInput.Text = " Sales Order being Updated "
            Label11.Text = "Sales Order Total"
            lblInvID.Text = "Sales Order #:"
            Me.Text = "Sales Order Update"
        ElseIf InStr(m_strTransType.ToUpper, "QUOTE") > 0 Then
            frmInput.Text = " Quote being Updated "
            Label11.Text = "Quote Total"
            lblInvID.Text = "Quote #:"
            Me.Text = "Quote Update"
        Else
            Me.Text = "Invoice Update"
        End If

    End Sub

#End Region

#Region "Initialize Input Fields"

    ''' <summary>
    ''' Reloads the detail lines from the database and clears every "new" input and its Tag. This
    ''' discards all pending edits, and Cancel relies on that. Update and Cancel are disabled until
    ''' the next edit enables them again.
    ''' </summary>
    Sub InitializeAllFields()

        FillDetailsGrid()

        txtContactIDNew.Tag = ""
        cboSalesRepNew.Tag = ""
        dtmDateNew.Tag = ""
        txtTaxRateNew.Tag = ""
        txtDiscountRateNew.Tag = ""
        txtProjectNew.Tag = ""

        txtContactIDNew.Text = ""
        dtmDateNew.Text = ""
        cboSalesRepNew.Text = ""
        txtTaxRateNew.Text = ""
        txtDiscountRateNew.Text = ""
        txtProjectNew.Text = ""

        cmdExit.Focus()
        cmdUpdateIt.Enabled = False
        cmdCancel.Enabled = False
        txtNewContactInfo.Visible = False
        lblSalesRepBlanked.Visible = False
        lblProjectBlanked.Visible = False

        txtTotTaxableNew.Text = ""
        txtTotNonTaxNew.Text = ""
        txtTotTaxNew.Text = ""
        txtTotInvNew.Text = ""

    End Sub

#End Region

#Region " Add / Subtract Contact Totals "

    ''' <summary>
    ''' Builds an UPDATE that adds the local billed, paid and balance amounts onto one contact's
    ''' stored running totals. It then runs the same statement through OpenSQL and zeroes the
    ''' year-to-date columns when no array comes back. The balance delta is the billed-to-date
    ''' amount minus the paid-to-date amount.
    ''' </summary>
    Private Sub AddSub(ByVal r_blnSub As Boolean, ByVal r_lngContactID As Integer)

        Dim m_strSQL As String
        Dim m_intSign As Integer
        Dim m_decYTDBilled As Decimal
        Dim m_decHTDBilled As Decimal
        Dim m_decYTDPaid As Decimal
        Dim m_decHTDPaid As Decimal
        Dim m_decBalance As Decimal
        Dim m_objReply As Object = Nothing

        If r_blnSub Then
            m_intSign = -1
        Else
            m_intSign = 1
        End If

        m_decBalance = m_decHTDBilled - m_decHTDPaid

        m_strSQL = "UPDATE RESULTS_CONTACTS Set InvYTDPaid = InvYTDPaid + " & m_decYTDPaid & _
                   ", InvHTDPaid = InvHTDPaid + " & m_decHTDPaid & _
                   ", InvYTDBilled = InvYTDBilled + " & m_decYTDBilled & _
                   ", InvHTDBilled = InvHTDBilled + " & m_decHTDBilled & _
                   ", InvBalanceDue = InvBalanceDue + " & m_decBalance & _
                   " Where ContactID = " & r_lngContactID
        CommonDB.ExecuteSQL(m_strSQL)

        If CommonDB.OpenSQL(m_strSQL, m_objReply, Nothing, False) Then
            If Not IsArray(m_objReply) Then
                m_strSQL = "UPDATE RESULTS_CONTACTS Set InvYTDPaid = 0 , InvYTDBilled = 0 Where ContactID = " & r_lngContactID
                CommonDB.ExecuteSQL(m_strSQL)
            End If
        End If

    End Sub

    Private Sub ChangeFinancialInfo()
    End Sub

#End Region

#Region " Update Transaction "

    ''' <summary>
    ''' Writes the header row first and then each detail line. Then come the invoice-only steps:
    ''' payments are reassigned, the invoice is recalculated, and the invoice is migrated to the new
    ''' contact. Tax, discount and amount columns are written only when a new tax or discount rate
    ''' was typed (m_blnRecalc); otherwise only contact, rep, date and project are touched.
    ''' </summary>
    Private Sub UpdateTransaction()

        Dim m_strSQL As String
        Dim m_intRowNum As Integer
        Dim m_blnRecalc As Boolean = Trim(txtTaxRateNew.Text) <> "" Or Trim(txtDiscountRateNew.Text) <> ""

        ' The mixed-case "oRdErS" and "InVoIcE" are markers for the case-sensitive Replace calls
        ' below. For sales orders and quotes they become table and column names; for invoices they
        ' are sent unchanged.
        m_strSQL = "UPDATE RESULTS_oRdErS SET "
        ' For invoices the header ContactID is not set here; MigrateAnInvoice at the end moves the
        ' invoice to the new contact instead.
        If InStr(m_strTransType.ToUpper, "INVOICE") = 0 Then m_strSQL = m_strSQL & IIf(Val(txtContactIDNew.Text) <> 0, " ContactID=" & Val(txtContactIDNew.Text) & ", ", "")
        ' When the contact really changes, the bill-to and ship-to links from the old contact are
        ' reset to 0.
        If Val(txtContactIDNew.Text) <> 0 And Val(txtContactIDNew.Text) <> Val(txtContactIDCur.Text) Then m_strSQL = m_strSQL & "  BillToAssociateID=0, ShipToAssociateID=0, BillToContactID=0, "
        ' A blank new rep is written only when lblSalesRepBlanked shows that the user cleared it
        ' on purpose. A field that was never touched is also blank, but it is left out of the
        ' statement.
        m_strSQL = m_strSQL & IIf(cboSalesRepNew.Text <> "" Or lblSalesRepBlanked.Visible, " SalesRep =" & WinAPIUtilities.SQLString(cboSalesRepNew.Text) & ", ", "")
        ' Val of the date text is 0 for a blank field, so a date that was never entered is
        ' skipped.
        m_strSQL = m_strSQL & IIf(Val(dtmDateNew.Text) <> 0, " InVoIcEDate=" & SWUtilities.SQLDate(Sys.DB_Type, dtmDateNew.Text, Nothing) & ", ", "")
        m_strSQL = m_strSQL & IIf(Trim(txtProjectNew.Text) <> "" Or lblProjectBlanked.Visible, " CategoryCode =" & WinAPIUtilities.SQLString(txtProjectNew.Text) & ", ", "")

        If m_blnRecalc Then
            m_strSQL = m_strSQL & IIf(Trim(txtTaxRateNew.Text) <> "", " TaxRate=" & MyUnformat(txtTaxRateNew.Text) & ", ", "")
            m_strSQL = m_strSQL & IIf(Trim(txtDiscountRateNew.Text) <> "", " DiscountRate  =" & MyUnformat(txtDiscountRateNew.Text) & ", ", "")
            m_strSQL = m_strSQL & "TaxableAmount = " & MyUnformat(txtTotTaxableNew.Text) & ", "
            m_strSQL = m_strSQL & "TaxAmount = " & MyUnformat(txtTotTaxNew.Text) & ", "
            m_strSQL = m_strSQL & "InVoIcEAmount = " & MyUnformat(txtTotInvNew.Text) & ", "
        End If

        ' The base text "UPDATE ... SET " contains no "=", so the statement runs only if some
        ' field was appended. Left(len - 2) strips the trailing ", ".
        If InStr(m_strSQL, "=") > 0 Then
            m_strSQL = Strings.Left(m_strSQL, Len(m_strSQL) - 2)
            m_strSQL = m_strSQL & " WHERE InVoIcEID = " & m_intTransID
            ' The order is significant: "InVoIcEAmount" and "InVoIcEDate" are replaced before the
            ' general "InVoIcE" rule. For example, "... InVoIcEAmount = 120 WHERE InVoIcEID = 42"
            ' on a sales order becomes "... TotalAmount = 120 WHERE SalesOrderID = 42". Quotes use
            ' only the general rule, giving QuoteAmount and QuoteDate.
            If InStr(m_strTransType.ToUpper, "SALES") > 0 Then
                m_strSQL = Replace(m_strSQL, "InVoIcEAmount", "TotalAmount")
                m_strSQL = Replace(m_strSQL, "InVoIcEDate", "OrderDate")
                m_strSQL = Replace(m_strSQL, "oRdErS", "SalesOrders")
                m_strSQL = Replace(m_strSQL, "InVoIcE", "SalesOrder")
            ElseIf InStr(m_strTransType.ToUpper, "QUOTE") > 0 Then
                m_strSQL = Replace(m_strSQL, "oRdErS", "Quotes")
                m_strSQL = Replace(m_strSQL, "InVoIcE", "Quote")
            End If
            CommonDB.ExecuteSQL(m_strSQL)
        End If

        ' One UPDATE per grid row, keyed by the row's ID cell. Date, project and sales rep are
        ' always rewritten from the grid, because the grid already holds either the original or
        ' the edited values.
        For m_intRowNum = 0 To lvwDetails.Items.Count - 1

            m_strSQL = "UPDATE Results_oRdErSDetail SET "
            If InStr(m_strTransType.ToUpper, "INVOICE") = 0 Then m_strSQL = m_strSQL & IIf(Val(txtContactIDNew.Text) <> 0, " ContactID=" & Val(txtContactIDNew.Text) & ", ", "")
            m_strSQL = m_strSQL & "OrderedDate = " & SWUtilities.SQLDate(Sys.DB_Type, GetLV(m_intRowNum, m_strDateHdg), Nothing) & ", "
            m_strSQL = m_strSQL & "CategoryCode = " & WinAPIUtilities.SQLString(GetLV(m_intRowNum, m_strProjectHdg)) & ", "
            m_strSQL = m_strSQL & "SalesRep = " & WinAPIUtilities.SQLString(GetLV(m_intRowNum, m_strSalesRepHdg)) & ", "

            If m_blnRecalc Then
                m_strSQL = m_strSQL & "DiscountRate = " & MyUnformat(GetLV(m_intRowNum, m_strDiscountHdg)) & ", "
                m_strSQL = m_strSQL & "UnitPrice = " & MyUnformat(GetLV(m_intRowNum, m_strNetPriceHdg)) & ", "
                m_strSQL = m_strSQL & "TaxAmount = " & MyUnformat(GetLV(m_intRowNum, m_strTaxAmountHdg)) & ", "
                ' The line total is net price times quantity, rounded to 2 places. For example,
                ' 45.00 × 2 = 90.00.
                m_strSQL = m_strSQL & "TotalPrice = " & Round(MyUnformat(GetLV(m_intRowNum, m_strNetPriceHdg)) * MyUnformat(GetLV(m_intRowNum, m_strQtyHdg)), 2) & ", "
            End If

            ' The detail statement always contains "=" because date, project and rep are appended
            ' unconditionally.
            If InStr(m_strSQL, "=") > 0 Then
                m_strSQL = Strings.Left(m_strSQL, Len(m_strSQL) - 2)
                m_strSQL = m_strSQL & " WHERE oRdErSDetailID = " & GetLV(m_intRowNum, m_strIDHdg)
                If InStr(m_strTransType.ToUpper, "SALES") > 0 Then
                    m_strSQL = Replace(m_strSQL, "oRdErS", "SalesOrders")
                    m_strSQL = Replace(m_strSQL, "InVoIcE", "SalesOrder")
                ElseIf InStr(m_strTransType.ToUpper, "QUOTE") > 0 Then
                    m_strSQL = Replace(m_strSQL, "oRdErS", "Quotes")
                    m_strSQL = Replace(m_strSQL, "InVoIcE", "Quote")
                End If
            End If

            CommonDB.ExecuteSQL(m_strSQL)

        Next m_intRowNum

        ' Payments follow the invoice to the new contact only when a rate was also changed, the
        ' transaction is an invoice, and a new contact ID is present.
        If m_blnRecalc And InStr(m_strTransType.ToUpper, "INVOICE") > 0 And Val(txtContactIDNew.Text) > 0 Then
            m_strSQL = "UPDATE RESULTS_PAYMENTS  Set ContactID = " & Val(txtContactIDNew.Text) & " Where INVOICEID = " & m_intTransID
            CommonDB.ExecuteSQL(m_strSQL)
        End If

        ' Every invoice update ends with a recalculation of that invoice, whether or not amounts
        ' were changed.
        If InStr(m_strTransType.ToUpper, "INVOICE") > 0 Then SWResults.RecalcAnInvoice(m_intTransID, "Invoice")

        If InStr(m_strTransType.ToUpper, "INVOICE") > 0 And Val(txtContactIDNew.Text) > 0 Then MigrateAnInvoice(m_intTransID, CInt(Val(txtContactIDNew.Text)))

    End Sub

#End Region

#Region " Cancel Changes "

    ''' <summary>
    ''' After confirmation, everything is reloaded from the database through InitializeAllFields, so
    ''' grid edits are thrown away as well.
    ''' </summary>
    Private Sub cmdCancel_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        If MsgBox("Are you sure you want to discard your changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then InitializeAllFields()

    End Sub

#End Region

#Region " Fill Invoice Info "

    ''' <summary>
    ''' Selects the header from the table that matches the transaction type, aliasing the differing
    ''' column names to TransID, TransDate and TransAmount so that the rest of the method stays the
    ''' same. It fills the read-only "current" fields and the current contact's display name.
    ''' </summary>
    Private Function FillInvoiceInfo() As Boolean

        Dim m_strSQL As String
        Dim m_objTransaction As CommonDBLayer.Arrayset = Nothing

        FillInvoiceInfo = True

        m_strSQL = ""

        ' This test uses "INV", while UpdateTransaction tests "INVOICE", so a type containing
        ' "INV" but not "INVOICE" is read as an invoice here but written with the invoice-only
        ' steps skipped.
        If InStr(m_strTransType.ToUpper, "INV") > 0 Then
            m_strSQL = m_strSQL & "Select InvoiceID as TransID, InvoiceDate as TransDate, ContactID, InvoiceAmount as TransAmount, "
            m_strSQL = m_strSQL & "TaxAmount, TaxableAmount, SalesRep, DiscountRate, TaxRate, CategoryCode as ProjectCode, QBI_TxnID "
            m_strSQL = m_strSQL & "FROM Results_Orders WHERE InvoiceID = "
        ElseIf InStr(m_strTransType.ToUpper, "SALES") > 0 Then
            m_strSQL = m_strSQL & "Select SalesOrderID as TransID, OrderDate as TransDate, ContactID, TotalAmount as TransAmount, "
            m_strSQL = m_strSQL & "TaxAmount, TaxableAmount, SalesRep, DiscountRate, TaxRate, CategoryCode as ProjectCode, QBI_TxnID "
            m_strSQL = m_strSQL & "FROM Results_SalesOrders WHERE SalesOrderID = "
        ElseIf InStr(m_strTransType.ToUpper, "QUOTE") > 0 Then
            m_strSQL = m_strSQL & "Select QuoteID as TransID, QuoteDate as TransDate, ContactID, QuoteAmount as TransAmount, "
            m_strSQL = m_strSQL & "TaxAmount, TaxableAmount, SalesRep, DiscountRate, TaxRate, CategoryCode as ProjectCode, QBI_TxnID "
            m_strSQL = m_strSQL & "FROM Results_Quotes WHERE QuoteID = "
        Else
            MsgBox("Unknown transaction type: " & m_strTransType)
            Exit Function
        End If

        m_strSQL = m_strSQL & m_intTransID

        lblInvoiceNo.Text = CStr(m_intTransID)

        If CommonDB.OpenArraySet(m_strSQL, m_objTransaction) Then

            'retrieve result arraysets
            If Not m_objTransaction.EOF Then

                ' If QBI_TxnID holds more than five characters, a warning is shown, but loading
                ' continues and the record can still be edited.
                If Len(QBIGlobals.NullB(m_objTransaction.Fields("QBI_TxnID").value)) > 5 Then
                    MsgBox("WARNING: " & m_strTransType & " number " & m_intTransID & " has been imported from or exported to Quickbooks and should not be changed.")
                End If

                'retrieve contact info
                txtContactIDCur.Text = CStr(m_objTransaction.Fields("ContactID").value)
                txtSalesRepCur.Text = CStr(m_objTransaction.Fields("SalesRep").value)
                txtDateCur.Text = Format(m_objTransaction.Fields("TransDate").value, "d")
                txtTaxRateCur.Text = Format(m_objTransaction.Fields("TaxRate").value, "#,##0.0000")
                txtDiscountRateCur.Text = Format(m_objTransaction.Fields("DiscountRate").value, "#,##0.00")
                txtProjectCur.Text = CStr(m_objTransaction.Fields("ProjectCode").value)
                ' The non-taxable part is derived rather than stored. For example, a total of
                ' 100.00 with 60.00 taxable and 4.80 tax gives 35.20.
                Dim nontaxamount As Double = m_objTransaction.Fields("TransAmount").value - m_objTransaction.Fields("TaxableAmount").value - m_objTransaction.Fields("TaxAmount").value
                txtTotNonTaxCur.Text = FormatCurrency(nontaxamount)
                txtTotTaxableCur.Text = FormatCurrency(m_objTransaction.Fields("TaxableAmount").value)
                txtTotTaxCur.Text = FormatCurrency(m_objTransaction.Fields("TaxAmount").value)
                txtTotInvCur.Text = FormatCurrency(m_objTransaction.Fields("TransAmount").value)

                'get info directly from contacts table
                FillNewContactInfo(CInt(Val(m_objTransaction.Fields("ContactID").value)), 1)

            Else
                MsgBox("Could not retrieve transaction: " & m_strTransType & " " & m_intTransID & vbNewLine & m_strSQL)
            End If
        End If

    End Function

#End Region

#Region " Fill New Contact Info "

    ''' <summary>
    ''' DoWhat picks the target. With 1, the display name goes into the current-contact label. With
    ''' 2, the name, tax rate and discount rate go into the new-contact panel, and Update and Cancel
    ''' are enabled. Any other value does nothing.
    ''' </summary>
    Private Sub FillNewContactInfo(ByVal r_lngContactID As Integer, ByVal DoWhat As Integer)

        Dim m_objContact As Object = Nothing

        Dim m_strSQL As String = "Select ContactID, DisplayName, InvTaxRate, InvDiscountRate FROM Results_Contacts WHERE ContactID=" & CStr(r_lngContactID)

        If CommonDB.OpenSQL(m_strSQL, m_objContact) Then
            'retrieve result arraysets
            If IsArray(m_objContact) Then

                If DoWhat = 1 Then
                    ' The indexes read the select's DisplayName, InvTaxRate and InvDiscountRate
                    ' columns, in select order.
                    lblContactInfoCur.Text = m_objContact(0, 1)
                ElseIf DoWhat = 2 Then
                    txtNewContactInfo.Text = m_objContact(0, 1) _
                            & vbNewLine & "Tax Rate: " & Format(m_objContact(0, 2), "#0.0000") & _
                            "  Discount Rate: " & Format(m_objContact(0, 3), "#0.00")
                    txtNewContactInfo.Visible = True
                    cmdUpdateIt.Enabled = True
                    cmdCancel.Enabled = True
                End If

            Else

                ' A failed query and a query with no rows are handled the same way. For a new
                ' contact, the ID box is cleared so that UpdateTransaction sees no contact change.
                If DoWhat = 1 Then
                    lblContactInfoCur.Text = "contact not found"
                ElseIf DoWhat = 2 Then
                    txtNewContactInfo.Text = "Invalid Contact ID: " & r_lngContactID
                    txtNewContactInfo.Visible = True
                    txtContactIDNew.Text = ""
                End If

            End If
        Else

            If DoWhat = 1 Then
                lblContactInfoCur.Text = "contact not found"
            ElseIf DoWhat = 2 Then
                txtNewContactInfo.Text = "Invalid Contact ID: " & r_lngContactID
                txtNewContactInfo.Visible = True
                txtContactIDNew.Text = ""
            End If

        End If

    End Sub

#End Region

#Region " Form Show Help "

    Private Sub InvoiceMigrationForm_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked

        SWUtilities.ResultsHelp(Me)

    End Sub

#End Region

#Region "String Manipulation Internal Functions"

    ''' <summary>
    ''' Keeps only digits, "." and "-" before calling Val, so "$1,234.50" becomes "1234.50", which
    ''' is 1234.5. A string with none of these characters gives 0.
    ''' </summary>
    Private Function MyVal(ByRef r_strTx As String) As Decimal

        Dim Gronk As String = ""

        For Kounter As Integer = 1 To Len(r_strTx)
            If InStr("0123456789.-", Mid(r_strTx, Kounter, 1)) Then
                Gronk = Gronk & Mid(r_strTx, Kounter, 1)
            End If
        Next Kounter

        MyVal = Val(Gronk)

    End Function

#End Region

#Region "Change New Entries"

    Private Sub cboSalesRepNew_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cboSalesRepNew.InitializeLayout

    End Sub

    Private Sub cboNewSalesRep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSalesRepNew.TextChanged

        UpdateSalesRepIfChanged()

    End Sub

    ''' <summary>
    ''' The Tag holds the last rep pushed to the grid, so repeated TextChanged events with the same
    ''' text do nothing. Clearing the box shows lblSalesRepBlanked, which UpdateTransaction uses to
    ''' write the blank rep.
    ''' </summary>
    Public Sub UpdateSalesRepIfChanged()

        If cboSalesRepNew.Text = CStr(cboSalesRepNew.Tag) Then Exit Sub
        NewEntryOnGrid(m_strSalesRepHdg, Trim(cboSalesRepNew.Text))
        cboSalesRepNew.Tag = cboSalesRepNew.Text
        lblSalesRepBlanked.Visible = Trim(cboSalesRepNew.Text) = ""

    End Sub

    ''' <summary>
    ''' On the first focus, the current rep is put into both Text and Tag, so simply entering the
    ''' box does not count as a change.
    ''' </summary>
    Private Sub cboNewSalesRepNew_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSalesRepNew.GotFocus
        If cboSalesRepNew.Text = "" Then
            cboSalesRepNew.Tag = txtSalesRepCur.Text
            cboSalesRepNew.Text = txtSalesRepCur.Text
        End If
    End Sub

    Private Sub dtmNewDate_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmDateNew.Enter
        ' Seeds the new date with the current date the first time, with the Tag equal to the text,
        ' so the following Change event does not push it to the grid.
        If dtmDateNew.Tag = "" Then
            dtmDateNew.Text = txtDateCur.Text
            dtmDateNew.Tag = dtmDateNew.Text
        End If
    End Sub

    Private Sub dtmNewDate_Change(ByVal UniqueID As Object) Handles dtmDateNew.Change
        Dim m_strDate As String
        ' Only text that parses as a date is pushed, in ShortDateFormat. Partial or invalid input
        ' leaves the grid and the Tag unchanged until it becomes a valid date.
        If dtmDateNew.Text <> dtmDateNew.Tag Then
            m_strDate = dtmDateNew.Text
            If IsDate(m_strDate) Then
                NewEntryOnGrid("Date", Format(CDate(m_strDate), ShortDateFormat))
                dtmDateNew.Tag = m_strDate
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overwrites one column in every detail row with the same value and enables Update and Cancel.
    ''' The column is found by its Name, so v_strColumnID must be one of the heading strings.
    ''' </summary>
    Sub NewEntryOnGrid(ByVal v_strColumnID As String, ByVal v_strValue As String)

        Dim v_intColNum As Int32 = lvwDetails.Columns(v_strColumnID).Index
        Dim v_intRowNum As Integer

        For v_intRowNum = 0 To lvwDetails.Items.Count - 1
            lvwDetails.Items(v_intRowNum).SubItems(v_intColNum).Text = v_strValue
        Next

        cmdCancel.Enabled = True
        cmdUpdateIt.Enabled = True

    End Sub

#End Region

#Region "Fill Invoice Details Tables"

    ''' <summary>
    ''' Loads the lines into the grid in the column order SetupGrid expects. The select refers to
    ''' OrdersDetail, and for sales orders and quotes every occurrence is replaced (ignoring case)
    ''' with the matching detail table name. The InitPrice slot is filled with m_strID only to
    ''' reserve the column; each row's value is recomputed below.
    ''' </summary>
    Sub FillDetailsGrid()

        Dim rsTrans As DataSet = Nothing
        Dim m_strSQL As String
        Dim m_strID As String
        Dim m_intRowNum As Integer
        Dim m_dblPriceOrig As Double
        Dim m_dblPriceNet As Double

        m_strSQL = ""
        m_strSQL = m_strSQL & "Select OrdersDetailID as LineID, ProductCode, {DiscountFormula} as InitPrice, DiscountRate, UnitPrice, "
        m_strSQL = m_strSQL & "Taxable, QtyOrdered as Qty, TaxAmount, "
        m_strSQL = m_strSQL & "SalesRep, OrderedDate as LineDate, CategoryCode as ProjectCode, Description "
        If InStr(m_strTransType.ToUpper, "INV") > 0 Then
            m_strSQL = m_strSQL & "FROM Results_OrdersDetail WHERE InvoiceID = "
        ElseIf InStr(m_strTransType.ToUpper, "SALES") > 0 Then
            m_strSQL = Replace(m_strSQL, "OrdersDetail", "SalesOrdersDetail", 1, -1, vbTextCompare)
            m_strSQL = m_strSQL & "FROM Results_SalesOrdersDetail WHERE SalesOrderID = "
        ElseIf InStr(m_strTransType.ToUpper, "QUOTE") > 0 Then
            m_strSQL = Replace(m_strSQL, "OrdersDetail", "QuotesDetail", 1, -1, vbTextCompare)
            m_strSQL = m_strSQL & "FROM Results_QuotesDetail WHERE QuoteID = "
        Else
            MsgBox("Unknown transaction type: " & m_strTransType)
            Exit Sub
        End If

        m_strSQL = m_strSQL & m_intTransID

        m_strID = "-999"

        m_strSQL = Replace(m_strSQL, "{DiscountFormula}", m_strID, 1, -1, vbTextCompare)

        If CommonDB.OpenDataSet(m_strSQL, rsTrans, "MyData") Then
            With rsTrans

                For m_intRowNum = 0 To .Tables(0).Rows.Count - 1

                    m_dblPriceNet = .Tables(0).Rows(m_intRowNum).Item("UnitPrice")
                    m_dblPriceOrig = .Tables(0).Rows(m_intRowNum).Item("DiscountRate")

                    ' The initial price is rebuilt from the net price and the discount: 45.00 at
                    ' 10% gives 45 / 0.9 = 50.00. A 100% discount would divide by zero, so 0 is
                    ' stored instead.
                    If (m_dblPriceOrig = 100) Then

                        '  avoid divide-by-zero
                        .Tables(0).Rows(m_intRowNum).Item("InitPrice") = 0

                    Else

                        ' recalculate initial price
                        .Tables(0).Rows(m_intRowNum).Item("InitPrice") = m_dblPriceNet / (1 - (m_dblPriceOrig / 100))

                    End If

                Next m_intRowNum

            End With

            ' Fills the ListView from the changed DataSet, so the grid shows the recomputed
            ' initial prices.
            QBIDAO.FillListViewFromRecordset(rsTrans, lvwDetails, False)

        End If

    End Sub

    ''' <summary>
    ''' Clears the grid and defines the 12 columns in the order the detail select returns them, each
    ''' tied to its data field name. The naming loop then sets Name = Text whenever the first column
    ''' has no Name yet, which is what makes the string-key lookups in GetLV and PutLV work.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)

        Dim lngDefaultWidth As Single
        Dim m_intTemp As Integer

        lngDefaultWidth = lvwA.Columns(0).Width

        With lvwA
            .Items.Clear()
            .Columns.Clear()
        End With

        NextColInfNet(lvwA, -lngDefaultWidth, 1.2, m_strIDHdg, "L", "", "LineID") ' 1
        NextColInfNet(lvwA, lngDefaultWidth, 2.6, "Product", "L", "", "ProductCode") ' 2
        NextColInfNet(lvwA, lngDefaultWidth, 1.4, m_strInitPriceHdg, "R", "$", "InitPrice") ' 3
        NextColInfNet(lvwA, lngDefaultWidth, 1.9, m_strDiscountHdg, "R", "%", "DiscountRate") ' 4
        NextColInfNet(lvwA, lngDefaultWidth, 1.9, m_strNetPriceHdg, "R", "$", "UnitPrice") ' 5
        NextColInfNet(lvwA, lngDefaultWidth, 1.4, m_strTaxableHdg, "C", "", "Taxable") ' 6
        NextColInfNet(lvwA, lngDefaultWidth, 1.4, m_strQtyHdg, "R", "", "Qty") ' 7
        NextColInfNet(lvwA, lngDefaultWidth, 1.9, m_strTaxAmountHdg, "R", "$", "TaxAmount") ' 8
        NextColInfNet(lvwA, lngDefaultWidth, 1.9, m_strSalesRepHdg, "L", "", "SalesRep") ' 9
        NextColInfNet(lvwA, lngDefaultWidth, 1.8, m_strDateHdg, "C", "d", "LineDate") ' 10
        NextColInfNet(lvwA, lngDefaultWidth, 2.1, m_strProjectHdg, "L", "", "ProjectCode") ' 11
        NextColInfNet(lvwA, lngDefaultWidth, 6.1, "Description", "L", "", "Description") ' 12

        If lvwDetails.Columns(0).Name = "" Then
            For m_intTemp = 0 To lvwDetails.Columns.Count - 1
                lvwDetails.Columns(m_intTemp).Name = lvwDetails.Columns(m_intTemp).Text
            Next m_intTemp
        End If

    End Sub

#End Region

#Region "Select Contact from Menu"

    Private Sub cmdContactFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContactFind.Click
        Dim m_strTemp As String

        ' An empty result means nothing was chosen, and the new contact is left as it was.
        m_strTemp = SelectFromContacts()
        If m_strTemp <> "" Then
            txtContactIDNew.Text = m_strTemp
            FillNewContactInfo(CInt(Val(m_strTemp)), 2)
        End If
    End Sub

#End Region

#Region "Change txtDetContactIDNew routines"

    ''' <summary>
    ''' Starts the edit from the current contact ID. Leave then validates it through
    ''' FillNewContactInfo.
    ''' </summary>
    Private Sub txtNewContactID_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactIDNew.Enter
        If txtContactIDNew.Text = "" Then
            txtContactIDNew.Text = txtContactIDCur.Text
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box blank hides the contact panel and leaves the contact unchanged, since
    ''' UpdateTransaction ignores a zero ID.
    ''' </summary>
    Private Sub txtContactIDNew_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactIDNew.Leave
        If Trim(txtContactIDNew.Text) <> "" Then
            FillNewContactInfo(CInt(Val(txtContactIDNew.Text)), 2)
        Else
            txtNewContactInfo.Visible = False
        End If
    End Sub

#End Region

#Region "Change cmbDetOppIDNew routines"

    Private Sub txtProjectNew_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectNew.TextChanged
    End Sub

    Private Sub cmdProjectFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProjectFind.Click
        Dim txtNewProjectCode As String = SelectProjectCode(0, False)
        txtProjectNew.Text = txtNewProjectCode
        UpdateProjectIfChanged()
    End Sub

    Private Sub txtProjectNew_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjectNew.Enter
        If txtProjectNew.Text = "" Then
            txtProjectNew.Tag = NullB(txtProjectCur.Text)
            txtProjectNew.Text = NullB(txtProjectCur.Text)
        End If
    End Sub

    ''' <summary>
    ''' Blank codes pass IsProjectValid, so clearing the project is allowed and shows
    ''' lblProjectBlanked. An unknown code is cleared and focus returns, so the user cannot leave
    ''' with it.
    ''' </summary>
    Private Sub txtProjectNew_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjectNew.Leave
        If IsProjectValid(txtProjectNew.Text) Then
            UpdateProjectIfChanged()
        Else
            MsgBox("Invalid Sales Opp / Project code: " & txtProjectNew.Text)
            txtProjectNew.Text = ""
            txtProjectNew.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the trimmed code to every grid row only when it differs from the last pushed value
    ''' held in the Tag.
    ''' </summary>
    Public Sub UpdateProjectIfChanged()
        If txtProjectNew.Text <> txtProjectNew.Tag.ToString Then
            txtProjectNew.Text = Trim(txtProjectNew.Text)
            txtProjectNew.Tag = txtProjectNew.Text
            NewEntryOnGrid(m_strProjectHdg, txtProjectNew.Text)
            lblProjectBlanked.Visible = (txtProjectNew.Text = "")
        End If
    End Sub

    Private Sub txtTaxRateNew_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaxRateNew.Enter
        If txtTaxRateNew.Text = "" Then
            txtTaxRateNew.Text = MyUnformat(txtTaxRateCur.Text)
            txtTaxRateNew.Tag = txtTaxRateNew
        End If
    End Sub

    ''' <summary>
    ''' A tax-only change keeps the grid's net prices (False) and recomputes only the tax amounts
    ''' and totals.
    ''' </summary>
    Private Sub txtTaxRateNew_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaxRateNew.Leave
        If txtTaxRateNew.Text <> txtTaxRateNew.Tag.ToString Then
            txtTaxRateNew.Tag = txtTaxRateNew.Text
            RecalcDetailLines(False)
        End If
    End Sub

    Private Sub txtDiscountRateNew_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiscountRateNew.Enter
        If txtDiscountRateNew.Text = "" Then
            txtDiscountRateNew.Tag = txtDiscountRateCur.Text
            txtDiscountRateNew.Text = txtDiscountRateCur.Text
        End If
    End Sub

    ''' <summary>
    ''' A blank new discount puts the current discount back into every row, and then net prices are
    ''' recomputed from the initial prices (True).
    ''' </summary>
    Private Sub txtDiscountRateNew_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiscountRateNew.Leave
        If txtDiscountRateNew.Text <> txtDiscountRateNew.Tag.ToString Then
            txtDiscountRateNew.Tag = txtDiscountRateNew.Text
            If Trim(txtDiscountRateNew.Text) <> "" Then
                NewEntryOnGrid(m_strDiscountHdg, Format(MyUnformat(txtDiscountRateNew.Text), "#,##0.00"))
            Else
                NewEntryOnGrid(m_strDiscountHdg, Format(MyUnformat(txtDiscountRateCur.Text), "#,##0.00"))
            End If
            RecalcDetailLines(True)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes per-line tax and the four totals from the grid, using the new tax rate if one was
    ''' typed and otherwise the current rate. With v_blnDiscountChg, each net price is first rebuilt
    ''' from the initial price and the row's discount. Lines with a Taxable cell other than "Y" add
    ''' to the non-taxable total.
    ''' </summary>
    Public Sub RecalcDetailLines(ByVal v_blnDiscountChg As Boolean)
        Dim v_dblTaxRate As Double
        Dim v_intRowNum As Integer
        Dim v_dblPriceNet As Double
        Dim v_dblQty As Double
        Dim v_blnTaxFlag As Boolean
        Dim v_dblTotTax As Double
        Dim v_dblTaxable As Double
        Dim v_dblNonTax As Double
        Dim v_dblTaxAmount As Double
        Dim v_dblInvTotal As Double

        If Trim(txtTaxRateNew.Text) <> "" Then
            v_dblTaxRate = MyUnformat(txtTaxRateNew.Text)
        Else
            v_dblTaxRate = MyUnformat(txtTaxRateCur.Text)
        End If

        For v_intRowNum = 0 To lvwDetails.Items.Count - 1

            ' Initial price 50.00 with 10% discount gives 50 - 50 × 10 / 100 = 45.00.
            If v_blnDiscountChg Then
                'recalc Net price based on new discount
                v_dblPriceNet = MyUnformat(GetLV(v_intRowNum, m_strInitPriceHdg)) - _
                                  (MyUnformat(GetLV(v_intRowNum, m_strInitPriceHdg)) * MyUnformat(GetLV(v_intRowNum, m_strDiscountHdg)) / 100)
                PutLV(v_intRowNum, m_strNetPriceHdg, Format(v_dblPriceNet, "#,##0.00"))
            Else
                'get net price from grid
                v_dblPriceNet = MyUnformat(GetLV(v_intRowNum, m_strNetPriceHdg))
            End If

            v_blnTaxFlag = (GetLV(v_intRowNum, m_strTaxableHdg).ToUpper = "Y")

            v_dblQty = MyUnformat(GetLV(v_intRowNum, m_strQtyHdg))

            ' Tax per line is kept to 4 places. For example, qty 2 at 45.00 with an 8% rate gives
            ' 7.2, and the taxable total grows by 90.00.
            If v_blnTaxFlag Then
                'calc tax
                v_dblTaxAmount = Round(v_dblQty * v_dblPriceNet * v_dblTaxRate / 100, 4)
                v_dblTotTax = v_dblTotTax + v_dblTaxAmount
                v_dblTaxable = v_dblTaxable + Round((v_dblQty * v_dblPriceNet), 2)
            Else
                v_dblTaxAmount = 0
                v_dblNonTax = v_dblNonTax + Round((v_dblQty * v_dblPriceNet), 2)
            End If

            'update grid
            PutLV(v_intRowNum, m_strTaxAmountHdg, Format(v_dblTaxAmount, "#,##0.0000"))

        Next v_intRowNum

        ' Only the summed tax is rounded to cents. The invoice total is non-taxable plus taxable
        ' plus tax, and the string results are what UpdateTransaction writes back.
        v_dblTotTax = Round(v_dblTotTax, 2)
        v_dblInvTotal = v_dblNonTax + v_dblTaxable + v_dblTotTax

        txtTotNonTaxNew.Text = FormatCurrency(v_dblNonTax)
        txtTotTaxableNew.Text = FormatCurrency(v_dblTaxable)
        txtTotTaxNew.Text = FormatCurrency(v_dblTotTax)
        txtTotInvNew.Text = FormatCurrency(v_dblInvTotal)

        cmdCancel.Enabled = True
        cmdUpdateIt.Enabled = True

    End Sub

#End Region

#Region "Get and Set Invoice Line Information"

    ''' <summary>
    ''' Reads one cell by heading text. The heading must match a column Name set by SetupGrid,
    ''' because an unknown key returns no column and the Index access then fails.
    ''' </summary>
    Public Function GetLV(ByVal v_intRow As Integer, ByVal v_strHdg As String) As String

        Dim v_intColNum As Integer
        v_intColNum = lvwDetails.Columns(v_strHdg).Index
        GetLV = lvwDetails.Items(v_intRow).SubItems(v_intColNum).Text

    End Function

    ''' <summary>
    ''' Writes one cell by heading text. It has the same column-name precondition as GetLV.
    ''' </summary>
    Public Sub PutLV(ByVal v_intRow As Integer, ByVal v_strHdg As String, ByVal v_strVlu As String)

        Dim v_intColNum As Integer
        v_intColNum = lvwDetails.Columns(v_strHdg).Index
        lvwDetails.Items(v_intRow).SubItems(v_intColNum).Text = v_strVlu

    End Sub

#End Region

#Region "Exit Button Clicked"

    ''' <summary>
    ''' Asks for confirmation only while Update is enabled, meaning unsaved edits exist. Answering
    ''' anything but Yes keeps the form open.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Dim Cancel As Boolean

        If cmdUpdateIt.Enabled = True Then
            Cancel = MsgBox("Are you sure you want to discard your changes", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes
        Else
            Cancel = False
        End If

        If Not Cancel Then Close()

    End Sub

#End Region

#Region "Transaction Load"

    ''' <summary>
    ''' Update and Cancel are disabled before the exit handler is called, so the form closes without
    ''' the discard prompt.
    ''' </summary>
    Private Sub cmdUpdateIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateIt.Click

        QBIDAO.HourGlassCursor(Me)

        UpdateTransaction()

        QBIDAO.NormalCursor(Me)

        MsgBox("Transaction(s) updated")

        cmdUpdateIt.Enabled = False
        cmdCancel.Enabled = False

        cmdExit_Click(Nothing, Nothing)

    End Sub

#End Region

#Region "Move / Migrate an Invoice"

    ''' <summary>
    ''' Drives another form's handlers in code. The invoice number and the new contact are set
    ''' first, then Proceed runs, then Move runs. MyDoEvents between the steps lets pending UI work
    ''' finish before the next step.
    ''' </summary>
    Public Sub MigrateAnInvoice(ByVal v_intInvoiceID As Integer, ByVal v_intContactIDNew As Integer)

        Dim oMoveInvoiceFrm As InvoiceMigrationForm

        oMoveInvoiceFrm = New InvoiceMigrationForm

        With oMoveInvoiceFrm
            .txtInvoiceNo.Text = CStr(v_intInvoiceID)
            .txtNewContactID.Text = CStr(v_intContactIDNew)
            .cmdProceed_ClickEvent(Nothing, Nothing)
            MyDoEvents()
            .cmdMoveIt_ClickEvent(Nothing, Nothing)
            MyDoEvents()
        End With
        oMoveInvoiceFrm = Nothing

    End Sub

#End Region

#Region " Is Project Valid "

    ''' <summary>
    ''' A blank code counts as valid so that the project can be cleared. Otherwise the code must
    ''' match a Results_Projects row, with single quotes doubled inside the SQL literal.
    ''' </summary>
    Function IsProjectValid(ByVal v_strProjectCode As String) As Boolean

        Dim v_strSQL As String
        Dim v_strReply As Object = Nothing

        If Trim(v_strProjectCode) <> "" Then
            v_strSQL = "SELECT ContactID, Code FROM Results_Projects WHERE Code='" & Replace(v_strProjectCode, "'", "''") & "'"
            Return AtLeastOneRecordFound(v_strSQL, v_strReply)
        Else
            Return True
        End If

    End Function

#End Region

End Class
