' Imports rows of a QuickBooks customer, vendor or employee list, held in a DataTable, into the
' Results_Contacts table. Each row is normalised in place: tax rate, terms, state folded into
' city, address lines, credit limit, and a masked card string. The row is then matched to an
' existing contact, by QuickBooks list ID first and then by the mode picked on the import form.
' Unmatched top-level rows are inserted and matched ones are updated. Job rows, which have a
' parent reference, are handed to the associate or project routines using the last customer
' remembered in the two module fields. Notes are written last for the whole table.
Partial Module QBIMain

   ''' <summary>
   ''' Module-level fields, so they survive between calls; they hold the list ID and name of the
   ''' last top-level customer, and job rows reuse the ID while the parent name still matches.
   ''' </summary>
   Private g_strLastCustQBID As String
   Private g_strLastCusName As String

   Public Sub ImportTheQBListArray(ByRef r_Tbla As DataTable,
                                   ByVal r_strDefaultContactType As String,
                                   ByVal v_strImportWhat As String,
                                   ByRef r_txtDisplay As System.Windows.Forms.TextBox,
                                   ByVal r_strInactiveContactType As String,
                                   ByRef r_frmImport As QBIImportCustomersVendorsForm)
      Dim mColNum As Integer
      Dim intJob As Short
      Dim iNext As String = "", mNext As String = ""
      Dim i As Short
      Dim strQBListID As String, strSQL As String, strFullName As String, strNotes As String
      Dim strValue As String, vParentRefColTag As String, strOldNotes As String
      Dim m As Short
      Dim vBillAdd As Object = Nothing
      Dim strFoundName As String = "", strUpdate As String = ""
      Dim strState As String, strQBCity As String, strQBNotes As String
      Dim intCfid As Short, intCfEnd As Short
      Dim Jobs_As_Assoicates As Boolean
      Dim strTermName As String, strResultsTerms As String, strTermID As String, strSalesRep As String
      Dim IsJobsAsProjects As Boolean
      Dim r_Arrayset As CommonDBLayer.Arrayset = Nothing
      Dim nColNum As Long
      Dim strEntryName As String, strTaxCodeRef As String, strItemSalesTaxRef As String
      Dim sngTaxRate As Single
      Dim lngExP As Integer
      Dim blnImportNewAndOldType As Boolean, blnUpdatesOverrideOldType As Boolean
      Dim strNoShowTitle As String
      Dim v_Prefs As String = "", v_PrefsA As Object = Nothing
      ' Errors anywhere go to vbErrorHandler, which reports Err.Erl; that is the last numeric line
      ' label passed, which is why the labels are spread through the routine.
      On Error GoTo vbErrorHandler
      blnImportNewAndOldType = GetIniCheckboxBoolean("QBI_UseContactTypeMatch", False)
      blnUpdatesOverrideOldType = GetIniCheckboxBoolean("QBI_ContactTypeModifies", False)
      Dim blnImportJobsAsContacts As Boolean = GetIniCheckboxBoolean("QBI_ImportJobsAsContacts", False)

1000:
      Dim strEmpAddr As String, strTemp As String
      ' Called once before the row loop, with an empty list ID and no table, ahead of any per-row
      ' calls made for jobs.
      DoJobAsProjectFor("", Nothing, -987, intJob, Nothing)
      ' The checked option's index becomes the import mode: 1 does manual matching, 2 only logs
      ' soft matches without storing, and 0 matches automatically and updates.
      For m = 0 To 2
         If r_frmImport.optImportType(m).Checked Then
            intJob = m
         End If
      Next
      Jobs_As_Assoicates = GetIniCheckboxBoolean("ImportJobsAsAssociates", False)
      IsJobsAsProjects = QBIGlobals.fnDoJobsAsProjects()
      vParentRefColTag = GetACI("ParentRefColTag")

2000:
      ' Rows are read from index 1, so row 0 is never processed; a table with one row runs no
      ' iterations.
      For i = 1 To r_Tbla.Rows.Count - 1
         strState = QBIDataTable.GetDTValue(r_Tbla, GetACI("StateTag"), i)

         ' "hh" with "tt" gives a 12-hour time with an AM/PM marker.
         QBIDataTable.StoreInDT(i, "<GenDate>", Format(Now, "yyyy-MM-dd hh:mm:ss tt"), r_Tbla, False)
         QBIDataTable.StoreInDT(i, "<GenUserName>", Program.Security.ProperUserID, r_Tbla, False)

