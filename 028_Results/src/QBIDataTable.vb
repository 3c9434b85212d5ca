' Moves query results into DataTables. A request file plus a parameter array is loaded, sent
' through ProcessXmlRequest, and the shared g_strXmlResponse string is edited in place.
' ParseXMLQuery3 then walks that response line by line, turning each record into a row and each
' nested tag path into a column name. StoreInDT and WhatCol3 find or create columns and grow rows
' on demand, and GetDTValue reads values back by tag or ordinal. Row 0 holds a count or status
' marker, and the last data row carries "*LAST*", so callers read results only after a parse has
' run.
Option Strict Off
Option Explicit On

Imports Legacy.CommonDBLayer
Imports Microsoft.VisualBasic.Compatibility

Module QBIDataTable
    ' holds solely DataTable and XMl conversion functions
    Dim globalvarwhatcol As Integer

    ''' <summary>
    ''' Stores a value by tag. It tries an exact column name first, then a case-insensitive
    ''' substring match through WhatCol3 (which never adds), and finally adds a column named after
    ''' the tag. With o_blnExactMatch set and no exact column, nothing is stored. The result is set
    ''' to True at the start and not changed afterwards. The chosen ordinal is left in the
    ''' module-level globalvarwhatcol.
    ''' </summary>
    Public Function StoreInDT(ByVal r_intOutRow As Integer, ByVal v_strTag As String, ByVal v_strVlu As Object, ByRef r_tblA As DataTable, Optional ByVal o_blnExactMatch As Boolean = False) As Boolean
        StoreInDT = True
        ' 100:
        Dim l_blnGiveNewErrorMessage As Boolean
        If r_tblA.Columns.Contains(v_strTag) Then
            globalvarwhatcol = r_tblA.Columns(v_strTag).Ordinal
        Else
            l_blnGiveNewErrorMessage = True
            globalvarwhatcol = -1
        End If
        ' l_blnGiveNewErrorMessage is only set when no exact column exists, so the fuzzy lookup
        ' and column creation are skipped for exact-match callers.
        If l_blnGiveNewErrorMessage And Not o_blnExactMatch Then
            '200:
            globalvarwhatcol = WhatCol3(r_tblA, v_strTag, True)
            '300:
            If globalvarwhatcol < 0 Then
                '400:
                r_tblA.Columns.Add(New DataColumn(v_strTag))
                '500:
                globalvarwhatcol = r_tblA.Columns(v_strTag).Ordinal
            End If
        End If
        ' Appends blank rows until the index exists, so storing into row 3 of an empty table first
        ' adds 4 rows.
        While r_tblA.Rows.Count <= r_intOutRow
            '700:
            r_tblA.Rows.Add() 'Tag 2 barcode
        End While
        '800:
        If globalvarwhatcol >= 0 Then r_tblA.Rows(r_intOutRow).Item(globalvarwhatcol) = v_strVlu
        Exit Function
L0:
        l_blnGiveNewErrorMessage = True
        globalvarwhatcol = -1
        Resume Next
L1:
        MsgBox("Please report problem with StoreDT: " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Stores by column ordinal instead of tag and never creates columns. Errors such as an
    ''' out-of-range ordinal raise a message unless g_blnDoingAll is set, and the function still
    ''' returns True.
    ''' </summary>
    Public Function StoreInDT(ByVal r_intOutRow As Integer, ByVal v_intColumn As Integer, ByRef v_strVlu As String, ByRef r_tblA As DataTable) As Boolean
        StoreInDT = True

        While r_tblA.Rows.Count <= r_intOutRow
            r_tblA.Rows.Add() 'Tag 2 barcode
        End While
        ' The handler is enabled only after rows are grown, so only the assignment itself is
        ' guarded.
        On Error GoTo L0
        r_tblA.Rows(r_intOutRow).Item(v_intColumn) = v_strVlu
        On Error GoTo 0
        Exit Function
