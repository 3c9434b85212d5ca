' Builds XML requests from template files, sends them through a QBXMLRP2Lib request processor and
' reads the replies back into DataTables. The usual path is LoadFileIntoRequest, then
' RemoveXmlNullValues when needed, then ProcessXmlRequest, then ParseXMLQuery3.
' LoadFileIntoRequest reads a template and fills its *ParamN placeholders and repeat blocks from a
' two-dimensional parameter array. The request and the reply pass between these steps only through
' the shared g_strXmlRequest and g_strXmlResponse globals, so code that sends its own request in
' the middle of building another must save and restore g_strXmlRequest, as OutputGroupToXML does.
' ProcessXmlRequest keeps the connection, the session ticket and the open flag in Static variables
' across calls. The other helpers encode and decode character entities, cut values out of XML
' text, evaluate -IIF blocks in templates, and split invoice lines into item groups.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Module QBIXML

    ''' <summary>
    ''' cAppID and cAppName are the application identity passed to OpenConnection2 when
    ''' ProcessXmlRequest opens a connection.
    ''' </summary>
    Public Const cAppID As String = "99"
    Public Const cAppName As String = "ResultsQBI"

    Public mydebug As Boolean

    ''' <summary>
    ''' Decodes numeric character references first and the named entities after. It changes the
    ''' caller's string through ByRef as well as returning it, and GetXMLValue2 and
    ''' LogExportWhatHappened ignore the return value and rely on the ByRef change.
    ''' </summary>
    Function DecodeSpecialCharacters(ByRef r_strVlu As String) As String

        Dim lngA, lngB As Integer
        Dim intA As Short

        ' After each replacement the search restarts at the beginning, because the string has just
        ' shrunk and every position after the reference has moved.
        lngA = InStr(r_strVlu, "&#")
        Do While lngA > 0
            lngB = InStr(lngA, r_strVlu, ";")
            If lngB > 0 Then
                ' Val reads only the leading digits of the five characters after "&#". Example:
                ' "A&#233;B" gives 233, and the text becomes "AéB".
                intA = Val(Mid(r_strVlu, lngA + 2, 5))
                ' A line-feed reference followed by a space swallows that space too; for example
                ' "a&#10; b" becomes "a", a line feed, then "b".
                If intA = 10 And Mid(r_strVlu, lngB + 1, 1) = " " Then lngB = lngB + 1
                ' Codes under 256 go through Chr, which maps them through the current ANSI code
                ' page, while larger codes use ChrW and map straight to the Unicode character.
                If intA < 256 Then
                    r_strVlu = Left(r_strVlu, lngA - 1) & Chr(intA) & Mid(r_strVlu, lngB + 1)
                Else
                    r_strVlu = Left(r_strVlu, lngA - 1) & ChrW(intA) & Mid(r_strVlu, lngB + 1)
                End If
                lngA = InStr(r_strVlu, "&#")
            Else
                ' An "&#" with no later ";" is left as it is and the search moves one character
                ' on, so the loop still ends.
                lngA = InStr(lngA + 1, r_strVlu, "&#")
            End If
        Loop

        r_strVlu = Replace(r_strVlu, "&apos;", "'")
        r_strVlu = Replace(r_strVlu, "&quot;", """")
        r_strVlu = Replace(r_strVlu, "&lt;", "<")
        r_strVlu = Replace(r_strVlu, "&gt;", ">")
        ' "&amp;" is replaced last so double-encoded text is undone by one level only. Example:
        ' "&amp;lt;" becomes "&lt;", not "<".
        r_strVlu = Replace(r_strVlu, "&amp;", "&")

        DecodeSpecialCharacters = r_strVlu

    End Function
    ''' <summary>
    ''' Prepares a value for element text and changes the caller's string through ByRef. Form feeds
    ''' become CR LF, HtmlEncode escapes the markup characters, and Chr(31) is removed. Any
    ''' character still at code 128 or above is then rewritten as a decimal reference. InsertParams
    ''' and OutputGroupToXML are the callers in this module.
    ''' </summary>
    Function EncodeSpecialCharacters(ByRef r_strVlu As String) As String
        Dim i As Integer

        On Error GoTo L0
        r_strVlu = Replace(r_strVlu, Chr(12), vbCrLf)
        r_strVlu = System.Web.HttpUtility.HtmlEncode(r_strVlu)
        r_strVlu = Replace(r_strVlu, Chr(31), "")

        ' The loop walks backwards so that widening a character into "&#n;" never shifts
        ' characters not yet visited. AscW gives the Unicode code point.
        For i = Len(r_strVlu) To 1 Step -1
            If AscW(Mid(r_strVlu, i, 1)) >= 128 Then
                ' Str puts a leading space before a positive number and Trim removes it, so the
                ' euro sign, code 8364, becomes exactly "&#8364;".
                r_strVlu = Left(r_strVlu, i - 1) & "&#" & Trim(Str(AscW(Mid(r_strVlu, i, 1)))) & ";" & Mid(r_strVlu, i + 1)
            End If
        Next i

        EncodeSpecialCharacters = r_strVlu
        Exit Function

L0:
        ' On an error the message is shown and Resume Next carries on with the following
        ' statement, so the function still returns whatever the string holds at that point.
        MsgBox("Got error encoding special characters: " & Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' Plain HtmlEncode of a copy: unlike EncodeSpecialCharacters it leaves characters of 128 and
    ''' above alone and does not change the caller's variable.
    ''' </summary>
    Function CharCodesToHTML(ByVal iString As String) As String
        Return System.Web.HttpUtility.HtmlEncode(iString)
    End Function


    ''' <summary>
    ''' Sends one batch of contact records and parses the reply into r_tblA. The template is
    ''' CustVendAddMod.txt. When r_intGridParm is -975 it is JobFromProjAddMod.txt, or its _TN
    ''' variant when Program.isDradaVio is set. When the ini checkbox read into blnA is on, the
    ''' X-suffixed template is used and blank elements are always stripped. ProcessXmlRequest is
    ''' then not called, so the parse works on whatever g_strXmlResponse already holds.
    ''' </summary>
    Sub ExportContactsToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable, ByRef lvwA As ListView, ByRef r_intGridParm As Short, Optional ByVal v_blnRemoveBlanks As Boolean = False)
        Dim strDoWhat As String = ""
        Dim strXMLFile As String = ""
        Dim strMyNote As String = ""
        Dim blnA As Boolean

        On Error GoTo L0

        blnA = QBIGlobals.GetIniCheckboxBoolean("Xero", False)
        strXMLFile = g_strThisPath & GetACI("XMLPath") & "CustVendAddMod.txt"
        If r_intGridParm = -975 Then
            strXMLFile = g_strThisPath & GetACI("XMLPath") & "JobFromProjAddMod.txt"
            If Program.isDradaVio Then strXMLFile = g_strThisPath & GetACI("XMLPath") & "JobFromProjAddMod_TN.txt"
        End If
        If blnA Then
            ' Only the extension part changes; for example "CustVendAddMod.txt" becomes
            ' "CustVendAddModX.txt".
            strXMLFile = Replace(strXMLFile, ".txt", "X.txt")
        End If

        ' While g_intLogTrunc is 1, InsertParams logs every value cut short by a #ML marker and
        ' labels it with parameter row 1 of that record. It is set back to 0 straight after
        ' loading so that later loads do not log.
        g_intLogTrunc = 1
        ' strMyNote records the last step reached, so the error message at L0 shows how far the
        ' export got.
        strMyNote = "a15b12"
        LoadFileIntoRequest(strXMLFile, r_strParams)
        g_intLogTrunc = 0
        If v_blnRemoveBlanks Or blnA Then RemoveXmlNullValues()
        strMyNote = "a16b12"
        If Not blnA Then
            ProcessXmlRequest()
        End If
        strMyNote = "a17b12"

        ' Vendor and Employee element names in the reply are renamed to Customer, so one
        ' ParseXMLQuery3 call yields the same columns whichever list was written.
        ReplaceOccurrencesOf(g_strXmlResponse, "<Vendor", "<Customer")
        ReplaceOccurrencesOf(g_strXmlResponse, "</Vendor", "</Customer")
        ReplaceOccurrencesOf(g_strXmlResponse, "<Employee", "<Customer")
        ReplaceOccurrencesOf(g_strXmlResponse, "</Employee", "</Customer")
        strMyNote = "a18b12"
        ParseXMLQuery3(r_tblA, "", False)

        ' Grid parameters of -900 and below skip the per-record log.
        If r_intGridParm <= -900 Then GoTo L100
        ' LogExportWhatHappened reads this column list from index 1 and stops at the first value
        ' of zero or less. So -999 at index 0 is never read, and parameter rows 49, 48, 43, 1 and
        ' 2 are printed for each record.
        LogExportWhatHappened(r_strParams, New Object() {-999, 49, 48, 43, 1, 2, 0}, r_tblA, lvwA, r_intGridParm)
        Exit Sub
L0:
        MsgBox("Got error at Export Contacts " & strMyNote & vbCr & ErrorToString())
        ' After an error the message is shown and execution resumes on the next statement, so the
        ' later steps still run.
        Resume Next