2200:
         sngTaxRate = 0

2205:
         strTaxCodeRef = QBIDataTable.GetDTValue(r_Tbla, "<SalesTaxCodeRef><FullName>", i)

2210:
         ' The rate is looked up only for taxable codes; any other row keeps the 0 set above.
         If IsTaxCodeTaxable(strTaxCodeRef) = "Y" Then
2250:    'Don't use "Tax" report for GST info, use the ItemSalesTaxRef FullName
            strItemSalesTaxRef = QBIDataTable.GetDTValue(r_Tbla, "<ItemSalesTaxRef><FullName>", i)

2260:
            lngExP = WhatTaxPos(strItemSalesTaxRef)

2265:
            sngTaxRate = CSng(Val(QBIDataTable.GetDTValue(g_tblTaxItems, "<TaxRate>", lngExP)))
         End If

2300:
         ' Str puts a leading space before non-negative numbers, so a zero rate is stored as " 0".
         QBIDataTable.StoreInDT(i, "<GenQBTaxRate>", Str(sngTaxRate), r_Tbla, False)

2400:
         strTermName = QBIDataTable.GetDTValue(r_Tbla, GetACI("TermNameTag"), i)
         strTermID = QBIDataTable.GetDTValue(r_Tbla, GetACI("TermIDTag"), i)
         strResultsTerms = IsQBTermInInvoiceTerms(strTermName, strTermID)

         ' Terms are overwritten only when a matching Results invoice term was found; otherwise
         ' the QuickBooks value stays.
         If strResultsTerms <> "" Then
            QBIDataTable.StoreInDT(i, "<TermsRef><FullName>", strResultsTerms, r_Tbla, False)
         End If

2800:
         Dim strFullNameTag As String
         ' For accounting program 0, vendors and employees use their own address block and the
         ' plain <Name> column, and a state of "NONE" in any case is blanked. All other imports
         ' use <BillAddress>, and a blank credit limit defaults to 99999999.00.
         If Program.g_intAccountingProgram = 0 _
         And (v_strImportWhat = "Vendor" Or v_strImportWhat = "Employee") Then
            strEmpAddr = "<" & v_strImportWhat & "Address>"
            strFullName = QBIDataTable.GetDTValue(r_Tbla, "<Name>", i)
            If UCase(strState) = "NONE" Then
               QBIDataTable.StoreInDT(i, "<State>", "", r_Tbla, False)
            End If
         Else
            strEmpAddr = "<BillAddress>"
            strFullNameTag = GetACI("FullNameTag")
            If v_strImportWhat = "Vendor" _
            Or v_strImportWhat = "Employee" Then
               strFullNameTag = GetACI("VendorFullNameTag")
            End If
            strFullName = QBIDataTable.GetDTValue(r_Tbla, strFullNameTag, i)
            strValue = QBIDataTable.GetDTValue(r_Tbla, "<CreditLimit>", i)
            If strValue = "" Then
               QBIDataTable.StoreInDT(i, "<CreditLimit>", "99999999.00", r_Tbla, False)
            End If

         End If

         ' Excluded names are skipped after logging to level 7 and to a level offset by 400 from
         ' the current activity.
         If IsCustomerInExcludeImportList(strFullName) Then
            strValue = "Not importing " & strFullName & " because it is in the No Import file"
            LogMe(strValue, 7)
            LogMe(strValue, 400 + g_intDoingWhat)
         Else
            ' A missing FullName ends the whole loop, not just this row; later rows are left
            ' unprocessed, but InsertAllNotes still runs.
            If strFullName = "" Then
               LogMe("No QB FullName found: " & Left(g_strXmlResponse, 300), 0)
               Exit For
            End If

3000:
            ' A state longer than two characters, or any state in a UK setup for a non-USA
            ' country, is moved into the city. For example, City "Leeds" with State "West
            ' Yorkshire" becomes "Leeds, West Yorkshire" and the state is blanked.
            If Len(strState) > 2 _
            Or (Program.Sys.Configuration.Country = "UK" And strState > "" _
            And QBIDataTable.GetDTValue(r_Tbla, "<Country>", i) <> "USA") Then
               strQBCity = QBIDataTable.GetDTValue(r_Tbla, "<City>", i)

