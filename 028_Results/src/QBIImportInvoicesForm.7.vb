Partial Friend Class QBIImportInvoicesForm
    Inherits Form


    ''' <summary>
    ''' Imports one transaction. The header is at r_intRow and the detail rows follow through
    ''' r_intEndRow. Tables are changed in place. r_lngInvoiceID is set only when a new header is
    ''' added.
    ''' </summary>
    Sub ImportTheQBInvoiceListArray(ByRef r_tblA As DataTable, ByRef r_tblTxnID As DataTable, _
    ByVal v_strImportWhat As String, ByVal r_intRow As Int16, ByVal r_intEndRow As Int16, ByVal v_strCustNameTag As String, _
    Optional ByRef r_txtProgress As TextBox = Nothing, Optional ByRef r_lngInvoiceID As Long = 0)

        Dim lngResInvID As Integer                      ' OrdersID of matching QB ID or insertion (imp.) or -1 (exp.)
        Dim intFoundID As Integer                       ' set by the lookup of the QB ID in Results
        Dim strListID As String                         ' unique QuickBooks ListID/TxnID
        Dim strTxnNo As String                          ' QuickBooks Txn No#
        Dim strTxnDate As String
        Dim intAction As Integer                        ' for use in deciding whether to update,insert
        Dim strTmp As String                            ' string to log stuff
        Dim strDoing As String                          ' for display in text box
        Dim lngTotInv As Decimal                        ' invoice total returned by GetInvoiceInfo
        Dim lngAmount As Decimal                        ' line item total
        Dim lngDetailID As Integer                      ' id of matching crmemo or orderdetails
        Dim curTaxable As Decimal                       ' of invoice being imported (not proj)

        Dim lngOldAmt As Decimal
        Dim lngOldTax As Decimal

        Dim strCat As String = ""                       ' comma-separated list of detail ids kept
        Dim strAct As String = ""                       ' ADD or UPDATE

        Dim intHdrRow As Short                          ' row of invoice (for credit memo)   '805
        Dim lngContactID As Integer                     ' contact of this invoice
        Dim lngActPmtId As Integer

        Dim strQBLineIDs As String = ""                 ' Comma-separated list of existing QB line ListIDs
        Dim strIDsToDelete As String = ""               'Comma-separated list of invoice, credit memo, sales orders, or purchase order items (Results)

        Dim strSC As String = ""                        ' sales rep id
        Dim strQBAcctID As String = ""

        Dim intItemsCol As Short                        ' col where trans item is      '1180
        Dim intCLCol As Short                           ' col with the customer name
        Dim intParentCol As Integer                     ' col that gets the parent job ID

        Dim strNEdit As String = ""                     ' impexp formatted list id
        Dim strModDate As String                        ' modified date from QB
        Dim strCreated As String = ""                   ' created date from QBI extract time
        Dim strJobListID As String      '0125
        Dim strJobName As String = ""

        Dim objCheckID As Object
        Dim rsArray As CommonDBLayer.Arrayset = Nothing
        Dim i As Short
        Dim intDelDetailID As Integer

        Dim strSQL As String = "" ' temp store for SQL

        Dim lngInvAmount As Decimal      'Decimal value of invoice amount
        Dim lngCRAmount As Decimal      'Decimal value of invoice balance

        Dim blnImportedHeader As Boolean = False    ' Invoice header imported? (true) or modified (false)      '1615
        Dim blnSetTotalZeroForSO As Boolean
        Dim blnFishBowl As Boolean

        Dim strSkuNo As String
        Dim strLineItem As String = ""      ' product name of transaction line item for invoice line   '1956
        Dim strOrderTypeFromSS As String = ""   ' for sales orders only - the ordertype field needed by Results    '1955

        Dim strSOUpdateRecIDSQL As String = ""    '2019
        Dim strDORLEDEX As String

        If r_txtProgress IsNot Nothing Then m_txtProgress = r_txtProgress   '2019 move if statement from import the trans type routine
        If r_intRow = 0 Then    'If starting row is the top (also means that either it is a datatable you don't care what is the end of the array)
            r_intRow = 1
            ' Row 0 means the whole table, and cell (0,0) holds the last row number.
            r_intEndRow = Val(QBIDataTable.GetDTValue(r_tblA, 0, 0))
        End If

        ' 805 This sub assumes a row is blank between invoices (that there is no repeat)
        Dim strCLCol As String  ' attempt to fix to mystartcol problems   '1298
        ' The For loop below reuses r_intRow as its counter, so intHdrRow is the only record of
        ' the header row after the loop. Totals and receipt payments read the header from it.
        intHdrRow = r_intRow                        ' 1008

        Dim strFullNameTag As String = v_strCustNameTag     '2100
        intCLCol = QBIDataTable.WhatCol3(r_tblA, strFullNameTag, False)

        Dim strParent As String = ""
        Dim strJobNo As String = ""

        strCLCol = QBIDataTable.GetDTValue(r_tblA, intCLCol, r_intRow)

        ' A ":" in the customer name marks a job or subjob.
        If InStr(strCLCol, ":") > 0 Then    'For jobs and subjobs --- ListID of the job of the subjob does not come with the subjob, so get it with the active project
            strJobListID = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransacCustListIDTag"), r_intRow)

            If v_strImportWhat = "DORLEDEXDisb" Then strJobListID = QBIDataTable.GetDTValue(r_tblA, "<PayeeEntityRef><ListID>", r_intRow)   '0125
            QBIDataTable.StoreInDT(r_intRow, "<GenResultsAssociateID>", Trim(QBIDAO.IsQBListIDInAssociates(strJobListID, "", Nothing)), r_tblA, False)

            If fnImportJobsAsAssoc(False) Then
                strJobNo = strCLCol         ' for debugging
                QBIDataTable.StoreInDT(r_intRow, "<JobListID>", strJobListID, r_tblA, False)
            End If

        End If

        If fnJobsAreContacts(False) = False Then
            strCLCol = QBIGlobals.OffWithTheJob(strCLCol, strJobName, strParent)    ' take away any subjobs

            QBIDataTable.StoreInDT(r_intRow, intCLCol, strCLCol, r_tblA)    ' Need to keep the subjobs attached to parent jobs, but not the parent jobs

            If strParent <> "" Then   ' 1392  Store parent job ID in contact if import Jobs as contacts
                intParentCol = QBIDataTable.WhatCol3(r_tblA, "<ListID>", False)
                If v_strImportWhat = "DORLEDEXDisb" Then     ' 1460     '0125
                    intParentCol = QBIDataTable.WhatCol3(r_tblA, "<PayeeEntityRef><ListID>", False)
                End If
                QBIDataTable.StoreInDT(r_intRow, intParentCol, strParent, r_tblA)
            End If
        End If

        If fnImportJobsAsProjects(False) Then
            QBIDataTable.StoreInDT(r_intRow, "<JobName>", strJobName, r_tblA, False)
        End If

        If strParent <> "" Then QBIDataTable.StoreInDT(r_intRow, QBIMain.GetACI("TransacCustListIDTag"), strParent, r_tblA, False) ' 1450

        strTxnNo = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransacNoTag"), r_intRow)            '1184
        ' g_intAccountingProgram = 0 selects the TxnID and Memo tags; any other value selects
        ' ListID and PrivateNote.
        strListID = QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<TxnID>", "<ListID>"), r_intRow)
        strTxnDate = QBIDataTable.GetDTValue(r_tblA, "<TxnDate>", r_intRow)       ' 1286
        On Error GoTo ErrorHandler
1000:
        m_txtProgress.Text = ProcDisplay() + strTxnNo + " to: " + strCLCol + " On " + strTxnDate   ' line added 2106
        Call QBIMain.MyDoEvents()
        ' 1286

        strDoing = v_strImportWhat + " " + strCLCol + " QB #" + strTxnNo + " On " + strTxnDate '805

        If v_strImportWhat = "SalesOrder" Then   ' 1956
            ' Returns 0 when there is no match (insert), otherwise the matching Results ID. A
            ' negative value is later used by its absolute value.
            intAction = QBIDAO.IsQbInSomeOrders("Sales", strListID, strTxnNo, intFoundID, strNEdit, strCreated, strQBAcctID)  ' check for prior exportation and set strNEdit with formatted listid
            strOrderTypeFromSS = "Sales"        '1956
        ElseIf v_strImportWhat = "PurchaseOrder" Then    ' 1956
            intAction = QBIDAO.IsQbInSomeOrders("Purchase", strListID, strTxnNo, intFoundID, strNEdit, strCreated, strQBAcctID)  ' check for prior exportation and set strNEdit with formatted listid
            strOrderTypeFromSS = "Purchase"     '1956
        ElseIf v_strImportWhat = "DORLEDEXDisb" Then       ' Results_Checks is matched by its QBI_TxnID field    '0125
            strSQL = "SELECT CheckID From Results_Checks WHERE QBI_TxnID = " + SQLString(strListID)   '0125
            CommonDB.OpenArraySet(strSQL, rsArray)
            ' No matching check leaves intAction at 0, so a new check header is added.
            If rsArray.EOF = False Then
                intAction = QBIGlobals.NullZ(rsArray.Fields("CheckID").Value)
            End If

        Else    ' Invoice, Creditmemo, Pay-bill-checks/Vendor Credits, Time/Costs
1050:
            intAction = QBIDAO.IsQBInvoiceInOrders(strListID, strTxnNo, intFoundID, strNEdit, strCreated, strQBAcctID)
            strOrderTypeFromSS = ""     '1956
        End If

        strTmp = "Try " + v_strImportWhat + ": [" + m_txtProgress.Text + "]QBListID[" + strListID + "] in Results: " + CStr(intAction)
        ' 0015
        strTmp = strTmp + " Bal Rem?: " + CStr(Val(QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransBalanceTag"), r_intRow)) - Val(QBIDataTable.GetDTValue(r_tblA, "<AppliedAmount>", r_intRow)))
        QBIGlobals.LogMe(strTmp, 6)
        QBIGlobals.LogMe(strTmp, 451)
        QBIGlobals.LogMe(strTmp, 1)

        ' Only for records already known as exported (negative ID or a formatted ID in strNEdit)
        ' and only when QBI_ExpInvNoTaxInfo is off. Records not yet in Results skip the change
        ' check.
        If (QBIGlobals.GetIniCheckboxBoolean("QBI_ExpInvNoTaxInfo", False) = False) And (intAction < 0 Or strNEdit > "") Then    ' If we can export notax info, do it here    '1050
1100:
            ' The transaction counts as exported only when the tracking number was updated.
            If UpdateTrackingNumber(Math.Abs(intAction), QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<Memo>", "<PrivateNote>"), r_intRow)) Then g_lngImpExpCount = g_lngImpExpCount + 1 ' count row as one that is exported   '1820

            strModDate = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("ModDateTag"), r_intRow)   ' 1289
1200:
            ' A QB change up to one minute after the export counts as unchanged. For example,
            ' exported 10:00:00 and modified 10:00:50 is skipped unless ImportUnchanged is set.
            If QBIDAO.QBDateTimeToDate(strModDate) > DateAdd(DateInterval.Minute, 1, CDate(strCreated)) And QBIGlobals.GetIniCheckboxBoolean("AllowUpdateOfResultsTrans", True) Then
                strTmp = "Importing because it was changed in QB, " + v_strImportWhat + ": " + strDoing + "  QBI Export: " + strCreated + "  QB Mod: " + CStr(QBIDAO.QBDateTimeToDate(strModDate))
                QBIGlobals.LogMe(strTmp, 6)
                QBIGlobals.LogMe(strTmp, 7)
                QBIGlobals.LogMe(strTmp, 451)
                QBIGlobals.LogMe(strTmp, 7)
                QBIGlobals.LogMe(strTmp, 1)
            Else
1220:
                If QBIGlobals.GetIniCheckboxBoolean("ImportUnchanged", False) = False Then      ' 1414 
                    QBIGlobals.LogMe("it is a Results" + v_strImportWhat + ", exit", 6)
                    strTmp = "Not importing because it is a Results (unchaged?) " + v_strImportWhat + ": " + strDoing + "  QBI Export: " + strCreated + "  QB Mod: " + strModDate     ' 2171
                    QBIGlobals.LogMe(strTmp, 7)
                    QBIGlobals.LogMe(strTmp, 451)
                    QBIGlobals.LogMe(strTmp, 7)
                    QBIGlobals.LogMe(strTmp, 1)
                    Exit Sub
                Else
                    strTmp = "Importing because ImportUnchaged set in INI, " + v_strImportWhat + ": " + strDoing + "  QBI Export: " + strCreated + "  QB Mod: " + CStr(QBIDAO.QBDateTimeToDate(strModDate))
                    QBIGlobals.LogMe(strTmp, 6)         ' Line added 2119

                End If
            End If
        End If
1250:
        ' Matched on this exact memo text; such transactions are never imported.
        If QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<Memo>", "<PrivateNote>"), r_intRow) = "Opening balance" Then

            QBIGlobals.LogMe("it is an Opening Balance, exit", 6)
            QBIGlobals.LogMe("Opening Balance invoice for " + strCLCol + " not imported", 0)
            QBIGlobals.LogMe("Opening Balance invoice for " + strCLCol + " not imported", 451)     ' changed error 2120
            QBIGlobals.LogMe("Opening Balance invoice for " + strCLCol + " not imported", 7)     ' changed error 2120
            Exit Sub
        End If
1260:
        strSC = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("SalesRepIDTag"), r_intRow)

        If Len(strSC) <> 0 Then
            strSC = QBIDAO.IsQBSalesRepIDInSecUsers(strSC, strQBAcctID)
        Else
            strSC = ""
        End If

        ' Stored on the header row even when empty. Detail rows get it only when non-empty.
        QBIDataTable.StoreInDT(r_intRow, "<GenResSalesRep>", strSC, r_tblA, False)
1270:
        ' DETERMINE IF INVOICE HEADER EXISTS, NEEDS UPDATE OR IS BRAND NEW
        LogMe("  add or modify header: " + CStr(intAction), 1)       ' 1286

        If intAction = 0 Then

            If v_strImportWhat = "SalesOrder" Then
                lngResInvID = AddResultsSomeOrderHeader("Sales", r_tblA, r_intRow, v_strImportWhat) ' 1956
            ElseIf v_strImportWhat = "PurchaseOrder" Then
                lngResInvID = AddResultsSomeOrderHeader("Purchase", r_tblA, r_intRow, v_strImportWhat) '1956
            ElseIf v_strImportWhat = "DORLEDEXDisb" Then     ' 1956
                lngResInvID = AddResultsCheckHeader(r_tblA, r_intRow)    '0125
            Else

                lngResInvID = AddResultsOrderHeader(r_tblA, r_intRow, v_strImportWhat, r_tblTxnID)    ' 1179  1956
                ' Update Invoice totals
                lngTotInv = GetInvoiceInfo(lngResInvID, 0, lngOldTax, "", "", lngContactID, "", Nothing, "Invoice", "")

                strAct = "ADD"
                ' -1 means the header was not added. Leave before the tracking number is written.
                If lngResInvID = -1 Then Exit Sub

                strDoing = "import " + strDoing   ' '805
                UpdateTrackingNumber(lngResInvID, QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<Memo>", "<PrivateNote>"), r_intRow)) '1289
            End If
1300:
            r_lngInvoiceID = lngResInvID

            ' Catches -1 from every header branch, not only the invoice one.
            If lngResInvID = -1 Then Exit Sub
1320:
            ' With a new header, every valid line is added without a detail lookup, and the
            ' deletion pass is skipped.
            blnImportedHeader = True    ' so that we do not modify the detail lines - they are being freshly added      '1620

            QBIGlobals.LogMe("  Added header Results ID: " + CStr(lngResInvID), 6)
            strTmp = "  Added header Results ID: " + CStr(lngResInvID) '1685
            strTmp = strTmp + " Tot sb 0: " + CStr(lngTotInv)       ' '805
            strTmp = strTmp + "  ContactID: " + CStr(lngContactID)
            QBIGlobals.LogMe(strTmp, 6)
            LogMe(strTmp, 400 + g_intDoingWhat)
            LogMe(strTmp, 7)

        ElseIf (intAction > 0) Or QBIGlobals.GetIniCheckboxBoolean("AllowUpdateOfResultsTrans", True) Then    ' modify
1350:
            ' From here on intAction holds the positive Results ID, which the sales receipt branch
            ' uses to find the payment.
            intAction = Math.Abs(intAction)   ' '805
            strDoing = "modify " + strDoing '805
            lngResInvID = intAction

            QBIGlobals.LogMe("  Modify " + v_strImportWhat + " header Results ID: " + CStr(lngResInvID), 6)
            QBIGlobals.LogMe("  Modify " + v_strImportWhat + " header Results ID: " + CStr(lngResInvID), 1)

            ' Clears the project name when the job is the customer itself.
            If strJobName = strCLCol Then QBIDataTable.StoreInDT(r_intRow, "<JobName>", "", r_tblA, False)     ' 1608 if parent job = project, set project to "" so there is not duplicate project (originally set to parent job name)
1400:
            If ModifyResultsOrderHeader(lngResInvID, r_tblA, r_intRow, v_strImportWhat, r_tblTxnID) = True Then    ' 1620
1410:
                strAct = "UPDATE"
                blnImportedHeader = False    ' so that we DO modify the detail lines - they are merely being changed        '1620

                ' Update Invoice totals
                lngTotInv = GetInvoiceInfo(lngResInvID, 0, lngOldTax, "", "", lngContactID, "", Nothing, "Invoice", "")

                strTmp = "  Modified " + v_strImportWhat + " header Results ID: " + CStr(lngResInvID)
                strTmp = strTmp + " Invoice Tot: " + CStr(lngTotInv) + "  ContactID: " + CStr(lngContactID)
                QBIGlobals.LogMe(strTmp, 451)
                QBIGlobals.LogMe(strTmp, 7)
                UpdateTrackingNumber(lngResInvID, QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<Memo>", "<PrivateNote>"), r_intRow)) '1289
            Else        ' 1045
                LogMe(m_strImportType + " not imported: " + strTxnNo + " to: " + strCLCol, 0)
                Exit Sub
            End If

        Else    ' 716
1500:
            strTmp = "Not importing because modification of Results transactions is turned off in the INI file"
            QBIGlobals.LogMe(strTmp, 7)
            QBIGlobals.LogMe(strTmp, 451)
            QBIGlobals.LogMe(strTmp, 7)
            QBIGlobals.LogMe(strTmp, 1)
            Exit Sub
        End If
1600:
        ' Process Invoice Detail Lines - Create an import record for *1*New or *2*Existing Invoices with *1*New or *2*Updated Invoice Details
        If v_strImportWhat <> "SalesOrder" And v_strImportWhat <> "PurchaseOrder" And v_strImportWhat <> "DORLEDEXDisb" Then lngContactID = invUpdateContactInfo(lngResInvID, r_tblA, strAct, r_intRow)

        g_lngImpExpCount = g_lngImpExpCount + 1             ' count number of invoices etc. processed
        g_lngImpExpProc = g_lngImpExpProc + 1               ' '805 important for getting rowspertrans correct when credit memo applied to invoice
1620:
        blnFishBowl = GetIniCheckboxBoolean("QBI_FishBowl", False)      ' 1999
        ' The header UPDATE is built now, from the header row, but it is only run at the very end,
        ' after the lines and totals have been written.
        If (v_strImportWhat = "SalesOrder") Or (v_strImportWhat = "PurchaseOrder") Then
            Dim strSetList As String = Nothing
            Dim strIDField As String = v_strImportWhat + "ID"
            QBIDAO.GetResultsSQLInsertStrings3(r_tblA, r_intRow, "", "", strSetList, 0, False, v_strImportWhat + "HdrPostDetail")
            strSOUpdateRecIDSQL = "UPDATE Results_" + strOrderTypeFromSS + "Orders SET " + strSetList + " WHERE " + strIDField + " = " + CStr(lngResInvID)   '2019
        End If

        intItemsCol = QBIDataTable.WhatCol3(r_tblA, QBIMain.GetACI("TransItemNameTag"), False)         ' 1183
1650:
        LogMe("   start loop thru details at rows " + CStr(r_intRow + 1) + " to " + CStr(r_intEndRow), 1)

        ' If r_intEndRow is not past the header row, no lines are processed.
        For r_intRow = r_intRow + 1 To r_intEndRow
1700:
            If blnFishBowl = True And (v_strImportWhat = "Invoice" Or v_strImportWhat = "SalesOrder") Then     ' 1045
                Call FishBowlProcessing(r_tblA, r_intRow)
            End If
1720:
            If Len(strSC) <> 0 Then
                QBIDataTable.StoreInDT(r_intRow, "<GenResSalesRep>", strSC, r_tblA, False)
            End If

            strSkuNo = Trim(QBIDataTable.GetDTValue(r_tblA, intItemsCol, r_intRow))     ' 1183
1750:
            ' Disbursement lines skip the validity check.
            If v_strImportWhat = "DORLEDEXDisb" OrElse IsValidInvoiceLine(r_tblA, r_intRow, intHdrRow, v_strImportWhat, strSkuNo) Then    ' 1363 '1362

                If m_strDoWhat <> "DORLEDEXDisb" Then        ' 0125

                    '2028 truncate product names to length set by INI file
                    strLineItem = QBIGlobals.ShortenProdName(strSkuNo, "")
1760:
                    ' The shortened name is written back so the line add or modify reads it from
                    ' the table.
                    QBIDataTable.StoreInDT(r_intRow, intItemsCol, strLineItem, r_tblA)
                    LogMe("   stored name: " + strLineItem, 6)
                End If

                If Me.m_strDoWhat = "PurchaseOrder" Then        ' NEEDED FOR VALID INVOICE LINE CHECK    ' 1500
                    ' Written as "N" when received quantity reaches ordered quantity or QB marks
                    ' the line closed, and "Y" otherwise; for example, 10 ordered and 10 received
                    ' gives "N".
                    If Val(QBIDataTable.GetDTValue(r_tblA, "<ReceivedQuantity>", r_intRow)) >= Val(QBIDataTable.GetDTValue(r_tblA, "<Quantity>", r_intRow)) Or QBIDataTable.GetDTValue(r_tblA, "<PurchaseOrderLineRet><IsManuallyClosed>", r_intRow).ToLower = "true" Then       ' 1500
                        QBIDataTable.StoreInDT(r_intRow, "<PurchaseOrderLineRet><IsManuallyClosed>", "N", r_tblA, False)
                    Else
                        QBIDataTable.StoreInDT(r_intRow, "<PurchaseOrderLineRet><IsManuallyClosed>", "Y", r_tblA, False)
                    End If
                    ' A rate with "%" after its first character marks a percentage tax. Continue
                    ' For skips adding the line and also leaves it out of strCat, so an existing
                    ' detail for it becomes a deletion candidate on a modified order.
                    If Sys.Configuration.Country = "UK" AndAlso (InStr(NullB(r_tblA.Rows(r_intRow).Item("<PurchaseOrderLineRet><Rate>")), "%") > 1) Then      ' Quick UK fix for percentage purch. tax rates
                        Dim objItemName As Object = r_tblA.Rows(r_intRow).Item("<PurchaseOrderLineRet><ItemRef><FullName>")
                        strSQL = "Select PurchDescr from Lookup_VAT where PurchDescr = " + SQLString(objItemName)
                        Dim rsVAT As DataSet = Nothing
                        CommonDB.OpenDataSet(strSQL, rsVAT, "hi")
                        If rsVAT.Tables(0).Rows.Count > 0 Then
                            Continue For    ' Skip line if Lookup_VAT table has this rate
                        End If
                    End If
                End If

                ' The header was just added, so no existing detail can match.
                If blnImportedHeader = True Then    ' A brand new invoice (or purchase order, etc.)
                    lngAmount = AddInvoiceLine(lngResInvID, r_tblA, r_intRow, intHdrRow, v_strImportWhat, 0, 0, False)

                    curTaxable = curTaxable + lngAmount
                Else
1800:
                    ' Existing disbursement lines are neither added nor modified.
                    If v_strImportWhat <> "DORLEDEXDisb" Then    '0125 do not save array on pg transactions
                        ' Overwrites strListID, so the header TxnID is no longer held here. Later
                        ' header steps read it from the table again.
                        strListID = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransLineIDTag"), r_intRow)  '805 - necessary because name may change with aliases  '1183

                        strQBLineIDs = strQBLineIDs + "'" + strListID + "'" + ","   'Create list of (valid) existing QB invoice item ListIDs

                        lngDetailID = QBIDAO.IsInvDetailInOrdersDetail(lngResInvID, strListID, strOrderTypeFromSS)        ' pass the Results SalesOrderID and opt salesorder type retrieved up top (only has a value for sales orders)
                        LogMe(strListID + " working on detail Results ID " + CStr(lngDetailID), 6)
1840:
                        ' 0 means no detail with this QB line ID, so the line is added instead of
                        ' modified.
                        If lngDetailID = 0 Then     ' line item not found - must be new
                            lngDetailID = 0
                            lngAmount = AddInvoiceLine(lngResInvID, r_tblA, r_intRow, intHdrRow, v_strImportWhat, lngDetailID, 0, False)
                            curTaxable = curTaxable + lngAmount
                        Else        ' modify existing line item       ' 1045
1880:
                            LogMe(strListID + " modifying detail Results ID " + CStr(lngDetailID), 6)

                            lngAmount = ModifyInvoiceLine(lngResInvID, lngDetailID, r_tblA, r_intRow, intHdrRow, v_strImportWhat, strLineItem, v_strImportWhat)  'V2perline
                            curTaxable = curTaxable + lngAmount

                        End If
                        ' Every processed line ID is kept here; any existing detail not listed
                        ' becomes a deletion candidate.
                        strCat = strCat + CStr(lngDetailID) + ","
                    End If
                End If
            End If

        Next

4000:   ' Change detail list again, now if it came in empty, to avoid later function throwing error  '1911
        If Not blnImportedHeader = True Then        ' 1840 ( &  '1362 )     '1285
            ' Drops the trailing comma, so "12,15," becomes "12,15". An empty list becomes "-1",
            ' so the lookup always gets at least one ID and a line that was never kept is still
            ' found.
            If Len(strCat) Then strCat = Strings.Left(strCat, Len(strCat) - 1) Else strCat = "-1"
4100:
            objCheckID = QBIDAO.GetDeletedInvLinesAndCrMemos(lngResInvID, strCat, strOrderTypeFromSS)     ' 1956

            If IsArray(objCheckID) Then  ' 1905
                For i = 0 To UBound(objCheckID)     ' 1045
4200:               If Val(objCheckID(i, 1)) < 9990 Then    ' 1905              ' we don't want to delete lines that have qty or total values (manual lines)
                        intDelDetailID = Val(objCheckID(i, 0))         ' the order detail item to be deleted
                        LogMe("For " + m_strDoWhat + " below, deleting line item orderdetailid = " + CStr(intDelDetailID) + " in invoice id " + CStr(lngResInvID), 7)      ' 2027
                        strIDsToDelete = strIDsToDelete + CStr(intDelDetailID) + ","
                        If v_strImportWhat <> "SalesOrder" And v_strImportWhat <> "PurchaseOrder" Then   ' 1943
                            ' Runs for each line one at a time, while the row still exists, before
                            ' the single batch delete below.
                            Call SWResults.SWJustBeforeDelete(45, "OrdersDetailID", intDelDetailID, True)     ' 1245 - for all other orders

                        Else        ' 1043 1956
                            If v_strImportWhat = "SalesOrder" Then
                                Call SWResults.SWJustBeforeDelete(123, "SalesOrdersDetailID", intDelDetailID, True)
                            ElseIf v_strImportWhat = "PurchaseOrder" Then
                                Call SWResults.SWJustBeforeDelete(125, "PurchaseOrdersDetailID", intDelDetailID, True)
                            End If

                        End If
                    Else
                        blnSetTotalZeroForSO = True         ' 922

                    End If
                Next
4300:
                If Len(strIDsToDelete) Then
                    strIDsToDelete = Strings.Left(strIDsToDelete, Len(strIDsToDelete) - 1)   ' Trim off trailing char   ' 1760
                    ' One batch delete for all lines missing from QB, after every pre-delete call
                    ' has run.
                    QBIDAO.DeleteInvLines(strIDsToDelete, strOrderTypeFromSS)            ' Delete invoice lines that were NOT in the QB list array (thus maybe deleted in quickbooks) '1285 '1298
                End If
            End If

        End If

4400:
        If v_strImportWhat <> "DORLEDEXDisb" Then    ' 0125
4500:
            ' curTaxable is the sum of amounts returned by each line add or modify.
            QBIDAO.UpdateInvoiceTaxable(lngResInvID, curTaxable, r_tblA, intHdrRow, lngContactID, blnSetTotalZeroForSO, v_strImportWhat)      ' 1299  we don't use r_introw here because it indexes beyond the last row of the crmemo with a crmemo applied to inv

            strDoing = strDoing + " Results ID " + CStr(lngResInvID) + " Contact: " + CStr(lngContactID)    ' displayed if no match
            LogMe(strDoing, 7)    ' 2029

            lngTotInv = GetInvoiceInfo(lngResInvID, 0, 0, "", "", 0, "", Nothing, v_strImportWhat, "")

            lngInvAmount = Val(QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransAmountTag"), intHdrRow))          ' Total invoice amount (QB inc. tax)            '1299
4550:
            lngCRAmount = Val(QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransBalanceTag"), intHdrRow))

            ' When the QB total excludes tax, the tax is added to compare like with like. For
            ' example, 100.00 plus 8.00 tax gives 108.00.
            If QBIMain.GetACI("TransTotalIncludesTax") = "N" Then        ' does invoice total include sales tax?
                lngInvAmount = lngInvAmount + Val(QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransTaxTotalTag"), intHdrRow))     ' '1222 '1299
            End If
4580:
            ' Purchase orders replace the total, including any tax added above, with the receipt
            ' amount tag.
            If v_strImportWhat = "PurchaseOrder" Then ' 1956         ' 1295
                lngInvAmount = Val(QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("SalesReceiptAmountTag"), intHdrRow))
            End If
4600:
            ' Recalculates only on a mismatch. A failure is logged only when both the recalculated
            ' total differs from QB and lngOldAmt differs from the QB balance.
            If lngTotInv <> lngInvAmount Then
                Call SWResults.RecalcAnInvoice(lngResInvID, v_strImportWhat)
                lngTotInv = GetInvoiceInfo(lngResInvID, 0, lngOldAmt, "", "", 0, "", Nothing, v_strImportWhat, "")
4620:
                If (lngTotInv <> lngInvAmount) And (lngOldAmt <> lngCRAmount) Then
                    strTmp = "Imported Results " + v_strImportWhat + " " + CStr(lngResInvID) + " failed to match QB # " + strTxnNo + " &  Results Total: $"
                    strTmp = strTmp + CStr(lngTotInv) + "  QB Inv. Total: $" + CStr(lngInvAmount)
                    LogMe(strTmp, 0)
                    LogMe(strTmp, 7)
                End If
            End If

        End If

4700:
4702:
        If v_strImportWhat = "SalesReceipt" Then

            ' A new receipt gets AppliedToTxn fields written on its header row, pointing to
            ' itself, so the payment code records it as a payment applied to this transaction.
            If blnImportedHeader = True Then
                QBIImportPaymentsForm.GenerateQBPayHeadingInfo(r_tblA, intHdrRow, Not (Val(QBIIni.GetIniParam("[QBI]", "QBI_ProjToJob", "0")) = 0))    ' 1921
4705:
4710:
                ' The code below is similar to adding a crmemo applied to an invoice (no rowspertrans mismatch)
                lngAmount = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("SalesReceiptAmountTag"), intHdrRow)
4720:
                ' The receipt amount is applied in full to the receipt itself.
                QBIDataTable.StoreInDT(intHdrRow, "<AppliedToTxnRet><Amount>", lngAmount, r_tblA, False)      ' 1803
                QBIDataTable.StoreInDT(intHdrRow, "<AppliedToTxnRet><TxnType>", "SalesReceipt", r_tblA, False)      ' 1803
                strTmp = QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<TxnID>", "<ListID>"), intHdrRow)
                QBIDataTable.StoreInDT(intHdrRow, "<AppliedToTxnRet><TxnID>", strTmp, r_tblA, False)      ' '805 1286

                ' The receipt number here is what links the payment to the transaction.
                QBIDataTable.StoreInDT(intHdrRow, "<AppliedToTxnRet><RefNumber>", strTxnNo, r_tblA, False)      ' store txn # of payment in array to make link on SWResults.AppliedTheTxnToTransactions

                strTmp = "For sales receipt, QB # " + strTxnNo + ", Results ID " + CStr(lngResInvID)
                QBIDataTable.StoreInDT(intHdrRow, IIf(g_intAccountingProgram = 0, "<Memo>", "<CustomerMemo>"), strTmp, r_tblA)        ' 1289
                QBIDataTable.StoreInDT(intHdrRow, "<GenResultsInvoiceID>", lngResInvID, r_tblA, False)
4800:
                QBIImportPaymentsForm.AddResultsPayment(r_tblA, intHdrRow, intHdrRow, lngActPmtId)  '1816

                QBIImportPaymentsForm.UpdateAncillaryTablesWithPayment(r_tblA, intHdrRow, 0, 0, 0, 0)    '1816

            Else    ' changing/modifying
4850:
                ' On a modified receipt, the existing payment is found by InvoiceID and its amount
                ' and date are overwritten, not added again.
                strSQL = "Select PaymentAmount, PaymentID, ContactID from Results_Payments "
                strSQL = strSQL + " Where InvoiceID = " + CStr(intAction)
                CommonDB.OpenArraySet(strSQL, rsArray)
                ' Grab invoice payment info from results (if any)

                lngAmount = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("SalesReceiptAmountTag"), intHdrRow)

                strSQL = "Update Results_Payments set PaymentAmount = " + CStr(lngAmount) + ", "
                strSQL = strSQL + "PaymentDate = " + SWUtilities.SQLDate(Sys.DB_Type, QBIDataTable.GetDTValue(r_tblA, "<TxnDate>", intHdrRow), Nothing)
                strSQL = strSQL + " Where InvoiceID = " + CStr(intAction)
                CommonDB.ExecuteSQL(strSQL)
4900:
                QBIImportPaymentsForm.UpdateAncillaryTablesWithPayment(r_tblA, intHdrRow, rsArray.Fields("PaymentID").Value, rsArray.Fields("PaymentAmount").Value, rsArray.Fields("ContactID").Value, intAction)
            End If
        End If

6800:
        If v_strImportWhat = "PurchaseOrder" And isSolreRio Then
            ' month of PO in catcode field
            strTmp = Strings.Left(strTxnNo, 6)
            ' intHdrRow + 1 is the first detail row. Text after the first ":" (not at position 1)
            ' replaces the 6-character prefix, cut to 8 characters; "Acme:ABCDEFGHIJ" gives
            ' "ABCDEFGH".
            strDORLEDEX = QBIDataTable.GetDTValue(r_tblA, "<CustomerRef><FullName>", intHdrRow + 1)
            If InStr(strDORLEDEX, ":") > 1 Then
                strTmp = Mid(strDORLEDEX, InStr(strDORLEDEX, ":") + 1)
                strTmp = Strings.Left(strTmp, 8)        ' length of product code field
            End If
            strSQL = "Update Results_PurchaseOrders set CategoryCode = " + SQLString(strTmp)
            strSQL = strSQL + " where PurchaseOrderID = " + CStr(lngResInvID)
            CommonDB.ExecuteSQL(strSQL)
            strSQL = "Update Results_PurchaseOrdersDetail set CategoryCode = " + SQLString(strTmp)
            strSQL = strSQL + " where PurchaseOrderID = " + CStr(lngResInvID)
            CommonDB.ExecuteSQL(strSQL)
        End If

        ' Runs last so the header fields built before the loop are applied after line adds,
        ' deletes and recalculation.
        If strSOUpdateRecIDSQL <> "" Then '2019   
            LogMe("  Do Update [" + strSOUpdateRecIDSQL + "]", 1)
            CommonDB.ExecuteSQL(strSOUpdateRecIDSQL)
        End If

9999:
        Exit Sub
ErrorHandler:
        MsgBox("Error in Import the QB Invoice List Array: " + CStr(Erl()) + " " + Err.Description + " hdrow: " + CStr(intHdrRow), MsgBoxStyle.OkOnly)
        ' Every error shows the last numbered label (Erl) and continues with the next statement,
        ' so one failing step does not stop the rest of this transaction.
        Resume Next

    End Sub

End Class
