Option Explicit On

Imports System.IO
Imports System.Security
Imports System.Security.AccessControl
Imports System.Diagnostics
Imports System.Security.Principal
Imports Interop.QBXMLRP2Lib
Imports CommonDBLayer

Partial Module QBIMain

#Region "Manual Match"
   ''' <summary>
   ''' Shows one QuickBooks record in the matching form and waits for the user's choice. Returns 1
   ''' for SKIP, -1 for IMPORT, otherwise the contact ID taken from FraMatch.Tag.
   ''' </summary>
   Function ManualMatch(ByRef r_TblA As DataTable, _
  ByVal l_intRow As Short, _
  ByVal r_strQBFullName As String, _
  ByRef r_frmImport As QBIImportCustomersVendorsForm, _
  Optional ByVal v_lngAssociateContatID As Integer = 0) _
  As Double

    Dim r_conn As Object
    Dim r_rst As Object
    Dim v_strSql As String
    Dim v_blnContinue As Boolean

    ' The label wording follows the mode: associate matching when a contact ID is passed, contact
    ' matching otherwise.
    If v_lngAssociateContatID > 0 Then
        r_frmImport.lblResMatching.Text = CStr(Replace((r_frmImport.lblResMatching.Text), "Contact", "Associate"))
    Else
        r_frmImport.lblResMatching.Text = CStr(Replace((r_frmImport.lblResMatching.Text), "Associate", "Contact"))
    End If

    'Initialize
    ManMatchFillQBInfo(r_TblA, l_intRow, r_strQBFullName, r_frmImport)
    ManMatchResultsDataIntoGrid(r_strQBFullName, r_frmImport, v_lngAssociateContatID)

    'Enable the command buttons
    ManMatchSetButttons(True, r_frmImport)

    'Wait for a command button click.
    v_blnContinue = True
    ' Repeats only when the associate check below rejects the chosen ID.
    Do While v_blnContinue

        v_blnContinue = False

        'Don't do anything until a match button is clicked indicating how the QB record will be matched.
        r_frmImport.FraMatch.Tag = ""

        'Give the user focus on the txtMatchID or the id (if there is an id they can click it with the mouse.
        If Len(r_frmImport.txtMatchID.Text) Then
            r_frmImport.cmdMatch.Focus()
        Else
            r_frmImport.txtMatchID.Focus()
        End If

        ' Blocks here by pumping the message loop until a match button's handler writes
        ' FraMatch.Tag. Without the DoEvents calls the click could never be processed and this
        ' loop would never end.
        Do While r_frmImport.FraMatch.Tag = ""
            MyDoEvents()
            MyDoEvents()
            MyDoEvents()
        Loop

        'shift focus back to here so whenever they click the mouse on a grid row, that loses its focus.
        r_frmImport.txtMatchID.Focus()

        'Post Process based "MatchHow" from the drop down button.
        'If the drop down button is clicked, multiple values are returned.
        If r_frmImport.FraMatch.Tag = "SKIP" Then
            'they clicked the button to bypass this qb record.
            'The results customer (at least by that name will be created upon export if that is done.
            ManualMatch = 1
        ElseIf r_frmImport.FraMatch.Tag = "IMPORT" Then
            'they clicked the button to add a new Results customer with this name.
            ManualMatch = -1
        Else
            'They selected a result record to match QB record with.  Return the ContactID.
            ManualMatch = Val(r_frmImport.FraMatch.Tag)

            'If we are matching associates, make sure that we have changed the key to match the database.
            If v_lngAssociateContatID > 0 And ManualMatch > 1 Then
                ' In associate mode, the chosen ID must already be linked to this contact in
                ' Results_ContactAssociates. Otherwise the user is told and must choose again.
                v_strSql = "Select Count(*) from Results_ContactAssociates WHERE "
                v_strSql = v_strSql & "AssociateID = " & CStr(ManualMatch) & " and "
                v_strSql = v_strSql & "ContactID = " & CStr(v_lngAssociateContatID)
                If Program.CommonDB.OpenSQL(v_strSql, r_rst, r_conn, False) Then
                    If r_rst(0, 0) = 0 Then
                        MsgBox("You must enter the Associate ID for Contact ID: " & v_lngAssociateContatID)
                        v_blnContinue = True
                    End If
                End If
            End If

        End If

    Loop

    ' Buttons are disabled again so clicks outside a pending match are not acted on.
    ManMatchSetButttons(False, r_frmImport)

