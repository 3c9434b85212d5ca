' Imports tax and VAT codes from the accounting program into a local lookup table, checks whether
' a job has any sales transactions, starts the desktop import form, and fills the manual-matching
' form for customers and vendors. Each import fetches records with Get25QBRecs3 into DataTables
' and reads them back with GetDTValue, where row 0, column 0 holds the record count and data rows
' run from 1 to that count. The imports share global state in QBIGlobals: g_strImportWhat is
' saved, changed and later restored, g_lngImpExpProc counts processed rows, and the log channel is
' 400 plus g_intDoingWhat. A per-type ini key, QBI_Last<What>ImportDate, records the date of the
' last successful import.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Results.DataImportExport
Imports System.Text.RegularExpressions
Imports Infragistics.Win.UltraWinGrid

Partial Module QBIMain

#Region " Imports Section "

#End Region

#Region " Variables Section "




#End Region


    ''' <summary>
    ''' Clears Lookup_VAT, fetches VAT codes, VAT items and VAT groups, and expands group children
    ''' with SumTaxGroups. For each code it then resolves the sales and purchase rates through
    ''' GetVatItemInfo and inserts a row. Returns False if the removal fails and True once the loop
    ''' ends.
    ''' </summary>
    Function ImportVATs(Optional ByRef r_txtDisplay As TextBox = Nothing, _
    Optional ByVal v_dteLastImport As Date = #12:00:00 AM#) As Object

        ' Does all the things a VAT import needs

        ' Returns True or False

        ' tblA is for data from the QBFC call
        Dim tblA As New DataTable
        Dim tblB As New DataTable
        Dim tblC As New DataTable

        ' Column indexes are looked up once by tag name and reused for every row.
        Dim ixColID, ixColName, ixColSalesDescr, ixColSalesCode As Short
        Dim strIniName As String

        Dim strMessage As String
        Dim strDescr As String
        Dim sSalesDescr As String = ""
        Dim sPurchDescr As String = ""
        Dim strID4SQL As String
        Dim strSQL As String
        Dim strDelSQL As String
        Dim strTableName As String

        Dim fSalesPct As Single
        Dim fPurchPct As Single
        Dim strTaxCode As String
        Dim l_tblRow As Short
        Dim l_intMaxRec As Short

        Dim strVatNumber As String = ""

        'Get the name of the vat table
        strTableName = QBIGlobals.fnTaxTableName(strVatNumber)

        ' Counts every code visited, inserted or not, and is the figure shown as "imported" at the
        ' end.
        QBIGlobals.g_lngImpExpProc = 0  '  clear the counter
        QBIGlobals.g_intDoingWhat = 18

        ' The previous import type is put back only on the path that reaches the end of the
        ' function.
        Dim strOldImportstg As String = QBIGlobals.g_strImportWhat  ' save the previous value

        QBIGlobals.g_strImportWhat = "VAT"

        strMessage = "Import " & QBIGlobals.g_strImportWhat & "s started by " & _
           Program.Security.ProperUserID & _
           " with last import date " & v_dteLastImport & " on"

        QBIGlobals.LogMe("", 0)
        QBIGlobals.LogMe(strMessage, 0)
        QBIGlobals.LogMe(strMessage, 1)
        QBIGlobals.LogMe("", 7)
        QBIGlobals.LogMe(strMessage, 7)
        QBIGlobals.LogMe("", -(400 + QBIGlobals.g_intDoingWhat))
        QBIGlobals.LogMe("Removing existing VATs", 7)

        ' Rows are removed before anything is fetched; if removal fails, nothing is fetched.
        If Not QBIDAO.DeleteAllVATs("Lookup_VAT") Then
            QBIGlobals.LogMe("Removal failed", 7)
            MsgBox("Failed to remove existing VATs prior to import")
            ImportVATs = False
            Exit Function
        End If

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Retrieving VAT Codes from QB..."
            ' DoEvents lets the status text repaint before the long fetch blocks the UI thread.
            Application.DoEvents()
        End If

        l_intMaxRec = QBIDataTable.Get25QBRecs3("VATCode", _
                    "", CDate("01/01/1980"), _
                    tblA, 999, "", "", "", "", "ZZZY", "ZZZY", "")


        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Retrieving VAT items from QB..."
            Application.DoEvents()
        End If

        l_intMaxRec = QBIDataTable.Get25QBRecs3("VATItem", _
                   "", CDate("01/01/1980"), _
                   tblB, 987, "", "", "", "", "ZZZY", "ZZZY", "")

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Retrieving VAT Groups from QB..."
            Application.DoEvents()
        End If

        ' Unlike the code and item fetches, the group fetch passes an extra tag argument.
        l_intMaxRec = QBIDataTable.Get25QBRecs3("VATGroup", _
                   "", CDate("01/01/1980"), _
                   tblC, 998, "<ItemSalesTaxRef><ListID>", "", "", "", "ZZZY", "ZZZY", "")

        'Add in the children of SumTax codes
        SumTaxGroups(tblC, tblB)


        ' Reset here but not read again in this function.
        QBIGlobals.g_lngImpExpCount = 0

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Creating VAT lookup table..."
            Application.DoEvents()
        End If

        ixColName = QBIDataTable.WhatCol3(tblA, "<Name>", False)
        ixColSalesDescr = QBIDataTable.WhatCol3(tblA, "<Desc>", False)

        ' ixColID is the purchase-tax reference column and feeds the purchase lookup below.
        ' ixColSalesCode feeds the sales lookup.
        ixColID = QBIDataTable.WhatCol3(tblA, "<ItemPurchaseTaxRef><ListID>", False)
        ixColSalesCode = QBIDataTable.WhatCol3(tblA, "<ItemSalesTaxRef><ListID>", False)


        ' Row 0, column 0 holds the record count. For example, "3" visits rows 1 to 3, and an
        ' empty count gives Val = 0, so the loop does not run.
        For l_tblRow = 1 To Val(QBIDataTable.GetDTValue(tblA, 0, 0))

            QBIGlobals.g_lngImpExpProc = QBIGlobals.g_lngImpExpProc + 1
            strID4SQL = QBIDataTable.GetDTValue(tblA, ixColName, l_tblRow)
            strDescr = QBIDataTable.GetDTValue(tblA, ixColSalesDescr, l_tblRow)

            ' GetVatItemInfo fills the description and rate for this reference by reference, using
            ' the items table and the group table.
            strTaxCode = QBIDataTable.GetDTValue(tblA, ixColSalesCode, l_tblRow)

            'Get the Items associated with the sales code
            GetVatItemInfo(strTaxCode, tblB, sSalesDescr, fSalesPct, tblC)

            strTaxCode = QBIDataTable.GetDTValue(tblA, ixColID, l_tblRow)

            'Get the Items associated with the purchase code
            GetVatItemInfo(strTaxCode, tblB, sPurchDescr, fPurchPct, tblC)


            'Build the informative output
            strMessage = strID4SQL & " " & strDescr & vbCrLf
            strMessage = strMessage & "  Sales: " & fSalesPct & "% " & sSalesDescr & vbCrLf
            strMessage = strMessage & "  Pruch: " & fPurchPct & "% " & sPurchDescr

            QBIGlobals.LogMe(strMessage, 400 + QBIGlobals.g_intDoingWhat)

            ' A rate of -1 is treated as "no rate". The row is skipped only when both sides are
            ' -1, so sales 20 with purchase -1 is still inserted, with -1 stored as the purchase
            ' rate.
            If fSalesPct <> -1 Or fPurchPct <> -1 Then

                strSQL = "INSERT INTO Lookup_VAT ("
                strSQL = strSQL & "VATCode , Description, SalesTaxRate, SalesDescr, "
                strSQL = strSQL & "PurchTaxRate, PurchDescr, "
                strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn, QBI_ListID) VALUES ("
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(strID4SQL) & "', '" & SWUtilities.ApostropheConvert(strDescr) & "', "
                strSQL = strSQL & fSalesPct & ", '" & SWUtilities.ApostropheConvert(sSalesDescr) & "', "
                strSQL = strSQL & fPurchPct & ", '" & SWUtilities.ApostropheConvert(sPurchDescr) & "', "
                ' AddedBy/UpdatedBy both get the current user, and both timestamps get Now
                ' formatted by SQLDate for the active database type.
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "'," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "'," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", "

                ' QBI_ListID comes from the code row's own <ListID> column, quoted by SQLString.
                strSQL = strSQL & WinAPIUtilities.SQLString(QBIDataTable.GetDTValue(tblA, "<ListID>", l_tblRow))
                strSQL = strSQL & ") "

                ' The handler is armed only around the insert. A primary-key clash deletes the
                ' existing row and retries the insert. The handler is disarmed right after, so
                ' errors elsewhere go to the caller.
                On Error GoTo ImportVATs_Error
                If Not Program.CommonDB.ExecuteSQL(strSQL) Then
                    QBIGlobals.LogMe("Insert failed for VAT " & strSQL, 7)
                    QBIGlobals.LogMe("Insert failed for VAT " & strSQL, 0)
                    QBIGlobals.LogMe("Insert failed for VAT " & strSQL, 400 + QBIGlobals.g_intDoingWhat)
                End If
                On Error GoTo 0

            Else
                QBIGlobals.LogMe("VAT NOT ADDED: " & strMessage, 400 + QBIGlobals.g_intDoingWhat)
                QBIGlobals.LogMe("VAT NOT Added: " & strMessage, 0)
            End If

        Next l_tblRow

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "VAT Import Completed (" & QBIGlobals.g_lngImpExpProc & " VAT codes imported)"
            Application.DoEvents()
        End If

        QBIGlobals.LogMe("VAT Import Completed (" & QBIGlobals.g_lngImpExpProc & " VAT codes imported)  - completed on", 0)
        QBIGlobals.LogMe("", 0)


        ' For this import the key becomes QBI_LastVATImportDate, stored with day precision as
        ' yyyy/MM/dd.
        strIniName = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
        QBIIni.WriteIniParam("[QBI]", strIniName, Format(Now, "yyyy/MM/dd"), "")

        ImportVATs = True

        QBIGlobals.g_strImportWhat = strOldImportstg  '' restore this

        Exit Function

ImportVATs_Error:

        ' The case-insensitive text compare matches "PRIMARY" anywhere in the provider's error
        ' text.
        If InStr(Err.Description, "PRIMARY", CompareMethod.Text) > 0 Then

            ' this is a duplicate record primary key field violation
            ' remove the existing record and try again
            strDelSQL = "Delete " & IIf(Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "*", "") & " from " & strTableName & vbCrLf
            ' Access needs "Delete *"; other database types use plain "Delete from". The row is
            ' chosen by the VAT code being inserted.
            strDelSQL = strDelSQL & "WHERE VATCode=  " & WinAPIUtilities.SQLString(strID4SQL)

            Program.CommonDB.ExecuteSQL(strDelSQL)

            ' Resume re-executes the insert statement that raised the error.
            Resume

        End If

        MsgBox("Unknown error importing VAT: " & strID4SQL & " " & Err.Description)

        ' Any other error is reported and execution continues after the failing ExecuteSQL call.
        Resume Next

    End Function


    ''' <summary>
    ''' Imports tax codes only when the accounting program shows a tax-rate change since the date
    ''' stored in the ini file. If nothing changed, it returns False and leaves the table untouched.
    ''' The numbered labels give Err.Erl its value in the error message.
    ''' </summary>
    Function ImportTaxes(Optional ByRef r_txtDisplay As Control = Nothing, _
        Optional ByVal v_dteLastImport As Date = #1/1/1980#) As Boolean

        ' Does all the things a tax import needs

        ' Returns True or False


        ' table A is for data from the QBFC call
        Dim tblA As New DataTable
        Dim tblB As New DataTable


        Dim ixColName, ixColSalesDescr As Short
        Dim strIniName As String


        Dim strMessage As String
        Dim strID4SQL As String
        Dim strDescr As String
        Dim strListID As String
        Dim strSQL As String
        Dim strTableName As String

        Dim sSalesDescr As String = ""
        Dim fSalesPct As Single = 0
        Dim strAgency As String = ""
        Dim l_tblRow As Short
        Dim l_intMaxRec As Short

        Dim strOldImportWhat As String
        Dim l_chrVATNumber As String = String.Empty
        Dim l_dteLastUpdate As Date

        Dim l_blnChangeExists As Boolean

        ' The single handler covers the whole function, and Err.Erl reports the last numbered
        ' label reached.
        On Error GoTo ImportTaxes_Error

1000:
        'Get the name of the VAT table
        strTableName = QBIGlobals.fnTaxTableName(l_chrVATNumber)

        QBIGlobals.g_lngImpExpProc = 0  '  clear the counter

        strOldImportWhat = QBIGlobals.g_strImportWhat
        QBIGlobals.g_intDoingWhat = 18
        QBIGlobals.g_strImportWhat = "Tax"

        strMessage = "Import " & QBIGlobals.g_strImportWhat & "s started by " & _
           Program.Security.ProperUserID & _
           " with last import date " & v_dteLastImport & " on"

        QBIGlobals.LogMe("", 0)
        QBIGlobals.LogMe(strMessage, 0)
        QBIGlobals.LogMe(strMessage, 1)
        QBIGlobals.LogMe("", 7)
        QBIGlobals.LogMe(strMessage, 7)
        QBIGlobals.LogMe("", -(400 + QBIGlobals.g_intDoingWhat))

2000:
        strIniName = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
        ' If the key is missing, "1980-01-01" is used, so the first run treats everything as
        ' changed. The string is converted implicitly to Date.
        l_dteLastUpdate = QBIIni.GetIniParam("[QBI]", strIniName, "1980-01-01")

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Any tax mods?..."
            MyDoEvents()
        End If

        'Get the taxrate record with an AddedOn, UpdatedOn after lastupdate
        l_intMaxRec = QBIDataTable.Get25QBRecs3("TaxRate", _
                 "", l_dteLastUpdate, _
                 tblA, 1, "", "", "", "", "ZZZY", "ZZZY", "")

        ' Asks for at least one TaxRate changed after that date and treats a result with more than
        ' six columns as proof of a change.
        l_blnChangeExists = tblA.Columns.Count > 6

3000:
        'No changes were found to the taxinfo
        If Not l_blnChangeExists Then
            ' False is returned both here and when removal fails below, so callers see the same
            ' value for "nothing changed" and "could not clear".
            ImportTaxes = False
            If r_txtDisplay IsNot Nothing Then
                r_txtDisplay.Text = "No tax mods"
                MyDoEvents()
            End If
            strMessage = "Not importing taxes -- no changes made since last import on " & l_dteLastUpdate

            QBIGlobals.LogMe(strMessage, 0)
            QBIGlobals.LogMe(strMessage, 1)
            QBIGlobals.LogMe(strMessage, 7)

            Exit Function
        End If

4000:
        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Loading taxes..."
            MyDoEvents()
        End If

        QBIGlobals.LogMe("Removing existing Taxes", 7)


        ' Clears the table named by fnTaxTableName, the same table the inserts below target.
        If Not QBIDAO.DeleteAllVATs(strTableName) Then

            QBIGlobals.LogMe("Removal failed", 7)

            MsgBox("Failed to remove existing VATs prior to import")

            ImportTaxes = False
            If r_txtDisplay IsNot Nothing Then
                r_txtDisplay.Text = "No tax changes"
                MyDoEvents()
            End If
            Exit Function
        End If

5000:
        ' For desktop, tblB gets the rates directly. For QBOE, tblB gets tax codes and tblA is
        ' refilled with all tax rates so GetQBOETaxPctAndAgency can combine them. For Xero, only a
        ' message is shown.
        Select Case Program.g_intAccountingProgram
            Case AccountingProgram.QBDesktop
                l_intMaxRec = QBIDataTable.Get25QBRecs3("TaxRate", _
                     "", CDate("01/01/1980"), _
                     tblB, 987, "", "", "", "", "ZZZY", "ZZZY", "")

            Case AccountingProgram.QBOE

                If r_txtDisplay IsNot Nothing Then
                    r_txtDisplay.Text = "Retrieving Tax Codes from QB..."
                    Application.DoEvents()
                End If

                l_intMaxRec = QBIDataTable.Get25QBRecs3("TaxCode", _
                            "", CDate("01/01/1980"), _
                            tblB, 999, "", "", "", "", "ZZZY", "ZZZY", "")

                If r_txtDisplay IsNot Nothing Then
                    r_txtDisplay.Text = "Retrieving Tax Rates from QB..."
                    Application.DoEvents()
                End If

                'Get the taxrate records
                l_intMaxRec = QBIDataTable.Get25QBRecs3("TaxRate", _
                     "", CDate("01/01/1980"), _
                     tblA, 987, "", "", "", "", "ZZZY", "ZZZY", "")

            Case AccountingProgram.Xero
                MsgBox("Need xero account read tax info ax2323")

        End Select

6000:
        ' Reset here but not read again in this function.
        QBIGlobals.g_lngImpExpCount = 0

        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Creating Tax lookup table..."
            Application.DoEvents()
        End If

        ixColName = QBIDataTable.WhatCol3(tblB, "<Name>", False)

        ' The description tag name comes from GetACI instead of a fixed tag.
        ixColSalesDescr = QBIDataTable.WhatCol3(tblB, GetACI("ItemDescriptionTag"), False)

        ' Uses the same count-in-row-0 convention, so rows 1 to count are read.
        For l_tblRow = 1 To Val(QBIDataTable.GetDTValue(tblB, 0, 0))

            strID4SQL = QBIDataTable.GetDTValue(tblB, ixColName, l_tblRow)
            strDescr = QBIDataTable.GetDTValue(tblB, ixColSalesDescr, l_tblRow)

            strListID = QBIDataTable.GetDTValue(tblB, "<ListID>", l_tblRow)

            QBIGlobals.g_lngImpExpProc = QBIGlobals.g_lngImpExpProc + 1

            Select Case Program.g_intAccountingProgram
                Case AccountingProgram.QBDesktop
                    ' Desktop rows carry their own rate and agency name, so no lookup is needed.
                    fSalesPct = QBIDataTable.GetDTValue(tblB, "<TaxRate>", l_tblRow)
                    strAgency = QBIDataTable.GetDTValue(tblB, "<TaxVendorRef><FullName>", l_tblRow)

                Case AccountingProgram.QBOE

                    'Calculate the total Pct and the final agency
                    GetQBOETaxPctAndAgency(l_tblRow, tblB, tblA, fSalesPct, strAgency)

                Case AccountingProgram.Xero
                    MsgBox("Need xero tax calculating for load xa54556")

            End Select


            'Build the informative output
            strMessage = strID4SQL & " " & strDescr & vbCrLf

            ' sSalesDescr is never assigned in this function, so the log line and the SalesDescr
            ' column stay empty.
            strMessage = strMessage & "  Sales: " & fSalesPct & "% " & sSalesDescr & vbCrLf

            QBIGlobals.LogMe(strMessage, 400 + QBIGlobals.g_intDoingWhat)

7000:
            ' -1 again means "no rate". The QBOE helper starts its sum at 0, so it yields -1 only
            ' if the linked rates add up to -1.
            If fSalesPct <> -1 Then

                strSQL = "INSERT INTO " & strTableName & " ("
                ' The first column name is whatever l_chrVATNumber holds after the fnTaxTableName
                ' call.
                strSQL = strSQL & l_chrVATNumber & ", Description, SalesTaxRate, SalesDescr, "
                strSQL = strSQL & "PurchTaxRate, PurchDescr, Agency, QBI_ListID, "
                strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(strID4SQL) & "', '" & SWUtilities.ApostropheConvert(strDescr) & "', "
                strSQL = strSQL & fSalesPct & ", '" & SWUtilities.ApostropheConvert(sSalesDescr) & "', "
                ' Purchase rate is fixed at 0 and the purchase description is empty. Agency and
                ' ListID are quoted by SQLString.
                strSQL = strSQL & 0 & ", '', " & WinAPIUtilities.SQLString(strAgency) & "," & WinAPIUtilities.SQLString(strListID) & ", "
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "'," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
                strSQL = strSQL & "'" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "'," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ") "

                If Not Program.CommonDB.ExecuteSQL(strSQL) Then
                    QBIGlobals.LogMe("Insert failed for TAX " & strSQL, 7)

                    QBIGlobals.LogMe("Insert failed for TAX " & strSQL, 0)

                    QBIGlobals.LogMe("Insert failed for TAX " & strSQL, 400 + QBIGlobals.g_intDoingWhat)
                End If

            Else
                QBIGlobals.LogMe("TAX NOT ADDED: " & strMessage, 400 + QBIGlobals.g_intDoingWhat)
                QBIGlobals.LogMe("TAX NOT Added: " & strMessage, 0)
            End If

        Next l_tblRow

8000:
        If r_txtDisplay IsNot Nothing Then
            r_txtDisplay.Text = "Taxes loaded (" & QBIGlobals.g_lngImpExpProc & ")."
            MyDoEvents()
        End If

        QBIGlobals.LogMe("VAT Import Completed (" & QBIGlobals.g_lngImpExpProc & " VAT codes imported)  - completed on", 0)

        QBIGlobals.LogMe("", 0)


        ' Reuses the key built at label 2000, so the next run only looks for changes after today's
        ' date.
        QBIIni.WriteIniParam("[QBI]", strIniName, Format(Now, "yyyy/MM/dd"), "")


        ImportTaxes = True

        QBIGlobals.g_strImportWhat = strOldImportWhat  '' restore this

        ' The counter is cleared only after its value has been shown and logged.
        QBIGlobals.g_lngImpExpProc = 0

        Exit Function

ImportTaxes_Error:

        ' Err.Erl shows the nearest numbered label, for example 5000 for a failure during the
        ' fetch.
        MsgBox("Error importing taxes: " & Err.Erl & " " & Err.Description)

        ' When fnDMATesting is true, execution breaks and then continues. Otherwise the function
        ' ends with its default False and the import type is not put back.
        If QBIGlobals.fnDMATesting() Then
            Stop
            Resume Next
        End If

    End Function


    ''' <summary>
    ''' For one tax-code row, walks its linked rate references and returns the summed rate and the
    ''' last agency. The first reference sits in "&lt;SalesTaxRateList&gt;...", later ones in
    ''' "&lt;SalesTaxRateList2&gt;...", "&lt;SalesTaxRateList3&gt;..." and so on until one is empty.
    ''' For example, rates 5 and 2.5 give 7.5, with the agency of the second.
    ''' </summary>
    Sub GetQBOETaxPctAndAgency( _
                      ByVal l_intCodeCnt As Integer, _
                      ByVal l_tblTaxCodes As DataTable, _
                      ByVal l_tblTaxItems As DataTable, _
                      ByRef r_sngSalesPct As Single, _
                      ByRef r_strAgency As String)

        Dim strName As String
        ' Starts at 1 because the first column has no number suffix, so the first increment
        ' produces suffix 2.
        Dim intTaxRateId As Integer = 1

        On Error GoTo GetQBOETaxPctAndAgency_Error

100:
        r_sngSalesPct = 0


        strName = QBIDataTable.GetDTValue(l_tblTaxCodes, "<SalesTaxRateList><TaxRateDetail><TaxRateRef>", l_intCodeCnt)

200:
        ' The string comparison is true for any non-empty reference.
        Do While strName > ""
            Dim y() As DataRow
            ' The items table is filtered on its <ListID> column by the reference value.
            Dim l_strWhere As String = "[<ListID>] = '" & strName & "'"

            ' If no row matches, y(0) raises an error, and the handler's Resume Next carries on
            ' with the following statements.
            y = l_tblTaxItems.Select(l_strWhere)

            'count percentages, agency updates each time
            r_sngSalesPct += y(0)("<RateValue>")
            ' The agency is overwritten on each pass, so only the last linked rate's agency
            ' remains.
            r_strAgency = CStr(y(0)("<AgencyRef>"))

300:
            intTaxRateId += 1

            ' Trim turns the integer into its digits, for example 2 into "2", to build the next
            ' column name.
            strName = QBIDataTable.GetDTValue(l_tblTaxCodes, "<SalesTaxRateList" & Trim(intTaxRateId) & "><TaxRateDetail><TaxRateRef>", l_intCodeCnt)
        Loop

        Exit Sub

GetQBOETaxPctAndAgency_Error:

        MsgBox("Please report error in QBOE Tax Pct: " & Err.Description & " " & Err.Erl)

        If QBIGlobals.fnDMATesting() Then
            Stop
        End If
        ' Unlike ImportTaxes, this handler always resumes, so the loop keeps going after an error.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True, meaning the job counts as an opportunity, unless the job's ListID has an
    ''' invoice, a sales order or a sales receipt. Each type is queried in turn, and the first one
    ''' found returns False.
    ''' </summary>
    Function IsJobAnOpportunity(ByVal l_strQBJobListID As String) As Boolean

        Dim tblA As New DataTable
        Dim strQBType As String

        IsJobAnOpportunity = True

        strQBType = "Invoice"
        ' One record is enough to prove a transaction of this type exists.
        QBIDataTable.Get25QBRecs3("TransQryByEntityID.txt", l_strQBJobListID, CDate("01/01/1980"), _
                          tblA, 1, "", "0", strQBType, "", "ZZZY", "ZZZY", "")

        ' Row 0, column 1 equals "*LAST*BADS" when the query returned nothing of this type.
        If QBIDataTable.GetDTValue(tblA, 1, 0) <> "*LAST*BADS" Then
            'found a sale, return False
            IsJobAnOpportunity = False
            Exit Function
        End If

        strQBType = "SalesOrder"
        QBIDataTable.Get25QBRecs3("TransQryByEntityID.txt", l_strQBJobListID, CDate("01/01/1980"), _
                          tblA, 1, "", "0", strQBType, "", "ZZZY", "ZZZY", "")

        If QBIDataTable.GetDTValue(tblA, 1, 0) <> "*LAST*BADS" Then
            IsJobAnOpportunity = False
            Exit Function
        End If

        ' Reached only when neither invoices nor sales orders were found.
        strQBType = "SalesReceipt"

        QBIDataTable.Get25QBRecs3("TransQryByEntityID.txt", l_strQBJobListID, CDate("01/01/1980"), _
                          tblA, 1, "", "0", strQBType, "", "ZZZY", "ZZZY", "")

        If QBIDataTable.GetDTValue(tblA, 1, 0) <> "*LAST*BADS" Then
            'found a sale, return False
            IsJobAnOpportunity = False
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Builds the optimization cache unless it is disabled, then shows the wait form while global
    ''' variables are set, and then opens the desktop form.
    ''' </summary>
    Sub Main()
        If Not QBIOptimization.DisableQBIOptimization Then
            QBIOptimization.BuildCache(True)
        End If

        QBIWaitForm.Show()

        QBIXML.SetQBIMainVariables()

        QBIGlobals.LogMe("XML Starting on", -1)
        QBIGlobals.LogMe("Detail Report on", -2)

        QBIWaitForm.Close()
        ' In testing mode the form runs as a non-modal MDI child of the main form. Otherwise it is
        ' modal and disposed once closed.
        If QBIGlobals.fnDMATesting() Then
            QBIDesktopForm.MdiParent = Program.MainForm
            QBIDesktopForm.Show()
        Else
            QBIDesktopForm.ShowDialog()
            QBIDesktopForm.Dispose()
        End If
    End Sub

    ' manual matching
    Function ManMatchFillQBInfo(ByVal r_tblA As DataTable, _
            ByVal l_intRow As Short, ByVal r_strQBFullName As String, _
            ByRef r_frmImport As QBIImportCustomersVendorsForm) As Integer

        ' get the name, etc. into our display box
        Dim l_strName, l_strAddress, l_strCity, l_strState, l_strZip As String
        ' The text box shows the QB full name, company, address line, "City, State  Zip" and
        ' phone, one per line.
        Dim l_strPhone As String
        Dim l_strFullContent As String
        l_strName = QBIDataTable.GetDTValue(r_tblA, "<CompanyName>", l_intRow)
        l_strAddress = QBIDataTable.GetDTValue(r_tblA, "<BillAddress><Addr1>", l_intRow)
        l_strCity = QBIDataTable.GetDTValue(r_tblA, "<BillAddress><City>", l_intRow)
        l_strState = QBIDataTable.GetDTValue(r_tblA, "<BillAddress><State>", l_intRow)
        l_strZip = QBIDataTable.GetDTValue(r_tblA, "<BillAddress><PostalCode>", l_intRow)
        l_strPhone = QBIDataTable.GetDTValue(r_tblA, "<Phone>", l_intRow)

        '' Put it into the text box
        l_strFullContent = r_strQBFullName & vbCrLf & l_strName & _
            vbCrLf & l_strAddress & vbCrLf
        l_strFullContent = l_strFullContent & l_strCity & ", " & l_strState & "  " & _
                l_strZip & vbCrLf

        'Add the phone number
        l_strFullContent = l_strFullContent & l_strPhone

        ' Fills the form's QB data box with the assembled text.
        r_frmImport.txtQBData.Text = l_strFullContent

        ' is it active
        Dim l_strActive As String
        l_strActive = QBIDataTable.GetDTValue(r_tblA, "<IsActive>", l_intRow)
        ' Only the exact lowercase "false" clears the box. An empty value or any other text leaves
        ' it checked.
        If l_strActive <> "false" Then
            r_frmImport.cbActive.CheckState = CheckState.Checked
        Else
            r_frmImport.cbActive.CheckState = CheckState.Unchecked
        End If

    End Function

    ''' <summary>
    ''' Fetches local contacts whose name matches the QB full name and lists them in lvwResMatch2.
    ''' The first match's ID goes into txtMatchID and enables the match button. With no array, the
    ''' ID is cleared and the button disabled.
    ''' </summary>
    Sub ManMatchResultsDataIntoGrid(ByVal r_strQBFullName As String, _
        ByRef r_frmImport As QBIImportCustomersVendorsForm, _
        Optional ByVal v_lngAssociateContactID As Integer = 0)
        '
        ' fetch the data and put into the grid
        Dim l_varMatch As Object = Nothing
        Dim i As Short
        Dim j As Short
        ' The ListView's column count decides how many array columns are read per row.
        Dim l_lvw As ListView = r_frmImport.lvwResMatch2

        ' GetArrayOfContacts fills l_varMatch by reference with a two-dimensional array, indexed
        ' by row and then column.
        QBIDAO.GetArrayOfContacts(r_strQBFullName, l_varMatch, "NAME", v_lngAssociateContactID)
        If IsArray(l_varMatch) Then
            Dim l_litm As System.Windows.Forms.ListViewItem
            l_lvw.Items.Clear()

            ' Dimension 1 holds the matched rows, and the array needs at least as many columns as
            ' the ListView.
            For i = 0 To UBound(l_varMatch, 1)
                ' The "Item1" text is a placeholder that column 0 replaces in the first pass.
                l_litm = New System.Windows.Forms.ListViewItem("Item1", 0)
                For j = 0 To l_lvw.Columns.Count - 1
                    If j = 0 Then
                        l_litm.Text = l_varMatch(i, j).ToString
                    Else
                        l_litm.SubItems.Add(l_varMatch(i, j).ToString)
                    End If
                Next j
                l_lvw.Items.AddRange(New ListViewItem() {l_litm})
            Next i

            ' the first one in the list will be the one displayed
            r_frmImport.txtMatchID.Text = l_varMatch(0, 0).ToString

            ' also enable the "match" button
            r_frmImport.cmdMatch.Enabled = True
        Else
            ' no match
            r_frmImport.txtMatchID.Text = ""
            ' also disable the "match" button
            r_frmImport.cmdMatch.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Enables or disables the match, import and skip buttons together.
    ''' </summary>
    Sub ManMatchSetButttons(ByRef r_blnOn As Boolean, ByRef r_frmImport As QBIImportCustomersVendorsForm)
        r_frmImport.cmdMatch.Enabled = r_blnOn
        r_frmImport.cmdImport.Enabled = r_blnOn
        r_frmImport.cmdSkip.Enabled = r_blnOn
    End Sub


End Module
