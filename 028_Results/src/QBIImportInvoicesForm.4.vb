' Enriches an imported transaction table held in a DataTable: it finds how far a transaction's
' line rows run, renames generic FishBowl items into real product codes, and writes derived "Gen"
' columns for invoice and check lines. Every method reads and writes the same table through
' QBIDataTable, by row index and tag path, and branches on the globals g_intAccountingProgram and
' g_strImportWhat. FindInvEndRow reads the row count from cell (0,0). Its result is the last line
' row after a header row, which is the kind of row-and-header pair the detail generators take as
' r_intRow and r_intHdrRow.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports CommonDBLayer
Imports Microsoft.VisualBasic.Compatibility

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports ResultsBusinessLogic
Imports Results.QBI.Abstract.MultipleExternalDataSources.Interfaces
Imports Results.QBI.Abstract.MultipleExternalDataSources.Classes
Imports Results.QBI.Abstract.MultipleExternalDataSources
Imports Results.QBI.Abstract.MultipleExternalDataSources.ExternalDataSources
Partial Friend Class QBIImportInvoicesForm
    Inherits System.Windows.Forms.Form

#Region "FindInvEndRow"
    ''' <summary>
    ''' Returns the last row of the run of line rows that follows r_intRow. A row counts as a line
    ''' while its line-ID column text joined with the grouped line-ID column text is not empty. For
    ''' example, with the header at 5, line IDs in rows 6 and 7 and none in 8, the result is 7. With
    ''' no line rows it returns the start row itself. l_blnInvoiceGroup is set True if the start row
    ''' or any line row has an item-group ListID.
    ''' </summary>
    Public Function FindInvEndRow(ByRef r_tblA As DataTable, ByVal l_intRow As Short, ByRef l_blnInvoiceGroup As Boolean, ByVal r_strImportWhat As String)
        Const STR_PROCEDURENAME As String = "QBIImportInvoicesForm.FindInvEndRow"
        Dim l_intRefNumCol As Short
        Dim l_intRefNumCol2 As Short
        Dim l_intRefNumCol3 As Short
        Dim l_strRefNum As String

        ' Accounting program 0 finds the line ID through a fixed tag path built from
        ' r_strImportWhat. Any other program gets its tag through GetACI.
        If g_intAccountingProgram = 0 Then
            l_intRefNumCol = CType(QBIDataTable.WhatCol3(r_tblA, "<" & r_strImportWhat & "LineRet><TxnLineID>", False), Short)
        Else
            l_intRefNumCol = CType(QBIDataTable.WhatCol3(r_tblA, GetACI("TransLineIDTag"), False), Short)
        End If
        ' This column covers line IDs nested inside a line group, so grouped lines also extend the
        ' run.
        l_intRefNumCol2 = CType(QBIDataTable.WhatCol3(r_tblA, "<" & r_strImportWhat & "LineGroupRet><" & r_strImportWhat & "LineRet><TxnLineID>", False), Short)
        l_intRefNumCol3 = CType(QBIDataTable.WhatCol3(r_tblA, "<ItemGroupRef><ListID>", False), Short)

        l_blnInvoiceGroup = False
        ' Comparing with " " is true for any value that sorts above a space, so an empty ListID
        ' leaves the flag False.
        l_blnInvoiceGroup = QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol3, l_intRow) > " "

        'March, 2010
        l_intRow = CType(l_intRow + 1, Short)

        ' The row count sits in cell (0,0). Reading past it gives an empty reference, which ends
        ' the loop below instead of reading a row that does not exist.
        If l_intRow <= Val(QBIDataTable.GetDTValue(r_tblA, 0, 0)) Then
            l_strRefNum = QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol, l_intRow) & QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol2, l_intRow)
        Else
            l_strRefNum = ""
        End If
        While Len(l_strRefNum) <> 0
            ' Or keeps the flag True once any row in the run belonged to an item group.
            l_blnInvoiceGroup = l_blnInvoiceGroup Or QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol3, l_intRow) > " "
            l_intRow = CType(l_intRow + 1, Short)
            If l_intRow <= Val(QBIDataTable.GetDTValue(r_tblA, 0, 0)) Then
                l_strRefNum = QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol, l_intRow) & QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol2, l_intRow)
            Else
                l_strRefNum = ""
            End If
        End While
        ' The loop stops one row past the last line that has an ID, so one is subtracted.
        Return l_intRow - 1
    End Function
#End Region

#Region "FishBowl Processing"
    ''' <summary>
    ''' Only rows whose item is "FB_ITEM" (in any case) are changed. Their item name is replaced by
    ''' the Other1 value if there is one, otherwise by the description text before " - ". A product
    ''' is then created if that code is not yet in Results_Products.
    ''' </summary>
    Public Sub FishBowlProcessing(ByRef r_tblA As DataTable, ByVal v_intRow As Integer)
        Dim r_strOrigProductCode As String
        Dim l_intRefNumCol As Integer

        Dim r_strOther1 As String
        Dim r_strOrigDescription As String
        Dim l_intMinusPos As Integer
        Dim l_dblPrice As Double
        Dim l_strTaxCodeRef As String
        Dim l_strTaxable As String
        Dim l_strSQL As String
        Dim l_strText As String

        'Check if product/description need fix
        l_intRefNumCol = QBIDataTable.WhatCol3(r_tblA, "<ItemRef><FullName>", False)
        r_strOrigProductCode = QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol, v_intRow)
        l_strText = "FB: product is " & r_strOrigProductCode

        If UCase(r_strOrigProductCode) = "FB_ITEM" Then
            r_strOther1 = QBIDataTable.GetDTValue(r_tblA, "<Other1>", v_intRow)
            r_strOrigDescription = QBIDataTable.GetDTValue(r_tblA, "<Desc>", v_intRow)
            l_strText = l_strText & " Other1/Descr [" & r_strOther1 & "][" & r_strOrigDescription & "] "

            If r_strOther1 <> "" Then
                QBIDataTable.StoreInDT(v_intRow, l_intRefNumCol, r_strOther1, r_tblA)
            Else
                ' Adding " - " makes sure InStr always finds a match. "Widget A - blue" cuts at 10
                ' and gives "Widget A". "Widget" gives 7 and so the whole word.
                l_intMinusPos = InStr(r_strOrigDescription & " - ", " - ")
                r_strOrigDescription = Trim(Microsoft.VisualBasic.Left(r_strOrigDescription, l_intMinusPos - 1))
                QBIDataTable.StoreInDT(v_intRow, l_intRefNumCol, r_strOrigDescription, r_tblA)
            End If
            ' The code is read back from the table so the product lookup and insert use the value
            ' just stored. When Other1 was used, the description keeps its full original text.
            r_strOrigProductCode = QBIDataTable.GetDTValue(r_tblA, l_intRefNumCol, v_intRow)
            l_strText = l_strText & "Inres [" & r_strOrigProductCode & "] "

            ' A zero result from the lookup is taken as "not found". The insert then uses the
            ' line's rate, the taxable flag worked out from its tax code, and category INVENTORY.
            If IsQBItemInProducts("*", r_strOrigProductCode, "", Nothing) = 0 Then 'Checks if product exists
                l_dblPrice = Val(QBIDataTable.GetDTValue(r_tblA, "<Rate>", v_intRow))
                l_strTaxCodeRef = QBIDataTable.GetDTValue(r_tblA, "<SalesTaxCodeRef><FullName>", v_intRow)
                l_strTaxable = IsTaxCodeTaxable(l_strTaxCodeRef)

                l_strSQL = "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable, ProductCategory, " _
                & " AddedBy, AddedOn, UpdatedBy, UpdatedOn, QBI_ImportBy, QBI_ImportOn) " _
                & "VALUES ('" & ApostropheConvert(r_strOrigProductCode) & "', '" & ApostropheConvert(r_strOrigDescription) & "', " _
                & l_dblPrice _
                & ", '" & l_strTaxable & "', '" & "INVENTORY" & "', '" & ApostropheConvert(Security.ProperUserID) _
                & "', " & SQLDate(Sys.DB_Type, Now, Nothing) _
                & ", " & SQLString(Security.ProperUserID) _
                & ", " & SQLDate(Sys.DB_Type, Now, Now) _
                & ", " & SQLString(Security.ProperUserID) _
                & ", " & SQLDate(Sys.DB_Type, Now, Now) & ")"
                CommonDB.ExecuteSQL(l_strSQL)
                l_strText = l_strText & " added"
            End If
        End If

        ' The log entry, with the original code, Other1, the description and whether a product was
        ' added, is written only when the QBI_FishBowlLog setting is checked.
        If GetIniCheckboxBoolean("QBI_FishBowlLog", False) Then
            LogMe(l_strText, 400 + g_intDoingWhat)
        End If

    End Sub


