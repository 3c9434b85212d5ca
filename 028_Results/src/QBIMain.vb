' Checks that QuickBooks is reachable, then opens the dialog that matches the requested import
' kind. It also holds helpers that copy a record set into a 2-D string array, copy bill-to address
' fields to ship-to fields in a DataTable, and rewrite a code value across order, purchase order,
' sales order and quote tables with SQL UPDATEs. DoAnImport runs a customer, vendor or employee
' list import. It logs the start, fills the default contact pick list and decides whether active
' and inactive records are fetched. It then pulls QuickBooks records page by page, hands each page
' to ImportTheQBListArray, and finally saves the import date or opens the unmatched list. State
' passes through module-level globals such as g_strImportWhat, the import counters and
' g_strIteratorID, so g_strImportWhat must be set before the forms or DoAnImport read it.
Imports Results.WinAPIUtilities

Partial Module QBIMain

    Public g_strQbiImportExcludeCustomers As String

    Private m_txtDisplay As TextBox

    Private m_strQboeURL As String

    ''' <summary>
    ''' Column positions in a report grid, from 0 for the report ID through 8 for the contract
    ''' amount. cMaxColumn equals the last index, so a loop from 0 to cMaxColumn covers all nine
    ''' columns.
    ''' </summary>
    Private cColIDinReport As Short = 0
    Private cJob As Short = 1
    Private cQBID As Short = 2
    Private cMaterial As Short = 3
    Private cLabor As Short = 4
    Private cOther As Short = 5
    Private cBilled As Short = 6
    Private cPaid As Short = 7
    Private cContractAmt As Short = 8
    Private cMaxColumn As Short = 8

    ''' <summary>
    ''' Confirms the QuickBooks connection first, then stores the requested kind in g_strImportWhat
    ''' for the opened form to read. It shows the matching dialog modally and disposes it once it
    ''' closes; an unrecognized kind gets a message and CloseQBIForm instead.
    ''' </summary>
    Public Function QbiImportProdOrInvOrX(ByRef r_strImpWhat As String) As Boolean
        Dim L_blnOkay As Boolean
        Dim L_strQBVer As String = ""

        L_blnOkay = CheckQBConnection(L_strQBVer) '<<<<< Opens file and verifies QB version

        ' Leaving here happens before g_strImportWhat is assigned, so a failed connection leaves
        ' the previous import kind in place.
        If Not L_blnOkay Then Exit Function

        g_strImportWhat = r_strImpWhat
        If r_strImpWhat = "Product" Or r_strImpWhat = "Item" Then

            Dim L_QBIImportProductsForm As New QBIImportProductsForm
            L_QBIImportProductsForm.ShowDialog()
            L_QBIImportProductsForm.Dispose()
            L_QBIImportProductsForm = Nothing

        ElseIf r_strImpWhat = "Invoice" Or r_strImpWhat = "DORLEDEXDisb" Then

            Dim L_QBIImportInvoicesForm As New QBIImportInvoicesForm
            ' One invoices form serves invoices, DORLEDEXDisb, sales orders and purchase orders;
            ' m_strDoWhat tells it which document kind to load.
            L_QBIImportInvoicesForm.m_strDoWhat = r_strImpWhat
            L_QBIImportInvoicesForm.ShowDialog()
            L_QBIImportInvoicesForm.Dispose()
            L_QBIImportInvoicesForm = Nothing

        ElseIf r_strImpWhat = "SalesOrder" OrElse r_strImpWhat = "PurchaseOrder" Then
            Dim L_QBIImportInvoicesForm As New QBIImportInvoicesForm
            L_QBIImportInvoicesForm.m_strDoWhat = r_strImpWhat
            L_QBIImportInvoicesForm.ShowDialog()
            L_QBIImportInvoicesForm.Dispose()
            L_QBIImportInvoicesForm = Nothing

        ElseIf r_strImpWhat = "Payment" Then
            Dim L_QBIImportPaymentsForm As New QBIImportPaymentsForm
            L_QBIImportPaymentsForm.ShowDialog()
            L_QBIImportPaymentsForm.Dispose()
            L_QBIImportPaymentsForm = Nothing

        ElseIf r_strImpWhat = "Item Synch" OrElse r_strImpWhat = "Product Synch" Then
            ' "Item Synch" sets g_blnAllItems to True and "Product Synch" sets it to False; both
            ' set g_blnProdSynch before the products form opens.
            g_blnAllItems = r_strImpWhat = "Item Synch"
            g_blnProdSynch = True
            Dim L_QBIImportProductsForm As New QBIImportProductsForm
            L_QBIImportProductsForm.ShowDialog()
            L_QBIImportProductsForm.Dispose()
            L_QBIImportProductsForm = Nothing
            ' Cleared after the dialog closes so a later plain product import does not inherit the
            ' all-items setting.
            g_blnAllItems = False
        ElseIf r_strImpWhat = "Validate" Then
            Dim L_QBIValidateForm As New QBIValidateForm
            L_QBIValidateForm.ShowDialog()
            L_QBIValidateForm.Dispose()
            L_QBIValidateForm = Nothing
        ElseIf r_strImpWhat = "ProjectCost" Or r_strImpWhat = "ProjCost" Then
            Dim L_QBIImportProjectCostsForm As New QBIImportProjectCostsForm
            L_QBIImportProjectCostsForm.ShowDialog()
            L_QBIImportProjectCostsForm.Dispose()
            L_QBIImportProjectCostsForm = Nothing
        ElseIf r_strImpWhat = "DORLEDEXDisb" Then
            Dim L_QBIImportInvoicesForm As New QBIImportInvoicesForm
            L_QBIImportInvoicesForm.m_strDoWhat = r_strImpWhat
            L_QBIImportInvoicesForm.ShowDialog()
            L_QBIImportInvoicesForm.Dispose()
            L_QBIImportInvoicesForm = Nothing

        Else
            MsgBox("Unexpected error: unknown import [" & r_strImpWhat & "]")
            ' An unassigned form variable is passed, so CloseQBIForm receives Nothing here.
            Dim L_form As Form = Nothing
            CloseQBIForm(L_form)
            Exit Function   '====>
        End If

    End Function

    ''' <summary>
    ''' Copies every row of the Arrayset into r_strParam, with the field position as the first index
    ''' and the row number, starting at 1, as the second. The row count is returned and is also
    ''' stored as text in element (0,0).
    ''' </summary>
    Public Function ArraySetIntoParam(ByVal r_arsclass As CommonDBLayer.Arrayset, ByRef r_strParam As String(,)) As Long
        ' ReDim without Preserve discards whatever the caller's array held. Rows are written at
        ' indexes 1 through the number read, so ArrayCount + 2 must be at least that number.
        ReDim r_strParam(r_arsclass.Fields.Count, r_arsclass.ArrayCount + 2)

        Dim L_long1 As Integer
        Dim L_int1 As Integer, L_int2 As Integer

        Do While Not r_arsclass.EOF
            L_long1 = L_long1 + 1

            For L_int1 = 1 To r_arsclass.Fields.Count
                ' The target position comes from the digits after the first character of the field
                ' name. For example, "F3" gives Mid = "3" and Val = 3, so it lands in column 3. A
                ' name with no numeric tail gives 0 and falls back to the field's ordinal.
                L_int2 = Val(Mid(r_arsclass.Fields.Item(L_int1).Name, 2))
                If L_int2 = 0 Then L_int2 = L_int1
                r_strParam(L_int2, L_long1) = NullB(r_arsclass.Fields.Item(L_int1).Value)
            Next
            r_arsclass.MoveNext()
        Loop
        ' Str puts a leading space before positive numbers, so three rows are stored as " 3".
        r_strParam(0, 0) = Str(L_long1)

        Return L_long1
    End Function

    ''' <summary>
    ''' Overwrites all eight ship-to address parts of one row with the bill-to values, whatever
    ''' those hold. Columns are addressed by their XML path tag strings.
    ''' </summary>
    Public Sub BillToIntoShipTo(ByRef r_TblA As DataTable, ByVal v_intRow As Integer)

        Call StoreInDT(v_intRow, "<ShipAddress><Addr1>", GetDTValue(r_TblA, "<BillAddress><Addr1>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><Addr2>", GetDTValue(r_TblA, "<BillAddress><Addr2>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><Addr3>", GetDTValue(r_TblA, "<BillAddress><Addr3>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><Addr4>", GetDTValue(r_TblA, "<BillAddress><Addr4>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><City>", GetDTValue(r_TblA, "<BillAddress><City>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><State>", GetDTValue(r_TblA, "<BillAddress><State>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><PostalCode>", GetDTValue(r_TblA, "<BillAddress><PostalCode>", v_intRow), r_TblA)
        Call StoreInDT(v_intRow, "<ShipAddress><Country>", GetDTValue(r_TblA, "<BillAddress><Country>", v_intRow), r_TblA)

    End Sub

    ''' <summary>
    ''' Replaces one class code with another in the header and detail tables of orders, purchase
    ''' orders, sales orders and quotes. Each table gets its own ExecuteSQL call, and nothing here
    ''' groups them into one transaction.
    ''' </summary>
    Public Sub ChangeClassCodeInAllTransactions(ByVal v_strPrevCode As String, ByVal v_strNewCode As String)
        Call ChangeClassCodeInTable("Results_Orders", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_OrdersDetail", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_PurchaseOrders", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_PurchaseOrdersDetail", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_SalesOrders", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_SalesOrdersDetail", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_Quotes", v_strPrevCode, v_strNewCode)
        Call ChangeClassCodeInTable("Results_QuotesDetail", v_strPrevCode, v_strNewCode)
    End Sub

    ''' <summary>
    ''' Like ChangeClassCodeInAllTransactions, but it touches only the four detail tables and the
    ''' caller names the column. That column must exist in every one of them.
    ''' </summary>
    Public Sub ChangeFieldInAllDetailTransactions(ByVal v_strPrevCode As String, ByVal v_strNewCode As String, _
                                                        ByVal v_strFieldName As String)
        Call ChangeFieldInTable("Results_OrdersDetail", v_strPrevCode, v_strNewCode, v_strFieldName)
        Call ChangeFieldInTable("Results_PurchaseOrdersDetail", v_strPrevCode, v_strNewCode, v_strFieldName)
        Call ChangeFieldInTable("Results_SalesOrdersDetail", v_strPrevCode, v_strNewCode, v_strFieldName)
        Call ChangeFieldInTable("Results_QuotesDetail", v_strPrevCode, v_strNewCode, v_strFieldName)
    End Sub

    Public Sub ChangeClassCodeInTable(ByVal v_strTable As String, ByVal v_strPrevCode As String, ByVal v_strNewCode As String)
        Dim L_SQLstr As String
        ' Both code values go through SQLString, while the table name is concatenated as given.
        L_SQLstr = "Update " & v_strTable & " set ClassCode = " & SQLString(v_strNewCode)
        L_SQLstr = L_SQLstr & "WHERE ClassCode = " & SQLString(v_strPrevCode)
        Call CommonDB.ExecuteSQL(L_SQLstr)
    End Sub
    Public Sub ChangeFieldInTable(ByVal v_strTable As String, ByVal v_strPrevCode As String, _
                                      ByVal v_strNewCode As String, ByVal v_strFieldName As String)
        Dim L_SQLstr As String
        ' The field name is inserted directly into both the SET and WHERE clauses, so it must be a
        ' plain column name.
        L_SQLstr = "Update " & v_strTable & " set " & v_strFieldName & " = " & SQLString(v_strNewCode)
        L_SQLstr = L_SQLstr & "WHERE " & v_strFieldName & " = " & SQLString(v_strPrevCode)
        Call CommonDB.ExecuteSQL(L_SQLstr)
    End Sub

    ''' <summary>
    ''' Returns True when QuickBooks answers and the data file path is set, with r_strQBVer filled
    ''' in by GetQBVersionCheckConnection. When the static s_blnNoTellingUser flag is set, it
    ''' returns True at once without any check. On failure it explains the setup, opens the
    ''' configuration form and returns False. A "QBOE" version is refused.
    ''' </summary>
    Public Function CheckQBConnection(ByRef r_strQBVer As String) As Boolean
        'Opens a file to see if qb is running.
        Static s_blnNoTellingUser As Boolean
        Dim L_blnOkay As Boolean
        Dim L_Str As String
        Dim L_int2 As Short
        Dim L_Form As Form

        CheckQBConnection = True
        If s_blnNoTellingUser Then Exit Function    '==>

        ' The wait cursor is set and DoEvents runs before the possibly slow connection call, so
        ' the cursor change is drawn first.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Application.DoEvents()
        ' this is a check to see if it works, but we didn't see a get version thingie
        If g_strQBDataFile <> "" Then
            L_blnOkay = GetQBVersionCheckConnection(r_strQBVer)
            Application.DoEvents()
        Else
            L_blnOkay = False
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Application.DoEvents()

        If Not L_blnOkay Then
            L_Str = "You need to set the QuickBooks data file on QBI tab of the QBI Configuration Screen, which will come up next.  "
            L_Str = L_Str & "It must be exactly what is open in QuickBooks.  In QB, press F2 to and look on the left side for File Information Location -- you can copy and paste that into Results.  "
            L_Str = L_Str & "Make sure to close the F2 window after you have copied the information."
            L_Str = L_Str & vbCrLf & vbCrLf & "Also PLEASE make sure QuickBooks is open with the company you wish to work on.  "
            L_Str = L_Str & "If this is your first time connecting to QuickBooks, QB will pop up when you click Refresh and ask you "
            L_Str = L_Str & "to give this program access to the data -- please do that."

            L_int2 = MsgBox(L_Str, , "QBI")
            If L_int2 = vbCancel Then
                CloseQBIForm(L_Form)
                CheckQBConnection = False
                Exit Function   '<==============================================================
            End If

            ' Raised only while the configuration form is open and lowered right after it closes.
            g_blnNoQBXMLErrorMsg = True
            ' Any error while reading Visible leaves L_tmp False, so the configuration form is
            ' shown in that case.
            On Error Resume Next
            Dim L_tmp As Boolean
            L_tmp = QBIConfigOptionsForm.Visible
            On Error GoTo 0
            If Not L_tmp Then
                QBIConfigOptionsForm.ShowDialog()
            End If
            g_blnNoQBXMLErrorMsg = False
            ' Still returns False after configuration, so the caller stops and the user must start
            ' the import again.
            CheckQBConnection = False
        ElseIf r_strQBVer = "QBOE" Then
            MsgBox("This version of QBI does not support QuickBooks Online Edition")
            CheckQBConnection = False
            CloseQBIForm(L_Form)
        End If
        Call MyDoEvents()
    End Function

    ''' <summary>
    ''' Queries QuickBooks classes by name and returns the ListID from the first data row, or ""
    ''' when none is found or an error is reported. Problems go to the log when g_blnDoingAll is set
    ''' and to a message box otherwise.
    ''' </summary>
    Public Function ClassAlreadyInUse(ByVal L_strClassCode As String) As String
        'See if one with that name already exists
        Dim l_arstrParams(1, 1) As String
        Dim L_TblA As New DataTable
        Dim L_intErrCol As Integer
        Dim L_blnFound As Boolean
        Dim L_intListIDCol As Integer

        ClassAlreadyInUse = ""
        Call Get25QBRecs3("ClassQryByName.txt", "", "01/01/1980", L_TblA, 1, "", L_strClassCode, "", "", "ZZZY", "ZZZY", "")
        L_intErrCol = WhatCol3(L_TblA, "<ErrMsg>", L_blnFound)
        ' Reset so the second WhatCol3 lookup does not start with the flag left by the first.
        L_blnFound = False
        L_intListIDCol = WhatCol3(L_TblA, "<ListID>", L_blnFound)

        If GetDTValue(L_TblA, L_intListIDCol, 1) = "" Then
            If g_blnDoingAll Then
                LogMe("error adding class in another list: " & GetDTValue(L_TblA, L_intErrCol, 1), vbOKOnly)
            Else
                MsgBox("error adding class in another list: " & GetDTValue(L_TblA, L_intErrCol, 1))
            End If
        ElseIf Len(GetDTValue(L_TblA, L_intErrCol, 1)) > 4 Then
            If g_blnDoingAll Then
                LogMe("Unknown error adding class: " & GetDTValue(L_TblA, L_intErrCol, 1), vbOKOnly)
            Else
                MsgBox("Unknown error adding class: " & GetDTValue(L_TblA, L_intErrCol, 1))
            End If
        Else
            ClassAlreadyInUse = GetDTValue(L_TblA, L_intListIDCol, 1)
        End If
    End Function

    ''' <summary>
    ''' Runs one list import for the kind in g_strImportWhat and reports progress in r_txtDisplay.
    ''' It returns False only when the first fetch returns -1; a run with nothing to do still
    ''' returns True. A non-empty r_strQAListID switches it to a single manual-match fetch by
    ''' ListID.
    ''' </summary>
    Public Function DoAnImport(ByVal r_dteLastImport As Date, ByRef r_txtDisplay As TextBox, ByRef r_frmImport As QBIImportCustomersVendorsForm, _
                                 Optional ByVal r_strQAListID As String = "") As Boolean
        Dim L_strResultsLastImportDate As String
        Dim L_strPrimCompIDcol As String = ""
        Dim L_strDfltCon As String
        Dim L_strDfltInactCon As String = "", L_strDfltInactConID As String = ""
        Dim l_arstrParams(4, 1) As String
        Dim L_strStartListID As String
        Dim L_strMaxCol As String = ""
        Dim L_int As Integer
        Dim L_Tbl As New DataTable
        Dim L_strSortCol As String
        Dim L_strLogFileName As String
        Dim L_strMsg As String
        Dim L_varTypes As Object = Nothing
        Dim L_int2 As Short

        DoAnImport = True   ' everything went okay

        ' if always do active, then ignore inactive if Contact Types blank in Defaults
        Dim L_blnSkipActive As Boolean = True
        Dim L_blnSkipInactive As Boolean = True
        Dim L_strActiveStatus As String

        ' log the start of the load of Accounts
        If r_strQAListID = "" Then
            ' Maps the first letter to a number: "C" gives 1, "V" gives 2, "E" gives 3, and "P"
            ' gives 4, which is replaced by 17. For example, Customer logs with code -401.
            g_intDoingWhat = InStr("CVEP", Left(g_strImportWhat, 1))
            If g_intDoingWhat = 4 Then g_intDoingWhat = 17
            LogMe("", -(400 + g_intDoingWhat))
            LogMe("", 0)
            LogMe("", 7)
        End If
        L_strMsg = "Import " & g_strImportWhat & "s started by " & Security.ProperUserID
        L_strMsg = L_strMsg & " XML: " & g_strMaxXMLVersion & " modified since " & r_dteLastImport
        L_strMsg = L_strMsg & " on"
        Call LogMe(L_strMsg, 0)
        Call LogMe(L_strMsg, 1)
        Call LogMe(L_strMsg, 7)

        If r_frmImport.optImportType(0).Checked Then
            Call LogMe("Standard Import", 0)
        ElseIf r_frmImport.optImportType(1).Checked Then
            L_strMsg = "Manual Match " & r_strQAListID
            ' Keeps only the trimmed text before the first comma. A comma is appended so input
            ' without one still works: "ABC" finds the comma at 4 and keeps "ABC".
            r_strQAListID = Trim(Left(r_strQAListID, InStr(r_strQAListID & ",", ",") - 1))
            Call LogMe(L_strMsg, 0)
        ElseIf r_frmImport.optImportType(2).Checked Then
            Call LogMe("List Un-matched contacts", 0)
            Call LogMe("", -4)
            Call LogMe("List of Unmatched QB " & g_strImportWhat & "s on", 4)
            Call LogMe("", 4)
            Call LogMe("", -5)
            Call LogMe("List of Already Matched QB " & g_strImportWhat & "s on", 5)
            Call LogMe("", 5)
        End If
        Call ReadAllQBTaxItems()

        'set up default contact pick list
        L_strDfltCon = GetDefaultContactType(g_strImportWhat, L_strPrimCompIDcol)
        r_frmImport.cboMMDfltContact.Items.Clear()
        r_frmImport.cboMMDfltContact.Text = L_strDfltCon

        'set up default contact pick list
        GetContactTypes(Left(g_strImportWhat, 1), L_varTypes, True)
        ' Each pick list entry is the type's column 1 and column 2 joined by five spaces, one
        ' entry per row of L_varTypes.
        For L_int2 = 0 To UBound(L_varTypes)
            L_strMsg = L_varTypes(L_int2, 1) & Space(5) & L_varTypes(L_int2, 2)
            r_frmImport.cboMMDfltContact.Items.Add(L_strMsg)
        Next
        'set the inactive as asked -- they are no longer matched, so don't need the choice.
        If UCase(g_strImportWhat) = "CUSTOMER" Then
            ' Inactive records are skipped when this lookup fills L_strDfltInactConID and are
            ' included when it comes back blank.
            L_strDfltInactCon = GetDefaultContactType("InactiveCust", L_strDfltInactConID)
            If Len(Trim(L_strDfltInactConID)) > 0 Then
                L_blnSkipInactive = True
                LogMe("Inactive Customer Records are NOT being Imported from QB, because the corresponding Contact Type was left Blank on the QBI Configuration screen.", 0)
            Else
                L_blnSkipInactive = False
            End If
        End If
        If UCase(g_strImportWhat) = "EMPLOYEE" Then
            L_strDfltInactCon = GetDefaultContactType("InactiveEmpl", L_strDfltInactConID)
            If Len(Trim(L_strDfltInactConID)) > 0 Then
                L_blnSkipInactive = True
                LogMe("Inactive Employee Records are NOT being Imported from QB, because the corresponding Contact Type was left Blank on the QBI Configuration screen.", 0)
            Else
                L_blnSkipInactive = False
            End If
        End If
        If UCase(g_strImportWhat) = "VENDOR" Then
            L_strDfltInactCon = GetDefaultContactType("InactiveVend", L_strDfltInactConID)
            If Len(Trim(L_strDfltInactConID)) > 0 Then
                L_blnSkipInactive = True
                LogMe("Inactive Vendor Records are NOT being Imported from QB, because the corresponding Contact Type was left Blank on the QBI Configuration screen.", 0)
            Else
                L_blnSkipInactive = False
            End If
        End If
        ' The status passed to QuickBooks is "All" by default, "InactiveOnly" when active records
        ' are skipped, and "ActiveOnly" when inactive ones are skipped. For kinds other than
        ' Customer, Employee or Vendor, L_blnSkipInactive stays True, so those runs are ActiveOnly
        ' or end below.
        L_strActiveStatus = "All"
        If Len(Trim(L_strPrimCompIDcol)) > 0 Then
            L_blnSkipActive = True
            LogMe("Import of Active records is being skipped, because the corresponding Contact Type was left Blank on the QBI Configuration screen.", 0)
            L_strActiveStatus = "InactiveOnly"

        Else
            L_blnSkipActive = False
        End If
        ' With both groups skipped there is nothing to fetch, so this returns True without
        ' touching the counters or the saved import date.
        If L_blnSkipActive And L_blnSkipInactive Then
            r_txtDisplay.Text = "Nothing to do -- no default contact types specified"
            DoAnImport = True
            Exit Function
        End If
        If L_blnSkipInactive Then L_strActiveStatus = "ActiveOnly"

        ' initialize counters
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        g_lngImpMatchCount = 0
        g_lngAssocCount = 0

        r_txtDisplay.Text = ProcDisplay() & "Retrieving data from QB..."
        Application.DoEvents()

        'Get first record and check for end of file
        L_strStartListID = ""
        ' A manual match fetches by ListID through the "ID" query variant and resets the form
        ' option to standard import.
        If r_strQAListID <> "" Then
            L_strMaxCol = "ID"
            L_strStartListID = r_strQAListID
            r_frmImport.optImportType(0).Checked = True
        End If
        ' Older qbXML versions (below 5), manual matches and employees page by name. Otherwise the
        ' "5" query starts an iterator, and the ini flag keeps the QuickBooks connection open
        ' between pages.
        If Val(g_strMaxXMLVersion) < 5 Or r_strQAListID <> "" Or (g_strImportWhat = "Employee") Then
            L_int = Get25QBRecs3(g_strImportWhat & L_strMaxCol, L_strStartListID, r_dteLastImport, L_Tbl, GetQBMaxRecRead(), , L_strActiveStatus)
        Else
            Call WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y")
            L_int = Get25QBRecs3(g_strImportWhat & "5", "Start", r_dteLastImport, L_Tbl, GetQBMaxRecRead(), , L_strActiveStatus)
        End If
        ' -1 from Get25QBRecs3 marks a failed fetch; nothing is imported and the import date is
        ' not saved.
        If L_int = -1 Then
            DoAnImport = False
            Exit Function
        End If
        'Get next col for sorting
        If g_strImportWhat = "Vendor" Or g_strImportWhat = "Employee" Then
            L_strSortCol = "<Name>"
        Else
            L_strSortCol = "<FullName>"
        End If
        'IF THERE ARE OVER 25, THE LOOP IS SUPPOSED TO KEEP GETTING MORE.  
        Do While L_Tbl.Columns.Count > 5 AndAlso CDbl(GetDTValue(L_Tbl, 0, 0)) > 0 AndAlso GetDTValue(L_Tbl, 1, 0) <> "*LAST*BADS"
            ' need to do this in case the function looking for iterator changes it.
            Dim L_strKeepIteratorID As String
            ' The loop runs while the table has more than five columns, cell (0,0) holds a
            ' positive count and cell (1,0) is not "*LAST*BADS".
            L_strKeepIteratorID = g_strIteratorID
            Call ImportTheQBListArray(L_Tbl, L_strDfltCon, g_strImportWhat, r_txtDisplay, L_strDfltInactCon, r_frmImport)
            g_strIteratorID = L_strKeepIteratorID
            If r_strQAListID = "" Then
                ' The next start key is the last row's sort column with "!" appended; for example,
                ' a last name of "Smith" gives "Smith!".
                L_strStartListID = GetDTValue(L_Tbl, L_strSortCol, (L_Tbl.Rows.Count - 1)) & "!"
                r_txtDisplay.Text = ProcDisplay() & "Retrieving data from QB starting with " & L_strStartListID & "..."
                MyDoEvents()
                ' As in the first fetch, employees always take the page-by-name path here.
                If Val(g_strMaxXMLVersion) < 5 Or r_strQAListID <> "" Or (g_strImportWhat = "Employee") Then
                    L_int = Get25QBRecs3(g_strImportWhat, L_strStartListID, r_dteLastImport, L_Tbl, GetQBMaxRecRead(), , L_strActiveStatus)
                Else
                    ' When the iterator reports no remaining records, Reset clears the table's
                    ' columns, which fails the column count test and ends the loop.
                    If g_lngIteratorRCount = 0 Then
                        L_Tbl.Reset()
                    Else
                        L_int = Get25QBRecs3(g_strImportWhat & "5", g_strIteratorID, r_dteLastImport, L_Tbl, GetQBMaxRecRead(), , L_strActiveStatus)
                    End If
                End If
            Else
                ' A manual match fetches once; resetting the table ends the loop after the first
                ' page.
                L_Tbl.Reset()
            End If
        Loop
        r_txtDisplay.Text = "Import Completed (" & g_lngImpExpCount & " records imported, " & g_lngImpMatchCount & " matched, " & g_lngImpExpProc & " processed)."
        MyDoEvents()
        ' When QuickBooks jobs were brought in as associates, the summary counts customers and
        ' jobs separately.
        If g_lngAssocCount > 0 Then
            r_txtDisplay.Text = "Import Completed (" & g_lngImpExpCount & " Customers imported and " & g_lngAssocCount & " QB Jobs as Associates, " & g_lngImpMatchCount & " matched, " & g_lngImpExpProc & " processed)."
            Application.DoEvents()
        Else
            r_txtDisplay.Text = "Import Completed (" & g_lngImpExpCount & " records imported, " & g_lngImpMatchCount & " matched, " & g_lngImpExpProc & " processed)."
            Application.DoEvents()
        End If
        LogMe(r_txtDisplay.Text & " - completed on", 0)
        LogMe("", 0)

        'Remember when we did this, if not just looking for inactives who are still not good in this file
        If Not r_frmImport.optImportType(2).Checked Then
            ' Only a standard import that is not a manual match saves the date. The key is built
            ' from the kind, for example "QBI_LastCustomerImportDate", and the value is today in
            ' yyyy/MM/dd form. g_intDoingWhat was set at the start on this same condition.
            If r_strQAListID = "" Then
                L_strResultsLastImportDate = "QBI_Last" & g_strImportWhat & "ImportDate"
                Call WriteIniParam("[QBI]", L_strResultsLastImportDate, Format(Now(), "yyyy/MM/dd"), "")

                QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
            End If
        Else
            ' For the unmatched listing, LogMe returns the log file name, and Shell opens that
            ' file in Notepad with focus.
            L_strLogFileName = LogMe("54", -9999) 'print at top of list of unmatched contacts for last type
            Call Shell("Notepad " & L_strLogFileName, AppWinStyle.NormalFocus)
        End If
    End Function

End Module