L100:
    End Sub

    ''' <summary>
    ''' Sends an invoice request built from InvoiceAddMod.txt, or from the template named in
    ''' o_strXMLFile, and parses the reply. The row tag comes from the InvoiceNewRowTag setting
    ''' unless o_strNewLineTag is something other than "*". With product-code grouping on, lines are
    ''' regrouped before sending, and after a reply that carries an edit sequence
    ''' ModifyInvoiceGroupData sends a follow-up request.
    ''' </summary>
    Sub ExportInvoicesToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable, Optional ByRef o_strXMLFile As String = "", Optional ByRef o_strNewLineTag As String = "*")
        Dim strDoWhat As String = ""
        Dim strXMLFile As String = ""
        Dim blnDone As Boolean
        Dim strError As String
        Dim strNewEdit As String = ""
        Dim MyRepairInvoiceXML As Boolean
        Dim lngStart As Integer
        Dim strXMLTag As String = ""
        Dim strPatched As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "InvoiceAddMod.txt"
        If o_strXMLFile <> "" Then strXMLFile = g_strThisPath & GetACI("XMLPath") & o_strXMLFile
        g_intLogTrunc = 1
        blnDone = True
        LoadFileIntoRequest(strXMLFile, r_strParams)
        g_intLogTrunc = 0

        RemoveXmlNullValues()

        ' Grouping applies only when the ini flag is set, g_intDoingWhat is 12 and accounting
        ' program 0 is in use. Only Add records can be grouped; a Mod record leaves blnDone False,
        ' so nothing is sent.
        MyRepairInvoiceXML = (GetIniCheckboxBoolean("QBI_GroupTransaction", False) And g_intDoingWhat = 12 And Program.g_intAccountingProgram = 0)
        If MyRepairInvoiceXML Then
            g_strImportWhat = ""
            If r_strParams(48, 1) = "Add" Then
                AddGroupsToXML(r_strParams)
            Else
                strError = "Modifying invoices not supported when grouping transactions by product code.  Invoice #: " & r_strParams(1, 1)
                LogMe(strError, 0)
                MsgBox(strError)
                blnDone = False
            End If
        End If

        ' The loop normally runs once. It repeats only when the reply has no first row, reports a
        ' stale edit sequence, and the request could be patched.
        Do While blnDone
            ProcessXmlRequest()
            strXMLTag = GetACI("InvoiceNewRowTag")
            If o_strNewLineTag <> "*" Then strXMLTag = o_strNewLineTag
            ParseXMLQuery3(r_tblA, strXMLTag, False)
            blnDone = False
            If GetDTValue(r_tblA, 1, 1) = "" And InStr(g_strXmlResponse, "The provided edit sequence") > 10 Then
                ' 14 is the length of "<EditSequence>". For a reply holding
                ' "<EditSequence>1234</EditSequence>" the value read is "1234", taken up to the
                ' next "<".
                lngStart = InStr(g_strXmlResponse, "<EditSequence>") + 14
                strNewEdit = Mid(g_strXmlResponse, lngStart, InStr(lngStart, g_strXmlResponse, "<") - lngStart)
                strNewEdit = "<EditSequence>" & strNewEdit & "</EditSequence>"
                ' The text in r_strParams(46, 1) is swapped for the fresh tag. If that text is not
                ' in the request, the request stays the same, blnDone becomes False and the loop
                ' stops instead of resending the same request.
                strPatched = Replace(g_strXmlRequest, r_strParams(46, 1), strNewEdit)
                blnDone = (strPatched <> g_strXmlRequest)
                g_strXmlRequest = strPatched
            Else
                ' When the reply has no EditSequence, InStr returns 0 and lngStart is 14, which
                ' fails the test against 20. Only a reply that carries one triggers the group
                ' price update.
                lngStart = InStr(g_strXmlResponse, "<EditSequence>") + 14
                If MyRepairInvoiceXML And lngStart > 20 Then
                    ModifyInvoiceGroupData(r_strParams)
                End If
            End If

        Loop

    End Sub
    ''' <summary>
    ''' Sends one payment batch. Accounting program 0 with a highest supported version below 6, such
    ''' as "5.0", gets the add-only PaymentAdd.txt template.
    ''' </summary>
    Sub ExportPaymentsToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "PaymentAddMod.txt"
        If Val(g_strMaxXMLVersion) < 6 And Program.g_intAccountingProgram = 0 Then strXMLFile = g_strThisPath & GetACI("XMLPath") & "PaymentAdd.txt"
        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        ' FixNoInvoicePmt must run before RemoveXmlNullValues, because it looks for empty
        ' "<TxnID></TxnID>" elements, which the null-value pass deletes when they stand on their
        ' own line. Null values are stripped only for Add; a Mod keeps its empty elements.
        FixNoInvoicePmt(r_strParams(48, 1) = "Mod")
        If r_strParams(48, 1) = "Add" Then
            RemoveXmlNullValues()
        End If
        g_intLogTrunc = 0

        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "", False)

    End Sub

    ''' <summary>
    ''' Sends one sales-receipt batch and takes each reply line starting
    ''' "&lt;SalesReceiptLineRet&gt;&lt;TxnLineID&gt;" as a row. A "ModAmt" action picks
    ''' SalesReceiptModAmt.txt and is rewritten to "Mod" in the caller's array before loading, so
    ''' the template sees "Mod" and the caller keeps the change.
    ''' </summary>
    Sub ExportRemittancesToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "SalesReceiptAddMod.txt"
        If r_strParams(48, 1) = "ModAmt" Then
            r_strParams(48, 1) = "Mod"
            strXMLFile = g_strThisPath & GetACI("XMLPath") & "SalesReceiptModAmt.txt"
        End If
        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        RemoveXmlNullValues()
        g_intLogTrunc = 0

        ' When fnDMATesting() is true, the finished request is copied to the clipboard before it
        ' is sent.
        If fnDMATesting() Then Clipboard.SetText(g_strXmlRequest)
        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "<SalesReceiptLineRet><TxnLineID>", False)

    End Sub
    ''' <summary>
    ''' Same steps as ExportRemittancesToQB, for credit memos. A "ModAmt" action picks
    ''' CreditMemoModAmt.txt, and rows are keyed on "&lt;CreditMemoLineRet&gt;&lt;TxnLineID&gt;".
    ''' </summary>
    Sub ExportCreditMemosToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "CreditMemoAddMod.txt"
        If r_strParams(48, 1) = "ModAmt" Then
            r_strParams(48, 1) = "Mod"
            strXMLFile = g_strThisPath & GetACI("XMLPath") & "CreditMemoModAmt.txt"
        End If
        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        RemoveXmlNullValues()
        g_intLogTrunc = 0

        If fnDMATesting() Then Clipboard.SetText(g_strXmlRequest)
        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "<CreditMemoLineRet><TxnLineID>", False)

    End Sub

    ''' <summary>
    ''' Sends an item add or modify built from ItemAddMod_&lt;type&gt;.txt, or an inventory
    ''' adjustment from InventoryAdjustAdd.txt when v_blnQtyUpdate is set; type "Service" loads
    ''' ItemAddMod_Service.txt. Other-charge and non-inventory item elements in the reply are
    ''' renamed to ItemService, so one parse yields the same columns for all three.
    ''' </summary>
    Sub ExportProductsToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable, ByVal r_strWhatQBType As String, ByVal v_blnQtyUpdate As Boolean)
        Dim strDoWhat As String = ""
        Dim strXMLFile As String = ""

        On Error GoTo L0

        If Not v_blnQtyUpdate Then
            strXMLFile = g_strThisPath & GetACI("XMLPath") & "ItemAddMod_" & r_strWhatQBType & ".txt"
            If Left("g_strAutoAddProductCode", 5) = "*^AI-" Then strXMLFile = Replace(strXMLFile, ".txt", "_AI.txt")
        Else
            strXMLFile = g_strThisPath & GetACI("XMLPath") & "InventoryAdjustAdd.txt"
        End If

        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        g_intLogTrunc = 0
        RemoveXmlNullValues()
        ProcessXmlRequest()
        ReplaceOccurrencesOf(g_strXmlResponse, "ItemOtherCharge", "ItemService")
        ReplaceOccurrencesOf(g_strXmlResponse, "ItemNonInventory", "ItemService")

        ParseXMLQuery3(r_tblA, "", False)

        Exit Sub

L0:
        MsgBox("Please report error EXPT: " & Erl() & " " & ErrorToString())
        Resume Next

    End Sub

    ''' <summary>
    ''' Adds timesheet records from TimesheetAdd.txt with blank elements stripped and parses the
    ''' reply into r_tblA.
    ''' </summary>
    Sub ExportTimesheetsToQB(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strNotes As String = ""
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "TimesheetAdd.txt"
        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        g_intLogTrunc = 0

        RemoveXmlNullValues()
        ProcessXmlRequest()
        ParseXMLQuery3(r_tblA, "", False)


    End Sub

    ''' <summary>
    ''' Rewrites payment applications that point at no transaction. For each empty
    ''' "&lt;TxnID&gt;&lt;/TxnID&gt;", the AppliedToTxn start is found by searching forward from 130
    ''' characters before it. The text from there to the end of the closing tag is replaced by
    ''' "&lt;IsAutoApply&gt;false&lt;/IsAutoApply&gt;" for an add, or removed for a modify.
    ''' </summary>
    Sub FixNoInvoicePmt(ByVal v_blnIsMod As Boolean)
        Dim strRep As String = ""
        Dim lngA, lngB As Integer

        lngA = InStr(g_strXmlRequest, "<TxnID></TxnID>")
        Do While lngA <> 0
            ' If no AppliedToTxn start is found in that window, lngA becomes 0 and the loop ends
            ' even if other empty TxnIDs remain.
            lngA = InStr(lngA - 130, g_strXmlRequest, "<AppliedToTxn")
            If lngA > 0 Then
                ' Len("</AppliedToTxnAdd>") is 18, the same as for "</AppliedToTxnMod>", so the
                ' cut ends right after either closing tag.
                lngB = InStr(lngA, g_strXmlRequest, "</AppliedToTxn") + Len("</AppliedToTxnAdd>")
                If v_blnIsMod = False Then
                    strRep = "<IsAutoApply>false</IsAutoApply>"
                Else
                    strRep = ""
                End If
                g_strXmlRequest = Left(g_strXmlRequest, lngA - 1) & strRep & Mid(g_strXmlRequest, lngB)
                ' The search restarts from the beginning because the splice changed the length of
                ' the request.
                lngA = InStr(g_strXmlRequest, "<TxnID></TxnID>")
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Loads AccountQryOne.txt with the caller's parameters, sends it and parses the reply.
    ''' </summary>
    Sub GetAccountInfoOne(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "AccountQryOne.txt"
        LoadFileIntoRequest(strXMLFile, r_strParams)
        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "", False)

    End Sub

    ''' <summary>
    ''' Returns the text between the first r_strFind and its matching end tag, or "" when r_strFind
    ''' is absent. The end tag is built from r_strFind. With attributes, the name before the first
    ''' space is used, so "&lt;DataRow rowNumber="3"&gt;" gives "&lt;/DataRow&gt;"; without them,
    ''' "&lt;NumRows&gt;" gives "&lt;/NumRows&gt;". The end tag is expected to follow the start tag.
    ''' </summary>
    Function GetFromXML(ByVal r_strXML As String, ByVal r_strFind As String) As String
        Dim lngA, lngB As Integer
        Dim strVlu As String = ""
        Dim strEndTag As String = ""

        GetFromXML = ""
        lngA = InStr(r_strXML, r_strFind) + Len(r_strFind)
        ' When InStr finds nothing it returns 0, so lngA equals Len(r_strFind) and the function
        ' exits with "".
        If lngA <= Len(r_strFind) Then GoTo L100
        lngB = InStr(r_strFind, " ")
        If lngB <> 0 Then
            strEndTag = "</" & Mid(r_strFind, 2, lngB - 2) & ">"
        Else
            strEndTag = "</" & Mid(r_strFind, 2)
        End If

        lngB = InStr(lngA, r_strXML, strEndTag)

        strVlu = Mid(r_strXML, lngA, lngB - lngA)
        GetFromXML = strVlu