#End Region

''' <summary>
''' Writes the derived columns for one line row, using r_intHdrRow for the header values. It returns
''' the line's net amount when the line is taxable, and 0 otherwise. Any runtime error goes to L0,
''' which shows a message and carries on with the next statement.
''' </summary>
Public Function GenerateInvoiceDetailFields(ByVal l_lngInvoiceID As Integer, ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal r_intHdrRow As Short, Optional ByVal r_curTaxAmtOverride As Decimal = 0) As Decimal
        Dim l_strServiceDate As String
        Dim l_strTaxCode As String
        Dim l_strTaxPct As String
        Dim l_curTaxPct As Decimal
        Dim l_curNet As Decimal
        Dim l_curTax As Decimal
        Dim l_intPrintSeq As Short
        Dim l_intNameCol As Short
        Dim l_strCustomerName As String = ""
        Dim l_intAssociateID As Integer

        GenerateInvoiceDetailFields = 0

        On Error GoTo L0
10:     QBIDataTable.StoreInDT(r_intRow, "<GenResultsInvNo>", l_lngInvoiceID, r_tblA, False) 'either primary key of order or QBI invcred

12:     l_intAssociateID = 0

13:     If r_intRow < 2000 Then
            ' The print order comes from the offset to the header: row 7 under header 5 gives 20.
            ' Rows from 2000 up get 20000.
            l_intPrintSeq = (r_intRow - r_intHdrRow) * 10
        Else
            l_intPrintSeq = 20000
        End If
        ' A print order of 9000 or more already in the row is kept, not overwritten.
        If Val(QBIDataTable.GetDTValue(r_tblA, "<GenPrintSeq>", r_intRow)) < "9000" Then
14:         QBIDataTable.StoreInDT(r_intRow, "<GenPrintSeq>", l_intPrintSeq, r_tblA, False)
        End If
16:     If g_strImportWhat = "CreditMemo" Then
18:
20:         QBIDataTable.StoreInDT(r_intRow, "<GenPrintSeq>", 9999, r_tblA, False)
22:
        End If
24:     If g_strImportWhat = "Discount" Then
26:
28:         QBIDataTable.StoreInDT(r_intRow, "<GenPrintSeq>", 9999, r_tblA, False)
30:
        End If

        ' Check detail lines skip the service-date, tax, sales-rep and job steps.
        If g_strImportWhat <> "CheckDet" Then

32:         l_strServiceDate = QBIDataTable.GetDTValue(r_tblA, "<ServiceDate>", r_intRow)

34:         If l_strServiceDate = "" Then
                ' A line with no service date takes the transaction date from the header row.
                l_strServiceDate = QBIDataTable.GetDTValue(r_tblA, "<TxnDate>", r_intHdrRow)
            End If
36:         QBIDataTable.StoreInDT(r_intRow, "<GenServiceDate>", l_strServiceDate, r_tblA, False)

38:
40:         l_strTaxCode = IIf(g_intAccountingProgram = 0, "<SalesTaxCodeRef><FullName>", "<SalesItemLineDetail><TaxCodeRef>")
            ' The tax code tag path depends on the accounting program.
            l_strTaxCode = QBIDataTable.GetDTValue(r_tblA, l_strTaxCode, r_intRow)

            If g_intAccountingProgram = 1 And l_strTaxCode <> "TAX" And l_strTaxCode <> "NON" Then
            End If

42:         l_strTaxCode = IsTaxCodeTaxable(l_strTaxCode)
44:         QBIDataTable.StoreInDT(r_intRow, "<GenTaxable>", l_strTaxCode, r_tblA, False)

46:         If l_strTaxCode = "Y" Then
48:             l_strTaxPct = QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "<SalesTaxPercentage>", "<TxnTaxDetail><TaxLine><TaxLineDetail><TaxPercent>"), r_intHdrRow)
                ' An empty percentage is logged to two logs, and Val then makes it 0, so the tax
                ' comes out as 0.
                If l_strTaxPct = "" Then
                    LogMe("Sales tax % assumed 0 for Invoice ID: " & l_lngInvoiceID, 400 + 51)
                    LogMe("Sales tax % assumed 0 for Invoice ID: " & l_lngInvoiceID, 7)
                End If
50:             l_curTaxPct = Val(l_strTaxPct)
52:             l_curNet = Val(QBIDataTable.GetDTValue(r_tblA, IIf(g_intAccountingProgram = 0, "Ret><Amount>", "<Line><Amount>"), r_intRow))
54:             l_curTax = Round(l_curNet * l_curTaxPct / 100, 4)

56:             'Fix sales tax based on override if it exists
58:             If r_curTaxAmtOverride <> 0 Then
                    l_curTax = r_curTaxAmtOverride
                End If

60:             GenerateInvoiceDetailFields = l_curNet
62:
            Else
64:             l_curTax = 0
66:             GenerateInvoiceDetailFields = 0
68:
            End If
            ' For UK the tax is worked out again from the line amount times the VAT percentage for
            ' the line's tax code, which replaces the value above. The first argument is True
            ' unless m_strDoWhat is "PurchaseOrder".
            If Sys.Configuration.Country = "UK" Then 'Getting sales tax from value set up
69:             If g_intAccountingProgram = 0 Then
                    l_curTax = Round(Val(QBIDataTable.GetDTValue(r_tblA, "Ret><Amount>", r_intRow)) * GetVATPct(m_strDoWhat <> "PurchaseOrder", QBIDataTable.GetDTValue(r_tblA, "<SalesTaxCodeRef><FullName>", r_intRow)), 4)
                ElseIf g_intAccountingProgram = 1 Then

                Else
                    MsgBox("Need to get UK taxes for another accounting program")
                End If

            End If

70:         QBIDataTable.StoreInDT(r_intRow, "<GenTaxAmount>", l_curTax, r_tblA, False)

72:
74:         l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<SalesRepRef><FullName>", r_intHdrRow)

76:         QBIDataTable.StoreInDT(r_intRow, "<SalesRepRef><FullName>", l_strCustomerName, r_tblA, False)
78:
80:         l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<JobName>", r_intHdrRow)
82:         QBIDataTable.StoreInDT(r_intRow, "<JobName>", l_strCustomerName, r_tblA, False)
        End If
        If g_strImportWhat <> "CheckDet" Then
            ' Passing True to WhatCol3 can give 0 when the column is not found. The next line then
            ' treats the customer ID as empty.
            l_intNameCol = QBIDataTable.WhatCol3(r_tblA, "<PurchaseOrderLineRet><CustomerRef><ListID>", True)
        Else
            l_intNameCol = QBIDataTable.WhatCol3(r_tblA, "<ExpenseLineRet><CustomerRef><ListID>", True)
        End If
        Dim l_lngCustomerID As String = IIf(l_intNameCol = 0, "", QBIDataTable.GetDTValue(r_tblA, l_intNameCol, r_intRow))
        If l_lngCustomerID <> "" Then
            Dim l_intContactID As Integer
            If g_strImportWhat <> "CheckDet" Then
                l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<PurchaseOrderLineRet><CustomerRef><FullName>", r_intRow)
            Else
                l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<ExpenseLineRet><CustomerRef><FullName>", r_intRow)
            End If
            ' A "Parent:Job" name stores the associate found for the job's ListID. The contact is
            ' then looked up from the parent's ListID, found by the name before the colon.
            If InStr(l_strCustomerName, ":") > 0 Then
                QBIDataTable.StoreInDT(r_intRow, "<GenLineAssociateID>", Trim(IsQBListIDInAssociates(l_lngCustomerID, "", Nothing)), r_tblA, False)
                Dim strCustomerName2 As String = Microsoft.VisualBasic.Left(l_strCustomerName, InStr(l_strCustomerName, ":") - 1)
                l_lngCustomerID = GetListIDFromName(strCustomerName2)
            End If
            l_intContactID = IsQBListIDInContacts(l_lngCustomerID, "", Nothing)

            ' If the customer matches no contact, the same message goes to three logs and no
            ' contact or job is stored.
            If l_intContactID = 0 Then
                l_strTaxCode = "P.O. (or Check) " & l_lngInvoiceID & " has Line item has Customer that doesn't link to Results: " & l_strCustomerName & "  " & l_lngCustomerID
                LogMe(l_strTaxCode, 0)
                LogMe(l_strTaxCode, 7)
                LogMe(l_strTaxCode, 400 + 51) 'mFetchTransactions
            Else
                QBIDataTable.StoreInDT(r_intRow, "<GenLineContactID>", l_intContactID, r_tblA, False)
                l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<PurchaseOrderLineRet><CustomerRef><FullName>", r_intRow)
                ' Adding ":" makes a name without a colon give an empty job. "Acme:Job1" gives
                ' "Job1".
                l_strCustomerName = Microsoft.VisualBasic.Mid(l_strCustomerName, InStr(l_strCustomerName & ":", ":") + 1)
                QBIDataTable.StoreInDT(r_intRow, "<JobName>", l_strCustomerName, r_tblA, False)
            End If

        End If
        SetProductCostInTable(r_tblA, r_intRow)
        Exit Function
L0:
        ' Erl reports the last numbered label reached before the error. Resume Next then goes on
        ' with the next statement, so one failed step does not stop the rest of the row.
        MsgBox("Please report error GID89: " & Erl() & " " & Err.Description & " - " & r_intRow)
        Resume Next
        Resume
    End Function
    ''' <summary>
    ''' Fills the derived fields for one check expense line. It always returns 0.
    ''' </summary>
    Public Function GenerateCheckDetailFields(ByVal l_lngInvoiceID As Integer, ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal r_intHdrRow As Short, Optional ByVal r_curTaxAmtOverride As Decimal = 0) As Decimal
        Dim l_strCustomerName As String
        Dim l_rsRecId As CommonDBLayer.Arrayset = Nothing
        Dim l_intAssociateID As Integer
        Dim r_strJobName As String

        GenerateCheckDetailFields = 0
        r_strJobName = ""

        QBIDataTable.StoreInDT(r_intRow, "<GenResultsInvNo>", Trim(l_lngInvoiceID), r_tblA, False) 'either primary key of order or QBI invcred

        'Get data for the contact
        l_strCustomerName = QBIDataTable.GetDTValue(r_tblA, "<ExpenseLineRet><CustomerRef><FullName>", r_intRow)
        If l_strCustomerName <> "" Then

            Dim l_intContactID As Integer
            Dim l_lngListID As String
            l_lngListID = QBIDataTable.GetDTValue(r_tblA, "<ExpenseLineRet><CustomerRef><ListID>", r_intRow)

            ' The contact, associate and job are taken from the values this call leaves in the
            ' variables, based on the line's customer ListID and name.
            GetContactAssociateJobGivenListID(l_lngListID, l_strCustomerName, l_intContactID, l_intAssociateID, r_strJobName)

            ' Trim turns the numeric IDs into text before they are stored in the table.
            QBIDataTable.StoreInDT(r_intRow, "<GenLineContactID>", Trim(l_intContactID), r_tblA, False)
            QBIDataTable.StoreInDT(r_intRow, "<GenLineAssociateID>", Trim(l_intAssociateID), r_tblA, False)
            QBIDataTable.StoreInDT(r_intRow, "<JobName>", r_strJobName, r_tblA, False)

        End If

        ' Every row, with or without a customer, gets the current date, time and user stamped on
        ' it.
        QBIDataTable.StoreInDT(r_intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)
        QBIDataTable.StoreInDT(r_intRow, "<GenUserName>", Security.ProperUserID, r_tblA, False)

        Exit Function

    End Function

End Class
