Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports CommonDBLayer
Imports Infragistics.Win.UltraWinEditors
Imports Newtonsoft.Json

Partial Friend Class QBIImportInvoicesForm
    Inherits System.Windows.Forms.Form

    'These strings always refer to the FIRST entry in the row - those that need a second entry in the Hdr (like BillAddress or TermsRef) need to be handled differently
    Function GenerateInvoiceHeaderFields(ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal r_intHdrRow As Short, ByVal r_strImportWhat As String, ByRef r_tblTxnID As DataTable) As Boolean

        Dim strTermHdr As String = ""
        Dim intContactID As Integer
        Dim strTermResults As String
        Dim curTotalHdr As Decimal
        Dim strTerm As String
        Dim strTransType As String
        Dim strContactListIDHdr As String = ""
        Dim strContactHdr As String = ""
        Dim intLinkedContactID As Integer
        Dim strJobNm As String = ""
        Dim intBillTo As Integer
        Dim intShipTo As Integer
        Dim strShipToEntityName As String
        Dim strShipToEntityLink As String
        Dim strShipToParentID As String = ""
        Dim strTrueJobInfo As String = ""
        Dim vntResultsProjectList As Object = Nothing
        Dim strMemo As String
        Dim strInvNoHdr As String
        Dim vntJobInfoList As Object = Nothing

110:    On Error GoTo L2

112:    GenerateInvoiceHeaderFields = True

114:    StoreInDT(r_intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA)
116:    StoreInDT(r_intRow, "<GenUserName>", Program.Security.ProperUserID, r_tblA)

118:
        ''Find out who the Contact is (who the Invoice is To/From)

        'Find results contact ID from import txn tables

120:    If r_intRow = r_intHdrRow Then
122:        Select Case Program.g_intAccountingProgram
                Case eAccountingProgram.QBDesktop, eAccountingProgram.QBIIF
                    strContactListIDHdr = GetDTValue(r_tblA, IIf(r_strImportWhat = "Check", "Entity", "") & "Ref><ListID>", r_intRow)
                    strContactHdr = GetDTValue(r_tblA, IIf(r_strImportWhat = "Check", "Entity", "") & "Ref><FullName>", r_intRow)

                Case eAccountingProgram.QBOE
                    If r_strImportWhat = "Check" Then
                        MsgBox("Check check code here 1545444")
                    End If
                    strContactListIDHdr = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), r_intRow)
                    strContactHdr = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), r_intRow)
                Case eAccountingProgram.Xero
                    MsgBox("Need Xero Inv Hdr Fields code 04001")
            End Select

124:
126:
128:        intContactID = IsQBPersonInContacts(strContactListIDHdr, strContactHdr)

130:        If intContactID = 0 And g_strImportWhat <> "DORLEDEXDisb" Then
132:
                'We don't know what to do. A)Ask to import them or B) make dummy QB entry in Results with just QB info and let the user know
134:            LogMe("QB Customer not already in Results - Invoice not imported: " & strContactHdr, eAppErr.NotInDB)
136:            LogMe("QB Customer not already in Results - Invoice not imported: " & strContactHdr, eAppErr.NoUI)
138:            LogMe("QB Customer not already in Results - Invoice not imported: " & strContactHdr)
139:            LogMe("QB Customer not already in Results - Invoice not imported: " & strContactHdr, eAppErr.Handled)
140:            GenerateInvoiceHeaderFields = False
142:            Exit Function
            End If
182:        StoreInDT(r_intRow, "<GenResultsContactID>", intContactID, r_tblA)
184:
        Else
186:
            'Common code: the Customer in the Hdr row has been validated already 
188:        intContactID = Val(GetDTValue(r_tblA, "<GenResultsContactID>", r_intHdrRow))
200:        StoreInDT(r_intRow, "<GenResultsContactID>", intContactID, r_tblA)
210:
        End If

        If Strings.Left(r_strImportWhat, 5) = "Check" Or r_strImportWhat = "DORLEDEXDisb" Then Exit Function
        'Set these header fields only for the first row

220:    If r_intRow = r_intHdrRow Then 'OK, so this header info is only entered in the first row but if it is about the one vendor/invoice on several lines only the first-row's Hdr info is relevant. Handle errors on clsSub stuff using the stored info
            strTermResults = GetDTValue(r_tblA, "<TermsRef><FullName>", r_intHdrRow)
            strTerm = GetDTValue(r_tblA, GetACI("TermIDTag"), r_intHdrRow)
            strTermHdr = IsQBTermInInvoiceTerms(strTermResults, strTerm)
240:        StoreInDT(r_intHdrRow, "<GenResultsTerm>", strTermHdr, r_tblA)

            If Not strTermResults = "" And strTermHdr = "" Then
                Dim strInvNo As String