L0:
        If Not g_blnDoingAll Then MsgBox("unexptected error in StoreInDT #2: " + Err.Description)
    End Function

    ''' <summary>
    ''' Fills parameter slots (1..9, 1) for the request template; the other cells stay empty. It
    ''' resets r_tblA before the request. On success it parses into r_tblA and returns 0, the
    ''' unassigned Short default. It returns -1 when ProcessXmlRequest fails.
    ''' </summary>
    Public Function Get25QBRecs3(ByVal r_strImportWhat As String, ByVal r_strStartAt As String, ByVal r_dteModifiedSince As Date, ByRef r_tblA As DataTable, ByVal r_intMax As Short, Optional ByVal r_strNewRowTag As String = "", Optional ByVal r_strParam5 As String = "", Optional ByVal r_strParam6 As String = "", Optional ByVal r_strRemoveTag As String = "", Optional ByVal v_strParam4 As String = "ZZZY", Optional ByVal v_strParam8 As String = "ZZZY", Optional ByVal v_strParam9 As String = "") As Short
        Dim l_zzstrParams(9, 1) As String '10/06: was 8
        Dim l_strXMlFile As String = ""
        Dim l_intSearch As Integer
        Dim l_strEndRemove As String = ""
        l_zzstrParams(1, 1) = CStr(r_intMax) & ""
        l_zzstrParams(2, 1) = VB6.Format(r_dteModifiedSince, "yyyy-mm-dd")
        l_zzstrParams(3, 1) = r_strStartAt
        l_zzstrParams(4, 1) = v_strParam4
        l_zzstrParams(5, 1) = r_strParam5
        l_zzstrParams(6, 1) = r_strParam6
        ' Val then "#.0" keeps one decimal place, so "13" becomes "13.0".
        l_zzstrParams(7, 1) = Format(Val(g_strMaxXMLVersion), "#.0") ' 4/24/2014 previously #.0#
        l_zzstrParams(8, 1) = v_strParam8
        l_zzstrParams(9, 1) = v_strParam9

        r_tblA.Reset()
        l_strXMlFile = g_strThisPath & GetAci("XMLPath") & r_strImportWhat
        ' A bare name gets the query suffix: "Customer" loads "...CustomerQry.txt", while a name
        ' containing a dot is used as given.
        If InStr(r_strImportWhat, ".") = 0 Then l_strXMlFile = l_strXMlFile & "Qry.txt"
        LogMe("Loading 25 QB Records from " & l_strXMlFile & " on", 6)
        LoadFileIntoRequest(l_strXMlFile, l_zzstrParams)
        '~~> Strip out tags with no values
        RemoveXmlNullValues() ' noticed 11/24/2014 billing validation was different, probably due to a QuickBooks upgrade on their server

        If ProcessXmlRequest() Then
            ' A leading "**" disables removal. Otherwise the open tag is dropped, trailing line
            ' feed first so no blank line is left. The close tag is then built from it, so "<Foo>"
            ' also removes "</Foo>".
            If Len(r_strRemoveTag) <> 0 Then
                If Left(r_strRemoveTag, 2) <> "**" Then
                    g_strXmlResponse = Replace(g_strXmlResponse, r_strRemoveTag & vbLf, "")
                    g_strXmlResponse = Replace(g_strXmlResponse, r_strRemoveTag, "")
                    r_strRemoveTag = "</" & Mid(r_strRemoveTag, 2)
                    g_strXmlResponse = Replace(g_strXmlResponse, r_strRemoveTag & vbLf, "")
                    g_strXmlResponse = Replace(g_strXmlResponse, r_strRemoveTag, "")
                    l_intSearch = InStr(g_strXmlResponse, r_strRemoveTag)
                    l_strEndRemove = "</" & Mid(r_strRemoveTag, 2)
                    ' Each block from the "<TxnLineID>" preceding a "FullName>Reimb Group<" match
                    ' through "</TotalAmount>" is cut out. The +15 skips the 14-character close
                    ' tag and one following character.
                    l_intSearch = InStr(g_strXmlResponse, "FullName>Reimb Group<")
                    Do While l_intSearch > 0
                        Dim l_intEndLoop As Integer = InStr(l_intSearch, g_strXmlResponse, "</TotalAmount>") + 15
                        l_intSearch = InStrRev(g_strXmlResponse, "<TxnLineID>", l_intSearch)
                        g_strXmlResponse = Left(g_strXmlResponse, l_intSearch - 1) & Mid(g_strXmlResponse, l_intEndLoop)
                        l_intSearch = InStr(g_strXmlResponse, "FullName>Reimb Group<")
                    Loop
                End If
            End If
            ' For UK configurations the placeholder postal codes are emptied before parsing.
            If Program.Sys.Configuration.Country = "UK" Then
                g_strXmlResponse = Replace(g_strXmlResponse, "<PostalCode>0000</PostalCode>", "<PostalCode></PostalCode>")
                g_strXmlResponse = Replace(g_strXmlResponse, "<PostalCode>A0A0A0</PostalCode>", "<PostalCode></PostalCode>")
            End If
            ParseXMLQuery3(r_tblA, r_strNewRowTag)
        Else
            Get25QBRecs3 = -1
        End If
    End Function

    ''' <summary>
    ''' Looks up the column by tag substring through WhatCol3 with adding disabled, so a missing tag
    ''' returns "" and leaves the table unchanged. A bad row index is swallowed by L1, which leaves
    ''' "" as the result.
    ''' </summary>
    Public Function GetDTValue(ByRef r_tblA As DataTable, ByVal v_strTag As String, ByVal v_intRow As Integer) As String
        GetDTValue = ""
        On Error GoTo L0
        Dim l_intCol As Integer = WhatCol3(r_tblA, v_strTag, True)
        If l_intCol >= 0 Then
            On Error GoTo L1
            GetDTValue = r_tblA.Rows(v_intRow).Item(l_intCol).ToString
            On Error GoTo L0
        Else
            GetDTValue = ""
        End If
        On Error GoTo 0
        Exit Function
L0:
        MsgBox("error in GetDTV: " & Err.Description & " [" & v_strTag & "] " & v_intRow)
        Resume Next