3100:
               ' The padding makes this a whole-word test, so City "Kingston upon Thames" with
               ' State "Thames" is not changed.
               If InStr(strQBCity & " ", " " & strState & " ", CompareMethod.Binary) = 0 Then
                  QBIDataTable.StoreInDT(i, "<City>", strQBCity & ", " & strState, r_Tbla, False)
               End If
               QBIDataTable.StoreInDT(i, "<State>", "", r_Tbla, False)

            End If

            r_txtDisplay.Text = QBIGlobals.ProcDisplay & strFullName
            MyDoEvents()

3150:
            strTemp = QBAddressAnalysis(r_Tbla, i, strEmpAddr)

            ' Only the text after the first comma of the analysis result is kept; with no comma,
            ' InStr returns 0 and the whole string is kept.
            strTemp = Mid(strTemp, InStr(strTemp, ",", CompareMethod.Binary) + 1)

            ' For person-name or company-name results, Addr3 and Addr4 are shifted up one line;
            ' Addr4 itself is left as it was.
            If Left(strTemp, 10) = "PersonName" _
            Or strTemp = "CompanyName" Then
31540:
               QBIDataTable.StoreInDT(i, strEmpAddr & "<Addr2>",
                                      QBIDataTable.GetDTValue(r_Tbla, strEmpAddr & "<Addr3>", i), r_Tbla, False)
31550:
               QBIDataTable.StoreInDT(i, strEmpAddr & "<Addr3>",
                                      QBIDataTable.GetDTValue(r_Tbla, strEmpAddr & "<Addr4>", i), r_Tbla, False)
            End If

3200:
            strQBListID = QBIDataTable.GetDTValue(r_Tbla, "<ListID>", i)

3205:
            LogMe("Try IQBL: [" & strFullName & "]QBListID[" & strQBListID & "]", 1)
            LogMe("  ParRef: [" & QBIDataTable.GetDTValue(r_Tbla, vParentRefColTag, i) _
                  & "]InContacts?[" & IsQBListIDInContacts(strQBListID, "", Nothing) _
                  & "]", 1)
            ' Counts every row that got past the exclusion and empty-name checks.
            g_lngImpExpProc += 1

3300:
            ' Top-level rows, or every row when jobs are imported as contacts, go down the contact
            ' path; a name of "Internal" never does.
            If (QBIDataTable.GetDTValue(r_Tbla, vParentRefColTag, i) = "" Or blnImportJobsAsContacts = True) _
            And strFullName <> "Internal" Then
               g_strLastCustQBID = strQBListID
               g_strLastCusName = strFullName

3340:
               If Program.isNETInc Then

                  strValue = QBIDataTable.GetDTValue(r_Tbla, "<CreditCardNumber>", i)
                  If strValue <> "" Then
3365:                strNoShowTitle = QBIDataTable.GetDTValue(r_Tbla, "<PreferredPaymentMethodRef><FullName>", i)

                     ' The first letter of the payment method is looked up in "AVMD", and the
                     ' character one place further on in "x3456" is taken. An "M" (position 3)
                     ' gives "5"; a letter that is not found gives position 1, so "x".
                     strNoShowTitle = Mid("x3456", InStr("AVMD", Left(strNoShowTitle & " ", 1).ToUpper(), CompareMethod.Binary) + 1, 1)

                     ' Builds a string such as "5-xxxx-1234 " plus the month padded to two digits,
                     ' "/", and the year padded to four.
                     strValue = strNoShowTitle & "-xxxx-" _
                              & Right(strValue, 4) & " "
3385:                strValue = strValue _
                              & Format(Val(QBIDataTable.GetDTValue(r_Tbla, "<ExpirationMonth>", i)), "00") _
                              & "/"

                     strValue = strValue _
                              & Format(Val(QBIDataTable.GetDTValue(r_Tbla, "<ExpirationYear>", i)), "0000")
                     QBIDataTable.StoreInDT(i, "<GenCC1>", strValue, r_Tbla, False)
                  End If
               End If