End Function

'Let Windows Messages Be Processed
Sub MyDoEvents()

    System.Windows.Forms.Application.DoEvents()

End Sub
#End Region

#Region "misc fixes"

' Results May versions have an error that causes job categories to be dropped from sales orders, invoices, payments, and quotes (proposals) in certain cases.
' Here we write the jobcode from the category back into the Remarks, which is where Results used to store it.
' Remarks is used as a backup in case the category is empty, but this is also the version where we added the ability to have an empty category.
Sub SolsanexRugsFix()

    ' Quotes become opportunities ("O"); orders, sales orders and payments become projects ("P").
    SolsanexRugsFixTrans("Results_Orders", "P", "InvoiceID", "InvoiceDate")
    SolsanexRugsFixTrans("Results_SalesOrders", "P", "SalesOrderID", "OrderDate")
    SolsanexRugsFixTrans("Results_Payments", "P", "PaymentID", "PaymentDate")
    SolsanexRugsFixTrans("Results_Quotes", "O", "QuoteID", "QuoteDate")

End Sub

''' <summary>
''' For each transaction whose CategoryCode does not start with six numeric characters, including
''' empty codes, recovers the job code from Remarks, writes it back, and creates the matching
''' project or opportunity.
''' </summary>
Sub SolsanexRugsFixTrans(ByVal v_strTable As String, _
        ByVal v_strProjOpp As String, _
        ByVal v_strKeyField As String, _
        ByVal v_strDateField As String)

    Dim v_strSql As String
    Dim v_rstA As Arrayset
    Dim v_lngPos As Integer
    Dim v_strJobCode As String
    Dim v_strRemarks As String
    Dim v_datDateWeGotJob As Date
    Dim v_blnGotAnError As Boolean
    Dim v_strMsg As String
    Dim v_rstB As Arrayset

    v_strSql = "Select " & v_strKeyField & " as KeyF, CategoryCode, Remarks, ContactID, "
    v_strSql = v_strSql & v_strDateField & " as TransDate "
    v_strSql = v_strSql & " From " & v_strTable & " Order by " & v_strKeyField
    ' Payments have no remarks of their own, so they borrow the invoice's Remarks through
    ' InvoiceID. Only payments with a matching order row are visited.
    If v_strTable = "Results_Payments" Then
        v_strSql = "SELECT Results_Payments.PaymentID AS KeyF, Results_Payments.CategoryCode, Results_Orders.Remarks, Results_Payments.ContactID, Results_Payments.PaymentDate AS TransDate "
        v_strSql = v_strSql & "FROM Results_Payments INNER JOIN Results_Orders ON Results_Payments.InvoiceID = Results_Orders.InvoiceID"
    End If
    CommonDB.OpenArraySet(v_strSql, v_rstA)
    Do While Not v_rstA.EOF
        v_strJobCode = NullB(v_rstA.Fields("CategoryCode").Value)
        If IsNumeric(Left(v_strJobCode, 6)) Then
            GoTo NextRec
        End If
        v_datDateWeGotJob = v_rstA.Fields("TransDate").Value
        v_strRemarks = NullB(v_rstA.Fields("Remarks").Value)
        v_lngPos = InStr(v_strRemarks, "#")
        If v_lngPos <= 0 Then GoTo NextRec
        ' Takes the text after "#" and the one character following it, drops the last character,
        ' and keeps six. For example, "Job # 123456]" gives "123456]", then "123456".
        v_strJobCode = Mid(v_strRemarks, v_lngPos + 2)
        If Len(v_strJobCode) = 0 Then GoTo NextRec
        v_strJobCode = Left(v_strJobCode, Len(v_strJobCode) - 1)
        v_strJobCode = Left(v_strJobCode, 6)
        ' The category is updated before the project insert, so it is set even when the project
        ' already exists.
        v_strSql = "Update " & v_strTable & " set CategoryCode = " & SQLString(v_strJobCode)
        v_strSql = v_strSql & " WHERE " & v_strKeyField & " = " & v_rstA.Fields("KeyF").Value
        LogMe("Setting proj/opp for trans: " & Left(v_strSql, 100), 1)
        CommonDB.ExecuteSQL(v_strSql)

        'Add the project.  Keep retrying until we do it with a unique NewCode.
        v_strSql = "INSERT INTO Results_Projects (Code, ContactID, ProjectName, "
        v_strSql = v_strSql & " Description,"
        v_strSql = v_strSql & " IsOpportunity, ProjectType , ProjectStage, ProjectStatus, "
        v_strSql = v_strSql & " ProjectStarted , ContrcatApprovedDate, Opp_Created,"
        v_strSql = v_strSql & " Notes, "
        v_strSql = v_strSql & " AddedBy, AddedOn, UpdatedBy, UpdatedOn) "
        v_strSql = v_strSql & " SELECT "
        v_strSql = v_strSql & SQLString(v_strJobCode) & ", " & v_rstA.Fields("ContactID").Value & ", 'proj/opp name unknown', "
        v_strSql = v_strSql & "'Descr Unknown', "

        ' The values must follow the INSERT column order. Opportunities leave ProjectStarted and
        ' ContrcatApprovedDate null and set Opp_Created to the transaction date. Projects do the
        ' reverse.
        If v_strProjOpp = "O" Then
            v_strSql = v_strSql & "'Y', "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultSalesOppType) & ", "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultSalesOppStage) & ", "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultSalesOppStatus) & ", "
            v_strSql = v_strSql & " null, null, " & SQLDate(Sys.DB_Type, v_datDateWeGotJob, Nothing) & ", "
        Else
            v_strSql = v_strSql & "'N', "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultProjectType) & ", "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultProjectStage) & ", "
            v_strSql = v_strSql & SQLString(Sys.Configuration.DefaultProjectStatus) & ", "
            v_strSql = v_strSql & SQLDate(Sys.DB_Type, v_datDateWeGotJob, Nothing) & "," & SQLDate(Sys.DB_Type, v_datDateWeGotJob, Nothing) & ", null , "
        End If
        v_strSql = v_strSql & "'Notes: Created by missing Job data fix', "
        v_strSql = v_strSql & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
        v_strSql = v_strSql & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now)

        LogMe("Creating Proj/Opp record: " & Left(v_strSql, 100), 1)
        ' The insert is tried once per record. A duplicate code is not retried but handled below.
        v_blnGotAnError = False
        On Error GoTo GotError
        CommonDB.ExecuteSQL(v_strSql)
        On Error GoTo 0
        ' An existing code met while fixing a project-type transaction is converted from
        ' opportunity to project and dated with the transaction date. Quote fixes never change an
        ' existing record.
        If v_blnGotAnError And v_strProjOpp = "P" Then
            v_strSql = "SELECT IsOpportunity from Results_Projects "
            v_strSql = v_strSql & " WHERE Code = " & SQLString(v_strJobCode)
            CommonDB.OpenArraySet(v_strSql, v_rstB)
            If v_rstB.Fields("IsOpportunity").Value = "Y" Then
                v_strSql = "Update Results_Projects SET "
                v_strSql = v_strSql & "IsOpportunity = 'N', "
                v_strSql = v_strSql & "ProjectStarted = " & SQLDate(Sys.DB_Type, v_datDateWeGotJob, Nothing) & ", "
                v_strSql = v_strSql & "ContrcatApprovedDate = " & SQLDate(Sys.DB_Type, v_datDateWeGotJob, Nothing)
                v_strSql = v_strSql & " WHERE Code = " & SQLString(v_strJobCode)
                CommonDB.ExecuteSQL(v_strSql)
            End If
        End If
NextRec:
        v_rstA.MoveNext()
    Loop

    Exit Sub

' -2147217873 is treated as a duplicate Code. The flag tells the caller a project with that code
' already exists. For any other error, choosing Cancel runs End and terminates the whole
' application.
GotError:
    If Err.Number = -2147217873 Then
        'Primary Key Violation - this is fine.
        LogMe("Project already exists, not adding/updating: " & v_strJobCode, 1)
        v_blnGotAnError = True
        Resume Next
    End If
    v_strMsg = "Unexpected error during project add: " & Err.Description
    If MsgBox(v_strMsg, MsgBoxStyle.OkCancel) = vbCancel Then End
    Resume Next

End Sub

#End Region

#Region "Export"
#Region "Export_Customers_Vendors"
Function QBIExportCustVend() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    ' The dialog opens only when the QuickBooks connection check passes. The check's message is
    ' not shown here.
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportCustomersVendorsForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Invoices"
Function QBIExportInvoices() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportInvoicesForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Payments"
Function QBIExportPayments() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportPaymentsForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_DORLEDEX_Remittances"
Function QBIExportRemittances() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportDORLEDEXRemitForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Sales_Orders (Disbursements)"
Function QBIExportDisburse() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        ' The same form serves disbursements, quotes, sales orders and purchase orders. This
        ' global tells it which, and is set before the dialog is shown.
        g_strImportWhat = "ExportDisburse"
        form = New QBIExportSalesOrdersForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Sales_Orders (Quotes)"
Function QBIExportQuotes() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        g_strImportWhat = "ExportQuotes"
        form = New QBIExportSalesOrdersForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Products"
Function QBIExportProducts() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportProductsForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Sales_Orders"
Function QBIExportSalesOrders() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        g_strImportWhat = "ExportSalesOrders"
        form = New QBIExportSalesOrdersForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Purchase_Orders"
Function QBIExportPurchaseOrders() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        g_strImportWhat = "ExportPOs"
        form = New QBIExportSalesOrdersForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Export_Timesheets"
Function QBIExportTimesheets() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
    Else
        form = New QBIExportTimesheetsForm()
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#End Region

#Region "Import_Customers"
Function QbiImportCustomers() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "Customer"
        ' Errors raised out of the dialog are ignored, so the function always returns normally.
        On Error Resume Next
        form.ShowDialog()
        On Error Resume Next
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Import_Employees"
Function QbiImportEmployees() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "Employee"
        On Error Resume Next
        form.ShowDialog()
        On Error GoTo 0
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Import_Estimates"
Function QbiImportEstimates() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportEstimatesForm()
        g_strImportWhat = "estimate"
        On Error Resume Next
        form.ShowDialog()
        On Error Resume Next
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Import_Price_Levels"
Function QbiImportPriceLevels() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "PriceLevel"
        On Error Resume Next
        form.ShowDialog()
        On Error Resume Next
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Import_Unbilled_Costs"
Function ImportUnbilledCostsFromReport(ByVal v_txtDisplay As System.Windows.Forms.TextBox) As Boolean
    ImportUnbilledCostsFromReport = True
    ' The order matters: the report file is produced, then parsed, then the job ListIDs are filled
    ' from the parsed data. The result is always True.
    RunAQBReport("JobUnbilledCostReport.txt", 0, v_txtDisplay)
    ExtractUnbilledJobCostData(v_txtDisplay)
    FillUnbilledJobCostJobListID(v_txtDisplay)
    Exit Function
End Function
#End Region

Function QbiImportUnbilledJobAndTimeCosts() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "UnbilledCosts"
        On Error Resume Next
        form.ShowDialog()
        On Error Resume Next
        form.Dispose()
        form = Nothing
    End If
End Function
#Region "Import_Product Groups"
Function QbiImportProductGroups() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "ProductGroup"
        On Error Resume Next
        form.ShowDialog()
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Import_Vendors"
Function QbiImportVendors() As Boolean
    Dim form As Form
    Dim r_strDisplayMessage As String
    r_strDisplayMessage = ""
    If CheckQBConnection(r_strDisplayMessage) = False Then
        Exit Function
    Else
        form = New QBIImportCustomersVendorsForm()
        g_strImportWhat = "Vendor"
        On Error Resume Next
        form.ShowDialog()
        On Error GoTo 0
        form.Dispose()
        form = Nothing
    End If
End Function
#End Region
#Region "Misc Utilities"
Sub SetIniFileName()

    Dim r_F As Short

    'Name The INI file
    g_strIniFileName = g_strThisPath & "ResultsQBI.Ini"

    ' Dir returns an empty string for a missing file. The stub holds only the [QBI] section
    ' header, so later reads of that section find the file.
    If Len(Trim(Dir(g_strIniFileName))) = 0 Then
        'if file doesn't exist, create a 1 line stub file.
        r_F = FreeFile()
        FileOpen(r_F, g_strIniFileName, OpenMode.Output)
        PrintLine(r_F, "[QBI]")
        FileClose(r_F)
    End If

End Sub
''' <summary>
''' Expects each group row to be followed by its child rows, which carry a child ListID. A group row
''' itself must have an empty child ListID, or it is summed into the previous group. Cell (0,0)
''' holds the bound of the row loop.
''' </summary>
Sub SumTaxGroups(ByRef r_tblVatGroups As DataTable, _
ByRef r_tblVatItems As DataTable)

    Dim v_intGroupIndex As Short
    Dim r_strGroupName As String = ""
    Dim v_intColNameGroup As Short
    Dim v_intColListID As Short
    Dim r_strChildID As String
    Dim v_intColChildListID As Short
    Dim r_strVatItemSaleAt As String = ""
    Dim v_sngChildTaxRate As Single
    Dim v_fltGrandTotal As Single
    Dim v_intColChildTaxRate As Short
    Dim v_intGroupRow As Short

    'The idea is that we want Results to collect taxes on each item that is associated with the appropriate tax code.
    'We combine the taxcodes based on the taxing authority that a customer configures for a particular state.
    'To do this, we sum up the percent charged by each of several vat items making up the corresponding vat group object in QB.

    v_intColNameGroup = WhatCol3(r_tblVatGroups, "<Name>", False)
    v_intColListID = WhatCol3(r_tblVatGroups, "<ListID>", False)
    v_intColChildListID = WhatCol3(r_tblVatGroups, "<ItemSalesTaxRef><ListID>", False)
    v_intColChildTaxRate = WhatCol3(r_tblVatGroups, "<GroupTaxRate>", False)

    v_intGroupIndex = 1
    ' Row 0 holds the count, so group rows start at index 1.
    Do While v_intGroupIndex < Val(GetDTValue(r_tblVatGroups, 0, 0))

        v_intGroupRow = v_intGroupIndex

        v_fltGrandTotal = 0

        r_strGroupName = GetDTValue(r_tblVatGroups, v_intColNameGroup, v_intGroupIndex)

        v_intGroupIndex = v_intGroupIndex + 1
        ' The index is advanced before the inner loop, so on exit it already points at the next
        ' group row.
        r_strChildID = GetDTValue(r_tblVatGroups, v_intColChildListID, v_intGroupIndex)

        'Until the child rows run out, get each child's tax rate and add it to the group's tax rate.
        Do While Len(r_strChildID) > 0
            GetVatItemInfo(r_strChildID, r_tblVatItems, r_strVatItemSaleAt, v_sngChildTaxRate, r_tblVatItems)

            v_fltGrandTotal = v_fltGrandTotal + v_sngChildTaxRate

            v_intGroupIndex = v_intGroupIndex + 1
            r_strChildID = GetDTValue(r_tblVatGroups, v_intColChildListID, v_intGroupIndex)
        Loop

        ' The sum goes into the group's own row. For example, children at 4 and 2.5 store "6.5". A
        ' group with no children stores "0".
        StoreInDT(v_intGroupRow, v_intColChildTaxRate, CStr(v_fltGrandTotal), r_tblVatGroups)

    Loop