L1:
        Resume Next
    End Function

    ''' <summary>
    ''' Skips the tag search when the ordinal is already known. A negative ordinal gives "", and any
    ''' error is resumed without a message.
    ''' </summary>
    Public Function GetDTValue(ByRef r_tblA As DataTable, ByVal v_intCol As Integer, ByVal v_intRow As Integer) As String
        ' if we already know the data column, don't even need the tag
        On Error GoTo L0
        If v_intCol >= 0 Then
            GetDTValue = r_tblA.Rows(v_intRow).Item(v_intCol).ToString
        Else
            GetDTValue = ""
        End If
        On Error GoTo 0
        Exit Function
L0:
        Resume Next
    End Function


    ''' <summary>
    ''' Like Get25QBRecs3, but the caller supplies the full parameter array and file name, and no
    ''' "Qry.txt" suffix is added. With v_blnNoParse the table is left untouched and the edited
    ''' response stays in g_strXmlResponse for the caller. Returns the success of ProcessXmlRequest.
    ''' </summary>
    Public Function GetQBInfo3(ByVal r_strXMLFile As Object, ByRef r_strParams(,) As String, ByRef r_tblA As DataTable, Optional ByVal v_blnNoParse As Boolean = False) As Boolean
        r_strXMLFile = g_strThisPath & GetAci("XMLPath") & r_strXMLFile
        LoadFileIntoRequest((CStr(r_strXMLFile)), r_strParams)
        RemoveXmlNullValues() ' noticed 11/24/2014 billing validation was different, probably due to a QuickBooks upgrade on their server
        If ProcessXmlRequest() Then
            If v_blnNoParse Then
            Else
                ParseXMLQuery3(r_tblA)
            End If
            GetQBInfo3 = True
        Else
            GetQBInfo3 = False
        End If
    End Function

    'code to read from a file into g_strXMLResponse
    Public Sub TestReadXMLFromFile()
        ' Reads a whole file into g_strXmlResponse. The Space buffer sized by LOF makes FileGet
        ' fill exactly the file length. File number 6 is fixed rather than taken from FreeFile.
        FileOpen(6, "C:\Killme97.txt", OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        g_strXmlResponse = Space(LOF(6))
        FileGet(6, g_strXmlResponse)
        FileClose(6)

    End Sub

    ''' <summary>
    ''' Left(..., 10) keeps only the date part of each timestamp before short-date formatting. The
    ''' result reads as "&lt;modified&gt; created &lt;created&gt;".
    ''' </summary>
    Function ModifiedDate(ByRef r_tblA As DataTable, ByRef r_intRow As Integer) As String
        Dim l_strDateTime As String = GetDTValue(r_tblA, "<TimeCreated>", r_intRow)
        l_strDateTime = VB6.Format(Left(l_strDateTime, 10), "Short Date")
        Dim l_strPicture As String = l_strDateTime
        l_strDateTime = GetDTValue(r_tblA, "<TimeModified>", r_intRow)
        ModifiedDate = VB6.Format(Left(l_strDateTime, 10), "Short Date") & " created " & VB6.Format(Left(l_strPicture, 10), "Short Date")
    End Function

    ''' <summary>
    ''' Rebuilds r_tblA from g_strXmlResponse. Each record becomes a row starting at 1, and each
    ''' leaf tag becomes a column named by its enclosing open-tag path plus the tag. Nesting is
    ''' tracked by a depth counter and the l_arrLastTag stack. r_strStartNewRowTag moves later
    ''' values to the next row, and l_blnConstCont skips request-ID and warning scanning.
    ''' </summary>
    Public Function ParseXMLQuery3(ByRef r_tblA As DataTable, Optional ByRef r_strStartNewRowTag As String = "", Optional ByVal v_blnConstCont As Boolean = False) As Boolean
        On Error GoTo L0 'today we trust no one
        Dim l_strTagNow2 As String = ""
        Dim l_strTagNow As String
        Dim l_strBuild As String = ""
        Dim l_strTmp As String
        Dim l_strCurrentLine As String = ""
        Dim l_intStr As Integer
        Dim l_strSubTag As String = ""
        Dim l_arrLastTag(10) As String
        Dim l_intCtr2 As Short
        Dim l_blnWarn As Boolean
        Dim l_intOutRow As Short
        Dim l_blnGetNextLine As Boolean
        Dim l_strTmpRecvd As String
        Dim l_intKey As Short
        Dim l_strComboName As String = ""
        Dim l_strUp2Bar As String
        Dim l_intOurRow As Integer
        Dim l_strValue As String
        Dim l_strTagName As String
        Dim l_intListCtr1 As Integer
        Dim l_strList2 As String
        LogMe("Parse start on", 1)
        ' Row 0 is reserved: its "Count" cell starts at 0 and later receives the record count or a
        ' status value.
        r_tblA.Reset()
        r_tblA.Columns.Add(New DataColumn("Count"))
        r_tblA.Rows.Add() ' set consistent base record to 0
        r_tblA.Rows(0).Item(0) = 0
        Dim l_strNewRowOK As String
        Dim l_blnConstCont As Boolean
        ' Continuous mode applies when the caller asks for it or the response starts with "<feed
        ' ", "<entry" or "<ShareFileResponse>". The comparison binds before Or.
        l_blnConstCont = v_blnConstCont = True Or (Left(g_strXmlResponse, 6) = "<feed " Or Left(g_strXmlResponse, 6) = "<entry" Or Left(g_strXmlResponse, 19) = "<ShareFileResponse>")
        ParseXMLQuery3 = False ' has to be easier way
        ' The whole parse repeats from a fresh copy only when a pass leaves the result False.
        While Not ParseXMLQuery3
            ' The new-row marker is statusCode="0" normally, or "xmlns=" when
            ' g_intAccountingProgram is 1.
            l_strNewRowOK = "statusCode=" & Chr(34) & "0" & Chr(34)
            ' 8/07 2.0 changes for previous release - keep for now
            If Program.g_intAccountingProgram = 1 Then l_strNewRowOK = "xmlns="
            ' All later NextLine calls work on this copy, and its remaining length is what ends
            ' the loops.
            l_strTmp = g_strXmlResponse ' sometimes g_strXMLResponse clears. need a copy
            ParseXMLQuery3 = True

            If l_strTmp = "*No response from QB*" Then l_strTmp = ""
            Dim l_strReqID As String = IIf(Program.g_intAccountingProgram = 1, "tuitResponse ", "requestID")
            ' Skips ahead until a line contains the request-ID marker beyond its first character,
            ' unless in continuous mode.
            While Len(l_strTmp) And (InStr(l_strCurrentLine, l_strReqID) < 2) And Not l_blnConstCont And (l_strTmp <> "</IntuitResponse>")
                ' This loop waits for the QUERY response anyway
                l_strCurrentLine = NextLine(l_strTmp, "", "")
            End While

            ' A QueryResponse header changes the row marker to "maxResults".
            If Left(l_strTmp, 16) = "  <QueryResponse" Then
                l_strCurrentLine = NextLine(l_strTmp, "", "")
                l_strNewRowOK = "maxResults"
            End If
            ' An empty response, an end tag or a Fault puts "*LAST*BADS" in row 0 of a "BADS"
            ' column and returns True.
            If Len(l_strTmp) = 0 Or l_strTmp = "</IntuitResponse>" Or Left(l_strTmp, 14) = "  <Fault type=" Then
                StoreInDT(0, "BADS", "*LAST*BADS", r_tblA)
                Exit Function
            End If
            ' another no-value response
            If l_strCurrentLine = "<QueryResponse />" Then
                ' An empty QueryResponse is flagged by "-111" in row 0, column 0.
                StoreInDT(0, 0, "-111", r_tblA)
                Exit Function
            End If
            Dim l_blnWarn2 As String
            l_blnWarn2 = ""
            ' WarnOrError3 consumes lines until the row marker appears or it reports "Warn". Its
            ' Boolean result is kept for the final "*LAST*BADS" flag.
            While InStr(l_strCurrentLine, l_strNewRowOK) = 0 And Len(l_strTmp) > 0 And l_blnWarn2 <> "Warn" And Not l_blnConstCont
                l_blnWarn = WarnOrError3(l_strTmp, l_strCurrentLine, r_tblA, l_intOutRow, l_blnWarn2)
            End While
            If Len(l_strTmp) = 0 Then
                l_intOutRow = l_intOutRow - 1
                l_intOutRow = l_intOutRow + 1
            End If
            ' The record tag keeps only the part before the first space, plus ">". For example
            ' "<InvoiceRet a=...>" becomes "<InvoiceRet>", so it matches plain close or repeat
            ' tags.
            If l_blnWarn2 = "Warn" Then
                l_strTagNow = GetNextXMLTag(l_strCurrentLine)
            Else
                l_strTagNow = GetNextXMLTag(l_strTmp)
                l_intStr = InStr(l_strTagNow, " ")
                If l_intStr > 0 Then l_strTagNow = Left(l_strTagNow, l_intStr - 1) & ">"
            End If
            l_blnGetNextLine = True
            If Left(l_strTmp, 8) = "</QBXML>" Then l_strTmp = ""
            '~~> No more XML has been returned.
            While (Len(l_strTmp) <> 0)
                l_intOutRow = l_intOutRow + 1
                ' l_intOurRow remembers the record's first row, so zx data-extension values stay
                ' there even after r_strStartNewRowTag has advanced l_intOutRow.
                l_intOurRow = l_intOutRow
                l_intCtr2 = 0
                l_strSubTag = ""
                If Not StoreInDT(l_intOutRow, l_strSubTag & "<StartRowTag>", l_strTagNow, r_tblA) Then
                    l_strTmp = ""
                    ParseXMLQuery3 = False
                    l_intCtr2 = -1
                    l_intOutRow = 0
                End If
                ' Runs until a close tag takes the depth counter below zero. l_intKey is reset
                ' each time because it is reused as a loop variable below.
                While (l_intCtr2 >= 0)
                    l_intKey = 0 ' required to hard set or elses persists 10/06
                    ' l_strTmpRecvd only records a stage marker that the error message shows.
                    l_strTmpRecvd = "AAA " & Left(l_strTmp, 25)
                    l_strCurrentLine = NextLine(l_strTmp, "", l_strSubTag)
                    ' A bare self-closed tag with no attributes carries no value, so the next line
                    ' is read in its place.
                    If Left(l_strCurrentLine, 1) = "<" AndAlso Right(l_strCurrentLine, 3) = " />" AndAlso InStr(l_strCurrentLine, ">") = Len(l_strCurrentLine) AndAlso InStr(l_strCurrentLine, "=") = 0 Then
                        If fnDMATesting() And l_strCurrentLine <> "<ItemInventoryAssemblyLine />" And Program.g_intAccountingProgram = 0 Then MsgBox("Unknown strange XML Line: " & l_strCurrentLine) ' 2.0 uses <ItemInventoryAssemblyLine /> tag at beginning
                        l_strCurrentLine = NextLine(l_strTmp, "", "")
                    End If
                    ' A data extension is rewritten as one leaf line: name "Color" and value "Red"
                    ' become "<zxColor>Red</zxColor>". DataExtRet has an extra line before the
                    ' name and before the value, which is skipped.
                    If InStr(l_strCurrentLine, "<DataExtRet>") > 0 Or InStr(l_strCurrentLine, "<AdditionalContactRef>") > 0 Then
                        ' Data Extension handling
                        Dim l_blnFullUsageDataExt As Boolean
                        l_blnFullUsageDataExt = InStr(l_strCurrentLine, "<DataExtRet>") > 0
                        If l_blnFullUsageDataExt Then l_strCurrentLine = NextLine(l_strTmp, "", "")
                        l_strCurrentLine = NextLine(l_strTmp, "", "")
                        l_strTagName = GetXMLValue2(Mid(l_strCurrentLine, InStr(l_strCurrentLine, ">") + 1))
                        If l_blnFullUsageDataExt Then l_strCurrentLine = NextLine(l_strTmp, "", "")
                        l_strCurrentLine = NextLine(l_strTmp, "", "")
                        l_strValue = GetXMLValue2(Mid(l_strCurrentLine, InStr(l_strCurrentLine, ">") + 1))
                        l_strCurrentLine = NextLine(l_strTmp, "", "") 'toss away </DataExtRet> or </AdditionalContactRef>
                        l_strCurrentLine = "<zx" & l_strTagName & ">" & l_strValue & "</zx" & l_strTagName & ">"
                    End If
                    ' A close tag pops one level, and the column prefix is rebuilt from the
                    ' remaining stack entries.
                    If Left(l_strCurrentLine, 2) = "</" Then
                        l_intCtr2 = l_intCtr2 - 1
                        l_strSubTag = ""
                        For l_intKey = 1 To l_intCtr2
                            l_strSubTag = l_strSubTag & l_arrLastTag(l_intKey)
                        Next
                    Else
                        ' An open-only line pushes its tag, so "<BillAddress>" then
                        ' "<Addr1>x</Addr1>" stores x under "<BillAddress><Addr1>". l_arrLastTag
                        ' allows depth up to 10.
                        If InStr(l_strCurrentLine, "</") = 0 AndAlso InStr(l_strCurrentLine, " />") = 0 AndAlso Len(l_strCurrentLine) > 0 Then
                            l_intCtr2 = l_intCtr2 + 1
                            l_arrLastTag(l_intCtr2) = JustTag(l_strCurrentLine)
                            l_strSubTag = l_strSubTag & JustTag(l_strCurrentLine)
                            If l_strTagNow2 = l_strTagNow Then
                                l_strTagNow2 = ""
                            End If
                            l_strTagNow2 = ""
                        Else
                            Dim l_blnAlreadyGotLine As Boolean
                            ' For a leaf line, when g_intAccountingProgram is nonzero, attributes
                            ' are split off into l_strComboName; `<Amount currency="USD">` gives
                            ' tag "<Amount>".
                            If Left(l_strCurrentLine, 1) = "<" Then
                                l_strTagNow2 = GetNextXMLTag(l_strCurrentLine)
                                l_blnAlreadyGotLine = False
                                If Program.g_intAccountingProgram Then
                                    If InStr(l_strTagNow2, " ") > 1 Then
                                        Dim l_intSpace As Integer
                                        l_intSpace = InStr(l_strTagNow2, " ")
                                        l_strComboName = Trim(Mid(l_strTagNow2, l_intSpace + 1, Len(l_strTagNow2) - l_intSpace - 1))
                                        l_strTagNow2 = Left(l_strTagNow2, l_intSpace - 1) & ">"
                                    End If
                                End If

                            Else
                                ' A line not starting with "<" reuses the previous tag name, and
                                ' after storing it pops one level as if it closed that tag.
                                l_blnAlreadyGotLine = True
                            End If
                            l_strValue = GetXMLValue2(l_strCurrentLine)
                            ' watch tag used to indicate to bump a record before calculation
                            If Len(r_strStartNewRowTag) <> 0 Then
                                ' When the path plus tag contains r_strStartNewRowTag, the row
                                ' advances before storing, so repeated blocks land on successive
                                ' rows.
                                If InStr(l_strSubTag & l_strTagNow2, r_strStartNewRowTag) Then l_intOutRow = l_intOutRow + 1
                            End If
                            l_strTmpRecvd = "DDB"
                            Dim l_blnGetLineInfoAgain As Boolean
                            ' A top-level "<TxnLineID>" is stored with exact matching, so it is
                            ' dropped when no such column exists yet.
                            l_blnGetLineInfoAgain = l_strTagNow2 = "<TxnLineID>" And l_strSubTag = ""
                            ' For repeated nested blocks, an occurrence number is put after the
                            ' first path tag until the column is missing or empty in this row. A
                            ' second "<Item><Name>" goes to "<Item2><Name>", and the renamed path
                            ' stays in use for the following leaves.
                            If l_blnConstCont Or Program.g_intAccountingProgram = 1 Then
                                If Len(l_strSubTag) > 0 Then  'weird line
                                    ' added for email gallery row removal
                                    ' added for multiple archives activity distributed
                                    Dim l_blnKeepLooking As Boolean = True
                                    Dim l_intOccur As Integer = 1
                                    Dim l_strStartCombine As String = l_strSubTag
                                    Dim l_intPos As Integer = InStr(l_strSubTag, ">")
                                    While l_blnKeepLooking
                                        ' Change the messiest code into the morbidly obese
                                        l_blnKeepLooking = False  'change it if we should keep looking
                                        On Error Resume Next
                                        ' Have we already defined this tag - does it exist in this row?
                                        If r_tblA.Rows.Count - 1 >= l_intOutRow Then
                                            If r_tblA.Columns.Contains(l_strStartCombine & l_strTagNow2) Then
                                                l_blnKeepLooking = NullB(r_tblA.Rows(l_intOutRow)(l_strStartCombine & l_strTagNow2)) <> ""
                                            End If
                                        End If
                                        On Error GoTo L0
                                        If l_blnKeepLooking Then
                                            l_intOccur = l_intOccur + 1
                                            l_strStartCombine = Left(l_strSubTag, l_intPos - 1) & Trim(CStr(l_intOccur)) & Mid(l_strSubTag, l_intPos)
                                        End If
                                    End While
                                    l_strSubTag = l_strStartCombine
                                End If
                            End If
                            ' zx data-extension values go to the record's first row; everything
                            ' else goes to the current row.
                            If Not StoreInDT(IIf(Left(l_strTagNow2, 3) <> "<zx", l_intOutRow, l_intOurRow), l_strSubTag & l_strTagNow2, RTrim(l_strValue), r_tblA, l_blnGetLineInfoAgain) Then
                                l_strTmp = ""
                                ParseXMLQuery3 = False
                                l_intCtr2 = -1
                                l_intOutRow = 0
                            End If
                            ' Each name="value" attribute becomes its own column. For
                            ' currency="USD", "=" is at 9, the value starts at 11 and the closing
                            ' quote is at 14, so "USD" is stored under path+tag+"<currency>".
                            l_intStr = InStr(l_strComboName, "=")
                            While l_intStr > 1
                                l_strUp2Bar = "<" & Left(l_strComboName, l_intStr - 1) & ">"
                                l_intStr = l_intStr + 2
                                l_intListCtr1 = InStr(l_intStr, l_strComboName, Chr(34))
                                l_strList2 = Mid(l_strComboName, l_intStr, l_intListCtr1 - l_intStr)
                                StoreInDT(l_intOutRow, l_strSubTag & l_strTagNow2 & l_strUp2Bar, l_strList2, r_tblA)
                                l_strComboName = Trim(Mid(l_strComboName, l_intListCtr1 + 1))
                                l_intStr = InStr(l_strComboName, "=")
                            End While
                            l_strTmpRecvd = "DDC"
                            If l_blnAlreadyGotLine Then
                                l_intCtr2 = l_intCtr2 - 1
                                l_strSubTag = ""
                                For l_intKey = 1 To l_intCtr2
                                    l_strSubTag = l_strSubTag & l_arrLastTag(l_intKey)
                                Next
                            End If
                        End If
                    End If
                End While
                l_strTmpRecvd = "HAA"
                ' After a record, the next line is read. "</QueryResponse>" or "</IntuitResponse>"
                ' ends the input.
                If ParseXMLQuery3 Then
                    If Left(l_strTmp, 17) <> "</IntuitResponse>" Then
                        l_strTagNow2 = NextLine(l_strTmp, "", "")
                        If l_strTagNow2 = "</QueryResponse>" Then l_strTmp = ""
                    Else
                        l_strTmp = ""
                    End If
                End If
                ' 3 levels down below required for multilevel orders
                l_strTmpRecvd = "HAB"
                l_strTmpRecvd = "HBA"
                ' Lines are skipped until the record tag returns. A related tag becomes the new
                ' record tag when its first or last five characters match, so "<CustomerRet>" and
                ' "<VendorRet>" (both ending "rRet>") keep the loop going. Request-ID lines
                ' without the row marker go back through WarnOrError3.
                While l_strTagNow2 <> l_strTagNow And Len(l_strTmp) > 0
                    Dim l_blnGetNextBit As Boolean = False 'Added to correspond to code in FenmedorV2
                    If InStr(l_strTagNow2, "requestID") > 2 And InStr(l_strTagNow2, l_strNewRowOK) = 0 Then
                        l_blnWarn = l_blnWarn Or WarnOrError3(l_strTmp, l_strTagNow2, r_tblA, l_intOutRow, l_blnWarn2)
                        l_blnGetNextBit = True
                    Else
                        If InStr(l_strTagNow2, "requestID") > 0 Then
                            ' A request-ID line with the row marker clears the record tag, so the
                            ' next line read becomes the record tag.
                            l_strTagNow = ""
                            ' added the rest of end conditions here
                        ElseIf Left(l_strTagNow2, 5) = Left(l_strTagNow, 5) Or Right(l_strTagNow2, 5) = Right(l_strTagNow, 5) Then
                            l_strTagNow = l_strTagNow2
                            l_blnGetNextBit = True
                        End If
                    End If
                    If Not l_blnGetNextBit Then l_strTagNow2 = NextLine(l_strTmp, "", "")
                    If l_strTagNow = "" Then l_strTagNow = l_strTagNow2
                End While
            End While
            l_strTmpRecvd = "WBA"
            ' Three records end with row 3 marked "*LAST*" (or "*LAST*BADS" after warnings) and
            ' row 0 holding "3".
            If l_intOutRow > 0 Then
                StoreInDT(l_intOutRow, 0, "*LAST*", r_tblA)
                If l_blnWarn Then StoreInDT(l_intOutRow, 0, "*LAST*BADS", r_tblA)
                StoreInDT(0, 0, CStr(l_intOutRow), r_tblA)
            ElseIf ParseXMLQuery3 Then
                ' With no rows, a second column is ensured and row 0 gets "1" and "*LAST*BADS". A
                ' "did not find a matching object" reply turns the count into "0".
                If r_tblA.Columns.Count = 1 Then
                    r_tblA.Columns.Add("Laster")
                End If
                StoreInDT(0, 0, "1", r_tblA)
                StoreInDT(0, 1, "*LAST*BADS", r_tblA) ' changed to BADS
                ' added for zero record customer download with "<MaxReturned>1</MaxReturned>"
                If InStr(g_strXmlResponse, "did not find a matching object") > 0 Then StoreInDT(0, 0, "0", r_tblA)
            End If
        End While
        LogMe("Parse End on", 1)
        Exit Function
L0:
        ' On error the message shows the stage marker and row. Cancel writes the raw response to
        ' dbg.txt, starting a new line at each "|<", and then closes the form. The function then
        ' returns whatever result it had.
        If MsgBox("Unexpected Error in Parse: " & ErrorToString() & " " & Erl() & " " & l_strTmpRecvd & " - " & l_intOutRow, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Dim l_intFileHand As Short = FreeFile()
            FileOpen(l_intFileHand, Program.Sys.Configuration.DataDirectory & "dbg.txt", OpenMode.Output)
            Dim l_strDbg As String = g_strXmlResponse
            While Len(l_strDbg)
                l_intStr = InStr(l_strDbg & "|<", "|<")
                PrintLine(l_intFileHand, Left(l_strDbg, l_intStr))
                l_strDbg = Mid(l_strDbg, l_intStr + 1)
            End While
            FileClose()
            CloseQBIForm(Nothing)
        End If
    End Function

    ' added this to save some coding confusion
    Public Function WhatCol3(ByRef r_tblA As DataTable, ByVal r_strTag As String, Optional ByRef v_blnNoAdd As Boolean = False) As Integer
        ' does NOT give WFT warning since XMLMap was not present in history for this code, therefore none to drop from
        ' new syntax for better speed
        Dim l_intRow As Short = 0
        Dim l_strListDummy As String = ""
        On Error GoTo L0
        ' -99 marks "not found"; callers only test for a negative value.
        WhatCol3 = -99
        Dim l_intI As Integer
        For l_intI = 0 To r_tblA.Columns.Count - 1
            ' This is a case-insensitive substring match, and the first matching column by ordinal
            ' wins. The "|" prefix lets a tag starting with "|" anchor at the start, so "|<Name>"
            ' matches "<Name>" but not "<ParentRef><Name>". l_intRow stays 0, so the row-value
            ' check is not applied.
            If InStr("|" & r_tblA.Columns(l_intI).ColumnName, r_strTag, CompareMethod.Text) > 0 Then
                If l_intRow > 0 Then
                    If r_tblA.Rows(l_intRow)(l_intI).ToString <> "" Then
                        WhatCol3 = l_intI
                        Exit For
                    End If
                Else
                    WhatCol3 = l_intI
                    Exit For
                End If
            End If
        Next l_intI
        ' Unless adding is suppressed, a missing tag becomes a new column, and its ordinal is
        ' returned.
        If WhatCol3 = -99 AndAlso Not v_blnNoAdd Then
            r_tblA.Columns.Add(r_strTag)
            WhatCol3 = r_tblA.Columns(r_strTag).Ordinal
        End If
        Exit Function
L0:
        MsgBox("error in wc3 " & Err.Description & " [" & r_strTag & "]")
        Resume Next
        Resume
    End Function

    ''' <summary>
    ''' Keeps the tag name and drops attributes: `&lt;Item a="1"&gt;` becomes "&lt;Item&gt;". A tag
    ''' without a space is returned unchanged.
    ''' </summary>
    Public Function JustTag(ByVal v_strBigTag As String) As String
        Dim l_intPos As Integer = InStr(v_strBigTag, " ")
        If l_intPos > 0 Then v_strBigTag = Left(v_strBigTag, l_intPos - 1) & ">"
        JustTag = v_strBigTag
    End Function

    ' reads the Compare log file
    ' note - doesn't check for AllBalanceIDCompares update to specific values
    Public Function ReadCompareFileBalanceIDs(ByVal v_strFile As String) As String
        Dim l_intFileHand As Integer
        Dim l_strLine As String
        Dim l_intStart As Integer
        Dim l_strList As String = ""
        Dim l_intItem As Integer
        l_intFileHand = FreeFile()
        FileOpen(l_intFileHand, v_strFile, OpenMode.Input)
        While Not EOF(l_intFileHand)
            l_strLine = LineInput(l_intFileHand)
            ' Lines with " balance for " contribute the number after their last "(". For "...
            ' balance for X (42)", Val reads "42)" as 42 and appends "42,". A non-numeric value
            ' yields "0,". The list always ends with a comma and is empty when nothing matches.
            If InStr(l_strLine, " balance for ") > 0 Then
                l_intStart = InStrRev(l_strLine, "(")
                If l_intStart > 0 Then
                    l_intItem = CInt(Val(Mid(l_strLine, l_intStart + 1)))
                    l_strList = l_strList & l_intItem & ","
                End If
            End If
        End While
        FileClose(l_intFileHand)
        ReadCompareFileBalanceIDs = l_strList
    End Function

    ' code to remove boilerplate "Line" separators from QBOE XML
    Public Sub QboeXmlLineAdjust()
        Dim l_intStart As Integer
        Dim l_intEnd As Integer
        Dim l_intEndVendor As Integer
        Dim l_strAccountsPayable As String = ""
        ' Only responses with a "<Line>" directly followed by a CRLF, eight spaces and "<Amount>"
        ' are changed.
        l_intStart = InStr(g_strXmlResponse, "<Line>" & vbCrLf & "        <Amount>")
        If l_intStart = 0 Then Exit Sub
        l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</Invoice>") > 0, "</Invoice>", "")
        If l_strAccountsPayable = "" Then l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</SalesReceipt>") > 0, "</SalesReceipt>", "")
        If l_strAccountsPayable = "" Then l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</Estimate>") > 0, "</Estimate>", "")
        If l_strAccountsPayable = "" Then l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</Payment>") > 0, "</Payment>", "")
        If l_strAccountsPayable = "" Then l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</PurchaseOrder>") > 0, "</PurchaseOrder>", "")
        If l_strAccountsPayable = "" Then l_strAccountsPayable = IIf(InStr(g_strXmlResponse, "</CreditMemo>") > 0, "</CreditMemo>", "")
        ' An unmatched transaction type is reported and its response left unchanged. The order of
        ' the checks above decides which close tag wins when several appear.
        If l_strAccountsPayable = "" Then
            MsgBox("Unknown transaction for line removal: " & g_strXmlRequest)
            Exit Sub
        End If
        ' Except for payments, each such Line block is renamed in place by overwriting "Line" with
        ' "TLin", giving "<TLin>" and "</TLin>".
        If l_strAccountsPayable <> "</Payment>" Then
            While l_intStart > 0
                Mid(g_strXmlResponse, l_intStart + 1, 4) = "TLin" 'get rid of the line start
                l_intEnd = InStr(l_intStart, g_strXmlResponse, "</Line>")
                Mid(g_strXmlResponse, l_intEnd + 2, 4) = "TLin" 'get rid of the line end
                l_intStart = InStr(l_intEnd, g_strXmlResponse, "<Line>" & vbCrLf & "        <Amount>")
            End While
        End If
        ' For each remaining "<Line>", the text after the last "</Line>" before the transaction
        ' close tag is moved in front of the Line block. The first five characters after that
        ' "</Line>" are replaced by a CRLF. The next search resumes from the old close-tag
        ' position.
        l_intStart = InStr(g_strXmlResponse, "<Line>")
        While l_intStart > 0
            l_intEndVendor = InStr(l_intStart, g_strXmlResponse, l_strAccountsPayable)
            l_intEnd = InStrRev(g_strXmlResponse, "</Line>", l_intEndVendor) + 7
            g_strXmlResponse = Left(g_strXmlResponse, l_intStart - 1) & Mid(g_strXmlResponse, l_intEnd + 5, l_intEndVendor - l_intEnd - 5) & Mid(g_strXmlResponse, l_intStart, l_intEnd - l_intStart) & vbCrLf & Mid(g_strXmlResponse, l_intEndVendor)
            l_intStart = InStr(l_intEndVendor, g_strXmlResponse, "<Line>")
        End While
    End Sub
End Module