3390:
               ' Returns the matched contact column (0 or less when none matches) and fills
               ' v_PrefsA; column 5 of its first row supplies the preference string used in the
               ' sales-rep lookup.
               nColNum = IsQBListIDInContacts(strQBListID, strFoundName, v_PrefsA)
               If v_PrefsA Is Nothing Then
                  v_Prefs = ""
               Else
3395:             v_Prefs = v_PrefsA(0, 5)
               End If

3400:
               strSalesRep = QBIDataTable.GetDTValue(r_Tbla, GetACI("SalesRepIDTag"), i)
               If Len(strSalesRep) <> 0 Then
                  strSalesRep = IsQBSalesRepIDInSecUsers(strSalesRep, v_Prefs)
                  If Len(strSalesRep) <> 0 Then
                     QBIDataTable.StoreInDT(i, GetACI("SalesRepNameTag"), strSalesRep, r_Tbla, False)
                  End If
               End If

               ' No contact has this list ID, so the mode decides how to find or create one.
               If nColNum <= 0 Then

                  If intJob = 1 Then
                     mColNum = ManualMatch(r_Tbla, i, strFullName, r_frmImport, 0)
                     ' A manual match is accepted only above 1; it then stamps this list ID on the
                     ' contact, and the row goes on to the update path.
                     If mColNum > 1 Then
                        SetContactQBListID(strQBListID, mColNum, strFullName)
                        nColNum = mColNum
                        g_lngImpMatchCount += 1
                     End If
                  End If

3600:
                  If intJob <> 1 Then
                     mColNum = IsQBPersonInContacts(strQBListID, strFullName, 0, "", False, 0, False, False)
                     ' In mode 2 unmatched names are only logged at level 4. Only mode 0 adopts a
                     ' match for updating; a mode-2 match stays a log-only soft match.
                     If intJob = 2 And mColNum <= 0 Then
                        LogMe(strFullName, 4)
                     End If
                     If mColNum > 0 And intJob = 0 Then
                        nColNum = mColNum
                     End If
                  End If