End Sub

''' <summary>
''' Joins with a newline only when both parts are non-empty. ("a","b") gives "a" &amp; vbNewLine
''' &amp; "b", ("","b") gives "b", and two empty strings give "".
''' </summary>
Function TackOn(ByVal v_strStart As String, ByVal v_strAdd As String) As String

    'Tack one string onto the other.

    If Len(v_strStart) > 0 And Len(v_strAdd) > 0 Then
        TackOn = v_strStart & vbNewLine & v_strAdd
    ElseIf Len(v_strAdd) > 0 Then
        TackOn = v_strAdd
    Else
        TackOn = v_strStart
    End If

End Function
Function UpdateClassListID(ByVal r_strQBListID As String, ByVal r_strClassCode As String) As Boolean

    'This fills in a value we will use to quickly retrieve a given class during export

    Dim r_strSql As String

    r_strSql = "Update Lookup_Class set QBI_ListID = " & SQLString(r_strQBListID)
    r_strSql = r_strSql & " WHERE ClassCode = " & SQLString(r_strClassCode)
    ' Returns the ExecuteSQL result. A class code with no row changes nothing.
    UpdateClassListID = Program.CommonDB.ExecuteSQL(r_strSql)

End Function

''' <summary>
''' Given a single data center and record number, export that record to QB
''' The Editor calls this to, for instance, export a contact when a contact is saved.
''' </summary>
''' <param name="v_strDataCenter">The name of the data center</param>
''' <param name="v_strResultsID">the ID of the record</param>
Sub ExportARecordToQB(v_strDataCenter As String, v_strResultsID As String, ByRef r_strDisplayMessage As String, Optional o_blnShowSimpleExportResults As Boolean = True, Optional o_blnShowStandardQBIAuditReport As Boolean = False)

    Dim v_strLogText As String = ""

    ' Initialises the module globals when this is called, for example from the editor, before the
    ' module has been set up.
    If g_strThisPath = "" Then SetQBIMainVariables()

    Dim v_blnExported As Boolean

    ' The data center name is matched case-insensitively. Only CONTACT is exported.
    Select Case v_strDataCenter.ToUpper
        Case "CONTACT"
            v_blnExported = ExportAContactToQB(v_strResultsID, r_strDisplayMessage, o_blnShowSimpleExportResults, o_blnShowStandardQBIAuditReport)
        Case Else
            MsgBox("Unsupported data center for exporting a record to QB: " & v_strDataCenter)
    End Select

