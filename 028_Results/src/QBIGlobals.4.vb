' Shared helpers for restoring saved screen layouts, paging QuickBooks transaction IDs, and
' loading or checking grids and combo boxes. Saved layouts are plain strings marked by "COL-ORD",
' "WND-POS", "FORMHW" and "FORMPOS". They hold fixed-width numeric fields, which are read with Val
' and cut away with Mid. The column-order string built by GetLastColumnOrder is passed as
' r_strColOrd to the width routines, which map each stored width to a column through
' ColOrderPosition. The other routines stand alone and read settings from Program.Sys, the [QBI]
' ini section, a FieldMatch text file or the Lookup_Vat table.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Permissions
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CommonDBLayer

Partial Module QBIGlobals

    ''' <summary>
    ''' Splits one Program.Sys value into a column order and four window numbers. For example,
    ''' "COL-ORD 02 00 01 WND-POS 10,20,300,400" gives the order "02 00 01" and top 10, left 20,
    ''' height 300 and width 400. The order is then padded so that it lists two-digit entries up to
    ''' 35.
    ''' </summary>
    Public Sub GetLastColumnOrder(ByRef r_strColumnOrder As Object, ByVal r_strIniLine As String, ByRef r_lngPosTop As Integer, ByRef r_lngPosLeft As Integer, ByRef r_lngHeight As Integer, ByRef r_lngWidth As Integer)

        Dim strLastColumnOrder As String
        Dim strLastGridWidths As String
        Dim intPos As Integer
        Dim l As Integer

        strLastColumnOrder = Program.Sys.Value(r_strIniLine)

        intPos = InStr(strLastColumnOrder, "COL-ORD")
        If intPos > 0 Then
            ' Adding 7 skips the marker "COL-ORD" itself, so the rest of the line (including any
            ' WND-POS part) becomes the order.
            r_strColumnOrder = Trim(mid(strLastColumnOrder, intPos + 7))
        Else
            ' This default already holds all 36 entries, so the padding loop below adds nothing.
            ' The WND-POS search that follows then fails, which gives top -1, left -1, height 0
            ' and width 0.
            r_strColumnOrder = "00 01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 17 18 19 20 21 22 23 24 25 26 27 28 29 30 31 32 33 34 35"
        End If

        intPos = InStr(r_strColumnOrder, "WND-POS")
        If intPos > 0 Then
            strLastGridWidths = Trim(mid(r_strColumnOrder, intPos + 7))
            r_strColumnOrder = Trim(Left(r_strColumnOrder, intPos - 1))
        Else
            strLastGridWidths = "-1,-1,0,0"
        End If

        ' Val reads only the leading number and stops at the first comma. Each later step drops
        ' everything up to the next comma, so a missing value becomes 0.
        r_lngPosTop = Val(strLastGridWidths)
        If InStr(strLastGridWidths, ",") > 0 Then
            intPos = InStr(strLastGridWidths, ",")
            strLastGridWidths = LTrim(mid(strLastGridWidths, intPos + 1))
            r_lngPosLeft = Val(strLastGridWidths)
        Else
            r_lngPosLeft = 0
        End If

        If InStr(strLastGridWidths, ",") > 0 Then
            intPos = InStr(strLastGridWidths, ",")
            strLastGridWidths = LTrim(mid(strLastGridWidths, intPos + 1))
            r_lngHeight = Val(strLastGridWidths)
        Else
            r_lngHeight = 0
        End If

        If InStr(strLastGridWidths, ",") > 0 Then
            intPos = InStr(strLastGridWidths, ",")
            strLastGridWidths = LTrim(mid(strLastGridWidths, intPos + 1))
            r_lngWidth = Val(strLastGridWidths)
        Else
            r_lngWidth = 0
        End If

        ' Each entry takes three characters including its separating space, so (Len + 1) / 3 is
        ' the number of entries already present. It is also the first index to append. For "02 00
        ' 01", (8 + 1) / 3 = 3, so " 03" through " 35" are added.
        intPos = (Len(r_strColumnOrder) + 1) / 3

        For l = intPos To 35
            r_strColumnOrder = r_strColumnOrder & " " & Right("0" & l, 2)
        Next l

        r_strColumnOrder = Trim(r_strColumnOrder)

    End Sub

    ''' <summary>
    ''' Applies saved column widths to a FlexGrid and optionally restores the form's size and
    ''' position. "!!*!!" reads the ini, "!^!^!" tries Program.Sys first and then the ini, and any
    ''' other value is used as the layout string itself.
    ''' </summary>
    Public Sub GetLastGridWidths(ByRef grdA As AxMSFlexGridLib.AxMSFlexGrid, ByVal r_strIniLine As String, Optional ByRef frmA As Windows.Forms.Form = Nothing, Optional ByVal v_strGridWidths As String = "!!*!!", Optional ByRef r_strColOrd As String = "")

        Dim strLastGridWidths As String
        Dim l As Integer, li_index As Integer, lngValue As Integer, intPipeCnt As Integer, intPipe As Integer

        If v_strGridWidths = "!!*!!" Then
            strLastGridWidths = QBIIni.GetIniParam("[QBI]", r_strIniLine)
        ElseIf v_strGridWidths = "!^!^!" Then
            strLastGridWidths = Program.Sys.Value(r_strIniLine)
            If strLastGridWidths = "" Then
                strLastGridWidths = QBIIni.GetIniParam("[QBI]", r_strIniLine)
            End If
        Else
            strLastGridWidths = v_strGridWidths
        End If

        Dim strTemp As String
        strTemp = strLastGridWidths
        ' Only commas before "FORMHW" are counted. Each width field ends in a comma, so the count
        ' must equal grdA.Cols or no width is changed.
        intPipe = InStr(strTemp, "FORMHW")
        If intPipe > 0 Then
            strTemp = Left(strTemp, intPipe - 1)
        End If
        intPipe = InStr(strTemp, ",")
        Do While intPipe > 0
            intPipeCnt = intPipeCnt + 1
            intPipe = InStr(intPipe + 1, strTemp, ",")
        Loop

        If intPipeCnt = grdA.Cols Then

            ' Widths are fixed 5-character fields, read with Val and dropped with Mid(..., 6). For
            ' example, "1200,0800,1500," on a 3-column grid gives 1200, 800 and 1500. A width of 0
            ' or less leaves that column as it is.
            For li_index = 1 To grdA.Cols
                lngValue = Val(strLastGridWidths)
                strLastGridWidths = Mid(strLastGridWidths, 6)
                If lngValue > 0 Then
                    grdA.ColWidth(ColOrderPosition(r_strColOrd, li_index - 1)) = lngValue
                End If
            Next li_index

        End If

        ' CInt(True) is -1, so the product is nonzero only when a form was passed and some text
        ' remains after the widths were consumed.
        If Math.Sign(CInt(Not frmA Is Nothing)) * Len(strLastGridWidths) Then
            intPipe = InStr(strLastGridWidths, "FORMHW")
            If intPipe > 0 And Not frmA.WindowState = FormWindowState.Maximized Then
                ' After "FORMHW", height and width are 6-character twip fields converted to
                ' pixels. An optional "FORMPOS" part supplies top and left the same way. Nothing
                ' is restored while the form is maximized.
                strLastGridWidths = Trim(Mid(strLastGridWidths, intPipe + 6))
                frmA.Height = Compatibility.VB6.TwipsToPixelsY(Val(strLastGridWidths))
                strLastGridWidths = Mid(strLastGridWidths, 7)
                frmA.Width = Compatibility.VB6.TwipsToPixelsX(Val(strLastGridWidths))
                strLastGridWidths = Mid(strLastGridWidths, 7)
                intPipe = InStr(strLastGridWidths, "FORMPOS")
                If intPipe > 0 Then
                    strLastGridWidths = Trim(Mid(strLastGridWidths, intPipe + 7))
                    frmA.Top = Val(strLastGridWidths)
                    strLastGridWidths = Mid(strLastGridWidths, 7)
                    frmA.Left = Val(strLastGridWidths)
                    strLastGridWidths = Mid(strLastGridWidths, 7)
                End If
                frmA.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does the same as GetLastGridWidths for a DataGridView, ListView or UltraGrid. The ini key
    ''' has "_NET" appended. v_intRestoreForm selects what is restored: 1 restores size, 2 restores
    ''' position, 3 restores both, and any other value restores neither.
    ''' </summary>
    Public Sub GetLastGridWidthsNet(ByVal ctlA As Windows.Forms.Control, ByVal r_strIniLine As String, Optional ByRef frmA As Windows.Forms.Form = Nothing, Optional ByVal v_strGridWidths As String = "!!*!!", Optional ByRef r_strColOrd As String = "", Optional ByVal v_intRestoreForm As Integer = 1)

        Dim strLastGridWidths As String
        Dim l As Integer, li_index As Integer, lngValue As Integer, intPipeCnt As Integer, intPipe As Integer
        ' These are placeholders so that each typed variable is non-null. Only the one chosen by
        ' intType receives the real control.
        Dim ultCtl As New DataGridView
        Dim lstCTl As New ListView
        Dim ultCtrl As New Infragistics.Win.UltraWinGrid.UltraGrid
        Dim intType As Integer

        If v_strGridWidths = "!!*!!" Then
            strLastGridWidths = QBIIni.GetIniParam("[QBI]", r_strIniLine & "_NET", "")
        ElseIf v_strGridWidths = "!^!^!" Then
            strLastGridWidths = Program.Sys.Value(r_strIniLine)
            If strLastGridWidths = "" Then
                strLastGridWidths = QBIIni.GetIniParam("[QBI]", r_strIniLine & "_NET", "")
            End If
        Else
            strLastGridWidths = v_strGridWidths
        End If

        If ctlA Is Nothing = False Then
            ' The control kind is matched by a substring of its type name. An unmatched control
            ' leaves intType at 0, and then no width is set.
            If InStr(ctlA.GetType.ToString, "DataGridView") > 0 Then
                ultCtl = CType(ctlA, DataGridView)
                intType = 1
            ElseIf InStr(ctlA.GetType.ToString, "ListView") > 0 Then
                lstCTl = CType(ctlA, ListView)
                intType = 2
            ElseIf InStr(ctlA.GetType.ToString, "UltraGrid") > 0 Then
                ultCtrl = CType(ctlA, Infragistics.Win.UltraWinGrid.UltraGrid)
                intType = 3
            End If

            Dim strTemp As String
            strTemp = strLastGridWidths
            intPipe = InStr(strTemp, "FORMHW")
            If intPipe > 0 Then
                strTemp = Left(strTemp, intPipe - 1)
            End If
            intPipe = InStr(strTemp, ",")
            Do While intPipe > 0
                intPipeCnt = intPipeCnt + 1
                intPipe = InStr(intPipe + 1, strTemp, ",")
            Loop

            If intPipeCnt = IIf(intType = 1, ultCtl.Columns.Count, IIf(intType = 2, lstCTl.Columns.Count, GetNumberOfColumns(ultCtrl))) Then

                ' The index is zero-based here, unlike the FlexGrid version. The parsing is the
                ' same: 5-character fields, with values of 0 or less skipped. UltraGrid widths go
                ' to band 0 only.
                For li_index = 0 To intPipeCnt - 1
                    lngValue = Val(strLastGridWidths)
                    strLastGridWidths = Mid(strLastGridWidths, 6)
                    If lngValue > 0 Then
                        If intType = 1 Then
                            ultCtl.Columns(ColOrderPosition(r_strColOrd, li_index)).Width = lngValue
                        ElseIf intType = 2 Then
                            lstCTl.Columns(ColOrderPosition(r_strColOrd, li_index)).Width = lngValue
                        ElseIf intType = 3 Then
                            ultCtrl.DisplayLayout.Bands(0).Columns(ColOrderPosition(r_strColOrd, li_index)).Width = lngValue
                        End If
                    End If
                Next li_index

            End If
        End If

        If Not IsNothing(frmA) And (v_intRestoreForm = 1 Or v_intRestoreForm = 3) Then
            intPipe = InStr(strLastGridWidths, "FORMHW")
            If intPipe > 0 And Not frmA.WindowState = FormWindowState.Maximized Then
                ' The size is split on commas instead of fixed widths. For example, "FORMHW
                ' 9000,6000" gives " 9000" and "6000", which Option Strict Off lets TwipsToPixels
                ' take as numbers.
                Dim tmpVal() As String = Mid(strLastGridWidths, intPipe + 6).Split(",")
                frmA.Height = Compatibility.VB6.TwipsToPixelsY(tmpVal(0))
                frmA.Width = Compatibility.VB6.TwipsToPixelsX(tmpVal(1))
                MyDoEvents()
            End If
        End If

        If Not IsNothing(frmA) And (v_intRestoreForm = 2 Or v_intRestoreForm = 3) Then
            intPipe = InStr(strLastGridWidths, "FORMPOS")
            If intPipe > 0 And Not frmA.WindowState = FormWindowState.Maximized Then
                ' Unlike the FlexGrid version, FORMPOS values here are also converted from twips
                ' to pixels.
                Dim tmpVal() As String = Mid(strLastGridWidths, intPipe + 7).Split(",")
                frmA.Top = Compatibility.VB6.TwipsToPixelsY(tmpVal(0))
                frmA.Left = Compatibility.VB6.TwipsToPixelsX(tmpVal(1))
                MyDoEvents()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Collects TxnID tags for one chunk of transactions that start at r_dteStartDate. It keeps
    ''' only rows whose TimeModified date is on or after r_dteStartModDate. r_dteNextDate returns
    ''' where the next call should start, and 1/2/3456 means there are no more chunks.
    ''' </summary>
    Public Sub GetNextChunkOfTxnIDs(ByVal r_dteStartDate As Object, ByVal r_dteStartModDate As Object, ByRef r_strTxnIDs As String, ByRef r_dteNextDate As Date, ByVal r_strImportWhat As String, ByVal r_dteEndDate As Date)

        Dim intRowsReturned As Integer
        Dim rsData As New DataTable
        Dim intRowCount As Short
        Dim intTxnIDRowIndex As Integer
        Dim intTxnDateRowIndex As Integer
        Dim intTimeModifiedIndex As Integer
        Dim l As Integer
        Dim booContinue As Boolean
        Dim strQBStat As String

        ' 1/2/3455 is only a "not finished" marker. It lets the loop run until the final-chunk
        ' marker is set or at least one ID has been collected, so chunks where every row fails the
        ' filter are skipped.
        r_dteNextDate = CDate("1/2/3455")
        r_strTxnIDs = ""

        Dim strQBEndDate As String = Format(r_dteEndDate, "yyyy-MM-dd")

        Do While Not r_dteNextDate = CDate("1/2/3456") And r_strTxnIDs = ""

            strQBStat = r_strImportWhat & "TxnID"

            intRowsReturned = Get25QBRecs3(strQBStat, "", r_dteStartDate, rsData, g_con_intMaxTxnIDs, "", "1", strQBEndDate, "", "ZZZY", "ZZZY", "")

            ' Cell (0, 0) holds the number of data rows, and the data rows are at indexes 1
            ' through intRowCount.
            intRowCount = GetDTValue(rsData, 0, 0)
            intTxnIDRowIndex = WhatCol3(rsData, "<TxnID>", False)
            intTxnDateRowIndex = WhatCol3(rsData, "<TxnDate>", False)
            intTimeModifiedIndex = WhatCol3(rsData, "<TimeModified>", False)

            ' A full chunk may have been cut off in the middle of a date. In that case the last
            ' row's date becomes the next start, and rows with that date are left for the next
            ' query. If the first and last rows share one date, paging by date cannot move
            ' forward.
            If intRowCount = g_con_intMaxTxnIDs Then
                If GetDTValue(rsData, intTxnDateRowIndex, 1) = GetDTValue(rsData, intTxnDateRowIndex, intRowCount) Then
                    MsgBox("Cannot Load data.  More than " & intRowCount & " invoices with Transaction Date of " & GetDTValue(rsData, intTxnDateRowIndex, 1))
                    CloseQBIForm(Nothing)
                Else
                    r_dteNextDate = GetDTValue(rsData, intTxnDateRowIndex, intRowCount)
                End If
            Else
                '* this is equivalent to saying the while condition will be False after while is done
                r_dteNextDate = CDate("1/2/3456")
            End If

            l = 1
            booContinue = True
            Do While l <= intRowCount And booContinue
                Dim strRefNumber As String = GetDTValue(rsData, "<RefNumber>", l)

                If GetDTValue(rsData, intTimeModifiedIndex, l) <> "" Then
                    ' Only the first 10 characters of TimeModified, the date part, are compared.
                    ' The time of day does not count.
                    If CDate(Left(GetDTValue(rsData, intTimeModifiedIndex, l), 10)) >= CDate(r_dteStartModDate) Then
                        r_strTxnIDs = r_strTxnIDs & "<TxnID>" & GetDTValue(rsData, intTxnIDRowIndex, l) & "</TxnID>"
                    End If
                End If

                l = l + 1
                If l <= intRowCount Then
                    ' The scan stops before the first row whose date equals r_dteNextDate, because
                    ' those rows will come back at the start of the next query. For example, if
                    ' the last row is dated the 5th, the rows up to the last one dated the 4th are
                    ' scanned.
                    booContinue = (GetDTValue(rsData, intTxnDateRowIndex, l) <> r_dteNextDate)
                End If
            Loop

            r_dteStartDate = r_dteNextDate

        Loop

    End Sub

    ''' <summary>
    ''' Returns the length in column 4 of the first usable line of XML\FieldMatch&lt;name&gt;.Txt
    ''' that contains the match string. -9876 means there was no match, and it also stops the read
    ''' loop once a match is found.
    ''' </summary>
    Public Function GetQBFieldLength(ByVal r_strMatchFile As String, ByVal r_strMatchString As String) As Integer

        Dim intFile As Integer
        Dim strInputFileLine As String
        Dim intCol As Integer
        Dim strFileName As String
        Dim strMatch(1, 10) As String
        Const s_MaxCols = 10

        GetQBFieldLength = -9876

        strFileName = g_strThisPath & "XML\FieldMatch" & r_strMatchFile & ".Txt"

        If Dir(strFileName) = "" Then
            MsgBox("Missing " & strFileName & "  Can not continue")
            CloseQBIForm(Nothing)
            Exit Function
        End If

        intFile = FreeFile()
        FileOpen(intFile, strFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Do While Not EOF(intFile) And GetQBFieldLength = -9876
            strInputFileLine = LineInput(intFile)
            ' This skips lines that begin with a space or control character. The match string must
            ' appear after the first character, and case is ignored.
            If Left(strInputFileLine, 1) > " " And InStr(UCase(strInputFileLine), UCase(r_strMatchString)) > 1 Then
                intCol = 1
                MatchLineIntoArray(strMatch, intCol, strInputFileLine)
                GetQBFieldLength = Val(strMatch(1, 4))
            End If
        Loop
        FileClose(intFile)

    End Function

    Public Function GetQBItemTypeText(ByVal v_strItemType As String) As String
        'This function takes an itemtype of the four typs of returns from QB and converts
        'it to what the user sees in Peachtree or QB.

        Dim strItemName As String

        strItemName = ""
        v_strItemType = UCase(Trim(v_strItemType))

        If v_strItemType = "<ITEMINVENTORYRET>" Then
            strItemName = "Inventory"

        ElseIf v_strItemType = "<ITEMSERVICERET>" Then
            strItemName = "Service"

        ElseIf v_strItemType = "<ITEMNONINVENTORYRET>" Then
            strItemName = "Non-Inventory"

        ElseIf v_strItemType = "<ITEMOTHERCHARGERET>" Then
            strItemName = "Other Charge"

        ElseIf v_strItemType = "<ITEMDISCOUNTRET>" Then
            strItemName = "Discount"

        ElseIf v_strItemType = "<ITEMSALESTAXRET>" Then
            strItemName = "Sales Tax"

        Else
            'This should never be executed.
            If Program.g_intAccountingProgram = 0 Then
                ' For accounting program 0, this strips the 5-character prefix "<ITEM" and the
                ' 4-character suffix "RET>". For example, "<ITEMGROUPRET>" gives "GROUP". Program
                ' 1 drops only the angle brackets, and any other program gives "".
                strItemName = Mid(v_strItemType, 6, Len(v_strItemType) - 9)
            ElseIf Program.g_intAccountingProgram = 1 Then
                strItemName = Mid(v_strItemType, 2, Len(v_strItemType) - 2)
            End If
        End If

        GetQBItemTypeText = strItemName

    End Function

    ''' <summary>
    ''' Caps the number of rows shown at QBI_MaxGridRecords. That setting is written as 1000 when it
    ''' is missing. With r_lngDataUbound 1499 and a cap of 1000, the result is 1000 and "(loaded
    ''' 1000 of 1500 records)".
    ''' </summary>
    Public Sub GetRowsNeeded(ByVal r_lngDataUbound As Integer, ByRef r_lngRecords As Integer, ByRef r_strLoadedText As String)
        'Notes:  The minimum number of grid records has to be set to 1 and not 0  as it would then cause
        '        the "Loading 1 of 0 records" (or similar) on the screen.
        Dim lngMaxGridDefault As Integer

        lngMaxGridDefault = GetIniParam("[QBI]", "QBI_MaxGridRecords", -1)
        If lngMaxGridDefault = -1 Then
            WriteIniParam("[QBI]", "QBI_MaxGridRecords", 1000, "")
            lngMaxGridDefault = 1000
        End If

        r_lngRecords = Min(lngMaxGridDefault, r_lngDataUbound + 1)
        r_strLoadedText = "(loaded " & r_lngRecords & " of " & r_lngDataUbound + 1 & " records)"

    End Sub

    ''' <summary>
    ''' Picks the SalesTaxRate or PurchTaxRate column for the VAT code and returns it as a fraction,
    ''' so 20 becomes 0.2. An empty code, a failed query or no matching row gives 0.
    ''' </summary>
    Public Function GetVATPct(ByVal v_blnSales As Boolean, ByVal v_strVATCode As String) As Single

        Dim strSQL As String
        Dim strSaleOrPurch As String
        Dim objData As Object = Nothing
        Dim sngPct As Single

        GetVATPct = 0

        If v_strVATCode > "" Then

            If v_blnSales = True Then
                strSaleOrPurch = "Sales"
            Else
                strSaleOrPurch = "Purch"
            End If

            strSQL = "Select " & strSaleOrPurch & "TaxRate from Lookup_Vat where VATCode = '" & ApostropheConvert(v_strVATCode) & "'"

            If Program.CommonDB.OpenSQL(strSQL, objData) Then

                If IsArray(objData) Then
                    sngPct = Val(objData(0, 0)) / 100
                End If

            End If

        End If

        GetVATPct = sngPct

    End Function

    ''' <summary>
    ''' Chr(160) is a non-breaking space, so each plain space is shown as one that cannot be used as
    ''' a break point.
    ''' </summary>
    Public Function GridDisplay(ByVal v_strTx As String) As String

        GridDisplay = Replace(v_strTx, " ", Chr(160))

    End Function

    ''' <summary>
    ''' Un-highlights row v_intRowUn and highlights row v_intRowHi with the grid's selection colors,
    ''' then returns the highlighted row. It returns -1, and also writes -1 back to v_intRowHi, when
    ''' that row is a fixed row or the grid has one row or fewer. Setting Row and Col moves the
    ''' grid's current cell, which is left on the last column.
    ''' </summary>
    Public Function HighlightGridRow(ByRef grdA As AxMSFlexGridLib.AxMSFlexGrid, ByRef v_intRowUn As Integer, ByRef v_intRowHi As Integer, Optional ByVal v_blnDiffColor As Boolean = False) As Integer

        Dim l As Integer

        If v_intRowUn >= grdA.FixedRows Then
            Dim lngColor As Integer

            ' The And 1 test picks odd rows. When alternating colors are requested, only odd rows
            ' get the configured alternate color, and every other row gets &H80000005.
            If v_blnDiffColor And (v_intRowUn And 1) Then
                lngColor = Val(Program.Sys.Configuration.GridAlternatingColor)
            Else
                lngColor = &H80000005
            End If

            grdA.Row = v_intRowUn
            For l = grdA.FixedCols To grdA.Cols - 1
                grdA.Col = l
                grdA.CellBackColor = ColorTranslator.FromOle(lngColor)
                grdA.CellForeColor = grdA.ForeColor
            Next l
        End If

        If v_intRowHi >= grdA.FixedRows And grdA.Rows > 1 Then
            grdA.Row = v_intRowHi
            For l = grdA.FixedCols To grdA.Cols - 1
                grdA.Col = l
                grdA.CellBackColor = grdA.BackColorSel
                grdA.CellForeColor = grdA.ForeColorSel
            Next l
        Else
            v_intRowHi = -1
        End If

        HighlightGridRow = v_intRowHi

    End Function

    ''' <summary>
    ''' Builds a string from the first letter of each word returned by NextWord. The loop depends on
    ''' NextWord shortening r_strTx until it is empty.
    ''' </summary>
    Public Function InitialsOf(r_strTx As String) As String

        Dim strWord As String

        InitialsOf = ""

        r_strTx = Trim(r_strTx)

        Do While Len(r_strTx)

            strWord = NextWord(r_strTx, " ")
            InitialsOf = InitialsOf & Left(strWord, 1)

        Loop

    End Function

    Public Function LimitToList(ByRef r_cboA As VBP_Controls.ctlComboBox) As Boolean

        ' This function will check the combo box value against the list.  If it does not match,
        ' then the value is fully erased and the focus is put back onto the control.

        LimitToList = True

        ' Empty text passes. A typed value also fails when an item is selected but the text
        ' differs from that item's value column.
        If r_cboA.Text() <> "" Then
            If r_cboA.ListIndex = -1 Then
                r_cboA.Text() = ""
                r_cboA.Focus()
                LimitToList = False
            Else
                If r_cboA.Text <> r_cboA.ColText(r_cboA.ValueCol) Then
                    r_cboA.Text() = ""
                    r_cboA.Focus()
                    LimitToList = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds one combo item per query row, with the columns joined by ColDelim. The columns at
    ''' v_intEncryptNameAt and the one after it are decrypted and joined by a space into a single
    ''' column. The default of -99 matches no column index. An item whose first column equals
    ''' v_strCurVal is selected, and a later match replaces an earlier one.
    ''' </summary>
    Public Sub LoadComboFromSQL(ByVal r_cbo As VBP_Controls.ctlComboBox, ByVal v_strSQL As String, Optional ByVal v_strCurVal As String = "", Optional ByVal v_intEncryptNameAt As Integer = -99, Optional ByVal v_blnNoClear As Boolean = False)

        Dim objData As Object = Nothing
        Dim strItem As String
        Dim l, c, h As Integer

        With r_cbo

            If Not v_blnNoClear Then
                ' With v_blnNoClear set, the new rows are appended after the existing items.
                .Clear()
            End If

            If Program.CommonDB.OpenSQL(v_strSQL, objData) Then
                If IsArray(objData) Then
                    c = UBound(objData, 1)

                    For h = 0 To UBound(objData)

                        strItem = ""

                        For l = 0 To UBound(objData, 2)
                            If l = v_intEncryptNameAt Then
                                strItem = strItem & xx_uncrypt(objData(h, l)) & " "
                            ElseIf l = v_intEncryptNameAt + 1 Then
                                strItem = strItem & xx_uncrypt(objData(h, l)) & .ColDelim
                            Else
                                strItem = strItem & objData(h, l) & .ColDelim
                            End If
                        Next l

                        If Len(strItem) > 0 Then
                            ' This drops the last character, the trailing ColDelim.
                            strItem = Left(strItem, Len(strItem) - 1)
                        End If

                        .AddItem(strItem)

                        If Len(v_strCurVal) > 0 Then
                            If Trim(v_strCurVal) = Trim(objData(h, 0)) Then
                                .ListIndex = .ListCount - 1
                            End If
                        End If

                    Next h
                End If
            End If
        End With

        ' Column widths are set after all items have been added.
        SetColwidths(r_cbo)

    End Sub

End Module
