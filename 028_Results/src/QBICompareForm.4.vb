' Runs a report that compares QuickBooks records with Results records and writes the findings to a
' text file. QBICompareInitialize must run first: it calls InitializeQBIMatch for six Results
' tables and opens the report file, returning the file number that every Compare method takes as
' r_intOutBuf. Products, vendors and employees are read from QB in batches through Get25QBRecs3,
' each batch is handed to a per-list compare routine, and then Results records with no QB record
' are listed. Invoices and payments hand the QB-side check to QBIValidateForm and
' DoRecursivePaymentValidation. Progress is shown in txtProcessing, with DoEvents keeping the form
' responsive.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data
Partial Friend Class QBICompareForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the form defaults. The relink and invoice panels show only when either ini checkbox is
    ''' set, and the form height is set so it ends just below the last visible panel.
    ''' </summary>
    Private Sub QBICompareForm_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Me.cmdZalbeVioProjName.Visible = isZALBEVIO
        ' InStr returns a character position, and with Option Strict Off any nonzero position
        ' counts as True, so "comple" anywhere in the caption triggers the rename.
        If InStr(Me.cmdZalbeVioProjName.Text, "comple") Then Me.cmdZalbeVioProjName.Text = "Rename all Roll-A-Shade Projects"

        ' Shows the same report path that QBICompareInitialize opens for output.
        txtCompareFile.Text = Sys.Configuration.DataDirectory & "_QBI\QBCompare.txt   "

        frmProcessing.Visible = False
        ' Both ranges run from 1980-01-01 to 120 days after today, so records dated up to four
        ' months ahead are still included.
        dtmInvStart.Value = CDate("01/01/1980")
        dtmInvEnd.Value = DateAdd(DateInterval.Day, 120, Now)
        dtmPayStart.Value = CDate("01/01/1980")
        dtmPayEnd.Value = DateAdd(DateInterval.Day, 120, Now)

        cboRecType.Items.Clear()
        cboRecType.Items.Add("Contact/Customer")
        cboRecType.Items.Add("Product")
        cboRecType.Items.Add("Contact/Vendor")
        cboRecType.Items.Add("Contact/Employee")
        cboRecType.Items.Add("Invoice")
        cboRecType.Items.Add("Payment")
        cboRecType.Items.Add("Project/Customer")
        cboRecType.Items.Add("Purch Ord")
        cboRecType.Text = "Contact"
        ' Setting SelectedIndex to 0 after the Text assignment leaves "Contact/Customer" as the
        ' selected entry.
        cboRecType.SelectedIndex = 0

        ' The QB version lookup runs only while the global max XML version is still empty, so it
        ' happens once per session.
        If g_strMaxXMLVersion = "" Then
            Call GetQBVersionCheckConnection("")
        End If

        If GetIniCheckboxBoolean("RunTestXML_Vis", False) Or GetIniCheckboxBoolean("Relink_Vis", False) Then
            frmReLink.Visible = True
            frmInvoices.Visible = True
            Me.Height = frmInvoices.Top + frmInvoices.Height + 100
        Else
            frmReLink.Visible = False
            frmInvoices.Visible = False
            ' Converts to twips to add 600 twips of padding below the processing frame, then
            ' converts back to pixels; at 15 twips per pixel that padding is 40 pixels.
            Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmProcessing.Top) + VB6.PixelsToTwipsY(frmProcessing.Height) + 600)
        End If
        Me.cmdSolreRioFix.Visible = isSolreRio
    End Sub

	''' <summary>
	''' Returns the file number that the Compare methods write to. Closing the file is left to the
	''' caller.
	''' </summary>
	Public Function QBICompareInitialize() As Short
        Dim intOutBuf As Short
        Dim strOutFile As String

        Call InitializeQBIMatch("Results_Contacts")
        Call InitializeQBIMatch("Results_Products")
        Call InitializeQBIMatch("Results_Orders")
        Call InitializeQBIMatch("Results_Payments")
        Call InitializeQBIMatch("Results_PurchaseOrders")
        Call InitializeQBIMatch("Results_Projects")

        ' FreeFile picks the number first. FileClose with no arguments then closes every file
        ' opened through FileOpen, so a report left open by an earlier run is released before
        ' Output mode truncates and reopens the file.
        intOutBuf = FreeFile
        strOutFile = Sys.Configuration.DataDirectory & "_QBI\QBCompare.txt"
        FileClose()
        FileOpen(intOutBuf, strOutFile, OpenMode.Output)

        QBICompareInitialize = intOutBuf
    End Function

	''' <summary>
	''' The QB-side invoice check runs inside a modal QBIValidateForm set to process automatically
	''' over the invoice date range against Results_Orders, writing to the same report buffer.
	''' </summary>
	Public Function QBICompareInvoices(ByVal r_intOutBuf As Short) As Boolean
        Dim objInv As Object = Nothing
        Dim intCnt As Short
        Dim strRow As String
        Dim frmValidate As QBIValidateForm

        PrintLine(r_intOutBuf, "")
        PrintLine(r_intOutBuf, "***================================================***")
        PrintLine(r_intOutBuf, "Compare QB Invoices and Sales Receipts to Results Invoices at " & Now)

        frmValidate = New QBIValidateForm
        frmValidate.m_blnAutoBuff = r_intOutBuf
        frmValidate.m_blnAutoProcess = True
        frmValidate.m_dteAutoStart = dtmInvStart.Value
        frmValidate.m_dteAutoEnd = dtmInvEnd.Value
        frmValidate.m_strTransacType = "Invoice"
        frmValidate.m_strTransacDescr = "Invoice"
        frmValidate.m_strTableName = "Results_Orders"

        ' Errors raised while the dialog runs are ignored, so the Results-side sections still run.
        ' GoTo 0 then restores normal error handling.
        On Error Resume Next
        frmValidate.ShowDialog()
        On Error GoTo 0

        ' The Results-side invoice sections run only when this ini option is set.
        If GetIniCheckboxBoolean("QBI_JobsAreContacts", False) Then
            ' Get Results Invoices that do not have corresponding QB records
            Call GetMissingInvoices(objInv, dtmInvStart, dtmInvEnd, False)
            ' Rows print only when objInv comes back as an array. The labels map column 2 to
            ' amount, 1 to contact ID, 3 to the updated date, 4 to balance due and 5 to remarks.
            If IsArray(objInv) Then
                PrintLine(r_intOutBuf, "")
                PrintLine(r_intOutBuf, "***================================================***")
                PrintLine(r_intOutBuf, "The following Results Invoices do not have a QB record")
                ' UBound without a dimension argument gives the upper bound of the first
                ' dimension, so the loop visits each row.
                For intCnt = 0 To UBound(objInv)
                    strRow = objInv(intCnt, 0) & _
                            "  Amount " & objInv(intCnt, 2) & _
                            "  Contact ID " & objInv(intCnt, 1) & _
                            "  updated " & VB6.Format(objInv(intCnt, 3), "short date")
                    strRow = strRow & _
                            "  Balance Due: " & objInv(intCnt, 4) & _
                            "  Remarks: " & objInv(intCnt, 5)

                    PrintLine(r_intOutBuf, "  " & strRow)
                Next intCnt
            End If
            PrintLine(r_intOutBuf, "End of Invoice Comparison Report")
            PrintLine(r_intOutBuf, "")
            Me.txtProcessing.Text = "Invoice Report Completed"
            System.Windows.Forms.Application.DoEvents()

            ' Get Results Invoices with negative size
            Call GetMissingInvoices(objInv, dtmInvStart, dtmInvEnd, True)
            If IsArray(objInv) Then
                PrintLine(r_intOutBuf, "")
                PrintLine(r_intOutBuf, "***================================================***")
                PrintLine(r_intOutBuf, "The following Results Invoices have a Negative Total Amount and as such cannot be sent to QB as Invoices.")
                PrintLine(r_intOutBuf, "Note: They should have 'Credit Memo (Invoice#)' in the Remarks field, so that QBI uploads them to QB as a Credit Memo/Note to referenced Invoice #.")
                For intCnt = 0 To UBound(objInv)
                    strRow = objInv(intCnt, 0) & _
                            "  Amount " & objInv(intCnt, 2) & _
                            "  Contact ID " & objInv(intCnt, 1) & _
                            "  updated " & VB6.Format(objInv(intCnt, 3), "short date")
                    strRow = strRow & _
                            "  Balance Due: " & objInv(intCnt, 4) & _
                            "  Remarks: " & objInv(intCnt, 5)

                    PrintLine(r_intOutBuf, "  " & strRow)
                Next intCnt
            End If
            PrintLine(r_intOutBuf, "End of Negative Invoices Report")
            PrintLine(r_intOutBuf, "")
            Me.txtProcessing.Text = "Invoice Report Completed"
            System.Windows.Forms.Application.DoEvents()
        End If
    End Function

	Public Function QBIComparePayments(ByVal r_intOutBuf As Short) As Boolean
        Dim objPyt As Object = Nothing
        Dim intCnt As Short
        Dim strRow As String

        PrintLine(r_intOutBuf, "")
        PrintLine(r_intOutBuf, "***================================================***")
        PrintLine(r_intOutBuf, "Compare QB Payments (NOT Credit Memos) to Results Payments at " & Now)

        Me.txtProcessing.Text = "Start Payment validation"

        ' The global import/export counters are zeroed so the validation run starts counting from
        ' zero.
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0

        ' The QB-side payment check runs over the payment date range and writes its findings to
        ' the same report buffer.
        Call DoRecursivePaymentValidation(dtmPayStart.Value, dtmPayEnd.Value, "Payment", r_intOutBuf)

        ' Get Results Payments that do not have corresponding QB records
        Call GetMissingPayments(objPyt, dtmInvStart.Value, dtmInvEnd.Value)
        If IsArray(objPyt) Then
            PrintLine(r_intOutBuf, "")
            PrintLine(r_intOutBuf, "***================================================***")
            PrintLine(r_intOutBuf, "The following Results Payments do not have a QB Payment record")
            For intCnt = 0 To UBound(objPyt)
                ' Only positive amounts print. Val turns "-25.00" into -25 and an empty or
                ' non-numeric value into 0, so all of these are skipped.
                If Val(objPyt(intCnt, 2)) > 0 Then
                    strRow = objPyt(intCnt, 0) & _
                            "  Amount " & objPyt(intCnt, 2) & _
                            "  Contact ID " & objPyt(intCnt, 4) & _
                            "  updated " & VB6.Format(objPyt(intCnt, 3), "short date")
                    strRow = strRow & _
                            " Invoice: " & objPyt(intCnt, 5) & _
                            "  Product: " & objPyt(intCnt, 6)
                    PrintLine(r_intOutBuf, "  " & strRow)
                End If
            Next intCnt
        End If

        PrintLine(r_intOutBuf, "End of Payment Comparison Report")
        PrintLine(r_intOutBuf, "")
        Me.txtProcessing.Text = "Payment Report Completed"
        System.Windows.Forms.Application.DoEvents()
    End Function

	Public Function QBICompareProducts(ByVal r_intOutBuf As Short) As Boolean
        Dim intNumRecs As Short
        Dim DT As New DataTable
        Dim intColPos As Short

        Dim intCnt As Short
        Dim strRow As String
        Dim objProd As Object = Nothing
        Dim strCompId As String
        Dim strLastComp As String = ""

        PrintLine(r_intOutBuf, "")
        PrintLine(r_intOutBuf, "***================================================***")
        PrintLine(r_intOutBuf, "Compare QB Items to Results Products at " & Now)

        Me.txtProcessing.Text = "Retrieving item data from QB..."
        System.Windows.Forms.Application.DoEvents()

        ' The first batch is requested with "!" as the starting key. Each later batch starts from
        ' strLastComp, the last compared name, with "!" appended, so "Widget" becomes "Widget!".
        strCompId = "!"
        intNumRecs = Get25QBRecs3("Item", strCompId, CDate("01/01/1980"), DT, GetQBMaxRecRead(), "", "", "", "", "ZZZY", "ZZZY", "")
		' Only a -1 from the first fetch ends the report early with False. After that, the loop
		' runs until column 1 of row 0 holds the "*LAST*BADS" marker.
		If intNumRecs = -1 Then
			QBICompareProducts = False
			Exit Function
		End If
        intColPos = WhatCol3(DT, "<Name>", False)

        g_lngImpExpProc = 0

        Do Until GetDTValue(DT, 1, 0) = "*LAST*BADS"
            ' strLastComp is passed in here and is the value used to build the next batch key.
            ProdCompareQBList(DT, r_intOutBuf, strLastComp)

            strCompId = strLastComp & "!"

            Me.txtProcessing.Text = ProcDisplay() & "Retrieving items from QB starting with " & strCompId & "..."
            System.Windows.Forms.Application.DoEvents()

            intNumRecs = Get25QBRecs3("Item", strCompId, CDate("01/01/1980"), DT, GetQBMaxRecRead(), "", "", "", "", "ZZZY", "ZZZY", "")
        Loop 'End of qb data to be processed

        Me.txtProcessing.Text = "QB Data has been processed, checking Results data..."
        System.Windows.Forms.Application.DoEvents()

        ' Get Results Products that do not have corresponding QB records
        Call GetMissingProducts(objProd)
        ' Each row prints column 0, then quantity on hand from column 2 and the updated date from
        ' column 3.
        If IsArray(objProd) Then
            PrintLine(r_intOutBuf, "")
            PrintLine(r_intOutBuf, "***================================================***")
            PrintLine(r_intOutBuf, "The following Results Products do not have  a QB Item record")
            For intCnt = 0 To UBound(objProd)
                strRow = objProd(intCnt, 0) & _
                        "  QtyOnHand " & objProd(intCnt, 2) & _
                        "  updated " & VB6.Format(objProd(intCnt, 3), "short date")
                PrintLine(r_intOutBuf, "  " & strRow)
            Next intCnt
        End If
        PrintLine(r_intOutBuf, "End of Product Comparison Report")
        PrintLine(r_intOutBuf, "")
        Me.txtProcessing.Text = "Product Report Completed"
        System.Windows.Forms.Application.DoEvents()
    End Function

	''' <summary>
	''' r_strCompWhat is used both as the QB record type for Get25QBRecs3 and, through its first
	''' letter, as the Results contact-type filter, so "Vendor" filters on "V". The result stays
	''' True unless the first QB fetch returns -1.
	''' </summary>
	Public Function QBICompareVendEmpl(ByVal r_intOutBuf As Short, ByRef r_strCompWhat As String) As Boolean
        Dim intNumRecs As Short
        Dim DT As New DataTable
        Dim intColPos As Short

        Dim intCnt As Short
        Dim objContacts As Object = Nothing
        Dim strCompId As String
        Dim strIDSearch As String
        Dim strRow As String
        Dim objMissing As Object = Nothing

        QBICompareVendEmpl = True

        PrintLine(r_intOutBuf, "")
        PrintLine(r_intOutBuf, "***================================================***")
        PrintLine(r_intOutBuf, "Compare QB " & Trim(r_strCompWhat) & "s to Results at " & Now)

        Me.txtProcessing.Text = "Retrieving vendor data from QB..."
        System.Windows.Forms.Application.DoEvents()

        strCompId = "!"
        intNumRecs = Get25QBRecs3(r_strCompWhat, strCompId, CDate("01/01/1980"), DT, GetQBMaxRecRead(), "", "", "", "", "ZZZY", "ZZZY", "")
		If intNumRecs = -1 Then
			QBICompareVendEmpl = False
			Exit Function
		End If
        intColPos = WhatCol3(DT, "<Name>", False)

        g_lngImpExpProc = 0

        Do Until GetDTValue(DT, 1, 0) = "*LAST*BADS"
            VendEmplCompareQBList(DT, r_intOutBuf, r_strCompWhat)

            ' The next starting key is taken from the name column of the row whose index is read
            ' from row 0, column 0. That row is the last record in the batch, and "!" is appended.
            strCompId = GetDTValue(DT, intColPos, CInt(Val(GetDTValue(DT, 0, 0)))) & "!"

            Me.txtProcessing.Text = ProcDisplay() & "Retrieving " & r_strCompWhat & " data from QB starting with " & strCompId & "..."
            System.Windows.Forms.Application.DoEvents()
            ' DoEvents is called twice in a row, which processes pending window messages twice
            ' before the next fetch.
            System.Windows.Forms.Application.DoEvents()

            intNumRecs = Get25QBRecs3(r_strCompWhat, strCompId, CDate("01/01/1980"), DT, GetQBMaxRecRead(), "", "", "", "", "ZZZY", "ZZZY", "")
        Loop 'End of qb data to be processed

        Me.txtProcessing.Text = "QB " & r_strCompWhat & " Data has been processed, checking Results data..."
        System.Windows.Forms.Application.DoEvents()

        ' Get Results Contacts that have Vendor/Employee (according to Flags) and without corresponding QB records
        Call GetContactTypes(Strings.Left(r_strCompWhat, 1), objContacts, False)
        ' Builds a quoted, comma-separated ID list with single quotes doubled. For example, IDs
        ' A'B and C give 'A''B','C' once the trailing comma is dropped.
        strIDSearch = ""
        For intCnt = 0 To UBound(objContacts)
            strIDSearch = strIDSearch & "'" & Replace(CStr(objContacts(intCnt, 1)), "'", "''") & "',"
        Next
        strIDSearch = Strings.Left(strIDSearch, Len(strIDSearch) - 1)
        ' Passes the quoted list to GetMissingContacts, which fills objMissing with the Results
        ' contacts that have these types but no QB record.
        Call GetMissingContacts(strIDSearch, objMissing)

        If IsArray(objMissing) Then
            PrintLine(r_intOutBuf, "")
            PrintLine(r_intOutBuf, "***================================================***")
            PrintLine(r_intOutBuf, "The following Results Contacts have " & r_strCompWhat & " Types but no QB record")
            ' Each row prints columns 0 and 1 side by side, followed by the short-date form of
            ' column 3.
            For intCnt = 0 To UBound(objMissing)
                strRow = objMissing(intCnt, 0) & _
                        "  " & objMissing(intCnt, 1) & _
                        "  updated " & VB6.Format(objMissing(intCnt, 3), "short date")
                PrintLine(r_intOutBuf, "  " & strRow)
            Next intCnt
        End If
        PrintLine(r_intOutBuf, "End of " & r_strCompWhat & " Comparison Report")
        PrintLine(r_intOutBuf, "")
        Me.txtProcessing.Text = r_strCompWhat & " Report Completed"
        System.Windows.Forms.Application.DoEvents()
    End Function

End Class