End Sub


''' <param name="v_strContactID">A string of an integer that is the ResultsContactID that directly corresponds to QuickBooks ListID</param>
Function ExportAContactToQB(ByVal v_strContactID As String, ByRef r_strDisplayMessage As String, ByVal v_blnShowSimpleExportResults As Boolean, ByVal v_blnShowStandardQBIAuditReport As Boolean) As Boolean

    Dim v_frmExportCustomersVendors As New QBIExportCustomersVendorsForm

    ExportAContactToQB = True
    'Set the variable which specifies the contact to export
    'This directs DoExpCVForm_Load to only export the one contact.
    'It also causes the export itself to use the proper key to qb. This key is the contact's ListID in QB or the ResultsContactID in Results
    g_lngAutoAddContactID = CInt(Val(v_strContactID))
    'Export the contact Synchronously
    v_frmExportCustomersVendors.DoExpCVForm_Load(r_strDisplayMessage)

    ' Cleared so later exports through the same form are not limited to this contact.
    g_lngAutoAddContactID = 0
    'r_strDisplayMessage is filled in with successful/errors, and how many processed for each one.

    If InStr(r_strDisplayMessage, "Invalid Contact Type") > 0 Then
        'The contact type does not translate to any of the QBI contact types.
        'They have to go into the contact, set the contact type accordingly, or forget about adding this as a QBI contact.
        Dim v_strMsg As String
        v_strMsg = "Export NOT attempted.  The Contact Type for Contact ID " & v_strContactID
        v_strMsg = v_strMsg & " is not configured to export as a QuickBooks Customer, Vendor, or Employee.  Please change that."
        MsgBox(v_strMsg)
        ExportAContactToQB = False
        Exit Function
    End If

    If v_blnShowSimpleExportResults = True Then
        ' The message counts as a failure if "FAIL" appears anywhere in it, in any case. On
        ' failure, the user's Yes/No answer replaces the audit-report flag.
        If InStr(r_strDisplayMessage.ToUpper, "FAIL") = 0 Then
            MsgBox(r_strDisplayMessage)
        Else
            r_strDisplayMessage = r_strDisplayMessage & vbNewLine & vbNewLine & "Do you want to view the export log?"
            v_blnShowStandardQBIAuditReport = MsgBox(r_strDisplayMessage, MsgBoxStyle.YesNo) = vbYes
        End If
    End If

    'In the case of clicking the export to QB button from the contact editor, v_blnShowStandardQBIAuditReport is false and should not change.
    'In the case of the sync project, v_blnShowStandardQBIAuditReport is true
    If v_blnShowStandardQBIAuditReport = True Then
        'Display the Audit Log
        Call ShowTheLog("ResultsQBI_Import_&_Export_Log.txt")
    End If

    ' On success the caller gets an empty message. On failure it keeps the text, including any
    ' question appended above.
    If InStr(r_strDisplayMessage.ToUpper, "FAIL") = 0 Then
        r_strDisplayMessage = ""
    End If


End Function

#End Region

End Module