250:            strInvNo = GetDTValue(r_tblA, GetACI("TransacNoTag"), r_intHdrRow)
                LogMe(" QB Invoice # " & strInvNo & " had an unmatched Term: " & strTermResults)
            End If
            curTotalHdr = 0

260:
            ''Moved to just below
            ' pull all the terms in (Invitm)
            ' save the first non blank term as the term for the entire Invoice
            ' if there are none, then notdefined is the default

265:        curTotalHdr = curTotalHdr + Val(GetDTValue(r_tblA, GetACI("TransTaxTotalTag"), r_intHdrRow))

271:        StoreInDT(r_intHdrRow, "<GenInvoiceAmount>", CStr(curTotalHdr), r_tblA)

275:        If r_strImportWhat <> "PurchaseOrder" Then
280:            GetContactDefaultBillAndShipTo(intContactID, intBillTo, intShipTo)
                'The JobListID can be a Contact and not a Project. HANDLE CONTACTS TOO! This is only for Projects...
                strJobNm = GetDTValue(r_tblA, "<JobListID>", r_intRow)
                If strJobNm <> "" Then
                    'there is a list ID in it so update the ship to if necessary and use it to set the ship to, overriding the default
                    intShipTo = IsQBListIDInAssociates(strJobNm, strTrueJobInfo, vntResultsProjectList)
                    'Added Begin 16543 ret 0 if Bill To Address != Ship to Address though they could have different Associate AllIDs cleverly - we should not do that here
                    If GetDTValue(r_tblA, "<BillAddress><Addr1>", r_intRow) = GetDTValue(r_tblA, "<ShipAddress><Addr1>", r_intRow) Then
                        If (GetDTValue(r_tblA, "<BillAddress><Addr2>", r_intRow) = GetDTValue(r_tblA, "<ShipAddress><Addr2>", r_intRow)) Then
                            If (GetDTValue(r_tblA, "<BillAddress><Addr3>", r_intRow) = GetDTValue(r_tblA, "<ShipAddress><Addr3>", r_intRow)) Then

                                intBillTo = intShipTo

                            End If
                        End If
                    End If
                    'Add End 
                End If
            Else
                'For PO only (but not QBOE POs) - try to find the linked contactID
                If Program.g_intAccountingProgram = eAccountingProgram.QBOE Then
                    MsgBox("Do something with ShipTo for PO for QBOE") '12-29. Maybe OK already had to test for PO Comp at least here
                End If
                intBillTo = 0
                strShipToEntityName = GetDTValue(r_tblA, "<ShipToEntityRef><FullName>", r_intRow)
                strShipToEntityLink = GetDTValue(r_tblA, "<ShipToEntityRef><ListID>", r_intRow)
                'Maybe do something here to get it also to correctly default to shipTo
                If InStr(strShipToEntityName, ":") > 0 Then
                    'Handle the check for Job and store in r_tblA
                    vntJobInfoList = Nothing
                    If IsQBListIDInProjects(strShipToEntityLink, OffWithTheJob(strShipToEntityName), , vntJobInfoList) <> 0 Then
                        intShipTo = vntJobInfoList(0, 4)
                        intLinkedContactID = Val(vntJobInfoList(0, 3))
                        'We have a job to link, to this contact. I will assume that for ship-to's, we do not need to check that Company = Job parent company. 
                        'This is not going to be a problem
                        'We already know the customer and so we do not need to check the job's customer is the same as the invoice customer

                        StoreInDT(r_intHdrRow, "<GenResultsShipToProject>", vntJobInfoList(0, 0), r_tblA)
                    Else
                        'None of the Associates for this LinkedContact are active projects, so update BillAToID with the firstId with title = strShipToEntityName
                        OffWithTheJob(strShipToEntityName, "", strShipToParentID)
                        strShipToEntityName = Strings.Left(strShipToEntityName, InStr(strShipToEntityName, ":") - 1)
                        intLinkedContactID = IsQBPersonInContacts(strShipToParentID, strShipToEntityName)
                        'Now, because the JOB is not found as active, bill at retrieves the associate ID of the ship_to. 
                        'Here we have a job and the company, not found as active
                    End If
                    If intShipTo = 0 Then
                        'We have a contact and no project, so update BillAToID with the firstId with title = strShipToEntityName
                        intShipTo = IsQBListIDInAssociates(strShipToEntityLink)
                    End If
                    StoreInDT(r_intHdrRow, "<GenResultsLinkedContactID>", intLinkedContactID, r_tblA)
                Else
                    If Not strShipToEntityName = "" Then
                        intLinkedContactID = IsQBPersonInContacts(strShipToEntityLink, strShipToEntityName)
                        StoreInDT(r_intHdrRow, "<GenResultsLinkedContactID>", intLinkedContactID, r_tblA)
                        intShipTo = 0
                    End If
                End If
            End If

            ' want to default to shipTo for the billTo as well so do the above logic then do billing