3800:
                  ' Nothing matched and the mode is not log-only, so a new ContactID is taken from
                  ' the sequence table and written into the row.
                  If mColNum <= 0 And intJob <> 2 Then
                     mColNum = NewSeqID(Program.CommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                     QBIDataTable.StoreInDT(i, "<GenContactID>", mColNum & "", r_Tbla, False)

4000:
                     ' Only the exact text "false" selects the inactive type; blank or any other
                     ' value gets the default type.
                     If QBIDataTable.GetDTValue(r_Tbla, "<IsActive>", i) <> "false" Then
                        QBIDataTable.StoreInDT(i, "<GenContactType>", r_strDefaultContactType, r_Tbla, False)
                     Else
                        QBIDataTable.StoreInDT(i, "<GenContactType>", r_strInactiveContactType, r_Tbla, False)
                     End If

                     SetMatchingCustomerType(blnImportNewAndOldType, r_Tbla, i)

                     If intJob = 1 Then
                        strValue = r_frmImport.cboMMDfltContact.Text
                        ' Keeps the combo text before its first triple space. For example,
                        ' "Customer   (12)" gives "Customer"; text with no triple space is kept
                        ' whole, because the appended padding guarantees a match.
                        strValue = Trim(Left(strValue, InStr(strValue & "   ", "   ",
                                            CompareMethod.Binary)))
                        QBIDataTable.StoreInDT(i, "<GenContactType>", strValue, r_Tbla, False)
                     End If

4100:
                     'initialize the next Insert, Values, and Update statements from r_Tbla
4200:
                     GetResultsSQLInsertStrings3(r_Tbla, i, iNext, mNext, "", 0, False, "")

                     ' Access gets INSERT ... SELECT with the values list; other database types
                     ' get INSERT ... VALUES.
                     If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                        strSQL = "INSERT INTO Results_Contacts (" & iNext & ") SELECT " & mNext & ";"
                     Else
                        strSQL = "INSERT INTO Results_Contacts (" & iNext & ") VALUES (" & mNext & ")"
                     End If
                     LogMe("  Do insert [" & strSQL & "]", 9)

                     ' Insert errors go to PROC_CONTINUE_ADD, which resumes at the next statement.
                     ' The normal handler is restored straight after.
                     On Error GoTo PROC_CONTINUE_ADD

                     ' Preset to False, so an exception inside ExecuteSQL, resumed past by the
                     ' temporary handler, still counts as a failed insert.
                     Dim blnInserted As Boolean = False
                     blnInserted = Program.CommonDB.ExecuteSQL(strSQL)
                     If Not blnInserted Then
                        LogMe("Insert failed for QB Person " & strFullName _
                              & " was added, at Results contact ID " & mColNum,
                              7)
                     End If
                     On Error GoTo vbErrorHandler

4400:
                     ' The added-record count and FixData run only for a successful insert.
                     If blnInserted Then
                        g_lngImpExpCount += 1

                        LogMe("QB Person " & strFullName _
                              & " was added, at Results contact ID " & mColNum,
                              7)

                        FixData(mColNum, "Imp")
                     End If
                  End If

4600:
                  ' Rows with a contact ID above 1, outside log-only mode, get the "(Results
                  ' Contact ID: n)" marker in <GenInsert>.
                  If mColNum > 1 _
                  And Not (intJob = 2) Then
                     strOldNotes = QBIDataTable.GetDTValue(r_Tbla, "<Notes>", i)
                     strNotes = "(Results Contact ID: " & mColNum & ")  "
                     QBIDataTable.StoreInDT(i, "<GenInsert>", strNotes, r_Tbla, False)
                  End If
               End If

4800:
               If nColNum > 0 Then
                  If intJob = 2 Then   'don't "store" - use soft match
                     ' Mode 2 just logs the existing contact's columns 0, 1 and 5 next to the
                     ' QuickBooks name.
                     GetArrayOfContacts(strQBListID, vBillAdd, "LISTID", 0)
                     strValue = strFullName & " -> " & vBillAdd(0, 0) & ", " & vBillAdd(0, 1) _
                              & "  | Co: " & vBillAdd(0, 5)
                     LogMe(strValue, 5)
                  Else
                     If Not GetIniCheckboxBoolean("NoCustomerModifyOnImport", False) Then
                        strQBNotes = QBIDataTable.GetDTValue(r_Tbla, "<Notes>", i)
                        ' Removes a previous "(Results Contact ...)" marker from the incoming
                        ' notes. For example, "Call first (Results Contact ID: 42)  gate code"
                        ' becomes "Call first gate code".
                        intCfid = InStr(UCase(strQBNotes), "(RESULTS CONTACT", CompareMethod.Binary)
                        If intCfid > 0 Then
                           intCfEnd = InStr(intCfid, strQBNotes, ")", CompareMethod.Binary)
                           strQBNotes = Left(strQBNotes, intCfid - 1) & Trim(Mid(strQBNotes, intCfEnd + 1))
                           QBIDataTable.StoreInDT(i, "<Notes>", "", r_Tbla, False)
                           QBIDataTable.StoreInDT(i, "<Notes>", strQBNotes, r_Tbla, False)
                        End If

5000:
                        ' With notes import off, notes are blanked before the update text is
                        ' built. With it on, they are blanked only when the stored notes are
                        ' longer than the incoming ones, so an update does not shorten them.
                        If Not GetIniCheckboxBoolean("QBI_ImportNotes", False) Then
                           QBIDataTable.StoreInDT(i, "<Notes>", "", r_Tbla, False)
                        Else
                           strSQL = "Select Notes, ContactID, DisplayName from Results_Contacts " _
                                    & " WHERE QBI_ListID = '" & Replace(strQBListID, "'", "''") & "'"
                           If Program.CommonDB.OpenArraySet(strSQL, r_Arrayset) Then
                              If Len(NullB(r_Arrayset.Fields("Notes").value)) > Len(strQBNotes) Then
                                 LogMe("Notes shorter, not updated for " _
                                          & r_Arrayset.Fields("ContactID").value & " " _
                                          & r_Arrayset.Fields("DisplayName").value,
                                          5)
                                 LogMe("Notes shorter, not updated for " _
                                          & r_Arrayset.Fields("ContactID").value & " " _
                                          & r_Arrayset.Fields("DisplayName").value,
                                          1)
                                 LogMe("Notes shorter, not updated for " _
                                          & r_Arrayset.Fields("ContactID").value & " " _
                                          & r_Arrayset.Fields("DisplayName").value,
                                          7)
                                 QBIDataTable.StoreInDT(i, "<Notes>", "", r_Tbla, False)
                              End If
                           End If
                        End If

                        ' The contact type is re-derived only when both contact-type settings are
                        ' on; otherwise it is blanked before the update text is built.
                        If blnImportNewAndOldType = True _
                        And blnUpdatesOverrideOldType = True Then
                           SetMatchingCustomerType(blnImportNewAndOldType, r_Tbla, i)
                        Else
                           QBIDataTable.StoreInDT(i, "<GenContactType>", "", r_Tbla, False)
                        End If

5200:
                        'initialize the next Insert, Values, and Update statements from r_Tbla
                        GetResultsSQLInsertStrings3(r_Tbla, i, iNext, mNext, strUpdate, 0, False, "")

                        ' The update is keyed on QBI_ListID, with quotes doubled; a blank list ID
                        ' skips the update and FixData.
                        If Len(Trim(strQBListID)) <> 0 Then
                           strSQL = "UPDATE Results_Contacts SET " _
                                    & strUpdate & " WHERE QBI_ListID = '" & Replace(strQBListID, "'", "''") & "'"
                           LogMe("  Do " & v_strImportWhat & " Update [" & strSQL & "]",
                                    1)
                           LogMe("  " & v_strImportWhat & "  Update " & strFullName, 7)
                           Program.CommonDB.ExecuteSQL(strSQL)

5250:
                           ' A " x" anywhere in the lowercased SET text triggers the
                           ' phone-extension fix-up for this list ID.
                           If InStr(LCase(strUpdate), " x", CompareMethod.Binary) > 0 Then
                              FixImportedPhoneExtension("Results_Contacts", strQBListID)
                           End If

5300:
                           FixData(nColNum, "Imp")
                        Else
                           LogMe("The QB List ID attempting to be updated is blank", 1)
                        End If
                     End If
                  End If

               End If
            Else
               ' Job rows (non-empty parent reference) reach here only when jobs are not imported
               ' as contacts.
               If QBIDataTable.GetDTValue(r_Tbla, vParentRefColTag, i) <> "" _
               And strFullName <> "Internal" Then
6000:
                  If Jobs_As_Assoicates _
                  Or IsJobsAsProjects Then
                     strSalesRep = QBIDataTable.GetDTValue(r_Tbla, "<SalesRepRef><ListID>", i)
                     If Len(strSalesRep) <> 0 Then
                        strSalesRep = IsQBSalesRepIDInSecUsers(strSalesRep, v_Prefs)
                        If Len(strSalesRep) <> 0 Then
                           QBIDataTable.StoreInDT(i, "<SalesRepRef><FullName>", strSalesRep, r_Tbla, False)
                        End If
                     End If

                     'assoicates and projects
                     strEntryName = Left(strFullName, InStr(strFullName, ":", CompareMethod.Binary) - 1)

                     ' The parent's list ID is looked up only when the name differs from the
                     ' remembered one; otherwise the stored ID is reused.
                     If g_strLastCusName <> strEntryName Then
                        g_strLastCustQBID = GetListIDFromName(strEntryName)
                        g_strLastCusName = strEntryName
                     End If
                  End If

6200:
                  If Jobs_As_Assoicates Then
                     DoJobAsAssoicateFor(g_strLastCustQBID, r_Tbla, i, intJob, r_frmImport)
                  End If

6300:
                  If IsJobsAsProjects Then
                     LogMe("  Attempt Job as Project", 1)

                     DoJobAsProjectFor(g_strLastCustQBID, r_Tbla, i, intJob, r_frmImport)
                  End If
               End If
            End If
         End If
      Next i

7000:
      ' Runs after the loop ends, including when it ends early because a FullName is missing.
      InsertAllNotes(r_Tbla, v_strImportWhat)

      Exit Sub

' Reached only through the temporary handler around the insert; execution goes on at the statement
' after the one that failed.
PROC_CONTINUE_ADD:
      Resume Next

vbErrorHandler:
      ' OK resumes at the next statement; Cancel ends the whole program through End.
      If MsgBox("Please report this problem in IQBA: " _
                & Err.Erl & " " & Err.Description & " introw " & CInt(i),
                vbOKCancel) = vbOK Then
         Resume Next
      End If
      End
   End Sub


End Module
