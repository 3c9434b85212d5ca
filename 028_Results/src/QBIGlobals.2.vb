' Shared helpers for the accounting-program link. They write document and product-category rows
' through SQL strings built against Program.CommonDB, with Program.Sys.DB_Type choosing the SQL
' dialect for dates, wildcards and substring calls. Before a product import they check for
' unexported invoices, and they load arrays into flex grids and records into combos.
' ColumnIndexAt, ColOrderPosition and FigureNewColumnOrder share one customized column-order
' string, made of three-character slots of a two-digit index plus a space. FigureNewColumnOrder
' rewrites that string, and the other two read it in opposite directions.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices


Imports Earlier = Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports <xmlns:ns="http://developer.intuit.com/qbposxmlrequest.xsd">
Imports CommonEngine
Imports System.ServiceModel

Partial Module QBIGlobals

    ''' <summary>
    ''' Takes a new DocumentID from the sequence table and inserts one Results_Documents row, then
    ''' returns that ID. The table number is stored as DataCenterID and also picks which ID column
    ''' receives v_intTransacID. The default date of 1/1/1980 means "no date", and in that case the
    ''' DocumentDate column is left out.
    ''' </summary>
    Public Function AddAMergeRecord(ByRef v_lngTableNo As Integer, ByRef v_strIsMrgDoc As String,
                     Optional ByRef v_strFile As String = "<Click Browse to Select an MS-Word file for Merge>",
                     Optional ByRef v_strDescr As String = "", Optional ByRef v_strProject As String = "",
                     Optional ByRef v_strDocType As String = "", Optional ByRef v_lngContactID As Integer = 0,
                     Optional ByVal v_intTransacID As Int32 = 0, Optional ByVal v_dteDocDate As Date = #1/1/1980#) As Integer
        ' Static, so the Description column length is looked up only on the first call and reused
        ' for the rest of the process.
        Static intDescrLen As Integer
        Dim arrFields(,) As String
        Dim strWhat As String
        Dim strDoc As String
        Dim intNewDocID As Integer
        Dim intSave As Integer
        Dim strThisDateField As String

        If intDescrLen = 0 Then
            ' Row 1 of the array names the field whose length GetFieldLengths returns.
            ReDim arrFields(2, 2)
            arrFields(1, 1) = "Description"
            intDescrLen = QBIDAO.GetFieldLengths("Results_Documents", arrFields, 1)
        End If

        ' The same string is tested again when the VALUES list is built, which keeps the column
        ' list and the value list in step.
        strThisDateField = IIf(v_dteDocDate = CDate("1/1/1980"), "", ",DocumentDate")

        intNewDocID = SWUtilities.NewSeqID(Program.CommonDB, "Results_Documents", "DocumentID", "SeqNumbers", "Results_Documents", False)

        intSave = intNewDocID
        ' Later matches override this default, and any table number not listed stays QuoteID. For
        ' example, 43 gives InvoiceID and 126 gives PurchaseOrderID.
        strWhat = "QuoteID"
        If v_lngTableNo = 43 Then
            strWhat = "InvoiceID"
        End If
        If v_lngTableNo = 124 Then
            strWhat = "SalesOrderID"
        End If
        If v_lngTableNo = 126 Then
            strWhat = "PurchaseOrderID"
        End If

        If v_lngTableNo = Program.G_con_intTablePayments Then
            strWhat = "PaymentID"
        End If

        If v_lngTableNo = Program.G_con_intTableActivities Then
            strWhat = "ActivityID"
        End If

        strDoc = "INSERT INTO Results_Documents (DocumentID, Description, IsMailMergeDoc, DataCenterID, "
        strDoc = strDoc & "Location, LocationType, Owner, AddedBy, AddedOn, UpdatedBy, UpdatedOn, CategoryCode, DocumentType, "
        strDoc = strDoc & "ContactID, " & strWhat & strThisDateField & ") "
        ' Cuts the description to one character less than the column length, so a length of 50
        ' keeps 49 characters.
        strDoc = strDoc & "VALUES (" & intNewDocID & "," & WinAPIUtilities.SQLString(Microsoft.VisualBasic.Left(v_strDescr, intDescrLen - 1))
        strDoc = strDoc & "," & WinAPIUtilities.SQLString(v_strIsMrgDoc) & "," & v_lngTableNo & ","
        ' Removes the attachments directory from the path so the stored Location is relative to
        ' it. 'D' is the fixed LocationType.
        strDoc = strDoc & WinAPIUtilities.SQLString(Replace(v_strFile, Program.Sys.Configuration.AttachmentsDirectory, "")) & ", 'D', " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ","
        strDoc = strDoc & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ","
        strDoc = strDoc & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ","
        strDoc = strDoc & WinAPIUtilities.SQLString(v_strProject) & "," & WinAPIUtilities.SQLString(v_strDocType) & "," & v_lngContactID & ","
        strDoc = strDoc & v_intTransacID
        strDoc = strDoc & IIf(strThisDateField = "", "", "," & SWUtilities.SQLDate(Program.Sys.DB_Type, v_dteDocDate, Nothing))
        strDoc = strDoc & ")"
        Call Program.CommonDB.ExecuteSQL(strDoc)

        Return intSave
    End Function
    ''' <summary>
    ''' Returns the code of an existing product category that matches the description, or creates
    ''' one. A long description gets a code of its first six characters, a hyphen and a three-digit
    ''' counter. For example, "Widgets Large" with "WIDGET-004" already present gives "WIDGET-005".
    ''' </summary>
    Public Function AddProductLineIfNeeded(ByVal v_strDescr As String, ByVal v_strItemType As String) As String
        Dim v_arrRs As Object
        Dim v_strSQL As String
        Dim lngNewCode As Integer
        Dim strCode As String = ""

        v_strSQL = "Select Code from Lookup_ProductCategories where Description = " & WinAPIUtilities.SQLString(v_strDescr)
        ' A description of ten characters or fewer may already be in use as a code, so the query
        ' also matches on Code.
        If Len(v_strDescr) <= 10 Then v_strSQL = v_strSQL & " or Code = " & WinAPIUtilities.SQLString(v_strDescr)
        If Program.CommonDB.OpenSQL(v_strSQL, v_arrRs) Then
            If IsArray(v_arrRs) Then
                ' Only the first column of the first returned row is used.
                strCode = v_arrRs(0, 0)
            End If
        End If

        If strCode = "" Then
            If Len(v_strDescr) > 10 Then
                lngNewCode = 1
                v_strSQL = "Select max(Code) from Lookup_ProductCategories "
                v_strSQL = v_strSQL & "where Code like " & WinAPIUtilities.SQLString(Left(v_strDescr, 6) & "-" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False))
                ' Keeps only codes whose eighth character, the first one after the hyphen, sorts
                ' no higher than '9', so the maximum is taken over the counter-suffixed codes.
                v_strSQL = v_strSQL & " and mid(CODE,8,1) <= '9'"
                ' For any non-zero DB_Type only the function name changes, and the arguments stay
                ' the same.
                If Program.Sys.DB_Type <> 0 Then v_strSQL = Replace(v_strSQL, "mid(", "Substring(")
                If Program.CommonDB.OpenSQL(v_strSQL, v_arrRs) Then
                    If IsArray(v_arrRs) Then
                        ' The counter is everything from the eighth character on, plus one.
                        lngNewCode = Val(Mid(v_arrRs(0, 0), 8)) + 1
                    End If
                End If
                ' Pads the counter to three digits, so 5 becomes "005".
                strCode = Left(v_strDescr, 6) & "-" & Right("000" & Trim(Str(lngNewCode)), 3)
            Else
                ' A short description becomes the code itself, and both cases are then
                ' upper-cased.
                strCode = v_strDescr
            End If
            strCode = UCase(strCode)

            v_strSQL = "INSERT INTO Lookup_ProductCategories ( Code, Description, QBI_QBItemType, AddedBy, AddedOn, UpdatedBy, UpdatedOn ) "
            v_strSQL = v_strSQL & "VALUES (" & WinAPIUtilities.SQLString(strCode) & ", "
            v_strSQL = v_strSQL & WinAPIUtilities.SQLString(v_strDescr) & ", " & WinAPIUtilities.SQLString(v_strItemType) & ", "
            v_strSQL = v_strSQL & WinAPIUtilities.SQLString("qbi^^now") & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
            v_strSQL = v_strSQL & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now)
            v_strSQL = v_strSQL & ")"
            ' The same statement is logged under level 1 and under level 9 before it runs.
            LogMe("adding product line via " & v_strSQL, 1)
            LogMe("adding product line via " & v_strSQL, 9)
            Call Program.CommonDB.ExecuteSQL(v_strSQL)
        End If
        Return strCode
    End Function
    ''' <summary>
    ''' Counts Results_Orders rows with an InvoiceDate on or after the last invoice-export date that
    ''' have an empty or null QBI_TxnID. The result is True only in interactive mode when the user
    ''' picks Cancel. In AutoQBI mode the warning is logged and False is returned, and a failed
    ''' query or a zero count also returns False.
    ''' </summary>
    Public Function AreThereInvoicesToExport() As Boolean
        Dim strLastProdDateKey As String
        Dim dteDateLast As Date
        Dim strSQL As String
        Dim vRet As String
        Dim v_arrRs As Object
        AreThereInvoicesToExport = False
        strLastProdDateKey = "QBI_LastInvoiceExportDate"
        ' If the ini has no entry, 01/01/1980 is used, which counts every dated order.
        dteDateLast = CDate(QBIIni.GetIniParam("[QBI]", strLastProdDateKey, "01/01/1980"))
        strSQL = "Select count(*) from Results_Orders where  "
        strSQL = strSQL & " InvoiceDate  >= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dteDateLast, Nothing)
        strSQL = strSQL & " and (QBI_TxnID = '' or  QBI_TxnID is null)"
        If Program.CommonDB.OpenSQL(strSQL, v_arrRs) Then
            If Val(v_arrRs(0, 0)) > 0 Then
                vRet = "There are Results invoices that need to be exported first, that would affect the Quantity-on-Hand in QB.  "
                vRet = vRet & "In order for the imported QB Product quantities to be correct, you should Export those invoice from Results to QB first.  "
                If Program.AutoQBI = False Then
                    vRet = vRet & "To do so, Cancel this Products Import and proceed to Export the Results Invoices first."
                    vRet = vRet & vbCrLf & vbCrLf & "Do you want to still continue with the product import without Exporting these invoices First?"

                    ' vbDefaultButton2 makes Cancel the default button, so pressing Enter stops
                    ' the import.
                    If (MsgBox(vRet, vbOKCancel + vbDefaultButton2) = vbCancel) Then
                        AreThereInvoicesToExport = True
                    End If
                Else
                    Call LogMe(vRet, 0)
                    Call LogMe(vRet, 7)
                    AreThereInvoicesToExport = False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Array row i-1 fills grid row i. Grid column 0 shows "-" when the first array value is "N"
    ''' and "y" otherwise, and array column j-1 fills grid column j. The grid Tag holds format
    ''' markers: "d3d" formats column 3 as a short date, "$3$" as dollars and "h3h" as hours. These
    ''' are checked in that order, and a column with no marker goes through NullB.
    ''' </summary>
    Public Sub ArrayIntoGrid(ByRef r_Arry As Object, ByRef r_grdPick As AxMSFlexGridLib.AxMSFlexGrid, ByRef r_lblLoaded As Label)

        Dim i As Integer, j As Integer, intCols As Integer
        Dim strLoaded As String = ""
        Dim strColumnOrder As String

        strColumnOrder = r_grdPick.Tag & " "
        With r_grdPick
            ' The grid stays hidden while it is filled and is shown again at the end.
            .Visible = False
            ' GetRowsNeeded returns the row count in intCols and the loaded-count text in
            ' strLoaded.
            Call GetRowsNeeded(UBound(r_Arry), intCols, strLoaded)
            .Rows = intCols + 1

            r_lblLoaded.Visible = True
            r_lblLoaded.Text = strLoaded

            For i = 1 To .Rows - 1
                .Row = i
                .Col = 0
                If r_Arry(i - 1, 0) = "N" Then
                    .Text = "-"
                Else
                    .Text = "y"
                End If
                For j = 1 To UBound(r_Arry, 2) + 1
                    .Col = j
                    If InStr(strColumnOrder, "d" & j & "d") <> 0 Then
                        .Text = VB6.Format(r_Arry(i - 1, j - 1), "Short Date")
                    Else
                        If InStr(strColumnOrder, "$" & j & "$") <> 0 Then
                            .Text = VB6.Format(r_Arry(i - 1, j - 1), Program.Sys.Configuration.GridsFormatDollars)
                        Else
                            If InStr(strColumnOrder, "h" & j & "h") <> 0 Then
                                .Text = VB6.Format(r_Arry(i - 1, j - 1), Program.Sys.Configuration.GridsFormatHours)
                            Else
                                .Text = NullB(r_Arry(i - 1, j - 1))
                            End If
                        End If
                    End If
                Next j
            Next i
            .Visible = True
        End With

    End Sub
    ''' <summary>
    ''' Str$ puts a leading space before non-negative numbers, and Trim removes it, so 42 becomes
    ''' "42".
    ''' </summary>
    Public Function Ch(ByRef r_varA As Object) As String
        Ch = Trim$(Str$(r_varA))
    End Function

    ''' <summary>
    ''' Only 1 counts as checked. Any other value, 2 included, gives "N".
    ''' </summary>
    Public Function CheckedToYN(ByVal intChk As Integer) As String
        If intChk = 1 Then
            CheckedToYN = "Y"
        Else
            CheckedToYN = "N"
        End If
    End Function
    ''' <summary>
    ''' Clears the log by passing an empty message with level -3 to LogMe.
    ''' </summary>
    Public Sub ClearAllLog()
        LogMe("", -3)
    End Sub
    ''' <summary>
    ''' Sends the close-connection request before closing the given form, or the active form if none
    ''' is given, in which case errors are ignored. The static intA counts calls for the whole
    ''' process and is never reset, so from the 21st call onward the user is asked whether to end
    ''' the application.
    ''' </summary>
    Public Sub CloseQBIForm(Optional ByRef frmA As Form = Nothing)

        Static boolClosingViaCrossButton As Boolean
        Static intA As Integer
        boolClosingViaCrossButton = True
        ' ProcessXmlRequest reads the global g_strXmlRequest, so it has to be set before the call.
        g_strXmlRequest = "*-*CloseConnection*-*"

        QBIXML.ProcessXmlRequest()

        If (frmA Is Nothing) Then
            On Error Resume Next
            Form.ActiveForm.Close()

        Else
            frmA.Close()

        End If

        intA = intA + 1
        QBIMain.MyDoEvents()

        If intA > 20 Then
            If MsgBox("Do you want to exit Results?", vbYesNo) = vbYes Then
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the slot at which an original column now sits. For example, with "02 00 01 " and
    ''' index 1, "01" is found at position 7, so i = 6 and the result is 2. If there is no order
    ''' string or no match, the original index is returned.
    ''' </summary>
    Public Function ColOrderPosition(ByVal v_strColumnOrder As Object, ByVal v_intColIx As Integer) As Integer
        Dim i As Integer
        Dim vRet As Integer
        '-=-=-= Added code here to preserve new column order from previous customization =-=-=-
        vRet = v_intColIx ' The original default column order

        If v_strColumnOrder <> "" Then       ' If there is a column order for this app then
            i = InStr(CStr(v_strColumnOrder), Right$("0" & v_intColIx, 2)) - 1 ' Find out at what position does
            If i >= 0 Then vRet = CInt(i / 3) ' the original column appear in the new order.
        End If
        Return vRet
        '-=-=-= End of code addition =-=-=-
    End Function
    ''' <summary>
    ''' Does the reverse of ColOrderPosition and reads the two digits in slot v_intCol. With "02 00
    ''' 01 ", column 0 gives 2.
    ''' </summary>
    Public Function ColumnIndexAt(ByVal v_strColumnOrder As Object, ByRef v_intCol As Object) As Integer
        Dim vRet As Integer
        '-=-=-= Added code here to preserve new column order from previous customization =-=-=-

        vRet = CInt(v_intCol)            ' Set the grid column to the original

        If Len(v_strColumnOrder) > 0 Then    ' If there is an alternate customer order then
            vRet = Val(Mid$(v_strColumnOrder, v_intCol * 3 + 1, 2)) ' Get the original column from its new location
        End If

        Return vRet
        '-=-=-= End of code addition =-=-=-
    End Function

    ''' <summary>
    ''' Digits in yyyyMMdd order compare in date order as plain text.
    ''' </summary>
    Public Function CompareDate(ByRef strDate As String) As String

        CompareDate = Format$(strDate, "yyyyMMdd")
    End Function

    ''' <summary>
    ''' Copies only the year through the second, so the other SYSTEMTIME fields keep whatever they
    ''' held before.
    ''' </summary>
    Private Sub DateToSystemTime(ByVal the_date As Date, ByRef system_time As SYSTEMTIME)
        system_time.wYear = Year(the_date)
        system_time.wMonth = Month(the_date)
        system_time.wDay = DateAndTime.Day(the_date)
        system_time.wHour = Hour(the_date)
        system_time.wMinute = Minute(the_date)
        system_time.wSecond = Second(the_date)
    End Sub
    ''' <summary>
    ''' Does nothing when the command line contains /SUPPRESSLOG in any letter case. Otherwise the
    ''' argument is "3", followed by the level when it is non-zero, so 5 gives "35".
    ''' </summary>
    Public Sub DisplayAllLog(ByRef r_intWhat As Integer)
        Dim strWhat As String

        If InStr(UCase(Command()), "/SUPPRESSLOG") = 0 Then
            strWhat = "3"
            If r_intWhat Then strWhat = strWhat & r_intWhat
            ShowTheLog(strWhat)
        End If

    End Sub

    ''' <summary>
    ''' Builds a one-row table of shared item fields, then adds a CreditMemo item and a DISCOUNT
    ''' item when IsQBItemInProducts returns 0 for them. Each addition sets its own name,
    ''' description and ListID tags before the table is written out.
    ''' </summary>
    Public Sub EnsureNecessaryProducts()
        Dim dt As New DataTable
        Dim vRet As String
        Dim vResults As String
        Dim lngRes As Long
        Dim strNewName As String
        Dim keepwhat As String

        ' Uses 12-hour hh with an AM/PM marker.
        Call QBIDataTable.StoreInDT(1, "<GenDate>", Format(Now, "yyyy-MM-dd hh:mm:ss tt"), dt, False)
        Call QBIDataTable.StoreInDT(1, "<GenUserName>", Program.Security.ProperUserID, dt, False)
        Call QBIDataTable.StoreInDT(1, "<MyTaxable>", "N", dt, False)
        Call QBIDataTable.StoreInDT(1, "<MyService>", "N", dt, False)
        Call QBIDataTable.StoreInDT(1, "<MyTrackQty>", "N", dt, False)

        vRet = "CreditMemo"
        vResults = "CreditMemo"
        strNewName = vResults
        lngRes = QBIDAO.IsQBItemInProducts("*", vRet, strNewName, Nothing)
        If lngRes = 0 Then
            Call QBIDataTable.StoreInDT(1, "<GenQBFullNmShort>", "CREDITMEMO", dt, False)
            Call QBIDataTable.StoreInDT(1, "<SalesDesc>", "CM Used by QBI", dt, False)
            Call QBIDataTable.StoreInDT(1, "<ListID>", "**CreditMemo", dt, False)

            keepwhat = g_strImportWhat
            ' OutputToTable depends on g_strImportWhat, so it is set to "Item" first.
            g_strImportWhat = "Item"
            OutputToTable(dt)
        End If

        vRet = "DISCOUNT"
        vResults = "DISCOUNT"
        strNewName = vResults
        lngRes = QBIDAO.IsQBItemInProducts("*", vRet, strNewName, Nothing)
        If lngRes = 0 Then
            Call QBIDataTable.StoreInDT(1, "<GenQBFullNmShort>", "DISCOUNT", dt, False)
            Call QBIDataTable.StoreInDT(1, "<SalesDesc>", "DISC Used by QBI", dt, False)
            Call QBIDataTable.StoreInDT(1, "<ListID>", "**DISCOUNT", dt, False)

            keepwhat = g_strImportWhat
            g_strImportWhat = "Item"
            OutputToTable(dt)
        End If

    End Sub
    ''' <summary>
    ''' Moves the three-character slot at v_intColFrom so it starts at slot v_intColTo. For example,
    ''' "00 01 02 " moving from 0 to 2 removes "00 " to leave "01 02 ", then inserts it at position
    ''' 7 to give "01 02 00 ". An empty order starts as the identity order for columns 00 to 30.
    ''' </summary>
    Public Sub FigureNewColumnOrder(ByRef r_strColumnOrder As Object, ByVal v_intColFrom As Object, ByVal v_intColTo As Object)
        Dim k As Object
        Dim j As Integer

        If r_strColumnOrder = "" Then
            r_strColumnOrder = "00 01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 17 18 19 20 21 22 23 24 25 26 27 28 29 30 "
        End If
        ' A trailing space makes sure the last slot is three characters long like the others.
        If Right(r_strColumnOrder, 1) <> " " Then r_strColumnOrder = r_strColumnOrder & " "

        k = Mid$(r_strColumnOrder, v_intColFrom * 3 + 1, 3)
        r_strColumnOrder = Replace(r_strColumnOrder, k, "")
        j = v_intColTo * 3 + 1
        r_strColumnOrder = Left(r_strColumnOrder, j - 1) & k & Mid$(r_strColumnOrder, j)
    End Sub

    ''' <summary>
    ''' When the accounting program is 0, fetches up to 200 wage-type records and copies their Name
    ''' column into a one-column table bound to the combo. The return value reflects only whether
    ''' the fetch succeeded. For any other program the combo is disabled and True is returned.
    ''' </summary>
    Public Function FillQBWageType(ByRef r_cboA As UltraCombo) As Boolean
        ' One tim function to fill cboWageType at ImportFromQBFRm
        Dim dt As New DataTable
        Dim i As Integer
        Dim intRet As Integer
        Dim intFld As Integer
        Dim intFld2 As Integer
        Dim dtWT As New DataTable

        If Program.g_intAccountingProgram = 0 Then ' QuickBooks
            ' The main variables are loaded only when g_strThisPath has not been set yet.
            If g_strThisPath = "" Then
                QBIXML.SetQBIMainVariables()
            End If

            intRet = QBIDataTable.Get25QBRecs3("WageTypes", "", "01/01/1990", dt, 200, "", "", "", "", "ZZZY", "ZZZY", "")
            FillQBWageType = (intRet >= 0)

            intFld = QBIDataTable.WhatCol3(dt, "<Name>", False)
            intFld2 = QBIDataTable.WhatCol3(dt, "<Description>", True)

            dtWT.Columns.Add("WageTypeName")
            ' Cell (0, 0) holds the record count, and the records themselves are in rows 1 to n.
            For i = 1 To Val(QBIDataTable.GetDTValue(dt, 0, 0))
                Dim drNew As DataRow = dtWT.NewRow()
                drNew(0) = QBIDataTable.GetDTValue(dt, intFld, i)
                dtWT.Rows.InsertAt(drNew, i - 1)
            Next i

            r_cboA.DisplayMember = "WageTypeName"
            r_cboA.ValueMember = "WageTypeName"
            r_cboA.DisplayLayout.Bands(0).ColHeadersVisible = False
            r_cboA.DataSource = dtWT
            r_cboA.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        Else
            r_cboA.Enabled = False
            FillQBWageType = True
        End If
        Exit Function
    End Function
    ''' <summary>
    ''' Loads the products marked Service='Y', sorted by description, with strKey as the first
    ''' column, and passes in the combo's current text.
    ''' </summary>
    Public Sub FillServiceItems(ByRef r_cboA As VBP_Controls.ctlComboBox, ByVal strKey As String)
        Dim strSQL As String
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        strSQL = "Select " & strKey & ", ProductDescription  from Results_Products "
        strSQL = strSQL & "WHERE Service='Y' ORDER BY ProductDescription"

        LoadComboFromSQL(r_cboA, strSQL, r_cboA.Text, -99, False)

        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Works like FillServiceItems for an UltraCombo and adds ProductCode as a third column.
    ''' </summary>
    Public Sub FillServiceItems2(ByRef r_cboA As UltraCombo, ByVal strKey As String)
        Dim strSQL As String
        Cursor.Current = Cursors.WaitCursor
        QBIMain.MyDoEvents()

        strSQL = "Select " & strKey & ", ProductDescription, ProductCode  from Results_Products "
        strSQL = strSQL & "WHERE Service='Y' ORDER BY ProductDescription"

        LoadComboFromSQL(r_cboA, strSQL, r_cboA.Text, -1)

        Cursor.Current = Cursors.Default
        QBIMain.MyDoEvents()

    End Sub
    ''' <summary>
    ''' Builds a "year/month/1" string that is implicitly converted to a Date, so any day in March
    ''' of a given year gives that year/3/1.
    ''' </summary>
    Public Function FirstDayOfMonth(ByVal v_dtmA As Date) As Date
        Dim intDay As Integer
        Dim intMonth As Integer
        Dim intYear As Integer

        intYear = Year(v_dtmA)
        intMonth = DateAndTime.Month(v_dtmA)
        intDay = 1

        FirstDayOfMonth = CStr(intYear) & "/" & CStr(intMonth) & "/" & CStr(intDay)
    End Function

End Module