290:        StoreInDT(r_intHdrRow, "<GenResultsBillToAID>", intBillTo, r_tblA)
            'Save Ship To ID
295:        StoreInDT(r_intHdrRow, "<GenResultsShipToAID>", intShipTo, r_tblA)

            'Set Invoice Number
300:        strInvNoHdr = GetDTValue(r_tblA, GetACI("TransacNoTag"), r_intHdrRow)

            'Set Memo
310:        strMemo = GetDTValue(r_tblA, GetACI("TransMemoTag"), r_intHdrRow)

320:        strTransType = "Inv"
330:        If r_strImportWhat = "SalesReceipt" Then strTransType = "SR"
340:        If r_strImportWhat = "CreditMemo" Then strTransType = "Cr Memo"
342:        If r_strImportWhat = "SalesOrder" Then strTransType = "Sales Ord Memo"
344:        If r_strImportWhat = "PurchaseOrder" Then strTransType = "Purch Ord Memo"
346:        If QBITrueImport() = "Credit Memo" Then strTransType = "Cr Memo"

350:        strMemo = "[QB " & strTransType & " # " & strInvNoHdr & "] " & strMemo

360:        StoreInDT(r_intHdrRow, "<GenMemo>", strMemo, r_tblA)

            'This to process when we have a sales order line and we stored the value in r_tblTxnID
362:        If r_strImportWhat = "Invoice" Then
                If r_tblTxnID.Rows.Count > 0 Then
                    If GetDTValue(r_tblTxnID, 0, 0) <> "" Then
                        'the Invoice has a SO linked Txn
364:                    Dim intSalesOrderID As Integer = LinkedSalesOrderTxn(r_tblA, r_intRow, r_tblTxnID)
                        LogMe("  Came from SO ID#: " & intSalesOrderID, eAppErr.NoUI)
366:                    StoreInDT(r_intRow, "<GenResultsSOID>", intSalesOrderID & "", r_tblA)
368:                    If intSalesOrderID > 0 Then
370:                        StoreInDT(r_intRow, "<GenResultsSOOn>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA)
                            Dim arsSO As Arrayset = Nothing

                            Dim intSOBillToCID As Integer
                            Dim curInvoiceAmount As Decimal = 0
                            Dim curCreditAmount As Decimal = 0
                            Dim strInvNum As String = ""
                            Dim strText As String = ""
                            Dim strCatCode As String = ""
                            Dim vntReturnArray As Object = Nothing
380:                        Call GetInvoiceInfo(intSalesOrderID, curInvoiceAmount, curCreditAmount, strInvNum, strText, intSOBillToCID, strCatCode, vntReturnArray)

382:                        Call Program.CommonDB.OpenArraySet("Select ContactID, BillToContactID, ShipToAssociateID, CategoryCode from Results_SalesOrders where SalesOrderID=" & intSalesOrderID, arsSO)
                            'if it's not the one we want, after all, that we know we got from the txns table, then log warning and use it for all pages
390:                        If Not arsSO.EOF Then
                                If arsSO.Fields("ContactID").value <> intContactID Then
392:                                strCatCode = "  SO is for contact " & arsSO.Fields("ContactID").value & " but invoice is for " & intContactID
                                    LogMe(strCatCode, eAppErr.NoUI)
400:                                StoreInDT(r_intRow, "<GenBillToContactID>", intContactID, r_tblA)
402:                                StoreInDT(r_intRow, "<GenResultsContactID>", arsSO.Fields("ContactID").value, r_tblA)
404:                                StoreInDT(r_intRow, "<GenResultsBillToCID>", arsSO.Fields("BillToContactID").value, r_tblA)
406:                                StoreInDT(r_intRow, "<GenResultsShipToAID>", arsSO.Fields("ShipToAssociateID").value, r_tblA)

410:                                StoreInDT(r_intRow, "<JobName>", arsSO.Fields("CategoryCode").value, r_tblA)
440:
                                End If
                            End If
                            'Maybe in the future, update the job name in invoice record here after confirming that it is what is already on SO.
472:
                        End If
474:
                    End If
                End If
            End If
476:
        End If
        Exit Function
L2:
        MsgBox("Please report GIH Err: " & Erl() & " " & ErrorToString())
        GenerateInvoiceHeaderFields = False
        Exit Function

    End Function
End Class
