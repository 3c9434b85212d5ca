' Imports QuickBooks items into the Results_Products table from a form that can run interactively
' or unattended. The Begin button loads tax codes (and VATs for the UK), then DoProductImport
' requests each QuickBooks item type in batches and hands every batch to
' ImportTheQBProductListArray. For each row, that method derives extra columns, matches the row to
' an existing product by ListID, short name or full name, and then updates the product, links it
' or inserts it. Matching relies on static variables that carry the previous item across rows and
' batches, and on the company sales-tax flag, which RetrieveCompanyPreferences must set before any
' batch is processed. CleanUpAddedProductLines runs last and finalises the categories created
' during the run.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class QBIImportProductsForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set only in the Load handler, from the one-shot global flag; it switches the log wording to
    ''' quantities on hand and lets UpdateAProduct change g_strImportWhat to "ItemUpd".
    ''' </summary>
    Dim m_blnProdSynch As Boolean
    ''' <summary>
    ''' Stays Nothing until RetrieveCompanyPreferences runs; True only when the preferences response
    ''' contained a SalesTaxPreferences element, and only then is an item's tax code checked for
    ''' taxability.
    ''' </summary>
    Dim m_blnCompanyPreferencesSalesTax As Boolean? = Nothing

    Private Sub cbUpdateExisting_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbUpdateExisting.CheckStateChanged

    End Sub
    ''' <summary>
    ''' Deletes the categories still marked 'qbi^^now' that no product references, then stamps the
    ''' surviving marked ones with the current user. The delete must come first, because after the
    ''' restamp the marker no longer identifies this run's categories.
    ''' </summary>
    Public Sub CleanUpAddedProductLines()
        Dim strSQL As String

        strSQL = "delete from lookup_productcategories where code in ("
        strSQL = strSQL & "SELECT Lookup_ProductCategories.CODE "
        strSQL = strSQL & "FROM Lookup_ProductCategories LEFT JOIN Results_Products ON Lookup_ProductCategories.CODE = Results_Products.ProductCategory "
        strSQL = strSQL & "Where (((Results_Products.ProductCategory) Is Null) And ((Lookup_ProductCategories.AddedBy) = 'qbi^^now'))"
        strSQL = strSQL & ")"
        CommonDB.ExecuteSQL(strSQL)

        strSQL = "update lookup_productcategories set AddedBy  = " & SQLString(Security.ProperUserID)
        strSQL = strSQL & " Where AddedBy = 'qbi^^now'"
        CommonDB.ExecuteSQL(strSQL)

    End Sub

    Private Sub cmdBegin_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdBegin.Click
        Dim blnRetVal As Boolean
        Dim strMsg As String

        ' When existing products will be updated in an interactive run, the import is abandoned if
        ' AreThereInvoicesToExport reports pending invoices.
        If cbUpdateExisting.CheckState And Not g_blnDoingAll Then
            If AreThereInvoicesToExport() Then
                Exit Sub
            End If
        End If

        Me.cmdViewLog.Visible = False
        Me.cmdViewLogDet.Visible = False

        Me.txtProgress.Visible = True
        Me.txtProgress.Text = "Starting..."
        Me.lblProgressLbl.Visible = True

        LoadTaxCodes(Me.txtProgress, True)

        ' UK systems also import VATs, using 1980 as the start date so that all of them are taken.
        If Sys.Configuration.Country = "UK" Then
            g_lngImpExpProc = 0
            ImportVATs(Me.txtProgress, CDate("01/01/1980"))
        End If

        ' The controls show the log buttons only on success; on failure the progress display is
        ' hidden again.
        blnRetVal = Me.DoProductImport(Me.txtLastImport.Value, Me.txtProgress)

        If blnRetVal Then
            Me.cmdViewLog.Visible = True
            Me.cmdViewLogDet.Visible = True
        Else
            Me.txtProgress.Visible = False
            Me.lblProgressLbl.Visible = False
        End If

        If Not g_blnDoingAll Then
            ' DoProductImport sets g_intDoingWhat to 4 for a full import, so the log shown here is
            ' 404.
            strMsg = 400 + g_intDoingWhat
            ShowTheLog(strMsg)
            If g_blnImportantMsg Then
                ShowImportantMessage()
            End If
        End If

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdExit.Click
        g_blnExitClicked = True
        Me.Close()
    End Sub

    Private Sub cmdViewLogDet_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdViewLogDet.Click
        Dim strx As String

        ' The detail log is shown with 7, the same value passed to LogMe for the per-item
        ' "Try"/"Added" lines.
        strx = 7
        ShowTheLog(strx)
    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdViewLog.Click
        Dim strx As String

        strx = ""
        ShowTheLog(strx)
    End Sub

    ''' <summary>
    ''' Runs a full import of every item type changed since r_dteLastImport, or, when r_strQAListID
    ''' is given, a single item by ListID. Returns blnOK, which nothing in the method sets to False.
    ''' </summary>
    Public Function DoProductImport(ByVal r_dteLastImport As Date, ByRef r_txtDisplay As TextBox, Optional ByVal r_strQAListID As String = "") As Boolean
        Dim blnOK As Boolean
        Dim strLMD As String
        Dim strItemType As String
        Dim strPrevQBWholeFullName As String
        Dim a(4, 1) As String
        Dim strEachItem As String
        Dim strWholePath As String
        Dim strBeginFmColCode As String
        Dim tblA As New DataTable
        Dim intProd As Short
        Dim intNewList As Short
        Dim strQBWholeFullName As String
        Dim strQBFullName As String
        Dim strListID As String
        Dim strResItemID As String
        Dim strProductLine As String
        Dim intRow As Short
        Dim intCol As Short
        Dim intFullListIDCol As Short
        Dim strQBShortName As String
        Dim strQBProductCode As String
        Dim strResProductCode As String
        Dim strResQBProductCode As String
        Dim strResProductCatOrig As Object

        g_strImportWhat = "Item"

        blnOK = True

        GetResultsProductCodeLength()

        ' Log setup and the 404 header are done only for full imports, so a single-item import
        ' appends to the current log.
        If r_strQAListID = "" Then
            LogMe("", 7)
            g_intDoingWhat = 4
            LogMe("", -1 * (400 + g_intDoingWhat))
        End If
        LogMe("", 0)

        If r_strQAListID = "" Then
            strLMD = "Import " & g_strImportWhat & "s started by " & Security.ProperUserID & " With date " & Me.txtLastImport.Value & " Update Existing = " & CheckedToYN((Me.cbUpdateExisting.CheckState)) & " on"
            If m_blnProdSynch Then
                strLMD = Replace(strLMD, g_strImportWhat & "s", "Product Quantities on Hand")
            End If
        Else
            strLMD = "Import single product listid = " & r_strQAListID
            ' Only the text before the first comma is kept and trimmed, so " A1 ,B2" becomes "A1";
            ' the untrimmed value has already gone into the log message.
            r_strQAListID = Trim(VB.Left(r_strQAListID, InStr(r_strQAListID & ",", ",") - 1))
        End If

        LogMe(strLMD, 0)
        LogMe(strLMD, 1)
        LogMe(strLMD, 7)
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0

        r_txtDisplay.Text = ProcDisplay() & "Retrieving Product Data from QB..."
        Application.DoEvents()

        ' This must run before any batch is processed, because ImportTheQBProductListArray reads
        ' the sales-tax flag it sets.
        RetrieveCompanyPreferences()

        ' Six item types are always requested; the ini flag QBI_ImportSalesTaxItems = "Y" adds a
        ' seventh pass for SalesTax items.
        Dim loopEnd As Integer = 6
        If QBIIni.GetIniParam("[QBI]", "QBI_ImportSalesTaxItems", "N") = "Y" Then
            loopEnd += 1
        End If

        For intProd = 1 To loopEnd
            If g_blnExitClicked Then
                Exit For
            End If
            strQBFullName = ""
            If r_strQAListID <> "" Then
                strQBFullName = r_strQAListID
                strListID = "ID"
                ' Forcing the counter past loopEnd makes the single-item request run for one pass
                ' only. The "ID" suffix makes the query type "ItemID", and the item type is left
                ' blank.
                intProd = 9999
                strItemType = ""
            Else
                If intProd = 1 Then
                    strItemType = "Service"
                End If
                If intProd = 2 Then
                    strItemType = "Inventory"
                End If
                If intProd = 3 Then
                    strItemType = "OtherCharge"
                End If
                If intProd = 4 Then
                    strItemType = "NonInventory"
                End If
                If intProd = 5 Then
                    strItemType = "Discount"
                End If
                If intProd = 6 Then
                    strItemType = "InventoryAssembly"
                End If
                If intProd = 7 Then
                    strItemType = "SalesTax"
                End If
                LogMe("Requesting first " & strItemType & " items", 7)
            End If
            ' Older qbXML versions, and single-item requests, page by full name. Version 5 and
            ' later use an iterator ("Item5"), which also turns on the ini setting that keeps the
            ' connection open.
            If Val(g_strMaxXMLVersion) < 5 Or r_strQAListID <> "" Then
                intNewList = Get25QBRecs3("Item" & strListID, strQBFullName, r_dteLastImport, tblA, GetQBMaxRecRead(), "", strItemType)
            Else
                QBIIni.WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y", "")
                intNewList = Get25QBRecs3("Item5", "Start", r_dteLastImport, tblA, GetQBMaxRecRead(), "", strItemType)
            End If

            intFullListIDCol = WhatCol3(tblA, "<Name>", False)
            intCol = WhatCol3(tblA, "<FullName>", False)
            ' Cell (0,0) holds the row count. The loop ends when the table has five or fewer
            ' columns, the count is zero, the "*LAST*BADS" sentinel is in cell (1,0), or Exit was
            ' clicked.
            Do While ((tblA.Columns.Count > 5 AndAlso GetDTValue(tblA, 0, 0) > 0 AndAlso GetDTValue(tblA, 1, 0) <> "*LAST*BADS") And Not g_blnExitClicked)
                MyDoEvents()
                ' strQBFullName comes back holding the last full name in the batch and is used as
                ' the paging key below.
                ImportTheQBProductListArray(tblA, strItemType, g_strImportWhat, r_txtDisplay, strQBFullName)
                If r_strQAListID = "" Then
                    ' The next name-based request starts from the last full name with "!"
                    ' appended, e.g. "Bolts:M6" becomes "Bolts:M6!".
                    strQBWholeFullName = strQBFullName & "!"
                    r_txtDisplay.Text = ProcDisplay() & "Retrieving data from QB starting with " & strQBWholeFullName & "..."
                    Application.DoEvents()

                    LogMe("Requesting " & strItemType & " items starting with " & strQBWholeFullName, 7)
                    If Val(g_strMaxXMLVersion) < 5 Or r_strQAListID <> "" Then
                        intNewList = Get25QBRecs3("Item", strQBWholeFullName, r_dteLastImport, tblA, GetQBMaxRecRead(), "", strItemType)
                    Else
                        ' With the iterator, an empty remaining count resets the table; its
                        ' columns drop to zero and the loop ends.
                        If g_lngIteratorRCount = 0 Then
                            tblA.Reset()
                        Else
                            intNewList = Get25QBRecs3("Item5", g_strIteratorID, r_dteLastImport, tblA, GetQBMaxRecRead(), "", strItemType)
                        End If
                    End If
                Else
                    ' A single item needs only one batch, so the sentinel is written where the
                    ' loop condition checks for it.
                    StoreInDT(0, 1, "*LAST*BADS", tblA)
                End If
            Loop
        Next intProd

        CleanUpAddedProductLines()

        strLMD = "Import " & g_strImportWhat & "s (" & g_lngImpExpCount & " records) completed on"
        If m_blnProdSynch Then
            strLMD = Replace(strLMD, g_strImportWhat & "s", "Product Quantities on Hand")
        End If
        LogMe(strLMD, 0)
        LogMe("", 0)
        LogMe(strLMD, 7)
        LogMe("", 0)

        If r_strQAListID = "" Then
            r_txtDisplay.Text = "Import Completed (" & g_lngImpExpCount & " records imported)."
            Application.DoEvents()

            ' The key depends on g_strImportWhat at this point, e.g. "QBI_LastItemImportDate", or
            ' "QBI_LastItemUpdImportDate" after an update in synch mode.
            strEachItem = "QBI_Last" & g_strImportWhat & "ImportDate"
            QBIIni.WriteIniParam("[QBI]", strEachItem, VB6.Format(Now, "yyyy/mm/dd"), "")
            QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
        End If

        DoProductImport = blnOK

    End Function

    ''' <summary>
    ''' Sends a qbXML preferences query and records whether the response has a SalesTaxPreferences
    ''' element at any depth. Any exception is logged and treated as no sales-tax preferences.
    ''' </summary>
    Public Sub RetrieveCompanyPreferences()
        Try
            Dim arrPreferences(1, 1) As String
            Dim preferencesXMLFile As String
            Dim xmlDoc As System.Xml.XmlDocument
            Dim xNode As System.Xml.XmlNode

            arrPreferences(1, 1) = "xxx"
            preferencesXMLFile = g_strThisPath & GetACI("XMLPath") & "PreferencesQry.txt"

            CreatePreferencesQryFileIfNotExists(preferencesXMLFile)
            LoadFileIntoRequest(preferencesXMLFile, arrPreferences)
            ProcessXmlRequest()
            xmlDoc = New System.Xml.XmlDocument()
            xmlDoc.LoadXml(g_strXmlResponse)

            xNode = xmlDoc.SelectSingleNode("//" & "SalesTaxPreferences")
            If xNode Is Nothing Then
                m_blnCompanyPreferencesSalesTax = False
            Else
                m_blnCompanyPreferencesSalesTax = True
            End If
        Catch ex As Exception
            LogMe("Error loading Company Preferences: " & ex.ToString(), 1)
            m_blnCompanyPreferencesSalesTax = False
        End Try
    End Sub

    ''' <summary>
    ''' An existing file is left untouched, so edits to the query survive; otherwise a qbXML 8.0
    ''' PreferencesQuery request with onError "continueOnError" is written.
    ''' </summary>
    Public Sub CreatePreferencesQryFileIfNotExists(ByVal preferencesXMLFile As String)
        If System.IO.File.Exists(preferencesXMLFile) Then
            Return
        End If
        Dim preferencesXML As String = "<?xml version=""1.0"" ?><?qbxml version=""8.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PreferencesQueryRq requestID=""4""></PreferencesQueryRq></QBXMLMsgsRq></QBXML>"
        System.IO.File.WriteAllText(preferencesXMLFile, preferencesXML)
    End Sub

    ''' <summary>
    ''' Processes one batch. Rows 1 to the count in cell (0,0) are each classified, enriched with
    ''' derived columns and then updated, linked or inserted. r_strSortMax returns the last row's
    ''' full name.
    ''' </summary>
    Public Sub ImportTheQBProductListArray(ByRef r_tblA As DataTable, ByVal r_strDefaultContactType As String, ByVal g_strImportWhat As Object, ByRef r_txtDisplay As TextBox, ByRef r_strSortMax As String)
        Dim intRow As Short
        Dim strQBFullName As String
        Dim strQBShortName As String
        Dim strProdLineCode As String = ""
        Dim intCol As Short
        Dim strProdLine As String = ""
        Dim strItemType As String
        Dim intRetVal As Short
        Dim strResProductCode As String = ""
        Dim strItemTypeText As String
        Dim strResTrackCostUp As String
        Dim strIsActive As String
        Dim strResTaxable As String
        Dim strResService As String
        Dim strResTrackQty As String
        ' These statics persist across calls, so the previous item is still known when a parent
        ' and its child arrive in different batches.
        Static sstrPrevQBWholeFullName As String
        Static sstrPrevProductCode As String
        Static sstrPrevProductCatPathCode As String
        Dim strQBListID As String
        Dim strQBProductCode As String
        Dim strResQBProductCode As String
        Dim strResProductCat As String
        Dim l_Arry As Object = Nothing

        ' The carried-over state is cleared only when the display holds exactly this text;
        ' otherwise values from an earlier batch or run remain.
        If r_txtDisplay.Text = "{0} Retrieving Product Data from QB..." Then
            sstrPrevProductCode = ""
            sstrPrevQBWholeFullName = ""
            sstrPrevProductCatPathCode = ""

            r_txtDisplay.Text = r_txtDisplay.Text & "."
        End If
        r_strSortMax = ""

        For intRow = 1 To Val(GetDTValue(r_tblA, 0, 0))
            strItemTypeText = GetDTValue(r_tblA, "<StartRowTag>", intRow)       'ItemXxxxx
            ' The "|<FullName>" column is preferred, with "<Name>" as the fallback when it is
            ' empty.
            strQBFullName = GetDTValue(r_tblA, "|<FullName>", intRow)
            If strQBFullName = "" Then
                strQBFullName = GetDTValue(r_tblA, "<Name>", intRow)
            End If
            r_strSortMax = strQBFullName

            strItemType = GetQBItemTypeText(strItemTypeText)
            r_txtDisplay.Text = ProcDisplay() & strQBFullName
            Application.DoEvents()

            strQBListID = GetDTValue(r_tblA, "<ListID>", intRow)
            LogMe("Try: [" & strQBFullName & "]QBListID[" & strQBListID & "]", 1)

            LogMe("Try: [" & strQBFullName & "]", 7)

            ' ShortenProdName returns the short name and fills strProdLine, which
            ' ProcessProductLine turns into a category code.
            strQBShortName = ShortenProdName(strQBFullName, strProdLine)
            ProcessProductLine(strProdLine, strProdLineCode, strItemTypeText, sstrPrevQBWholeFullName, strItemType, strQBListID, strQBShortName, sstrPrevProductCode, strQBFullName)
            sstrPrevQBWholeFullName = strQBFullName
            sstrPrevProductCode = strQBShortName

            ' These generated columns are written into the row before the insert or update, both
            ' of which build their SQL from the row through GetResultsSQLInsertStrings3.
            StoreInDT(intRow, "<GenProdCategory>", strProdLineCode, r_tblA)
            StoreInDT(intRow, "<GenQBProdType>", strItemType, r_tblA)

            ' Cost is tracked ("Y") whenever a purchase cost is present, whatever its value.
            strResTrackCostUp = IIf(GetDTValue(r_tblA, "<PurchaseCost>", intRow) = "", "N", "Y")
            StoreInDT(intRow, "<GenQBTrackCost>", strResTrackCostUp, r_tblA)

            StoreInDT(intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA)
            StoreInDT(intRow, "<GenUserName>", Security.ProperUserID, r_tblA)

            intCol = WhatCol3(r_tblA, "<SalesTaxCodeRef><FullName>", False)
            If m_blnCompanyPreferencesSalesTax.HasValue And m_blnCompanyPreferencesSalesTax.Value Then
                strResTaxable = IsTaxCodeTaxable(GetDTValue(r_tblA, intCol, intRow))
            Else
                strResTaxable = "N"
            End If
            StoreInDT(intRow, "<MyTaxable>", strResTaxable, r_tblA)

            intCol = WhatCol3(r_tblA, "<IsActive>", False)
            ' The flag is inverted: QuickBooks IsActive "false" gives MyDiscontinued "Y", and any
            ' other text gives "N".
            strIsActive = IIf(GetDTValue(r_tblA, intCol, intRow) = "false", "Y", "N")
            StoreInDT(intRow, "<MyDiscontinued>", strIsActive, r_tblA)

            intCol = WhatCol3(r_tblA, "<StartRowTag>", False)
            strResService = IIf(InStr(GetDTValue(r_tblA, intCol, intRow), "ItemService") > 0, "Y", "N")
            StoreInDT(intRow, "<MyService>", strResService, r_tblA)
            ' This is a substring test, so an "ItemInventoryAssembly" row also gets MyTrackQty
            ' "Y".
            strResTrackQty = IIf(InStr(GetDTValue(r_tblA, intCol, intRow), "ItemInventory") > 0, "Y", "N")
            StoreInDT(intRow, "<MyTrackQty>", strResTrackQty, r_tblA)

            ' Columns 5 and 6 of the returned array give the stored QuickBooks product code and
            ' category. A result of 1 means the product already exists; 2 supplies a candidate
            ' product code in strResProductCode.
            intRetVal = IsQBItemInProducts(strQBListID, strQBShortName, strResProductCode, l_Arry)
            If IsArray(l_Arry) Then
                strResQBProductCode = l_Arry(0, 5)
                strResProductCat = l_Arry(0, 6)
            Else
                strResQBProductCode = ""
                strResProductCat = ""
            End If
            LogMe("Imp Prod InProd: " & intRetVal, 1)
            If intRetVal = 1 Then
                If cbUpdateExisting.CheckState Then
                    UpdateAProduct(r_tblA, intRow, strQBListID, strQBFullName, strQBShortName, strResProductCode, strResQBProductCode, strResProductCat)
                Else
                    LogMe("  Already exists, update not requested", 7)
                End If
            Else
                strQBProductCode = ""
                ' Top-level names (no colon) are matched only through result 2; names with a colon
                ' are looked up as sub-items by parent path.
                If InStr(strQBFullName, ":") = 0 Then
                    If intRetVal = 2 Then
                        strQBProductCode = strResProductCode
                    End If
                Else
                    strQBProductCode = IsQBSubItemInProducts(strQBFullName, strQBShortName, l_Arry)
                    If IsArray(l_Arry) Then
                        strResQBProductCode = l_Arry(0, 1)
                        strResProductCat = l_Arry(0, 2)
                    Else
                        strResQBProductCode = ""
                        strResProductCat = ""
                    End If
                End If

                ' A matched product gets this item's ListID first, so the ListID-based update in
                ' UpdateAProduct can find it.
                If strQBProductCode > "" Then
                    UpdateProductListID(strQBProductCode, strQBListID)
                    If cbUpdateExisting.CheckState Then
                        UpdateAProduct(r_tblA, intRow, strQBListID, strQBFullName, strQBShortName, strQBProductCode, strResQBProductCode, strResProductCat)
                    Else
                        LogMe("  Already exists, update not requested", 7)
                    End If
                Else
                    ' No match was found, so the row is inserted under a unique code derived from
                    ' the short name.
                    strResQBProductCode = NonDuplicateProductCode(strQBShortName)
                    StoreInDT(intRow, "<GenQBFullNmShort>", strResQBProductCode, r_tblA)
                    InsertNewProduct(r_tblA, intRow)
                End If
            End If
            ' Overrides the short name stored above with the code actually used for this row,
            ' which ProcessProductLine may recategorise when the next row is its child.
            sstrPrevProductCode = GetDTValue(r_tblA, "<GenQBFullNmShort>", intRow)
        Next intRow

    End Sub

    Public Sub InsertNewProduct(ByRef r_tblA As DataTable, ByVal v_intRow As Short)
        Dim strCols As String = ""
        Dim strVals As String = ""
        Dim strQtyOnHand As String = ""

        GetResultsSQLInsertStrings3(r_tblA, v_intRow, strCols, strVals, strQtyOnHand)
        Dim strSQL As String
        ' Access receives INSERT ... SELECT with a value list; other database types receive INSERT
        ' ... VALUES.
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            strSQL = "INSERT INTO Results_Products (" & strCols & ") SELECT " & strVals & ";"
        Else
            strSQL = "INSERT INTO Results_Products (" & strCols & ") VALUES (" & strVals & ")"
        End If
        LogMe("  Do Prod insert [" & strSQL & "]", 1)
        CommonDB.ExecuteSQL(strSQL)
        g_lngImpExpCount = g_lngImpExpCount + 1
        g_lngImpExpProc = g_lngImpExpProc + 1
        LogMe("  Added", 7)

    End Sub

    ''' <summary>
    ''' Returns the ProductCode of the first row that either has the short name under a category
    ''' whose code or description equals the parent path, or has the full name as its QBProductCode.
    ''' Returns "" when nothing matches.
    ''' </summary>
    Public Function IsQBSubItemInProducts(ByVal v_strQBWholeFullName As String, ByVal v_strQBShortName As String, ByRef l_Arry As Object) As String
        Dim strQBProductCode As String
        Dim intCntCat As Short
        Dim strSQL As String
        Dim strPCat As String = ""

        strQBProductCode = ""
        ' The parent path is everything before the last colon, so "Hardware:Bolts:M6" gives
        ' "Hardware:Bolts".
        intCntCat = InStrRev(v_strQBWholeFullName, ":")
        If intCntCat > 0 Then
            strPCat = VB.Left(v_strQBWholeFullName, intCntCat - 1)
        End If

        strSQL = "SELECT Results_Products.ProductCode, Results_Products.QBProductCode, Results_Products.ProductCategory "
        strSQL &= " From Results_Products LEFT JOIN Lookup_ProductCategories ON Results_Products.ProductCategory = Lookup_ProductCategories.CODE "
        strSQL &= " Where (Results_Products.ProductCode = " & SQLString(v_strQBShortName)
        strSQL &= " And (Lookup_ProductCategories.Code  = " & SQLString(strPCat)
        strSQL &= " Or Lookup_ProductCategories.Description  = " & SQLString(strPCat) & "))"
        strSQL &= " Or QBProductCode  = " & SQLString(v_strQBWholeFullName)
        If CommonDB.OpenSQL(strSQL, l_Arry) Then
            If IsArray(l_Arry) Then
                ' The columns are ProductCode, QBProductCode and ProductCategory; the caller reads
                ' (0,1) and (0,2) from the same array.
                strQBProductCode = l_Arry(0, 0)
            End If
        End If
        IsQBSubItemInProducts = strQBProductCode
    End Function

    ''' <summary>
    ''' Returns a product code that does not yet exist, formed from the base name and a "^n" suffix.
    ''' </summary>
    Public Function NonDuplicateProductCode(ByVal v_strProdCode As String) As String
        Dim strProdCode As String
        Dim intX As Integer
        Dim strSQL As String
        Dim intCntCat As Integer
        Dim l_Arry As Object

        l_Arry = Nothing

        ' Anything from the first "^" onward is removed first, so "Bolt^4" is treated as "Bolt".
        intCntCat = InStr(v_strProdCode, "^")
        If intCntCat > 0 Then
            v_strProdCode = VB.Left(v_strProdCode, intCntCat - 1)
        End If
        strProdCode = v_strProdCode
        strSQL = "Select count(*) from Results_Products where ProductCode = " & SQLString(v_strProdCode)
        CommonDB.OpenSQL(strSQL, l_Arry)
        If IsArray(l_Arry) Then
            ' If "Bolt" is taken and "Bolt^1" and "Bolt^2" exist, the query casts up to three
            ' characters after the "^" (starting at position 6), finds a maximum of 2 and returns
            ' "Bolt^3". With no array returned, the suffix is 1.
            If Val(l_Arry(0, 0)) > 0 Then
                strSQL = "SELECT max(Cast(substring(ProductCode,"
                strSQL = strSQL & Len(v_strProdCode) + 2
                strSQL = strSQL & ",3) as int)) from Results_Products "
                strSQL = strSQL & " WHERE ProductCode Like " & SQLString(v_strProdCode & "^" & SQLWildCard(Sys.DB_Type))
                CommonDB.OpenSQL(strSQL, l_Arry)
                If IsArray(l_Arry) Then
                    intX = (Val(l_Arry(0, 0)) + 1)
                Else
                    intX = 1
                End If
                strProdCode = v_strProdCode & "^" & Trim(Str(intX))
            Else
                'The LeftPartialName is unique
            End If
        End If

        NonDuplicateProductCode = strProdCode

    End Function

    ''' <summary>
    ''' Works out the category code for a row and, when the previous row was this row's product
    ''' line, moves that previous product into the category.
    ''' </summary>
    Public Sub ProcessProductLine(ByRef l_strProdLine As String, ByRef l_strProdLineCode As String, ByRef l_strItemType As String, ByRef s_strPrevQBWholeFullName As String, ByRef l_strItemTypeText As String, ByVal v_strQBListID As String, ByRef l_strQBShortName As String, ByVal v_strPrevProdCode As String, ByVal v_strQBWholeFullName As String)
        Dim strSQL As String
        Dim l_Arry As Object = Nothing

        ' With no product line, the item type text passed fifth is used both as the line name and
        ' as its type.
        If l_strProdLine = "" Then
            l_strProdLineCode = AddProductLineIfNeeded(l_strItemTypeText, l_strItemTypeText)
        Else
            l_strProdLineCode = AddProductLineIfNeeded(l_strProdLine, l_strItemTypeText)
            ' The previous full name equals this product line only when the previous item is this
            ' item's parent. Its category then becomes any category already stored for this full
            ' name, or else the line's code.
            If s_strPrevQBWholeFullName = l_strProdLine Then
                strSQL = "Select ProductCategory from Results_Products where QBProductCode = "
                strSQL = strSQL & SQLString(v_strQBWholeFullName)
                CommonDB.OpenSQL(strSQL, l_Arry)
                If IsArray(l_Arry) Then
                    If l_Arry(0, 0) > "" Then
                        l_strProdLineCode = l_Arry(0, 0)
                    End If
                End If

                strSQL = "Update Results_Products set ProductCategory = " & SQLString(l_strProdLineCode)
                strSQL = strSQL & " where ProductCode = " & SQLString(v_strPrevProdCode)
                CommonDB.ExecuteSQL(strSQL)
            End If
        End If
    End Sub

    Private Sub QBIImportProductsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = ImportForm.Icon
        Me.lblTitle.Text = "Import QuickBooks " & g_strImportWhat & " Data"
        Me.txtLastImport.Value = GetLastDateImport()
        Me.cmdViewLog.Visible = False
        Me.cmdViewLogDet.Visible = False
        Me.txtProgress.Visible = False
        Me.lblProgressLbl.Visible = False
        Me.cbUpdateExisting.Checked = True

        ' The global synch flag is consumed here, so the next opening of the form is a normal
        ' import. The date is forced to 1980, so all items are read.
        If g_blnProdSynch Then
            m_blnProdSynch = True
            g_blnProdSynch = False
            Me.txtLastImport.Value = ("01/01/1980")
            Me.txtLastImport.Visible = False
            Me.lblLastImport.Visible = False
            Me.cbUpdateExisting.Visible = False
            Me.lblSynchText.Visible = True
            g_strImportWhat = "ItemAll"

        End If

        ' In run-all mode the form shows itself, runs the import without user input and closes.
        If g_blnDoingAll Then
            MyBase.Show()
            Call Me.cmdBegin_Click(Me.cmdBegin, New System.EventArgs())
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Updates an existing product row by ListID, keeping its stored category and, where the names
    ''' differ, renaming its product code first.
    ''' </summary>
    Public Sub UpdateAProduct(ByRef r_tblA As DataTable, ByVal v_intRow As Short, ByVal v_strQBListID As String, ByVal v_strQBWholeFullName As String, ByVal l_strQBShortName As String, ByVal v_strResProductCode As String, ByVal v_strResQBProductCode As String, ByVal v_strResProductCatOrig As Object)
        Dim intRow As Integer
        Dim strCols As String = ""
        Dim strVals As String = ""
        Dim strSet As String = ""
        Dim strResponse As String
        Dim strMsg As String
        Dim strUpdStmt As String
        Dim blnWasWarned As Boolean = False
        Dim l_arySel As System.Data.DataSet = Nothing

        ' A category already on the product overrides the one derived from the QuickBooks product
        ' line.
        If v_strResProductCatOrig <> "" Then
            StoreInDT(v_intRow, "<GenProdCategory>", v_strResProductCatOrig, r_tblA)
        End If

        ' The code is kept when the full name matches the stored QuickBooks code, or when the
        ' short name equals the current code. Otherwise a unique code is made from the short name
        ' and the product is renamed to it.
        If v_strQBWholeFullName = v_strResQBProductCode Then
            strResponse = v_strResProductCode
        Else
            If l_strQBShortName = v_strResProductCode Then
                strResponse = l_strQBShortName
            Else
                strResponse = NonDuplicateProductCode(l_strQBShortName)
            End If
            If strResponse <> v_strResProductCode Then
                ChangeToProductCode(v_strResProductCode, strResponse)
            End If
        End If

        StoreInDT(v_intRow, "<GenQBFullNmShort>", strResponse, r_tblA)

        ' The change to "ItemUpd" is global, so it stays in effect for the rest of the run and for
        ' the ini key written afterwards.
        If m_blnProdSynch And g_strImportWhat = "Item" Then
            g_strImportWhat = "ItemUpd"
        End If
        GetResultsSQLInsertStrings3(r_tblA, v_intRow, strCols, strVals, strSet)

        If Len(Trim(v_strQBListID)) Then
            strUpdStmt = "UPDATE Results_Products SET " & strSet & " WHERE QBI_ListID = " & SQLString(v_strQBListID)
            LogMe("  Do Prod Update [" & strUpdStmt & "]", 1)
            ' An error here jumps to OHOH, which may set blnWasWarned, and Resume Next returns to
            ' the line after ExecuteSQL so that the check below sees it.
            On Error GoTo OHOH
            CommonDB.ExecuteSQL(strUpdStmt)
            On Error GoTo 0
            If Not blnWasWarned Then
                g_lngImpExpCount = g_lngImpExpCount + 1
                g_lngImpExpProc = g_lngImpExpProc + 1
                LogMe("  Updated " & v_strResProductCode & " using " & v_strQBWholeFullName & " out " & strResponse, 7)
            Else
                strUpdStmt = "Select ProductCode from Results_Products WHERE QBI_ListID = " & SQLString(v_strQBListID)
                CommonDB.OpenDataSet(strUpdStmt, l_arySel, "Table0")
                strResponse = ""
                For intRow = 0 To l_arySel.Tables(0).Rows.Count - 1
                    strResponse = strResponse & l_arySel.Tables(0).Rows(intRow).Item(0) & ", "
                Next
                ' The trailing ", " is removed, e.g. "A, B, " becomes "A, B".
                strResponse = VB.Left(strResponse, Len(strResponse) - 2)
                strMsg = "QB Product " & v_strQBWholeFullName & " is linked to Results products: " & strResponse
                strMsg = strMsg & "  It should not be linked to more than one product." & vbCrLf & "Please delete the Results products and do the Product Import again"
                LogMe(strMsg, 0)
                LogMe(strMsg, 1)
                LogMe(strMsg, 7)

                If Not g_blnDoingAll Then
                    MsgBox(strMsg)
                End If

            End If
        Else
            LogMe("The product listid being updated was blank", 1)
        End If

        Exit Sub

OHOH:
        ' Error 5 is treated as several products sharing one ListID; any other error is shown in a
        ' message box and logged, and the update is not counted.
        If Err.Number = 5 Then
            strMsg = "Problem with QBI -- multiple Results products linked to " & v_strQBListID & ", " & v_strQBListID
            LogMe(strMsg, 0)
            LogMe(strMsg, 1)
            LogMe(strMsg, 7)
            blnWasWarned = True
        Else
            strMsg = "Unknown problem with update statement: " & strUpdStmt & vbCrLf & Err.Description
            MsgBox(strMsg)
            LogMe(strMsg, 0)
            LogMe(strMsg, 1)
            LogMe(strMsg, 7)
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Links a Results product to a QuickBooks item by writing the ListID onto the row with the
    ''' given product code. The log call uses g_intDoingWhat as its second argument.
    ''' </summary>
    Public Sub UpdateProductListID(ByVal v_strProductCode As String, ByVal v_strListID As String)
        Dim strTemp As String
        Dim strSQL As String

        strTemp = "  Matched, setting QB ListID for " & v_strProductCode
        LogMe(strTemp, g_intDoingWhat)

        strSQL = "Update Results_Products set QBI_ListID = " & SQLString(v_strListID) & " "
        strSQL = strSQL & " Where ProductCode = " & SQLString(v_strProductCode)
        CommonDB.ExecuteSQL(strSQL)

    End Sub


End Class