L100:
    End Function


    ''' <summary>
    ''' Removes the next tag from the caller's string and returns it. Text before the first "&lt;"
    ''' is dropped, everything through the first "&gt;" is returned, and the blanks and control
    ''' characters right after it are removed too. For "  &lt;a&gt; x&lt;/a&gt;" it returns
    ''' "&lt;a&gt;" and leaves "x&lt;/a&gt;".
    ''' </summary>
    Function GetNextXMLTag(ByRef r_strXML As String) As String
        Dim strNextTag As String
        Dim intPos As Integer

        intPos = InStr(r_strXML, "<")
        If intPos > 1 Then r_strXML = Mid(r_strXML, intPos)
        intPos = InStr(r_strXML, ">")
        ' With no ">" left, intPos is 0, the result is "" and the string is kept whole.
        strNextTag = Left(r_strXML, intPos)
        r_strXML = Mid(r_strXML, intPos + 1)
        ' Appending "A" makes an empty string test as code 65, so the loop stops at the end of the
        ' text instead of failing.
        Do While Asc(Left(r_strXML, 1) & "A") <= 32
            r_strXML = Mid(r_strXML, 2)
        Loop

        GetNextXMLTag = strNextTag

    End Function

    ''' <summary>
    ''' Loads PaymentQryOne.txt with the caller's parameters, sends it and parses the reply.
    ''' </summary>
    Sub GetPaymentInfoOne(ByRef r_strParams(,) As String, ByRef r_tblA As DataTable)
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "PaymentQryOne.txt"
        LoadFileIntoRequest(strXMLFile, r_strParams)
        ProcessXmlRequest()
        ParseXMLQuery3(r_tblA, "", False)

    End Sub

    ' This function gets the info from error messages.
    Sub GetProblemInfo(ByVal r_strThisLine As Object, ByRef r_strCode As Object, ByRef r_strSever As Object, ByRef r_strMsg As Object)
        Dim intStarts As Short
        Dim intEnds As Short

        ' Each offset is the attribute name plus one for the opening quote. "statusCode=" is 11
        ' characters, so 12 lands on the first character of the value, and statusCode="3100"
        ' yields "3100", read up to the closing quote. Severity= uses 10 and Message= uses 9 the
        ' same way.
        intStarts = InStr(CStr(r_strThisLine), "statusCode=") + 12
        If intStarts > 0 Then
            intEnds = InStr(intStarts, CStr(r_strThisLine), Chr(34))
            If intEnds <> 0 Then
                r_strCode = Mid(CStr(r_strThisLine), intStarts, intEnds - intStarts)
            End If
            intStarts = InStr(CStr(r_strThisLine), "Severity=") + 10
            intEnds = InStr(intStarts, CStr(r_strThisLine), Chr(34))
            If intEnds <> 0 Then
                r_strSever = Mid(CStr(r_strThisLine), intStarts, intEnds - intStarts)
            End If
            intStarts = InStr(CStr(r_strThisLine), "Message=") + 9
            intEnds = InStr(intStarts, CStr(r_strThisLine), Chr(34))
            If intEnds <> 0 Then
                r_strMsg = Mid(CStr(r_strThisLine), intStarts, intEnds - intStarts)
            End If
        Else
            r_strMsg = ""
            r_strSever = ""
            r_strCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Sends CustVendGetEditSeq.txt, or the template named in r_strWhatFile, filled from
    ''' r_strParams. Nothing is parsed, so the caller reads IDs and edit sequences from
    ''' g_strXmlResponse.
    ''' </summary>
    Sub GetQBIDsAndEditSeq(ByRef r_strParams(,) As String, Optional ByRef r_strWhatFile As String = "")
        Dim strXMLFile As String = ""

        strXMLFile = g_strThisPath & GetACI("XMLPath") & "CustVendGetEditSeq.txt"
        If r_strWhatFile <> "" Then strXMLFile = g_strThisPath & GetACI("XMLPath") & r_strWhatFile

        g_intLogTrunc = 1
        LoadFileIntoRequest(strXMLFile, r_strParams)
        g_intLogTrunc = 0

        ProcessXmlRequest()

    End Sub

    ''' <summary>
    ''' Queries all payment methods. Parameter row 7 carries the highest supported version with one
    ''' decimal, so "13" becomes "13.0"; every other placeholder up to row 12 is filled with "".
    ''' </summary>
    Sub GetQBPaymentMethodsAll(ByRef r_tblA As DataTable)
        Dim strParams(12, 2) As String
        Dim r_strXMLFile As String = ""

        If g_strMaxXMLVersion <> "" Then strParams(7, 1) = Format(Val(g_strMaxXMLVersion), "#.0")

        r_strXMLFile = g_strThisPath & GetACI("XMLPath") & "PaymentMethodQry.txt"
        LoadFileIntoRequest(r_strXMLFile, strParams)
        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "", False)

    End Sub

    ''' <summary>
    ''' Queries all sales reps with an empty parameter array, so placeholders up to row 2 become "",
    ''' and parses the reply.
    ''' </summary>
    Sub GetQBSalesRepsAll(ByRef r_tblA As DataTable)
        Dim strParams(2, 2) As String
        Dim r_strXMLFile As String = ""

        r_strXMLFile = g_strThisPath & GetACI("XMLPath") & "SalesRepQry.txt"

        LoadFileIntoRequest(r_strXMLFile, strParams)
        ProcessXmlRequest()

        ParseXMLQuery3(r_tblA, "", False)

    End Sub
    ''' <summary>
    ''' Returns False without parsing when ProcessXmlRequest reports a failure; otherwise parses the
    ''' tax list into r_tblA and returns True.
    ''' </summary>
    Function GetQBTaxesAll(ByRef r_tblA As DataTable) As Boolean
        Dim strParams(2, 2) As String
        Dim r_strXMLFile As String = ""

        r_strXMLFile = g_strThisPath & GetACI("XMLPath") & "TaxQry.txt"

        LoadFileIntoRequest(r_strXMLFile, strParams)
        If ProcessXmlRequest() = False Then Return False

        ParseXMLQuery3(r_tblA, "", False)

        Return True

    End Function

    ''' <summary>
    ''' Like GetQBTaxesAll, for terms: the reply is parsed only when the send succeeded, and that
    ''' success flag is returned.
    ''' </summary>
    Function GetQBTermsAll(ByRef r_tblA As DataTable) As Boolean
        Dim strParams(2, 2) As String
        Dim r_strXMLFile As String = ""
        Dim blnA As Boolean

        r_strXMLFile = g_strThisPath & GetACI("XMLPath") & "TermsQry.txt"

        LoadFileIntoRequest(r_strXMLFile, strParams)
        blnA = ProcessXmlRequest()

        If blnA Then ParseXMLQuery3(r_tblA, "", False)

        Return blnA

    End Function

    ''' <summary>
    ''' Sends HostQry.txt and reads the connection details from the reply. For accounting program 0,
    ''' the last SupportedQBXMLVersion becomes g_strMaxXMLVersion; a value such as "13.0" of 12 or
    ''' more writes "1" to QBI_QB13orHigher, and the QBFileMode text is saved. For program 1,
    ''' success means a ListID past position 10, and r_strVer receives the company name.
    ''' g_strXmlResponse is cut down while being read, so the full reply is not kept.
    ''' </summary>
    Function GetQBVersionCheckConnection(Optional ByRef r_strVer As String = "") As Boolean
        Dim r_strXMLFile As String = ""
        Dim strParams(1, 1) As String
        Dim lngA As Integer
        Dim blnA As Boolean

        strParams(1, 1) = "xxx"

        r_strXMLFile = g_strThisPath & GetACI("XMLPath") & "HostQry.txt"
        LoadFileIntoRequest(r_strXMLFile, strParams)
        blnA = ProcessXmlRequest()

        Select Case Program.g_intAccountingProgram
            Case 0  'QuickBooks
                ' InStrRev takes the last version listed in the reply; its text runs up to the
                ' next "<".
                lngA = InStrRev(g_strXmlResponse, "<SupportedQBXMLVersion>") + Len("<SupportedQBXMLVersion>")
                g_strXmlResponse = Mid(g_strXmlResponse, lngA)

                lngA = InStr(g_strXmlResponse, "<")
                If lngA > 0 Then
                    g_strMaxXMLVersion = Left(g_strXmlResponse, lngA - 1)
                    WriteIniParam("[QBI]", "QBI_QB13orHigher", CStr(IIf(Val(g_strMaxXMLVersion) >= 12, "1", "0")), "")

                    lngA = InStr(g_strXmlResponse, "<QBFileMode>") + Len("<QBFileMode>")
                    g_strXmlResponse = Mid(g_strXmlResponse, lngA)

                    lngA = InStr(g_strXmlResponse, "<")
                    g_strQBFileMode = Left(g_strXmlResponse, lngA - 1)
                Else
                    ' No "<" after the version means no usable reply, so the check fails.
                    blnA = False
                End If

            Case 1  'QB Online Pro
                g_strMaxXMLVersion = "9999"
                g_strQBFileMode = ""
                blnA = (InStr(g_strXmlResponse, "<ListID>") > 10)
                If blnA Then
                    r_strVer = TextBetween(g_strXmlResponse, "<CompanyName>", "</", False, 1)
                    LogMe("QBOE Working with company " & r_strVer, 0)
                End If

            Case 2  'Xero
                MsgBox("Need xero connection check programming")

        End Select

        ' The sentinel request makes ProcessXmlRequest end the session and close the connection
        ' opened for this check.
        If Program.g_intAccountingProgram = 0 Then
            g_strXmlRequest = "*-*CloseConnection*-*"
            ProcessXmlRequest()
        End If

        Return blnA

    End Function

    ''' <summary>
    ''' Cuts the block between "&lt;!-- *Repeat --&gt;" and "&lt;!-- *RepeatEnd --&gt;" out of
    ''' strXML, markers included. It returns the inner text in strRepeat and the position where the
    ''' block began in lngRepeatPos, so RepeatAndParams can insert filled copies there. Without a
    ''' start marker, strXML and strRepeat are left as they are, and the message shows only outside
    ''' g_blnDoingAll runs with accounting program 0.
    ''' </summary>
    Sub GetRepeatCode(ByRef strXML, ByRef strRepeat, ByRef lngRepeatPos)
        Dim lngA As Integer
        Dim lngStart As Integer
        Dim lngEnd As Integer
        Dim lngB As Integer

        lngStart = InStr(strXML, "<!-- *Repeat -->")
        lngA = lngStart + Len("<!-- *Repeat -->")
        lngEnd = InStr(strXML, "<!-- *RepeatEnd -->")
        lngB = lngEnd + Len("<!-- *RepeatEnd -->")
        If lngStart <> 0 Then
            strRepeat = Mid(strXML, lngA, lngEnd - lngA)
            strXML = Left(strXML, lngStart - 1) & Mid(strXML, lngB)
            lngRepeatPos = lngStart
        Else
            If Not g_blnDoingAll And Program.g_intAccountingProgram = 0 Then MsgBox("Unexpected error: No repeat in " & strXML)
        End If

    End Sub

    ''' <summary>
    ''' Finds strFind, then the first value="..." attribute after it, and returns that value with
    ''' &amp;apos; and &amp;quot; decoded; 7 is the length of value=". For strFind &lt;ColData
    ''' colID="2" and the text &lt;ColData colID="2" value="it&amp;apos;s"/&gt; it returns "it's".
    ''' Returns "" when strFind is absent.
    ''' </summary>
    Function GetXMLValue(ByRef strXML As String, ByRef strFind As String) As String
        Dim lngA, lngB As Integer
        Dim strVlu As String = ""

        GetXMLValue = ""
        lngA = InStr(strXML, strFind) + Len(strFind)
        If lngA > Len(strFind) Then
            lngA = InStr(lngA, strXML, "value=") + 7
            lngB = InStr(lngA, strXML, Chr(34))
            strVlu = Mid(strXML, lngA, lngB - lngA)

            ReplaceOccurrencesOf(strVlu, "&apos;", "'")
            ReplaceOccurrencesOf(strVlu, "&quot;", """")

            GetXMLValue = strVlu
        End If

    End Function

    ''' <summary>
    ''' Takes the element text up to the next "&lt;" off the front of the caller's string and
    ''' returns it decoded. "5.00&lt;/Amount&gt;" returns "5.00" and leaves "&lt;/Amount&gt;".
    ''' Without a "&lt;" it returns "" and the string is unchanged. DecodeSpecialCharacters works
    ''' through ByRef on the return variable itself.
    ''' </summary>
    Function GetXMLValue2(ByRef r_strXML As String) As String
        Dim intA As Integer

        GetXMLValue2 = ""
        intA = InStr(r_strXML, "<")
        If intA > 0 Then
            GetXMLValue2 = Left(r_strXML, intA - 1)
            r_strXML = Mid(r_strXML, intA)
            DecodeSpecialCharacters(GetXMLValue2)
        End If

    End Function

    ''' <summary>
    ''' Writes generated text into the notes of many list records in one request. For each row with
    ''' a &lt;GenInsert&gt; value, earlier contact-ID markers are removed from the notes, the
    ''' GenInsert text is put in front, and the result is cut to 4095 characters. ListID, edit
    ''' sequence, notes and, when the row has no account number, the contact ID go into parameter
    ''' rows 1 to 4 of the next record. Nothing is sent unless the QBI_QBWriteBack setting is
    ''' something other than "N".
    ''' </summary>
    Sub InsertAllNotes(ByRef r_tbla As DataTable, ByVal g_strImportWhat As String)
        Dim intA As Short
        Dim strOutNotes(,) As String
        Dim strXMLFile As String
        Dim lngCID As Integer
        Dim strAdd As String
        Dim strMyNote As String
        Dim strEID As String
        Dim strEditSeq As String
        Static nz As Boolean = False
        Dim intOutCnt As Short
        Dim lngA As Integer
        Dim strA As String
        Dim strB As String

        ' There is one record slot per row that GetQBMaxRecRead allows, with parameter rows 0 to
        ' 8.
        ReDim strOutNotes(8, QBIMain.GetQBMaxRecRead)

        On Error GoTo L0

100:    If GetIniParam("[QBI]", "QBI_QBWriteBack", IIf(Program.Sys.LIC_IsDemo, "N", "N")) = "N" Then Exit Sub

200:    For intA = 1 To r_tbla.Rows.Count - 1
210:        strMyNote = RTrim(GetDTValue(r_tbla, "<GenInsert>", intA))
            ' The contact ID is read from the text after "ID:" in the GenInsert value.
            lngCID = MyUnformat(Mid(strMyNote, InStr(strMyNote, "ID:") + 3))
            If Len(strMyNote) > 0 Then
                strAdd = RTrim(GetDTValue(r_tbla, "<Notes>", intA))

300:            Do While InStr(strAdd, "(Results Contact ID: ") > 0
                    ' 20 is the marker length without its trailing space, so Val starts on that
                    ' space, skips it and reads the digits. A marker ending "ID: 57)" gives 57,
                    ' and the rebuilt marker ending "57)" is then removed.
                    lngA = Val(Mid(strAdd, InStr(strAdd, "(Results Contact ID: ") + 20))
                    strB = "(Results Contact ID: " & lngA & ")"
                    strAdd = Replace(strAdd, strB, "")
                Loop

400:            strAdd = LTrim(Trim(strMyNote) & " ") & strAdd
                ' Notes are capped at 4095 characters, and whatever is cut off is written to the
                ' log.
                If Len(strAdd) > 4095 Then
                    strA = Mid(strAdd, 4096)
                    strAdd = Left(strAdd, 4095)
                    LogMe("Truncated notes, lost: " & strA & " for QB", 0)
                End If


500:            intOutCnt = intOutCnt + 1
                strEID = RTrim(GetDTValue(r_tbla, "<ListID>", intA))
                strOutNotes(1, intOutCnt) = strEID

600:            strEditSeq = RTrim(GetDTValue(r_tbla, QBIMain.GetACI("EditIDTag"), intA))
610:            strOutNotes(2, intOutCnt) = strEditSeq
620:            strOutNotes(3, intOutCnt) = strAdd
630:            If GetDTValue(r_tbla, "<AccountNumber>", intA) = "" Then strOutNotes(4, intOutCnt) = Trim(lngCID)
            End If
        Next intA
700:    If intOutCnt > 0 Then
            ' The batch template is <g_strImportWhat>NotesUpdate.txt in the fixed XML folder. The
            ' record count goes into (0, 0), so RepeatAndParams repeats the block that many times.
            strXMLFile = g_strThisPath & "XML\" & g_strImportWhat & "NotesUpdate.txt"
            strOutNotes(0, 0) = intOutCnt
            LoadFileIntoRequest(strXMLFile, strOutNotes)
            ProcessXmlRequest()
        End If
        Exit Sub


L0:
        ' nz is Static: once the user answers No, later errors in any call resume silently on the
        ' next statement.
        If nz Then Resume Next
        If MsgBox("Problem in Insert Notes: " & Err.Erl & " " & Err.Description & " OutCnt = " & intOutCnt & vbCrLf & "Do you want to keep seeing this message", MsgBoxStyle.YesNo) = MsgBoxResult.No Then nz = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Single-row form of InsertAllNotes. r_strInsert is put in front of the row's notes, the
    ''' result is cut to 4095 characters, and it is sent through
    ''' &lt;g_strImportWhat&gt;NotesUpdate.txt with the row's ListID and its &lt;EditSequence&gt;
    ''' value.
    ''' </summary>
    Sub InsertIntoNotes(ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal g_strImportWhat As Object, ByVal r_strInsert As String)
        Dim strNotes As String
        Dim strEID As String
        Dim strEditSeq As String

        Dim strXMLFile As String
        Dim strParams(3, 1) As String

        strNotes = RTrim(GetDTValue(r_tblA, "<Notes>", r_intRow))
        strNotes = r_strInsert & strNotes

        If Len(strNotes) > 4095 Then
            Dim strA As String
            strA = Mid(strNotes, 4096)
            strNotes = Left(strNotes, 4095)
            LogMe("Truncated notes, lost: " & strA & " for QB", 0)
        End If

        strEID = RTrim(GetDTValue(r_tblA, "<ListID>", r_intRow))
        strParams(1, 1) = strEID
        strEditSeq = RTrim(GetDTValue(r_tblA, "<EditSequence>", r_intRow))
        strParams(2, 1) = strEditSeq
        strParams(3, 1) = strNotes
        strXMLFile = g_strThisPath & "XML\" & g_strImportWhat & "NotesUpdate.txt"
        LoadFileIntoRequest(strXMLFile, strParams)
        ProcessXmlRequest()

    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Fills one template for record intRep. Each "*Param&lt;n&gt;" is replaced by strParams(n,
    ''' intRep), working from the highest n down, so "*Param12" is filled before "*Param1" could
    ''' match its first characters. Marker codes right after a placeholder change the value first
    ''' and are removed with the placeholder. Several of them write the converted value back into
    ''' the caller's array. The finished text then goes through ProcessXMLConditions.
    ''' </summary>
    Function InsertParams(ByRef strXML As String, ByRef strParams(,) As String, ByRef intRep As Short) As String
        Dim intA As Short
        Dim strFind As String
        Dim lngStart As Integer
        Dim lngA As Integer
        Dim lngB As Integer
        Dim lngMLen As Integer
        Dim strMFront As String
        Dim strReplace As String
        Dim lngLen As Long
        Dim strA As String
        Dim strHoldIt As String
        Dim blnEncode As Boolean
        Dim blnNoBlank As Boolean
        Dim strHoldLong As String

        On Error GoTo L0

        ' The work is done on the return variable, so the caller's strXML is not changed.
        InsertParams = strXML

        For intA = UBound(strParams, 1) To 1 Step -1
            strHoldIt = ""
            strFind = "*Param" & CStr(intA)
            lngStart = InStr(InsertParams, strFind)
            blnEncode = False
            blnNoBlank = False
            Do While lngStart <> 0
                ' The value is entity-encoded when the placeholder sits right after ">" as element
                ' text, or when the whole template starts with "<?xml". A #NE# marker further on
                ' turns this off.
                If Mid(InsertParams, lngStart - 1, 1) = ">" Or Left(InsertParams, 5) = "<?xml" Then blnEncode = True
                lngA = lngStart + Len(strFind)
                ' #NV# formats a number with two decimals, so "12.5" becomes "12.50". Like the
                ' other formatting markers it leaves "" and the RemoveMe sentinel untouched, so
                ' RemoveXmlNullValues and RemoveXmlRemoveMe can still act on them.
                If Mid(InsertParams, lngA, 4) = "#NV#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then strParams(intA, intRep) = _
                     VB6.Format(Val(strParams(intA, intRep)), "0.00")
                    lngA = lngA + 4
                End If

                ' #NW# keeps two to five decimals: "2" becomes "2.00" and "1.234567" becomes
                ' "1.23457".
                If Mid(InsertParams, lngA, 4) = "#NW#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then strParams(intA, intRep) = _
                     VB6.Format(Val(strParams(intA, intRep)), "0.00###")
                    lngA = lngA + 4
                End If

                ' #HD# copies record 1's value into this record, so repeated lines carry the
                ' header value.
                If Mid(InsertParams, lngA, 4) = "#HD#" Then
                    strParams(intA, intRep) = strParams(intA, 1)
                    lngA = lngA + 4
                End If

                ' #DO# keeps only the digits, so "12-34 a5" becomes "12345".
                If Mid(InsertParams, lngA, 4) = "#DO#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then strParams(intA, intRep) = fnDigitsOnly(strParams(intA, intRep))
                    lngA = lngA + 4
                End If

                ' #TD# formats a plain date as yyyy-mm-dd, and a value containing ":" as a date
                ' and time joined by "T". A result in 1899, the empty date, is blanked.
                If Mid(InsertParams, lngA, 4) = "#TD#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intA, intRep), ":") = 0 Then
                            strParams(intA, intRep) = VB6.Format(strParams(intA, intRep), "yyyy-mm-dd")
                        Else
                            strParams(intA, intRep) = Format(CDate(strParams(intA, intRep)), "yyyy-MM-ddTHH:mm:ss")
                        End If
                        If Left(strParams(intA, intRep), 4) = "1899" Then strParams(intA, intRep) = ""
                    End If
                    lngA = lngA + 4
                End If

                ' #DT# does the same but puts a space between the date and the time.
                If Mid(InsertParams, lngA, 4) = "#DT#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intA, intRep), ":") = 0 Then
                            strParams(intA, intRep) = VB6.Format(strParams(intA, intRep), "yyyy-mm-dd")
                        Else
                            strParams(intA, intRep) = Format(CDate(strParams(intA, intRep)), "yyyy-MM-dd HH:mm:ss")
                        End If
                        If Left(strParams(intA, intRep), 4) = "1899" Then strParams(intA, intRep) = ""
                    End If
                    lngA = lngA + 4
                End If

                If Mid(InsertParams, lngA, 4) = "#TD#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intA, intRep), ":") = 0 Then
                            strParams(intA, intRep) = VB6.Format(strParams(intA, intRep), "yyyy-mm-dd")
                        Else
                            strParams(intA, intRep) = Format(CDate(strParams(intA, intRep)), "yyyy-MM-dd HH:mm:ss")
                        End If
                        If Left(strParams(intA, intRep), 4) = "1899" Then strParams(intA, intRep) = ""
                    End If
                    lngA = lngA + 4
                End If

                ' #BL# tests whether the upper-cased value is contained in "-1YTRUE" or in
                ' "0NFALSE". So "y", "true", "1" and "-1" give "true", and "n", "false" and "0"
                ' give "false".
                If Mid(InsertParams, lngA, 4) = "#BL#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr("-1YTRUE", UCase(strParams(intA, intRep))) Then strParams(intA, intRep) = "true"
                        If InStr("0NFALSE", UCase(strParams(intA, intRep))) Then strParams(intA, intRep) = "false"
                    End If
                    lngA = lngA + 4
                End If

                ' #BN# uses the same tests with the two results swapped.
                If Mid(InsertParams, lngA, 4) = "#BN#" Then
                    If strParams(intA, intRep) <> "" And strParams(intA, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr("-1YTRUE", UCase(strParams(intA, intRep))) Then strParams(intA, intRep) = "false" Else If InStr("0NFALSE", UCase(strParams(intA, intRep))) Then strParams(intA, intRep) = "true"
                    End If
                    lngA = lngA + 4
                End If

                If Mid(InsertParams, lngA, 4) = "#NE#" Then
                    blnEncode = False
                    lngA = lngA + 4
                End If

                ' #ML<n># caps the inserted text at n characters. n is the three to five
                ' characters between "#ML" and the closing "#", as in "#ML031#". A negative n, as
                ' in "#ML-31#", still truncates to 31 but does not log.
                If Mid(InsertParams, lngA, 3) = "#ML" And _
                 (Mid(InsertParams, lngA + 6, 1) = "#" Or Mid(InsertParams, lngA + 7, 1) = "#" Or Mid(InsertParams, lngA + 8, 1) = "#") Then
                    lngMLen = Val(Mid(InsertParams, lngA + 3, 6))
                    If Len(strParams(intA, intRep)) > Math.Abs(lngMLen) Then
                        ' The full value is held in strHoldIt and put back into the array after
                        ' every occurrence of this placeholder is filled, so truncation changes
                        ' only the inserted text.
                        strHoldIt = strParams(intA, intRep)
                        strHoldLong = strParams(intA, intRep)
                        strA = Mid(strParams(intA, intRep), Math.Abs(lngMLen) + 1)
                        strParams(intA, intRep) = Left(strParams(intA, intRep), Math.Abs(lngMLen))

                        If g_intLogTrunc > 0 And lngMLen > 0 Then
                            lngB = InStr(lngA + 7, InsertParams, ">")
                            ' The field name for the log comes from the text after the marker up
                            ' to the next ">". Leading digits, spaces and "#" are stripped, then
                            ' Mid drops the "</" and the ">", so "</Name>" gives "Name".
                            strMFront = Mid(InsertParams, lngA + 7, lngB - (lngA + 7) + 1)

                            Do While InStr(" 0123456789#", Left(strMFront, 1))
                                strMFront = Mid(strMFront, 2)
                            Loop
                            ' The cut-off text is shown up to 50 characters followed by "...". The
                            ' original value is left out of the log when it is longer than 900
                            ' characters.
                            strReplace = IIf(Len(strA) > 50, Left(strA, 50) & "...", strA)
                            If Len(strHoldLong) > 900 Then strHoldLong = ""
                            strReplace = " For " & strParams(g_intLogTrunc, intRep) & ": " & vbTab & "the QB Field '" & Mid(strMFront, 3, Len(strMFront) - 3) & "' could not fit '" & strHoldLong & _
                             "' - the text '" & strReplace & "' was truncated to " & lngMLen & " characters"

                            LogMe(strReplace, 0)
                        End If

                    End If

                    ' lngA moves past the closing "#" of the marker.
                    lngB = InStr(lngA + 1, InsertParams, "#")
                    lngA = lngA + (lngB - lngA + 1)
                End If

                ' With #NB#, an empty value deletes the whole line holding the placeholder, from
                ' after the previous CR LF to after the next one.
                If Mid(InsertParams, lngA, 4) = "#NB#" Then
                    blnNoBlank = True
                    lngA = lngA + 4
                End If

                strReplace = strParams(intA, intRep)
                If blnEncode Then
                    EncodeSpecialCharacters(strReplace)
                    ' An encoded value that was itself an element, such as "<a><b>1</b></a>", gets
                    ' its outermost start and end tags restored. The result is
                    ' "<a>&lt;b&gt;1&lt;/b&gt;</a>", with only the inner text left encoded.
                    If Left(strReplace, 4) = "&lt;" And Right(strReplace, 4) = "&gt;" And InStr(strReplace, "&lt;/") > 4 Then
                        strReplace = Replace(strReplace, "&lt;", "<", 1, 1)
                        strReplace = Replace(strReplace, "&gt;", ">", 1, 1)
                        lngLen = InStrRev(strReplace, "&lt;")
                        strReplace = Left(strReplace, lngLen - 1) & Replace(strReplace, "&lt;", "<", lngLen, 1)
                        ' lngLen is reused on the string already shortened by the previous line;
                        ' the search starts there and still reaches the last "&gt;".
                        strReplace = Left(strReplace, lngLen - 1) & Replace(strReplace, "&gt;", ">", lngLen, 1)
                    End If
                End If

                ' lngA already points past any markers, so the placeholder and its markers are
                ' replaced together.
                InsertParams = Left(InsertParams, lngStart - 1) & strReplace & Mid(InsertParams, lngA)

                If blnNoBlank And strReplace = "" Then
                    lngStart = InStrRev(InsertParams, vbCrLf, lngStart) + 2
                    lngA = InStr(lngStart, InsertParams, vbCrLf) + 2
                    InsertParams = Left(InsertParams, lngStart - 1) & Mid(InsertParams, lngA)
                End If
                ' The next occurrence is searched for from the start of the updated text.
                lngStart = InStr(InsertParams, strFind)
            Loop
            If Len(strHoldIt) > 0 Then strParams(intA, intRep) = strHoldIt
        Next intA

        ' -IIF blocks are evaluated only after every placeholder is filled, so their comparisons
        ' see the inserted values.
        InsertParams = ProcessXMLConditions(InsertParams)

        Exit Function

L0:
        MsgBox("Got error in insert parameters: " & Err.Description)
        Resume Next

    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Looks up whether a tax code is taxable in the cached list from LoadTaxCodes, which has the
    ''' form "|name|Y|name|N". It returns "Y", "N", or "" when the code is unknown. For the list
    ''' "|TAX|Y|NON|N" and the code "NON", "|NON|" is found at 7; 7 + 3 + 2 = 12, and the character
    ''' there is "N". Passing "*LoadTaxes*" forces a reload first.
    ''' </summary>
    Function IsTaxCodeTaxable(ByVal v_strTaxCode As String) As String
        Dim strTaxCodes As String
        Dim intA As Short

        If v_strTaxCode = "*LoadTaxes*" Then
            strTaxCodes = LoadTaxCodes(Nothing, True)
        Else
            strTaxCodes = LoadTaxCodes()
        End If

        intA = InStr(strTaxCodes, "|" & v_strTaxCode & "|")
        ' A code missing from the cache falls back to Y for TAX and N for NON. Any other missing
        ' code reloads the list once before giving up with "".
        If intA = 0 Then
            If v_strTaxCode = "TAX" Then
                IsTaxCodeTaxable = "Y"
                Exit Function
            End If
            If v_strTaxCode = "NON" Then
                IsTaxCodeTaxable = "N"
                Exit Function
            End If

            strTaxCodes = LoadTaxCodes(Nothing, True)
            intA = InStr(strTaxCodes, "|" & v_strTaxCode & "|")
            If intA = 0 Then
                IsTaxCodeTaxable = ""
                Exit Function
            End If
        End If
        intA = intA + Len(v_strTaxCode) + 2
        IsTaxCodeTaxable = Mid(strTaxCodes, intA, 1)

    End Function
    ''' <summary>
    ''' Reads a template into g_strXmlRequest and, when r_strParams is not Nothing, expands repeat
    ''' blocks and fills placeholders through RepeatAndParams. A per-customer variant is preferred
    ''' when it exists: with SpecialCustomerOptions "ABC", "InvoiceAddMod.txt" becomes
    ''' "InvoiceAddMod_ABC.txt".
    ''' </summary>
    Sub LoadFileIntoRequest(ByVal r_strXMLFile As String, ByRef r_strParams(,) As String)
        Dim lngFileNum As Short
        Dim strXMLRequest As String
        Dim strMyNote As String
        Dim intA As Integer
        Dim strB As String

        On Error GoTo L0

        If Program.SpecialCustomerOptions <> "" Then
            intA = InStrRev(r_strXMLFile, ".")
            strB = Left(r_strXMLFile, intA - 1) & "_" & Program.SpecialCustomerOptions & Mid(r_strXMLFile, intA)
            If Dir(strB) <> "" Then
                r_strXMLFile = strB
            End If
        End If

        strMyNote = "OPF"
        If QBIOptimization.DisableQBIOptimization Then
            ' With optimisation disabled the file is read directly: Space(LOF) sizes the buffer
            ' and FileGet fills it from the current position. Otherwise
            ' QBIOptimization.ReadXMLFile supplies the text.
            lngFileNum = FreeFile()
            FileOpen(lngFileNum, r_strXMLFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            If LOF(lngFileNum) = 0 Then
                ' An empty file under one fixed folder is retried under a second fixed folder with
                ' the same relative name.
                If UCase(Left(r_strXMLFile, 32)) = UCase("G:\Alice\Sample\ResultsDemo\XML\") Then
                    r_strXMLFile = "F:\e\vb5\proj\QBI\XML\" & Mid(r_strXMLFile, 33)
                    FileClose(lngFileNum)
                    FileOpen(lngFileNum, r_strXMLFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                End If
            End If
            strXMLRequest = Space(LOF(lngFileNum))
            FileGet(lngFileNum, strXMLRequest, -1, False)
            FileClose(lngFileNum)
        Else
            strXMLRequest = QBIOptimization.ReadXMLFile(r_strXMLFile)
        End If
        ' Text shorter than 7 characters counts as no template. The sub exits without touching
        ' g_strXmlRequest, so the previous request stays in place.
        If Len(strXMLRequest) < 7 Then Exit Sub

        strMyNote = "RAP"
        If Not (r_strParams Is Nothing) Then
            RepeatAndParams(strXMLRequest, r_strParams)
            ' Accounting programs other than 0 get query text here. The comma after the last
            ' quoted item of an "IN (" list is blanked, and a trailing "'," before the closing
            ' parenthesis is folded into "')".
            If Program.g_intAccountingProgram <> 0 Then
                If InStr(strXMLRequest.ToUpper(), "IN (") > 0 Then
                    intA = InStrRev(strXMLRequest, "'," & vbCrLf)
                    If intA > 0 Then
                        ' Mid assignment overwrites one character at intA + 1, the comma of "',",
                        ' with a space and leaves the length unchanged.
                        Mid(strXMLRequest, intA + 1, 1) = " "
                    End If
                End If
                strXMLRequest = Replace(strXMLRequest, "'," & vbCrLf & vbLf & ")", "')")
            End If
        End If
        g_strXmlRequest = strXMLRequest
        Exit Sub

' Missing or unreadable files end up here, and g_strXmlRequest keeps its previous content.
L0:
        MsgBox("report this error: LFIR Error, Missing? File: " & r_strXMLFile & " " & strMyNote & vbCr & ErrorToString())
        Exit Sub
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the cached tax-code list as "|Name|Y|Name|N" pairs. It is fetched on first use,
    ''' marked by the "aaa" sentinel, or when v_blnReset is set. Programs 0 and 1 read each TaxCode
    ''' record's name and taxable flag, whose tag differs per program, and store "Y" only for
    ''' "TRUE". Program 2 gets a fixed true/false list. An unknown program shows a message and
    ''' returns the cache unchanged.
    ''' </summary>
    Function LoadTaxCodes(Optional ByRef r_txtDisplay As TextBox = Nothing, Optional ByRef v_blnReset As Boolean = False) As String

        Dim strTaxCodes As String = ""
        Dim intA As Short
        Dim tblA As New DataTable

        Dim lngNumRecs As Integer
        Dim strName As String
        Dim strTaxable As String

        Static a_strTaxes As String = "aaa"

        If a_strTaxes = "aaa" Or v_blnReset Then
            Select Case Program.g_intAccountingProgram
                Case 0, 1

                    'DownLoad QB Tax Codes
                    strTaxCodes = ""
                    If r_txtDisplay IsNot Nothing Then
                        r_txtDisplay.Text = "Retrieving Tax Codes from " & GetACI("Abbreviation") & " ..."
                        ' The status text is shown and the UI is pumped before the fetch, so the
                        ' text appears while the user waits.
                        QBIMain.MyDoEvents()
                    End If
                    lngNumRecs = Get25QBRecs3("TaxCode", "", CDate("01/01/1980"), tblA, 999, "", "", "", "", "ZZZY", "ZZZY", "")
                    ' Rows start at 1 here, as in the other DataTable loops in this module.
                    For intA = 1 To tblA.Rows.Count - 1
                        strName = GetDTValue(tblA, "<Name>", intA)
                        strTaxable = GetDTValue(tblA, IIf(Program.g_intAccountingProgram = 0, "<IsTaxable>", "<Taxable>"), intA)
                        strTaxable = IIf(UCase(strTaxable) = "TRUE", "Y", "N")
                        strTaxCodes = strTaxCodes & "|" & strName & "|" & strTaxable
                    Next intA
                    a_strTaxes = strTaxCodes

                Case 2  'Xero
                    a_strTaxes = "|true|Y|false|N"

                Case Else
                    MsgBox("Unknown acct program LTC: " & Program.g_intAccountingProgram)
            End Select
        End If

        LoadTaxCodes = a_strTaxes

    End Function

    ''' <summary>
    ''' Writes one log line for each record from 1 to the count in r_strParams(0, 0). Each line
    ''' holds a three-digit number, "ERR" or "ok", and the parameter values named in r_intACols,
    ''' each followed by " \ ". The status comes from the &lt;ErrSevr&gt; column of the same row
    ''' number in r_tblA, so reply rows must line up with records. The error text is logged too when
    ''' the list item named by the record's grid parameter shows 2.
    ''' </summary>
    Sub LogExportWhatHappened(ByRef r_strParams(,) As String, ByRef r_intACols As Object, ByRef r_tblA As DataTable, ByRef lvwA As ListView, ByRef r_intGridParm As Short)
        Dim strOut As String
        Dim strA As String = ""
        Dim intA As Short
        Dim intB As Short
        Dim intC As Short
        Dim intD As Short
        Dim intE As Short

        On Error GoTo L0

        LogMe("", 7)

        intE = WhatCol3(r_tblA, "<ErrSevr>", False)
        intC = WhatCol3(r_tblA, "<ErrMsg>", False)

        For intA = 1 To Val(r_strParams(0, 0))

            ' Right keeps three digits, so record 7 gives "007" and record 123 gives "123".
            ' Left(strOut, 5) then keeps "007 \", so the status is inserted after the number.
            strOut = Right("00" & CStr(intA), 3) & " \ "
            intB = 1
            ' The column list stops at the first value of zero or less, and index 0 is never read.
            Do While r_intACols(intB) > 0
                strOut = strOut & r_strParams(r_intACols(intB), intA) & " \ "
                intB = intB + 1
            Loop
            If GetDTValue(r_tblA, intE, intA) = "Error" Then
                strOut = Left(strOut, 5) & " ERR \" & Mid(strOut, 6)
                LogMe(strOut, 7)
                intD = r_strParams(r_intGridParm, intA)
                If Val(lvwA.Items(intD).Text) = 2 Then
                    strA = GetDTValue(r_tblA, intC, intA)
                    DecodeSpecialCharacters(strA)
                    strOut = "    ERROR: " & strA
                    LogMe(strOut, 7)
                End If
            Else
                strOut = Left(strOut, 5) & " ok  \" & Mid(strOut, 6)
                LogMe(strOut, 7)
            End If
        Next intA

        Exit Sub
L0:
        MsgBox("Got Export What Happened error " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills strTbl from a report reply. The row and column counts come from &lt;NumRows&gt; and
    ''' &lt;NumColumns&gt;. Each &lt;DataRow rowNumber="x"&gt; that exists is copied into the next
    ''' compact row, so missing row numbers leave no gaps; cell y comes from the value attribute of
    ''' &lt;ColData colID="y"&gt;. strTbl(0, 0) gets the number of rows written, and strTbl(0, n),
    ''' where n is that count, gets "*LAST*".
    ''' </summary>
    Sub ParseXMLTable(ByVal strXML As String, ByRef strTbl(,) As String)
        Dim lngA As Short
        Dim lngC As Short
        Dim intA As Short
        Dim x As Short
        Dim y As Short
        Dim strRow As String
        Dim strHold As String
        Dim strUCase As String

        strUCase = UCase(strXML)
        lngA = GetFromXML(strXML, "<NumRows>")
        lngC = GetFromXML(strXML, "<NumColumns>")

        For x = 1 To lngA
            strRow = "<DataRow rowNumber=" & Chr(34) & x & Chr(34) & ">"
            strHold = GetFromXML(strXML, strRow)
            If Len(strHold) <> 0 Then
                intA = intA + 1
                For y = 1 To lngC
                    strRow = "<ColData colID=" & Chr(34) & y & Chr(34)
                    strTbl(intA, y) = GetXMLValue(strHold, strRow)
                Next y
            End If
        Next x

        strTbl(0, intA) = "*LAST*"
        strTbl(0, 0) = intA

    End Sub
    ''' <summary>
    ''' Evaluates template blocks of the form -IIF&lt;n&gt; [NOT] "A" op "B" THEN ...
    ''' -ENDIIF&lt;n&gt;, or -IIF "!INI!key" THEN ..., where n is one optional character. A true
    ''' condition blanks from -IIF through THEN and keeps the body; a false one blanks through the
    ''' matching -ENDIIF. Blanking writes spaces, so the length stays the same, and each next -IIF
    ''' is searched for from the start.
    ''' </summary>
    Function ProcessXMLConditions(ByVal v_strOut As String) As String
        Dim lngA As Integer
        Dim lngB As Integer
        Dim strH2 As String
        Dim strOper As String
        Dim strFieldOne As String
        Dim strFieldTwo As String
        Dim blnFlag As Boolean
        Dim lngStart As Integer
        Dim blnNot As Boolean
        Dim strA As String

        On Error GoTo L0

        lngA = InStr(v_strOut, "-IIF")
        Do While lngA > 0
            strH2 = Trim(Mid(v_strOut, lngA + 4, 1))
            lngStart = lngA
            ' strH2 is "" when -IIF is followed by a space. NOT is then looked for 5 characters
            ' after the start of -IIF, or 6 with a one-character suffix such as -IIF1.
            blnNot = Mid(v_strOut, lngA + 5 + Len(strH2), 3) = "NOT"
            lngA = InStr(lngA, v_strOut, Chr(34)) + 1
            lngB = InStr(lngA, v_strOut, Chr(34))
            strFieldOne = Mid(v_strOut, lngA, lngB - lngA)
            If UCase(Left(strFieldOne, 5)) = "!INI!" Then
                strFieldOne = Mid(strFieldOne, 6)
                ' For !INI! the key is read from the [QBI] section, defaulting to "n". The flag is
                ' true for values starting with Y or equal to 1.
                strA = GetIniParam("[QBI]", strFieldOne, "n")
                blnFlag = (UCase(Left(strA, 1)) = "Y" Or Val(strA) = 1)
            Else
180:            lngA = InStr(lngB + 1, v_strOut, Chr(34)) + 1
                ' The operator is the text between the first field's closing quote and the second
                ' field's opening quote, trimmed. Any operator not listed below, such as "=",
                ' keeps the equality result.
                strOper = Trim(Mid(v_strOut, lngB + 1, lngA - lngB - 2))

190:            lngB = InStr(lngA, v_strOut, Chr(34))

200:            strFieldTwo = Mid(v_strOut, lngA, lngB - lngA)

220:            blnFlag = (strFieldOne = strFieldTwo)
                If fnDMATesting() Then
                    ' Placeholders are matched as "*Param", so when fnDMATesting() is true an
                    ' upper-case "*PARAM" left in a field is reported.
                    If Left(strFieldOne, 6) = "*PARAM" Or Left(strFieldTwo, 6) = "*PARAM" Then
                        MsgBox("It is possible that *PARAM is the wrong case in the current XML file: [" & strFieldOne & "][" & strFieldTwo & "]" & vbCrLf & v_strOut)
                    End If
                End If
                strOper = strOper.ToUpper()
                ' These four compare as strings, so "10" < "9" is true. The N-prefixed forms below
                ' compare Val of each side, so N< with the same fields is false.
                If strOper = ">" Then blnFlag = CBool(strFieldOne > strFieldTwo)
                If strOper = ">=" Then blnFlag = CBool(strFieldOne >= strFieldTwo)
                If strOper = "<" Then blnFlag = (strFieldOne < strFieldTwo)
                If strOper = "<=" Then blnFlag = (strFieldOne <= strFieldTwo)

                If strOper = "N>" Then blnFlag = (Val(strFieldOne) > Val(strFieldTwo))
                If strOper = "N>=" Then blnFlag = (Val(strFieldOne) >= Val(strFieldTwo))
                If strOper = "N<" Then blnFlag = (Val(strFieldOne) < Val(strFieldTwo))
                If strOper = "N<=" Then blnFlag = (Val(strFieldOne) <= Val(strFieldTwo))
                If strOper = "N=" Then blnFlag = (Val(strFieldOne) = Val(strFieldTwo))

            End If
240:        If blnNot Then blnFlag = Not blnFlag

            If blnFlag Then
                ' A true result blanks from the -IIF up to and including the next THEN.
                lngB = InStr(lngB, v_strOut, "THEN") + 4
            Else
                ' A false result blanks through the end of -ENDIIF plus the same suffix; 7 is the
                ' length of "-ENDIIF". For an unsuffixed block, a digit right after means the
                ' search stopped on a numbered end marker, which is reported.
                lngB = InStr(lngB, v_strOut, "-ENDIIF" & strH2) + 7 + Len(strH2)
                If (strH2 = "" And Mid(v_strOut, lngB, 1) >= "1") And Mid(v_strOut, lngB, 1) <= "9" Then
                    MsgBox("CAN NOT HAVE -IIF's NESTED INSIDE -IIF.  Instead, use -IIF1 " & vbCrLf & Left(v_strOut, 300))
                End If
            End If

            lngA = lngB
            ' Overwriting in place with Mid keeps every later position valid.
            Mid(v_strOut, lngStart, lngA - lngStart) = Space(lngA - lngStart)
            lngA = InStr(v_strOut, "-IIF")
        Loop

        ' Numbered end markers 1 to 7 are removed before the plain one, since replacing "-ENDIIF"
        ' first would leave their digits behind.
        v_strOut = Replace(v_strOut, "-ENDIIF1", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF2", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF3", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF4", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF5", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF6", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF7", " ")
        v_strOut = Replace(v_strOut, "-ENDIIF", " ")
        ProcessXMLConditions = v_strOut

        Exit Function
L0:
        ' On an error the text is returned as it stands, so unprocessed -IIF blocks can remain in
        ' it.
        MsgBox("Report Error in PXC: " & Erl() & " " & ErrorToString() & vbCr & strA & v_strOut)
        ProcessXMLConditions = v_strOut
        Exit Function

    End Function

    ''' <summary>
    ''' Sends g_strXmlRequest and leaves the reply in g_strXmlResponse. For accounting program 0 the
    ''' RequestProcessor2, the session ticket and the open flag are Static. With
    ''' QBI_KeepConnectionOpen set to Y later calls reuse the session; otherwise it ends after each
    ''' request. The request "*-*CloseConnection*-*" ends an open session instead of being sent.
    ''' Iterator ID and remaining count are read for paged queries. The result is True unless an
    ''' error handler sets False or no data file is set.
    ''' </summary>
    Function ProcessXmlRequest() As Boolean

        Static a_blnFileOpen As Boolean
        Static a_strQBTicket As String
        Static a_strQBRunningUserName As String
        Static a_blnXMLFileOpen As Boolean = False
        Static lngPtr As Integer = 1
        Static a_my_Req_Qbxmlrp2 As QBXMLRP2Lib.RequestProcessor2
        Dim strDBFile As String
        Dim intA As Short
        Dim strD As String
        Dim strUS As String
        Dim a_intRetryOpen As Short
        Dim a_intQBTrysB As Short
        Dim lngNum As Short
        Dim strB As String
        Dim blnA As Boolean
        Dim lngStartAt, lngEndAt As Integer
        Dim a_strProcessXmlRequestErrDesc As String

        a_strProcessXmlRequestErrDesc = ""

        On Error GoTo L2
10:     If g_strQBDataFile = "" And Program.g_intAccountingProgram = 0 Then
            g_strXmlResponse = ""
            Exit Function
        End If
20:     ProcessXmlRequest = True

        ' Lines marked for removal are blanked first, so the logged request matches what is sent.
        RemoveXmlRemoveMe()

        LogMe("", 1)
        LogMe("Request on", 1)
        LogMe(g_strXmlRequest, 1)
        LogMe("***EndRequest***", 1)

30:     If g_blnQBCom Then
            QBICommunicationForm.txt_RequestXML.Text = g_strXmlRequest
            QBICommunicationForm.txt_ResponseXML.Text = "working"
            Application.DoEvents()
            QBICommunicationForm.txt_RequestXML.Text = g_strXmlRequest
            Application.DoEvents()
        End If
        ' This text stays in g_strXmlResponse whenever nothing below replaces it.
        g_strXmlResponse = "*No response from QB*"

        ' The user ID from the /USERID: command-line switch is read once and kept in a Static
        ' variable.
        If a_strQBRunningUserName = "" Then
            strUS = UCase(Command)
            a_strQBRunningUserName = UCase(Program.GetParamValue(strUS, "/USERID:", True))
        End If
40:     If Left(g_strXmlRequest, 21) = "*-*CloseConnection*-*" And Not a_blnFileOpen Then Exit Function

        ' For program 0, a new RequestProcessor2 is created whenever no session is open, after any
        ' earlier one is closed with errors ignored. OpenConnection2 errors go to L4.
        If Program.g_intAccountingProgram = 0 Then
            If Not a_blnFileOpen Then
                If a_my_Req_Qbxmlrp2 IsNot Nothing Then EndQBConnectionQuietly(a_my_Req_Qbxmlrp2, a_strQBTicket)
                a_my_Req_Qbxmlrp2 = New QBXMLRP2Lib.RequestProcessor2Class
                LogMe("PXR: Open connection on", 1)

                On Error GoTo L4
                a_my_Req_Qbxmlrp2.OpenConnection2(cAppID, cAppName, QBXMLRP2Lib.QBXMLRPConnectionType.localQBD)
                ' On Error Resume Next stays in force until the next handler is set, so errors
                ' while handling the close request below are ignored.
                On Error Resume Next

            End If
        End If

50:     If Left(g_strXmlRequest, 21) = "*-*CloseConnection*-*" Then
            ' The close request ends the session and the connection only for program 0 with an
            ' open session; programs 1 and 2 just return.
            LogMe("PXR: EndSession and close Connection for " & GetACI("Abbreviation"), 1)
            If Program.g_intAccountingProgram = 1 Then  'QBOE
                Exit Function
            End If

            If Program.g_intAccountingProgram = 2 Then  'Xero
                Exit Function
            End If

            If Program.g_intAccountingProgram = 0 Then
                If a_blnFileOpen Then
                    a_my_Req_Qbxmlrp2.EndSession(a_strQBTicket)
                    a_my_Req_Qbxmlrp2.CloseConnection()
                    a_blnFileOpen = False
                End If
            End If
            Exit Function
        End If

        strDBFile = g_strQBDataFile
60:     If Not a_blnFileOpen And Program.g_intAccountingProgram = 0 Then
            ' BeginSession errors go to L0. Its handling can retry with Resume, end the program,
            ' or return False.
            On Error GoTo L0
            LogMe("PXR: Begin Session [" & strDBFile & "] DC: " & QBXMLRP2Lib.QBFileMode.qbFileOpenMultiUser, 1)

            a_strQBTicket = a_my_Req_Qbxmlrp2.BeginSession(strDBFile, QBXMLRP2Lib.QBFileMode.qbFileOpenMultiUser)
            On Error GoTo L2

        End If
70:     LogMe("  Request Asked, PXR on", 1)
        Application.DoEvents()

        Select Case Program.g_intAccountingProgram
            Case 1  ' QuickBooks Online Pro
72:
            Case 0  'QuickBooks
                ' Errors from ProcessRequest go to L1, which saves the failing request before
                ' reporting.
                On Error GoTo L1
                g_strXmlResponse = a_my_Req_Qbxmlrp2.ProcessRequest(a_strQBTicket, g_strXmlRequest)
        End Select
        On Error GoTo L2

        ' In test mode, and only before a fixed cutoff, a payment query switches on replay.
        ' Replies are then read in turn from a local file, each running from the "<?" after a
        ' "Responded" marker to two characters past its closing </QBXML>. lngPtr advances so that
        ' the next call reads the next reply.
        If fnDMATesting() Then

            If Now() <= CDate("01/18/2014") Then
                If InStr(g_strXmlRequest, "ReceivePaymentQueryRq") Then
                    a_blnXMLFileOpen = True
                    lngPtr = 1
                End If
            End If

            If a_blnXMLFileOpen Then
                FileOpen(6, "c:\killme.txt", OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                g_strXmlResponse = Space(LOF(6))
                FileGet(6, g_strXmlResponse, lngPtr, False)
                FileClose(6)

                lngStartAt = InStr(g_strXmlResponse, "Responded")
                lngStartAt = InStr(lngStartAt + 1, g_strXmlResponse, "<?")
                lngEndAt = InStr(lngStartAt, g_strXmlResponse, "</QBXML>") + 8
                If InStr(lngEndAt + 30, g_strXmlResponse, "</QBXML>") = 0 Then
                    a_blnXMLFileOpen = False
                    MsgBox("Past end of file -- Last response")
                End If
                If InStr(lngEndAt, g_strXmlResponse, "Responded") = 0 Then
                    MsgBox("Done with responses from file")
                    a_blnXMLFileOpen = False
                End If
                g_strXmlResponse = Mid(g_strXmlResponse, lngStartAt, lngEndAt - lngStartAt + 2) & vbLf
                lngPtr = lngPtr + lngEndAt
            End If
        End If

80:     LogMe("", 1)
        LogMe("Responded on", 1)
82:     LogMe(g_strXmlResponse, 1)
        LogMe("**EndResponse** on ", 1)

85:     Select Case Program.g_intAccountingProgram
            Case 0  'QuickBooks
                ' The iterator attributes are looked for in the 350 characters from " requestID".
                ' The offsets 25 and 13 skip the leading space, the attribute name, the "=" and
                ' the opening quote. Val stops at the closing quote, and the ID is kept through
                ' its "}", so iteratorID="{A-1}" stores "{A-1}".
                lngNum = InStr(UCase(g_strXmlResponse), " REQUESTID")
                If lngNum > 0 Then
                    strB = Mid(g_strXmlResponse, lngNum, 350)
                    lngNum = InStr(strB, " iteratorRemainingCount=")
94:                 If lngNum > 0 Then g_lngIteratorRCount = Val(Mid(strB, lngNum + 25, 10))
                    lngNum = InStr(strB, " iteratorID=")
                    If lngNum > 0 Then
                        strB = Mid(strB, lngNum + 13, 50)
                        lngNum = InStr(strB, "}")
                        g_strIteratorID = Left(strB, lngNum)
                    End If
                End If

            Case 1  'QuickBooks Online Pro
                ' Program 1 pages by position: the next start is the STARTPOSITION value plus the
                ' MAXRESULTS value, so 1 and 100 give "101". The remaining count is set to 9999 so
                ' that paging continues.
                lngNum = InStr(g_strXmlRequest, "STARTPOSITION")
                If lngNum > 0 Then
                    g_strIteratorID = Trim(CStr(MyVal(TextBetween(g_strXmlRequest, "STARTPOSITION", "MAX", False, 1)) + MyVal(Mid(g_strXmlRequest, InStr(g_strXmlRequest, "MAXRESULTS ") + 10))))
                    g_lngIteratorRCount = 9999
                End If

        End Select

120:

232:    If g_blnQBCom Then
234:        QBICommunicationForm.txt_ResponseXML.Text = g_strXmlResponse
236:    End If

        ' With QBI_KeepConnectionOpen set to Y, the open flag stays True and the next call skips
        ' opening and BeginSession. Otherwise the session is ended and the processor released, so
        ' the next call starts afresh.
        If GetIniParam("[QBI]", "QBI_KeepConnectionOpen", "N") = "Y" Then
            a_blnFileOpen = True
        Else
            If Program.g_intAccountingProgram = 0 Then
                a_my_Req_Qbxmlrp2.EndSession(a_strQBTicket)
                a_my_Req_Qbxmlrp2.CloseConnection()
                a_my_Req_Qbxmlrp2 = Nothing
            End If
            a_blnFileOpen = False
        End If

        Exit Function

' Handles BeginSession failures. Resume retries BeginSession, and End stops the whole program when
' the user cancels the modal-dialog prompt.
L0:
        a_strProcessXmlRequestErrDesc = Err.Description
        strD = " PXR: QB Not Run Err at Begin Session " & a_strProcessXmlRequestErrDesc
        LogMe(strD, 1)

        If InStr(a_strProcessXmlRequestErrDesc, "A modal dialog box is showing") <> 0 Then
            strD = "QuickBooks has a window up that must be closed in order for Results to talk to QuickBooks.  Please open QuickBooks and close that window, then press OK below.  Cancel will terminate Results."
            If MsgBox(strD, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                Resume
            End If
            If fnDMATesting() Then Stop
            End
        End If

        If InStr(a_strProcessXmlRequestErrDesc, "A modal dialog box is showing") <> 0 Then
            strD = "QuickBooks has a window up that must be closed in order for Results to talk to QuickBooks.  Please open QuickBooks and close that window, then press OK below.  Cancel will terminate Results."
            If MsgBox(strD, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                Resume
            End If
            If fnDMATesting() Then Stop
            End
        End If

        ' When no file name was set yet, it is reloaded from g_strQBDataFile and BeginSession is
        ' retried; if it is still empty, the function exits.
        If Err.Number = -2147220458 And strDBFile = "" Then
            strDBFile = g_strQBDataFile
            If g_strQBDataFile = "" Then Exit Function
            Resume
        End If

        ' The missing-file case returns False and closes the form unless the active form is
        ' QBIDesktopForm.
        If Err.Number = -2147220474 Then
            ProcessXmlRequest = False
            If g_blnNoQBXMLErrorMsg = False Then MsgBox(g_strQBDataFile & vbCr & "Use the Configuration option to fix the fact that the file does not exist or " & ErrorToString())
            If Windows.Forms.Form.ActiveForm.Name <> "QBIDesktopForm" Then
                CloseQBIForm(Nothing)
            End If
            Exit Function
        End If

        If Err.Number = -2147220470 Then
            ' Yes retries once the right file is open, and No returns False. Cancel closes the
            ' form and falls through to the general report under L1.
            intA = MsgBox("QuickBooks is open using a data file that isn't " & g_strQBDataFile & ".  MAKE SURE THAT QB AND RESULTS ARE USING THE EXACT SAME FILE NAME.  In QB, the file name can be found by pressing F2 and looking in the File Information Location textbox.  This must exactly match the Results QBI Configuration." & vbCrLf & vbCrLf & "Either open that company file in QuickBooks and click yes to continue, or Click no to select a different QB Data file from QBI Configuration.", MsgBoxStyle.YesNoCancel, "QBal")
            If intA = MsgBoxResult.Yes Then Resume
            If intA = MsgBoxResult.No Then
                ProcessXmlRequest = False
                Exit Function
            End If
            CloseQBIForm(Nothing)
        End If

        If Err.Number = -2147220460 Then
            intA = MsgBox("QuickBooks has a dialog box open that must be closed to proceed.  Click yes when you closed it.", MsgBoxStyle.YesNoCancel, "QBal")
            If intA = MsgBoxResult.Yes Then Resume
            If intA = MsgBoxResult.No Then
                Exit Function
            End If
            CloseQBIForm(Nothing)
        End If

' The failing request is written to a fixed file in the data folder, replacing any earlier copy,
' and the file's path is put on the clipboard further down.
L1:     a_intRetryOpen = FreeFile()
        FileOpen(a_intRetryOpen, g_strThisPath & "ResultsQBI_BadXML.txt", OpenMode.Output)
        PrintLine(a_intRetryOpen, g_strXmlRequest)
        FileClose(a_intRetryOpen)

        If Err.Number = -2147220451 Then
            strD = "Results QBI does not have permission to log into QuickBooks Automatically, and QuickBooks is not running.  " & vbCrLf & vbCrLf
            strD = strD & "Either start QuickBooks and run this program again, or use QuickBooks Edit, Preferences, Integrated Applications, " & vbCrLf
            strD = strD & "Company Preferences and give Results QBI permission to log in automatically."
            MsgBox(strD, MsgBoxStyle.Critical, "QBI Communication with QB error")
            CloseQBIForm(Nothing)
            ProcessXmlRequest = False
        End If

        If Err.Number = -2147220454 Or Err.Number = -2147220432 Then
            strD = "Results does not have permission to access the QuickBooks company data file." & vbCrLf & vbCrLf
            strD = strD & "The QuickBooks administrator can grant access permission.  " & vbCrLf & vbCrLf
            strD = strD & "Please open QuickBooks as the administrator with the proper company file open and try again"
            MsgBox(strD, MsgBoxStyle.Critical, "QBI Communication with QB error")
            ProcessXmlRequest = False
            CloseQBIForm(Nothing)
            Exit Function
        End If

        ' This error ends the session and retries the request, with at most four retries in one
        ' call because a_intQBTrysB is local.
        If Err.Number = -2147220463 Then
            a_my_Req_Qbxmlrp2.EndSession(a_strQBTicket)
            a_intQBTrysB = a_intQBTrysB + 1
            If a_intQBTrysB < 5 Then Resume
            ProcessXmlRequest = False
            Exit Function
        End If

        On Error Resume Next
        ' Reading Visible is guarded by Resume Next. When the configuration form is showing, the
        ' request excerpt is left out of the message and the form is not closed.
        blnA = QBIConfigOptionsForm.Visible
        On Error GoTo 0

        strD = "Results QBI has found a Data Handling Exception.  The Exception Code is: " & Err.Number & vbCrLf & vbCrLf
        If a_strProcessXmlRequestErrDesc <> "" Then
            strD = strD & a_strProcessXmlRequestErrDesc & vbCrLf & vbCrLf
        End If

        If Err.Description <> "" Then
            strD = strD & "The Exception Description is:" & Err.Description & vbCrLf & vbCrLf
        Else
            strD = strD & "The Exception Description is:  Results can not communicate with the QB File: " & strDBFile & vbCrLf & vbCrLf
            strD = strD & "If this is the first time establishing communication with that file, you need to be sure that QuickBooks is "
            strD = strD & "open to that file with full Administrator rights.  Otherwise, QB will not ask if Results should be allowed access to the file." & vbCrLf

        End If

        If Not blnA Then
            strD = strD & "The XML Request starts with:" & vbCrLf & Left(g_strXmlRequest, 200) & vbCrLf & vbCrLf
            strD = strD & "Please Email support@vendor.example with a screen shot of this message along with attaching the following file: " & g_strThisPath & "ResultsQBI_BadXML.txt"
        End If

        Clipboard.SetText(g_strThisPath & "ResultsQBI_BadXML.txt")
        MsgBox(strD)
        ProcessXmlRequest = False

        If Not blnA Then CloseQBIForm(Nothing)
        Exit Function

L2:
        ' Any other failure shows a message and returns False.
        MsgBox("Please report error PXM54 " & Erl() & " " & ErrorToString(), MsgBoxStyle.OkCancel)
        ProcessXmlRequest = False

        Exit Function
L4:
        LogMe("PXR: Open Connetion Err " & Err.Description, 1)
        ' This OpenConnection2 error code is passed over, and execution continues with the next
        ' statement. For any other code, OK also continues, while Cancel closes the form first.
        If Err.Number = -2147220462 Then
            Resume Next
        End If
        LogMe("Open connection error, terminating: " & ErrorToString(), 0)

        strD = "Can not connect to QuickBooks data.  Either QuickBooks, Qbxmlrp2, or the client/server software needs to be installed" & vbCrLf
        strD = strD & "Error in opening connection " & Err.Number & vbCr & ErrorToString()
        intA = MsgBox(strD, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "QBI")
        If intA = MsgBoxResult.Cancel Then
            CloseQBIForm(Nothing)
        End If
        Resume Next

    End Function

    ''' <summary>
    ''' Ends a session and closes a connection, ignoring any errors either call raises.
    ''' </summary>
    Private Sub EndQBConnectionQuietly(ByVal v_objReq As QBXMLRP2Lib.RequestProcessor2, ByVal v_strTicket As String)
        On Error Resume Next
        v_objReq.EndSession(v_strTicket)
        v_objReq.CloseConnection()
    End Sub

    ''' <summary>
    ''' Builds a "|"-separated string from a list query. r_strWhatCols is a run of tags such as
    ''' "&lt;Name&gt;&lt;*noblanks*&gt;", and each tag picks a DataTable column. &lt;*noblanks*&gt;
    ''' repeats the previous cell with its spaces removed and "*nb*" in front, so a Name of "Main
    ''' St" gives "|Main St|*nb*MainSt|". Only active records are listed, except for SalesRep, which
    ''' lists all.
    ''' </summary>
    Sub QBListIntoString(ByRef r_strWhatList As String, ByRef r_strOutputString As String, ByRef r_strWhatCols As String)
        Dim strParams(10, 1) As String
        Dim tblA As New DataTable
        Dim strXMLFile As String
        Dim intA, intB As Short
        ' At most 10 column tags fit.
        Dim lngWhatCols(10) As Short
        Dim intCols As Short
        Dim strTag As String = ""
        Dim strI As String = ""
        Dim strV As String = ""

        r_strOutputString = "|"
        strXMLFile = "ListQry.Txt"
        strParams(1, 1) = r_strWhatList
        strParams(2, 1) = ""
        strParams(3, 1) = ""
        strParams(4, 1) = "ActiveOnly"
        If r_strWhatList = "SalesRep" Then strParams(4, 1) = "All"
        strParams(5, 1) = ""
        GetQBInfo3(strXMLFile, strParams, tblA, False)

        strTag = r_strWhatCols
        Do While Len(strTag) <> 0
            intCols = intCols + 1
            strI = GetNextXMLTag(strTag)
            If strI = "<*noblanks*>" Then
                lngWhatCols(intCols) = -1
            Else
                lngWhatCols(intCols) = WhatCol3(tblA, strI, False)
            End If
        Loop

        ' The row count is read from cell (0, 0) of the table.
        For intA = 1 To Val(GetDTValue(tblA, 0, 0))
            For intB = 1 To intCols
                If lngWhatCols(intB) > 0 Then
                    strV = GetDTValue(tblA, lngWhatCols(intB), intA)
                ElseIf lngWhatCols(intB) = -1 Then
                    strV = "*nb*" & Replace(strV, " ", "")
                End If
                r_strOutputString = r_strOutputString & strV & "|"
            Next intB
        Next
    End Sub

    ''' <summary>
    ''' Strips empty elements from g_strXmlRequest in two passes. The first drops each line that,
    ''' once trimmed, is an empty element such as "&lt;Addr1&gt;&lt;/Addr1&gt;", or one wrapped in a
    ''' single outer tag such as "&lt;Ref&gt;&lt;FullName&gt;&lt;/FullName&gt;&lt;/Ref&gt;". The
    ''' second drops an opening-tag line together with a closing line right after it. So
    ''' "&lt;BillAddress&gt;", "&lt;Addr1&gt;&lt;/Addr1&gt;" and "&lt;/BillAddress&gt;" on three
    ''' lines all disappear. Tabs become three spaces first.
    ''' </summary>
    Sub RemoveXmlNullValues()
        Dim strXMLReq As String
        Dim strA As String
        Dim blnA As Boolean
        Dim intPos As Short
        Dim strB As String
        Dim strC As String
        Dim strTag As String
        Dim blnRemoveIt As Boolean

        strXMLReq = g_strXmlRequest & vbCrLf
        strXMLReq = Replace(strXMLReq, vbTab, "   ")

        strA = ""
        Do While Len(strXMLReq) <> 0
            strB = NextLine(strXMLReq, "", "") & vbCrLf
            strC = Trim(strB)
            blnRemoveIt = False
            If Left(strC, 1) = "<" Then
                strTag = GetNextXMLTag(strC)
                If Left(strC, 2) = "</" Then
                    blnRemoveIt = True
                Else
                    ' Comment lines starting "<!" are kept.
                    If Left(strC, 1) = "<" And Left(strC, 2) <> "<!" Then
                        strTag = GetNextXMLTag(strC)
                        If Left(strC, 2) = "</" Then blnRemoveIt = True

                    End If
                End If
            End If
            If Not blnRemoveIt Then
                strA = strA & strB
            Else
                blnA = True
            End If

        Loop
        g_strXmlRequest = strA

        strXMLReq = g_strXmlRequest
        blnA = True
        ' The pass repeats until nothing is removed, so parents emptied by an earlier round go
        ' too.
        Do While blnA
            blnA = False
            strA = ""
            Do While Len(strXMLReq) <> 0
                strB = NextLine(strXMLReq, "", "") & vbCrLf
                blnRemoveIt = False

                ' Lines are not trimmed here, so only an opening tag at the start of its line,
                ' with no "</" on that line, is matched. The next line must then start with the
                ' matching closing tag. The name is compared only up to the first space, so
                ' attributes do not matter.
                If Left(strB, 1) = "<" And InStr(strB, "</") = 0 Then
                    intPos = InStr(strB & " ", " ")
                    strC = Left(strB, intPos - 1)
                    strC = Left(strC, 1) & "/" & Mid(strC, 2)
                    If Left(strXMLReq, Len(strC)) = strC Then
                        blnRemoveIt = True
                        blnA = True
                        strB = NextLine(strXMLReq, "", "")
                    End If
                End If
                If Not blnRemoveIt Then strA = strA & strB
            Loop
            strXMLReq = strA
        Loop
        g_strXmlRequest = strA

    End Sub

    ''' <summary>
    ''' Blanks each line of g_strXmlRequest that contains "-*-RemoveMe-*-", from just after the
    ''' preceding line feed to just before the following carriage return. Spaces are written in
    ''' place, so the length and all later positions stay the same, and the next search starts where
    ''' the blanked line ended.
    ''' </summary>
    Sub RemoveXmlRemoveMe()
        Dim lngStart As Integer
        Dim lngEnd As Integer
        Dim strA As String = ""

        On Error GoTo L0
10:     lngStart = InStr(g_strXmlRequest, "-*-RemoveMe-*-")
12:     Do While lngStart > 0
15:         lngEnd = InStr(lngStart, g_strXmlRequest & vbCr, vbCr)

27:         lngStart = InStrRev(g_strXmlRequest, vbLf, lngStart) + 1

50:         Mid(g_strXmlRequest, lngStart, lngEnd - lngStart) = Space(lngEnd - lngStart)
55:         lngStart = InStr(lngEnd, g_strXmlRequest, "-*-RemoveMe-*-")
97:     Loop
99:     Exit Sub

' Errors are written to several log channels, and the request may be left only partly cleaned.
L0:
        strA = "RemoveMe Error: " & Err.Erl & " " & Err.Description
        LogMe(strA, 0)
        strA = "RemoveMe Error: " & Err.Erl & " " & Err.Description
        LogMe(strA, 1)
        strA = " "
        LogMe(strA, -555)
        strA = "RemoveMe Error: " & Err.Erl & " " & Err.Description & vbCrLf & g_strXmlRequest
        LogMe(strA, 555)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Expands and fills a template. The record count in strParams(0, 0), with 0 taken as 1, picks
    ''' the path. For more than one record, the repeat block is filled once per record and the
    ''' copies are inserted in order where the block was. For one record, the repeat markers are
    ''' removed. Either way the whole text is then filled with record 1, which covers the
    ''' placeholders outside the repeat block.
    ''' </summary>
    Sub RepeatAndParams(ByRef strXML As String, ByRef strParams(,) As String)
        Dim intA As Short
        Dim strRepeat As String = ""
        Dim strNewLine As String = ""
        Dim intB As Short
        Dim lngRepeatPos As Integer

        On Error GoTo L0
        intA = Val(strParams(0, 0))
        If intA = 0 Then intA = 1
        If intA > 1 Then
            GetRepeatCode(strXML, strRepeat, lngRepeatPos)
            If strRepeat = "" Then
                ' With no repeat block found, the template is filled with record 1 only.
                strXML = InsertParams(strXML, strParams, 1)
            Else
                For intB = 1 To intA
                    strNewLine = InsertParams(strRepeat, strParams, intB)
                    strXML = Left(strXML, lngRepeatPos - 1) & strNewLine & Mid(strXML, lngRepeatPos)
                    ' Moving the insert point past each new copy keeps the records in order.
                    lngRepeatPos = lngRepeatPos + Len(strNewLine)
                Next intB
            End If
        Else
            strXML = Replace(strXML, "<!-- *Repeat -->", "")
            strXML = Replace(strXML, "<!-- *RepeatEnd -->", "")
        End If

        strXML = InsertParams(strXML, strParams, 1)

        Exit Sub

L0:
        MsgBox("Got errorputting in parameters: " & Err.Description)
        Resume Next

    End Sub

    'This procedure sets the initial global variables for the current session.
    Sub SetQBIMainVariables()
        ' A trailing backslash is added when missing, so file names appended to g_strThisPath
        ' elsewhere form valid paths.
        g_strThisPath = If(Program.Sys.Configuration.DataDirectory.EndsWith("\"), Program.Sys.Configuration.DataDirectory, Program.Sys.Configuration.DataDirectory & "\")
        Application.DoEvents()
        QBIMain.SetIniFileName()

        g_strQBDataFile = GetIniParam("[QBI]", "QBI_QBDataFile", "")
        Application.DoEvents()

        g_strVersion = Program.Sys.EXE_Version

        g_strJobUpTo = GetIniParam("[QBI]", "ProjectCodeUpTo", "")
        ' The job-code separator setting accepts words for blanks: SPACE or BLANK give one space,
        ' and DOUBLE-SPACE or DOUBLESPACE give two. A value starting with a double quote keeps
        ' just the one character after it, so a quote followed by "-" gives "-".
        If UCase(g_strJobUpTo) = "SPACE" Or UCase(g_strJobUpTo) = "BLANK" Then g_strJobUpTo = " "
        If UCase(g_strJobUpTo) = "DOUBLE-SPACE" Or UCase(g_strJobUpTo) = "DOUBLESPACE" Then g_strJobUpTo = "  "
        If Left(g_strJobUpTo, 1) = Chr(34) Then g_strJobUpTo = Mid(g_strJobUpTo, 2, 1)

    End Sub

    ''' <summary>
    ''' Reads the status line in l_strThisLine and, when it carries a status code, writes code,
    ''' severity and message into the next row of r_tblA; the next line is then taken from r_strXML.
    ''' For severity "Error", lines are skipped up to the next one with "requestID" past its first
    ''' character, the row is kept, and True is returned. Otherwise the row counter is put back, so
    ''' the next stored row reuses that row.
    ''' </summary>
    Function WarnOrError3(ByRef r_strXML As String, ByRef l_strThisLine As String, ByRef r_tblA As DataTable, _
                ByRef r_intOutRow As Short, ByRef r_strSever As String) As Boolean
        Dim strCode As String = ""
        Dim strSever As String = ""
        Dim strMsg As String = ""

10:     WarnOrError3 = False
        r_intOutRow = r_intOutRow + 1
        strSever = ""
        r_strSever = ""
        GetProblemInfo(l_strThisLine, strCode, strSever, strMsg)

        ' Len used as a condition is true for any non-empty code.
        If Len(strCode) Then
            StoreInDT(r_intOutRow, "<ErrCode>", strCode, r_tblA, False)
            StoreInDT(r_intOutRow, "<ErrSevr>", strSever, r_tblA, False)
            StoreInDT(r_intOutRow, "<ErrMsg>", strMsg, r_tblA, False)
            r_strSever = strSever
        End If

        l_strThisLine = NextLine(r_strXML, "", "")

        If strSever = "Error" Then
            WarnOrError3 = True
            Do While (Len(r_strXML) <> 0) And InStr(l_strThisLine, "requestID") < 2
                l_strThisLine = NextLine(r_strXML, "", "")
            Loop
        Else
            r_intOutRow = r_intOutRow - 1
        End If

    End Function

    ''' <summary>
    ''' Rearranges an invoice add so that lines sharing a group key become item groups. Each
    ''' &lt;InvoiceLine block is cut out of g_strXmlRequest along with its key, the text between ":
    ''' " and " --&gt;" in the block. Consecutive lines with the same key, at most 50 at a time, go
    ''' to OutputGroupToXML, which adds them back as a group or as separate lines.
    ''' </summary>
    Sub AddGroupsToXML(ByRef r_strParams(,) As String)
        Dim strA As String
        Dim intRC As Integer
        Dim lngStartAt As Integer
        Dim lngMaxY As Integer
        Dim x As String
        Dim y As String
        Dim intCounter As Integer
        Dim strXMLLines As String = ""
        Dim strXMLLinesB(,) As String
        Dim lngXGroupCount As Integer = 50

100:    On Error GoTo L0

        If strXMLLines <> "" Then g_strXmlRequest = strXMLLines
        strXMLLines = g_strXmlRequest
        ' Row n holds the cut block in column 1 and its key in column 2.
        ReDim strXMLLinesB(Val(r_strParams(0, 0)) + 1, 2)

200:    For intRC = 1 To Val(r_strParams(0, 0))
            ' Each pass takes the first remaining block, since the previous one has already been
            ' cut out.
            lngStartAt = InStr(g_strXmlRequest, "<InvoiceLine")
            lngMaxY = InStr(g_strXmlRequest, "</InvoiceLine")
            ' The block runs to the end of the line holding its closing tag.
            lngMaxY = InStr(lngMaxY, g_strXmlRequest, vbCrLf)
            strA = Mid(g_strXmlRequest, lngStartAt, lngMaxY - lngStartAt + 2)
            strXMLLinesB(intRC, 1) = strA

300:        g_strXmlRequest = Left(g_strXmlRequest, lngStartAt - 1) & Mid(g_strXmlRequest, lngMaxY + 1)
            ' For a block containing "<!-- code: K1 -->", the key is "K1".
            lngStartAt = InStr(strA, ": ") + 2
            lngMaxY = InStr(lngStartAt, strA, " -->")
            strXMLLinesB(intRC, 2) = Mid(strA, lngStartAt, lngMaxY - lngStartAt)
        Next intRC


400:    x = strXMLLinesB(1, 2)
        lngStartAt = 1
        lngMaxY = 1

500:    For intRC = 2 To Val(r_strParams(0, 0))
            y = strXMLLinesB(intRC, 2)
            ' A run grows while the key repeats and holds at most 50 lines. With 53 lines of one
            ' key, rows 1 to 50 are output with counter 0 and the counter becomes 1. Rows 51 to 53
            ' then follow as a second group whose name gets "_2". A new key resets the counter to
            ' 0.
            If x = y And intRC - lngStartAt + 1 <= lngXGroupCount Then
                lngMaxY = intRC
            Else
550:            OutputGroupToXML(strXMLLinesB, lngStartAt, lngMaxY, intCounter)

                If x = y Then
                    intCounter = intCounter + 1
                Else
                    intCounter = 0
                    x = y
                End If
                lngStartAt = intRC
                lngMaxY = intRC
            End If
        Next intRC


600:    OutputGroupToXML(strXMLLinesB, lngStartAt, lngMaxY, intCounter)

        Exit Sub

L0:
        MsgBox("Error in Add Groups To XML: " & Err.Erl & " " & Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Outputs one run of invoice lines. A run of two or more lines with a key becomes a group
    ''' named from the product category description for the key, cut to 31 characters, or
    ''' "group_&lt;key&gt;" when none is found. The group is created or refreshed, and one
    ''' InvoiceLineGroupAdd line that refers to it is added. Single lines and lines without a key
    ''' are added back unchanged.
    ''' </summary>
    Sub OutputGroupToXML(ByVal v_strXMLLines(,) As String, ByVal v_intGroupStartAt As Integer, ByVal v_intGroupEndAt As Integer, ByVal v_intOverflowGroupCount As Integer)
        Dim strA, strB, strC As String
        Dim strGroupName As String = ""
        Dim cn As DataSet = Nothing
        Dim strSQL As String
        Dim intA As Integer

        On Error GoTo L0
100:    strC = v_strXMLLines(v_intGroupStartAt, 2)
        If strC <> "" And v_intGroupEndAt > v_intGroupStartAt Then
            strSQL = "SELECT Description FROM Lookup_ProductCategories WHERE Code = " & WinAPIUtilities.SQLString(strC)
            If Program.CommonDB.OpenDataSet(strSQL, cn, "hi") Then
                If cn.Tables(0).Rows.Count > 0 Then
                    strGroupName = Left(NullB(cn.Tables(0).Rows(0).Item("Description")), 31)
                End If
            End If

            If strGroupName = "" Then strGroupName = "group_" & strC
            ' An overflow run cuts the name to 28 characters and adds "_" and counter + 1, so a
            ' counter of 1 adds "_2" and the name stays within 31 characters.
            If v_intOverflowGroupCount > 0 Then strGroupName = Left(strGroupName, 28) & "_" & Trim(CStr(v_intOverflowGroupCount + 1))
            ' CreateQBGroup sends its own requests through g_strXmlRequest, so the invoice request
            ' being built is saved before it and put back after it.
            strB = g_strXmlRequest
            CreateQBGroup(strGroupName, v_strXMLLines, v_intGroupStartAt, v_intGroupEndAt)
            g_strXmlRequest = strB

            strA = "<InvoiceLineGroupAdd>" & vbCrLf
            strA = strA & "<ItemGroupRef><FullName>" & EncodeSpecialCharacters(strGroupName) & "</FullName></ItemGroupRef>" & vbCrLf
            strA = strA & "</InvoiceLineGroupAdd>" & vbCrLf

200:        AddTextToRequest(strA)
        Else
300:        For intA = v_intGroupStartAt To v_intGroupEndAt
                AddTextToRequest(v_strXMLLines(intA, 1))
            Next intA
        End If
        Exit Sub

L0:
        MsgBox("Error in Output Group To XML: " & Err.Erl & " " & Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Creates or refreshes the item group named v_strGroupName from lines v_intGroupStartAt to
    ''' v_intGroupEndAt, clearing existing items first. Parameter row 2 gets the name, and row 3 the
    ''' line descriptions joined with ", " and decoded, so lines "Bolt" and "Nut" give "Bolt, Nut".
    ''' Rows 5 and 6 of each record get that line's ListID and quantity. ItemGroupAdd.txt is used
    ''' when the lookup filled no ID, ItemGroupMod.txt otherwise. The result is set to True at the
    ''' start and not changed.
    ''' </summary>
    Function CreateQBGroup(ByVal v_strGroupName As String, ByVal v_strXMLLines(,) As String, ByVal v_intGroupStartAt As Integer, ByVal v_intGroupEndAt As Integer) As Boolean
        Dim strParams(10, v_intGroupEndAt) As String
        Dim lngA As Integer
        Dim strB As String = ""
        Dim lngRow As Integer
        Dim strC As String
        Dim strListID As String = ""
        Dim strEditSeq As String = ""

        On Error GoTo L0
1000:   CreateQBGroup = True
        ' Row 1 carries the highest supported version with one decimal, such as "13.0".
        If g_strMaxXMLVersion <> "" Then strParams(1, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
2000:   strParams(0, 0) = v_intGroupEndAt - v_intGroupStartAt + 1
        strParams(2, 1) = v_strGroupName
        RemoveItemsFromGroupIfExists(strParams(2, 1), strEditSeq, strListID)

        lngRow = 1
        For lngA = v_intGroupStartAt To v_intGroupEndAt
            strParams(5, lngRow) = TextBetween(v_strXMLLines(lngA, 1), "<ListID>", "</ListID>", False, 1)
            strParams(6, lngRow) = TextBetween(v_strXMLLines(lngA, 1), "<Quantity>", "</Quantity>", False, 1)
            strB = strB & TextBetween(v_strXMLLines(lngA, 1), "<Desc>", "</Desc>", False, 1) & ", "
            lngRow = lngRow + 1
        Next lngA
3000:   strParams(3, 1) = DecodeSpecialCharacters(Left(strB, Len(strB) - 2))
        If strListID = "" Then
            LoadFileIntoRequest(g_strThisPath & "XML\ItemGroupAdd.txt", strParams)
        Else
            strParams(2, 1) = strEditSeq
            strParams(4, 1) = strListID
            LoadFileIntoRequest(g_strThisPath & "XML\ItemGroupMod.txt", strParams)
        End If
        ProcessXmlRequest()

4000:   If InStr(g_strXmlResponse, "<ListID>") = 0 Then
            ' A reply without a ListID counts as a failure. The text of its Message attribute, up
            ' to " /", is decoded, logged and shown.
            strC = "Failed to add group " & v_strGroupName & vbCrLf & DecodeSpecialCharacters(TextBetween(g_strXmlResponse, "Message=", " /", False, 1))
            LogMe(strC, 0)
            MsgBox(strC)
        End If
        Exit Function

L0:
        MsgBox("CQBGErr: " & Err.Erl & " " & Err.Description)
        If fnDMATesting() Then Stop
        Resume Next
    End Function

    ''' <summary>
    ''' Inserts v_strTx just before the last &lt;/InvoiceAdd&gt;, or before the closing tag built
    ''' from l_strWhatTrans and l_strAddMod. Without that tag nothing is inserted and a message is
    ''' shown.
    ''' </summary>
    Sub AddTextToRequest(ByVal v_strTx As String, Optional ByVal l_strWhatTrans As String = "Invoice", Optional ByVal l_strAddMod As String = "Add")
        Dim lngA As Integer

        lngA = InStrRev(g_strXmlRequest, "</" & l_strWhatTrans & l_strAddMod & ">")
        If lngA > 0 Then
            g_strXmlRequest = Left(g_strXmlRequest, lngA - 1) & v_strTx & Mid(g_strXmlRequest, lngA)
        Else
            MsgBox("Add Problem, could not find </" & l_strWhatTrans & l_strAddMod & ">")
            If fnDMATesting() Then Stop
        End If

    End Sub

    ''' <summary>
    ''' Looks up a list record by name with ListQryByName.txt and, when the reply contains a ListID,
    ''' deletes that record with ListDelete.txt.
    ''' </summary>
    Sub DeleteFromQBIfExists(ByVal v_strListName As String, ByVal v_strItemName As String)
        Dim strParams(3, 1) As String
        Dim strListID As String

        strParams(1, 1) = v_strListName
        strParams(2, 1) = v_strItemName
        LoadFileIntoRequest(g_strThisPath & GetACI("XMLPath") & "ListQryByName.txt", strParams)
        ProcessXmlRequest()

        If InStr(g_strXmlResponse, "<ListID>") > 0 Then
            strListID = TextBetween(g_strXmlResponse, "<ListID>", "</ListID>", False, 1)
            strParams(1, 1) = v_strListName
            strParams(2, 1) = strListID
            LoadFileIntoRequest(g_strThisPath & GetACI("XMLPath") & "ListDelete.txt", strParams)
            ProcessXmlRequest()
        End If

    End Sub

    ''' <summary>
    ''' Looks up an item group by name and, when it is found, clears its items with
    ''' ItemGroupClear.txt. The two ByRef values receive the ListID and the edit sequence. The edit
    ''' sequence is then replaced by the one in the clear reply, which is current after that change.
    ''' Both stay "" when no group exists.
    ''' </summary>
    Sub RemoveItemsFromGroupIfExists(ByVal v_strItemName As String, ByRef r_strListID As String, ByRef r_strEditSequence As String)
        Dim strParams(5, 1) As String

        r_strEditSequence = ""
        r_strListID = ""
        strParams(1, 1) = "ItemGroup"
        strParams(2, 1) = v_strItemName
        LoadFileIntoRequest(g_strThisPath & "xml\ListQryByName.txt", strParams)
        ProcessXmlRequest()

        If InStr(g_strXmlResponse, "<ListID>") > 0 Then
            r_strListID = TextBetween(g_strXmlResponse, "<ListID>", "</ListID>", False, 1)
            r_strEditSequence = TextBetween(g_strXmlResponse, "<EditSequence>", "</EditSequence>", False, 1)
            strParams(2, 1) = r_strListID
            strParams(4, 1) = r_strEditSequence
            LoadFileIntoRequest(g_strThisPath & "xml\ItemGroupClear.txt", strParams)
            ProcessXmlRequest()
            r_strEditSequence = TextBetween(g_strXmlResponse, "<EditSequence>", "</EditSequence>", False, 1)
        End If

    End Sub

    ''' <summary>
    ''' Follows a grouped invoice add with a modify that sets the values inside each group. The
    ''' reply is walked in order. Each line outside a group becomes a plain InvoiceLineMod naming
    ''' only its TxnLineID. Each group becomes one entry rendered from InvoiceGroupModIntra.txt with
    ''' its lines' TxnLineIDs and the values in parameter rows 31 and 38 of the matching records.
    ''' All entries go into row 4 of InvoiceGroupMod.txt, with the TxnID and EditSequence in rows 2
    ''' and 3.
    ''' </summary>
    Sub ModifyInvoiceGroupData(ByRef r_strParams(,) As String, Optional ByVal v_strTrans As String = "Invoice")
        Dim lngInvStart, lngInvEnd As Integer
        Dim lngAddStart As Integer = 1
        Dim strTxnLineID As String
        Dim lngB As Integer : Dim lngC As Integer
        ' There is room for 60 entries, and for 60 lines within one group.
        Dim strParams(7, 60) As String
        Dim strY(7, 60) As String
        Dim lngAdds As Integer

        On Error GoTo L0

1000:   strParams(2, 1) = TextBetween(g_strXmlResponse, "<TxnID>", "</TxnID>", False, 1)
        strParams(3, 1) = TextBetween(g_strXmlResponse, "<EditSequence>", "</EditSequence>", False, 1)
        lngInvStart = InStr(g_strXmlResponse, "<" & v_strTrans & "LineGroupRet>")

        lngAddStart = InStr(g_strXmlResponse, "<" & v_strTrans & "LineRet>")
        ' lngB is the record number of the next invoice line. It advances for every line, grouped
        ' or not, so rows 31 and 38 of record n match the n-th line in the reply.
        lngB = 1 : lngAdds = 0
2000:   Do While lngInvStart > 0
            lngInvEnd = InStr(lngInvStart, g_strXmlResponse, "</" & v_strTrans & "LineGroupRet>")
            ' The first TxnLineID after the group start belongs to the group itself.
            strTxnLineID = TextBetween(g_strXmlResponse, "<TxnLineID>", "</TxnLineID>", False, lngInvStart)
2100:       Do While lngAddStart < lngInvStart
                Dim strB As String
                strB = "<InvoiceLineMod><TxnLineID>*Param2</TxnLineID></InvoiceLineMod>"
                strB = Replace(strB, "*Param2", TextBetween(g_strXmlResponse, "<TxnLineID>", "</TxnLineID>", False, lngAddStart))
                lngAdds = lngAdds + 1
                strParams(4, lngAdds) = strB
2200:           lngB = lngB + 1
                lngAddStart = InStr(lngAddStart + 1, g_strXmlResponse, "<" & v_strTrans & "LineRet>")
            Loop

2300:       lngC = 0
            strY(1, 1) = strTxnLineID
            ' A line belongs to the group while it starts before the group's closing tag;
            ' lngAddStart > 0 stops the loop at the end of the reply.
            Do While lngAddStart < lngInvEnd And lngAddStart > 0
                lngC = lngC + 1
                strY(2, lngC) = TextBetween(g_strXmlResponse, "<TxnLineID>", "</TxnLineID>", False, lngAddStart)
                strY(3, lngC) = r_strParams(31, lngB)
                strY(4, lngC) = r_strParams(38, lngB)
2500:           lngB = lngB + 1
                lngAddStart = InStr(lngAddStart + 1, g_strXmlResponse, "<" & v_strTrans & "LineRet>")
            Loop
2600:       strY(0, 0) = lngC
            ' strY is reused for every group. Setting its count in (0, 0) means only the first
            ' lngC records are repeated, whatever earlier groups left beyond them.
            LoadFileIntoRequest(g_strThisPath & GetACI("XMLPath") & "InvoiceGroupModIntra.txt", strY)
2700:       lngAdds = lngAdds + 1
            ' LoadFileIntoRequest leaves the rendered group in g_strXmlRequest, which is copied
            ' out at once; the final request replaces it later.
            strParams(4, lngAdds) = g_strXmlRequest

            lngInvStart = InStr(lngInvEnd, g_strXmlResponse, "<" & v_strTrans & "LineGroupRet>")
        Loop

2800:   Do While lngAddStart > 0
            ' Lines after the last group are added as plain entries.
            Dim strA1 As String
            strA1 = "<InvoiceLineMod><TxnLineID>*Param2</TxnLineID></InvoiceLineMod>"
            strA1 = Replace(strA1, "*Param2", TextBetween(g_strXmlResponse, "<TxnLineID>", "</TxnLineID>", False, lngAddStart))
            lngAdds = lngAdds + 1
            strParams(4, lngAdds) = strA1

2900:       lngB = lngB + 1
            lngAddStart = InStr(lngAddStart + 1, g_strXmlResponse, "<" & v_strTrans & "LineRet>")
        Loop

3000:   strParams(0, 0) = lngAdds
        LoadFileIntoRequest(g_strThisPath & GetACI("XMLPath") & "InvoiceGroupMod.txt", strParams)
        ProcessXmlRequest()

3200:   If InStr(g_strXmlResponse, "<ListID>") = 0 Then
            ' A reply without "<ListID>" is treated as a failure and is logged and shown with its
            ' decoded message.
            Dim strErrorLog As String
            strErrorLog = "Failed to Price Modify Invoice " & r_strParams(1, 1) & " " & DecodeSpecialCharacters(TextBetween(g_strXmlResponse, "Message=", " /", False, 1))
            LogMe(strErrorLog, 0)
            MsgBox(strErrorLog)
        End If

        Exit Sub

L0:
        MsgBox("Error modifying invoice with groups: " & Err.Erl & " " & Err.Description & " [" & v_strTrans & "] " & lngInvStart & " " & lngAddStart)
        If fnDMATesting() Then Stop
        Resume Next

    End Sub

    ''' <summary>
    ''' Removes every character that the regular expression \d does not match, so "A1-2b3" becomes
    ''' "123". In .NET, \d also matches digits of other scripts.
    ''' </summary>
    Function fnDigitsOnly(ByVal v_strIn As String) As String
        fnDigitsOnly = System.Text.RegularExpressions.Regex.Replace(v_strIn, "[^\d]", "")
    End Function
End Module
