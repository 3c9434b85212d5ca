' Grid display setup, payment-failure diagnostics, log-file replay, substring extraction and
' closed-period date checks, all as shared module routines. The two payment diagnostics take the
' error text from a response's statusMessage attribute, look up the payment with its invoice,
' contact and associate rows, and write every message to both logs 413 and 562. When the invoice
' has a QB transaction ID they also fetch it through GetQBInfo3, saving g_strXmlRequest and
' g_strXmlResponse first and putting them back afterwards. ReadALog also fills g_strXmlResponse
' before each ParseXMLQuery3 call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports TorviLin
Imports Infragistics.Win.UltraWinGrid

Imports Legacy.ComboBox
Imports Results.clsUltraCombo
Imports UltraComboGeneric
Imports System.Data.SqlClient

Partial Module QBIGlobals

    ''' <summary>
    ''' Fixes the headers of the first columns of band 0, turns on header fix buttons and shades
    ''' alternate rows. The error handler shows a message and then resumes, so a step that fails is
    ''' skipped and the later steps still run.
    ''' </summary>
    Public Sub SetUltraGridProperties(ByVal r_grdA As UltraGrid)
        On Error GoTo L0
        With r_grdA.DisplayLayout.Override
            .FixedHeaderIndicator = FixedHeaderIndicator.Button
        End With
        r_grdA.DisplayLayout.UseFixedHeaders = True

        'SORTING BOTH FIXED COLUMNS SO THAT IT LOOKS GOOD
        Dim intA As Integer
        ' Min(1, Count - 1) caps the loop at two columns: with 5 columns it fixes 0 and 1, with 1
        ' column only 0, and with no columns the range 0 To -1 runs nothing.
        For intA = 0 To Math.Min(1, r_grdA.DisplayLayout.Bands(0).Columns.Count - 1)
            r_grdA.DisplayLayout.Bands(0).Columns(intA).Header.Fixed = True
        Next
        ' Sets the width of every column scroll region except the last one.
        For intA = 0 To r_grdA.DisplayLayout.ColScrollRegions.Count - 2
            r_grdA.DisplayLayout.ColScrollRegions(intA).Width = -5
        Next
        With r_grdA.DisplayLayout.Override
            .RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        End With
        Exit Sub
L0:     MsgBox("BB ERr " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads two text files into strings, each line ended by vbCr, and feeds them to the
    ''' detail-based diagnostic as its request and response.
    ''' </summary>
    Public Sub TestWhatWentWrong()

        Dim intA As Integer
        intA = FreeFile()

        'THIS IS TXN THAT WE CHANGED FROM A CHECK TO AN AUTO CREDIT
        FileOpen(intA, "C:\Request.txt", OpenMode.Input)
        Dim strA As String = ""
        Do Until EOF(intA)
            strA = strA & LineInput(intA) & vbCr
        Loop
        FileClose(intA)
        ' FreeFile is called again after the first close so the second file gets a file number
        ' that is free at that moment.
        intA = FreeFile()
        FileOpen(intA, "C:\Response.txt", OpenMode.Input)
        Dim strB As String = ""
        Do Until EOF(intA)
            strB = strB & LineInput(intA) & vbCr
        Loop
        FileClose(intA)
        WhatWentWrongWithAPaymentDORLEDEX(2016, strA, strB)
    End Sub


    ''' <summary>
    ''' Logs what is known about a payment that failed to export, keyed by PaymentID.
    ''' </summary>
    Public Sub WhatWentWrongWithAPayment(ByVal v_intPaymentID As Integer, ByVal v_strQBIRequest As String, ByVal v_strXMLResponse As String)
        Dim strSQL As String
        Dim rsA As DataSet = Nothing
        Dim strMsg As String = ""
        Dim intLogNum1 = 413
        Dim intLogNum2 = 562
        Dim lngPos As Integer
        Dim lngEnd As Integer
        Dim lngLength As Integer
        Dim astrDBFields(5, 2) As String
        Dim dtb5 As DataTable = New DataTable


        LogMe("===================================================" & Now(), intLogNum1)
        LogMe("===================================================" & Now(), intLogNum2)
        ' Takes the quoted value after statusMessage=. Example: if the attribute starts at 10, its
        ' 14 characters end at 23 and the quote is at 24, so lngPos becomes 25. A closing quote at
        ' 28 gives length 3, so the three characters between the quotes are taken.
        lngPos = InStr(v_strXMLResponse, "statusMessage=")
        If lngPos > 0 Then
            lngPos = InStr(lngPos, v_strXMLResponse, Chr(34)) + 1   'QUOTE MARK
            lngEnd = InStr(lngPos, v_strXMLResponse, Chr(34))
            lngLength = lngEnd - lngPos
            strMsg = Mid(v_strXMLResponse, lngPos, lngLength)
            DecodeSpecialCharacters(strMsg)
            LogMe("QB Err: " & strMsg, intLogNum1)
            LogMe("QB Err: " & strMsg, intLogNum2)
        End If
        ' TO GET THE PAYMENT DATA
        strSQL = "Select PaymentID as PID, Results_Payments.PaymentAmount as PmtAmt, Results_Payments.InvoiceID as InvID, Results_Contacts.DisplayName as ContDispName,  " '  ' 6/20/2019 ADDED INVOICE.PAYMENT ME DATA TYPE
        strSQL = strSQL & "Results_Orders.BalanceDueAmount, InvoiceAmount, Results_Orders.ContactID as ContID, Results_Contacts.QBI_ListID as ContListID, "
        strSQL = strSQL & " Results_Orders.ShipToAssociateID as AssocID, Results_Orders.CategoryCode as CatCode, "
        strSQL = strSQL & " Results_ContactAssociates.DisplayName as AssocDispName, Results_ContactAssociates.QBI_ListID as AssocListID, "
        strSQL = strSQL & " Results_Orders.QBI_TxnID as InvTxnID, PaymentDate as PmtDate, PaymentReference as PmtRef, "
        strSQL = strSQL & " Results_Payments.QBI_TxnID as ResPmtTxnID"
        strSQL = strSQL & " FROM ((Results_Payments "
        strSQL = strSQL & "   Left join Results_Contacts on Results_Payments.ContactID = Results_Contacts.ContactID) "
        strSQL = strSQL & "     Left join Results_Orders on Results_Payments.InvoiceID = Results_Orders.InvoiceID) "
        strSQL = strSQL & "       Left join Results_ContactAssociates  on Results_Orders.ShipToAssociateID = Results_ContactAssociates.AssociateID "
        ' Every join is a left join, so the payment row comes back even when its contact, order or
        ' associate is missing; those columns then come back empty.
        strSQL = strSQL & "WHERE PaymentID = " & v_intPaymentID

        ' The handler is set only after the status text has been parsed, so it covers the query
        ' and everything after it.
        On Error GoTo L0
        CommonDB.OpenDataSet(strSQL, rsA, "X")
        ' With no matching row, strMsg still holds the QB error text (or is empty), and that is
        ' what gets logged at the end.
        If rsA.Tables(0).Rows.Count > 0 Then
            With rsA.Tables(0).Rows(0)
                strMsg = "Results Pmt : ID, " & .Item("PID") & ", Amt, " & .Item("PmtAmt") & ", Date, " & .Item("PmtDate")
                strMsg = strMsg & ", Reference, " & .Item("PmtRef") & ", TxnID, " & .Item("ResPmtTxnID") & vbCrLf
                strMsg = strMsg & "   Inv Info: ID, " & .Item("InvID")
                strMsg = strMsg & ", Amt, " & .Item("InvoiceAmount") & ", Bal Due," & .Item("BalanceDueAmount") & ", TxnID, " & .Item("InvTxnID") & vbCrLf
                strMsg = strMsg & "       Contact: ID, " & .Item("ContID") & ", DisplayName, " & .Item("ContDispName") & ", ListID, " & .Item("ContListID") & vbCrLf
                strMsg = strMsg & "        Assoc.: ID, " & .Item("AssocID") & ", DisplayName, " & .Item("AssocDispName") & ", ListID, " & .Item("AssocListID") & vbCrLf
                strMsg = strMsg & "           Job: CD, " & .Item("CatCode") & vbCrLf
                LogMe(strMsg, intLogNum1)
                LogMe(strMsg, intLogNum2)
                ' An empty invoice transaction ID means the invoice was never sent to QB, so no QB
                ' lookup is tried.
                astrDBFields(2, 1) = NullB(.Item("InvTxnID"))
                astrDBFields(4, 1) = "0"
                If astrDBFields(2, 1) = "" Then
                    strMsg = "QB Inv: No List ID -- Not Yet Exported to QB.  Must Export to QB in order to pay it"
                Else
                    ' The globals are copied here and put back after GetQBInfo3, so the lookup
                    ' does not replace the request and response the caller holds in them.
                    Dim r_strQBICpy As String = g_strXmlRequest
                    Dim r_strXMLResponseCpy As String = g_strXmlResponse
                    Call GetQBInfo3("InvoiceGetEditSeq.txt", astrDBFields, dtb5, False)
                    ' The amount shown is the sum of the two values read, and the balance due is
                    ' the TransBalanceTag value. Example: 40 remaining and 60 applied give Amt 100
                    ' and Bal Due 40.
                    Dim dblApplied As Double = CDbl(GetDTValue(dtb5, GetACI("TransBalanceTag"), 1))
                    Dim dblBalance As Double = CDbl(GetDTValue(dtb5, GetACI("AppliedAmount"), 1))
                    strMsg = "QB Inv: Ref No, " & GetDTValue(dtb5, GetACI("TransacNoTag"), 1) & ", Amt, " & dblBalance + dblApplied & ", Bal Due," & dblApplied & vbCrLf
                    strMsg = strMsg & " Cust Name" & GetDTValue(dtb5, GetACI("TransacCustNameTag"), 1)
                    g_strXmlRequest = r_strQBICpy
                    g_strXmlResponse = r_strXMLResponseCpy
                End If

            End With
        End If
        LogMe(strMsg, intLogNum1)
        LogMe(strMsg, intLogNum2)
        Exit Sub
' Resume Next continues at the statement after the one that failed, so the final log calls still
' run after an error.
L0:     MsgBox("Something went wrong with reporting of a payment problem: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Same diagnostic as WhatWentWrongWithAPayment, but keyed by a payment detail row. It reads
    ''' invoice values by literal tag paths instead of GetACI names.
    ''' </summary>
    Public Sub WhatWentWrongWithAPaymentDORLEDEX(ByVal v_intPaymentDetailID As Integer, ByVal v_strQBIRequest As String, ByVal v_strXMLResponse As String)
        Dim strSQL As String
        Dim rsA As DataSet = Nothing
        Dim strMsg As String
        Dim intLogNum1 = 413
        Dim intLogNum2 = 562
        Dim lngPos As Integer
        Dim lngEnd As Integer
        Dim lngLength As Integer
        Dim astrDBFields(5, 2) As String
        Dim dtb5 As DataTable = New DataTable


        LogMe("===================================================" & Now(), intLogNum1)
        LogMe("===================================================" & Now(), intLogNum2)
        lngPos = InStr(v_strXMLResponse, "statusMessage=")
        If lngPos > 0 Then
            lngPos = InStr(lngPos, v_strXMLResponse, Chr(34)) + 1   'QUOTE MARK
            lngEnd = InStr(lngPos, v_strXMLResponse, Chr(34))
            lngLength = lngEnd - lngPos
            strMsg = Mid(v_strXMLResponse, lngPos, lngLength)
            DecodeSpecialCharacters(strMsg)
            LogMe("QB Err: " & strMsg, intLogNum1)
            LogMe("QB Err: " & strMsg, intLogNum2)
        End If
        ' TO GET THE PAYMENT DATA
        strSQL = "Select DORLEDEX_Payments.PaymentID as PID, DORLEDEX_PaymentsDetail.PaymentAmount as PmtAmt, DORLEDEX_PaymentsDetail.InvoiceID as InvID, Results_Contacts.DisplayName as ContDispName,  " ' 6/20/2019 ADDED INVOICE.PAYMENT ME DATA TYPE
        strSQL = strSQL & "Results_Orders.BalanceDueAmount, InvoiceAmount, Results_Orders.ContactID as ContID, Results_Contacts.QBI_ListID as ContListID, "
        strSQL = strSQL & " Results_Orders.ShipToAssociateID as AssocID, Results_Orders.CategoryCode as CatCode, "
        strSQL = strSQL & " Results_ContactAssociates.DisplayName as AssocDispName, Results_ContactAssociates.QBI_ListID as AssocListID, "
        strSQL = strSQL & " Results_Orders.QBI_TxnID as InvTxnID, PaymentDate as PmtDate, PaymentReference as PmtRef, "
        strSQL = strSQL & " DORLEDEX_PaymentsDetail.QBI_TxnID as ResPmtTxnID"
        strSQL = strSQL & " FROM DORLEDEX_PaymentsDetail "
        strSQL = strSQL & "   Left join Results_Contacts on DORLEDEX_PaymentsDetail.ContactID = Results_Contacts.ContactID "
        strSQL = strSQL & "     Left join Results_Orders on DORLEDEX_PaymentsDetail.InvoiceID = Results_Orders.InvoiceID "
        strSQL = strSQL & "       Left join Results_ContactAssociates  on Results_Orders.ShipToAssociateID = Results_ContactAssociates.AssociateID "
        ' The header table is joined only to supply the PaymentID shown as PID. The amount,
        ' invoice and transaction ID come from the detail row.
        strSQL = strSQL & "         Left join DORLEDEX_Payments  on DORLEDEX_PaymentsDetail.PaymentID = DORLEDEX_Payments.PaymentID "
        ' Only PaymentDetailID is filtered on, so at most the first row returned is reported.
        strSQL = strSQL & "WHERE PaymentDetailID = " & v_intPaymentDetailID

        On Error GoTo L0
        CommonDB.OpenDataSet(strSQL, rsA, "X")
        If rsA.Tables(0).Rows.Count > 0 Then
        With rsA.Tables(0).Rows(0)
            strMsg = "Results Pmt : ID, " & .Item("PID") & ",Detail ID, " & v_intPaymentDetailID & ", Amt, " & .Item("PmtAmt") & ", Date, " & .Item("PmtDate")
            strMsg = strMsg & ", Reference, " & .Item("PmtRef") & ", TxnID, " & .Item("ResPmtTxnID") & vbCrLf
            strMsg = strMsg & "   Inv Info: ID, " & .Item("InvID")
            strMsg = strMsg & ", Amt, " & .Item("InvoiceAmount") & ", Bal Due," & .Item("BalanceDueAmount") & ", TxnID, " & .Item("InvTxnID") & vbCrLf
            strMsg = strMsg & "       Contact: ID, " & .Item("ContID") & ", DisplayName, " & .Item("ContDispName") & ", ListID, " & .Item("ContListID") & vbCrLf
            strMsg = strMsg & "        Assoc.: ID, " & .Item("AssocID") & ", DisplayName, " & .Item("AssocDispName") & ", ListID, " & .Item("AssocListID") & vbCrLf
            strMsg = strMsg & "           Job: CD, " & .Item("CatCode") & vbCrLf
            LogMe(strMsg, intLogNum1)
            LogMe(strMsg, intLogNum2)
            astrDBFields(2, 1) = NullB(.Item("InvTxnID"))
            astrDBFields(4, 1) = "0"
            If astrDBFields(2, 1) = "" Then
                strMsg = "QB Inv: No List ID -- Not Yet Exported to QB.  Must Export to QB in order to pay it"
            Else
                Dim r_strQBICpy As String = g_strXmlRequest
                Dim r_strXMLResponseCpy As String = g_strXmlResponse
                Call GetQBInfo3("InvoiceGetEditSeq.txt", astrDBFields, dtb5, False)
                ' As in the other version, the total is remaining plus applied and the balance due
                ' is the remaining value.
                Dim dblApplied As Double = CDbl(GetDTValue(dtb5, "<BalanceRemaining>", 1))
                Dim dblBalance As Double = CDbl(GetDTValue(dtb5, "<AppliedAmount>", 1))
                strMsg = "QB Inv: Ref No, " & GetDTValue(dtb5, "<RefNumber>", 1) & ", Amt, " & dblBalance + dblApplied & ", Bal Due," & dblApplied & vbCrLf
                strMsg = strMsg & " Cust Name: " & GetDTValue(dtb5, "<CustomerRef><FullName>", 1)
                g_strXmlRequest = r_strQBICpy
                g_strXmlResponse = r_strXMLResponseCpy
            End If
        End With
        End If
        LogMe(strMsg, intLogNum1)
        LogMe(strMsg, intLogNum2)
        Exit Sub
L0:     MsgBox("Error " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads one character per FileGet, because strB is one character long. It stops once the text
    ''' ends in CR LF or the file ends, and the returned line keeps its CR LF.
    ''' </summary>
    Public Function MyLineInput(ByVal Bu As Integer) As String
        Dim strA As String
        Dim strB As String
        strB = " "
        strA = ""
        Do Until Right(strA, 2) = vbCrLf Or EOF(Bu)
            FileGet(Bu, strB)
            strA = strA & strB
        Loop
        MyLineInput = strA
    End Function
    ''' <summary>
    ''' Replays logged responses. It skips to a fixed "Responded on" marker line, then collects each
    ''' later response up to its **EndResponse** line into g_strXmlResponse and parses it with
    ''' ParseXMLQuery3.
    ''' </summary>
    Public Sub ReadALog()
        '********************************************************************************************
        '* THIS FUNCTION IS TO READ A LOG FILE AND FIND AND TO PICK OUT MESSAGES TO WORK WITH
        '********************************************************************************************
        Dim strRec As String
        Dim strSearch As String
        Dim intA As Integer
        Dim dtbA As DataTable = New DataTable
        ' Closes file number 145 first so the fixed number is free even if an earlier run left it
        ' open.
        FileClose(145)
        FileOpen(145, "c:\killme\ResultsQBI_Log_IO.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        strSearch = "<InvoiceLineRet><TxnLineID>"

        strRec = LineInput(145)

        Do Until strRec = "Responded on 7/8/2013 10:32:38 AM"
            strRec = LineInput(145)
        Loop
        Do Until EOF(145)
            strRec = LineInput(145)
            ' Moves forward to the next "Responded on" header. The line right after it starts the
            ' response body.
            Do Until Left(strRec, 12) = "Responded on" Or EOF(145)
                strRec = LineInput(145)
            Loop
            Dim strBefore As String = strRec
            If Not EOF(145) Then
                g_strXmlResponse = LineInput(145)
                ' Presets the end marker so the collect loop does not run when the file ends right
                ' after the first body line.
                strRec = "**EndResponse**"
                If Not EOF(145) Then strRec = LineInput(145)
                Do Until Left(strRec, 15) = "**EndResponse**"
                    g_strXmlResponse = g_strXmlResponse & vbLf & strRec
                    ' At end of file the line just read has already been appended, so the loop
                    ' exits without another read.
                    If EOF(145) Then Exit Do
                    strRec = LineInput(145)
                Loop
                ' Sales tax code query responses are skipped; only other responses are counted and
                ' parsed.
                If InStr(g_strXmlResponse, "SalesTaxCodeQueryRs") = 0 Then
                    intA = intA + 1
                    ' Every tenth parsed response shows its "Responded on" header as a progress
                    ' message.
                    If intA Mod 10 = 0 Then
                        MsgBox(strBefore)
                    End If
                    Call ParseXMLQuery3(dtbA, strSearch, False)
                End If
            End If
        Loop
        FileClose(145)
        MsgBox("All Done")

    End Sub

    ''' <summary>
    ''' Returns the text between the first v_strStartChar at or after v_intStartPos and the next
    ''' v_strEndChar, or "" if either is missing. Example: "a[bc]d" with "[" and "]" gives "bc", or
    ''' "[bc]" when inclusive.
    ''' </summary>
    Public Function TextBetween(ByVal v_strLine As String, ByVal v_strStartChar As String, ByVal v_strEndChar As String, ByVal v_blnInclusive As Boolean, Optional ByVal v_intStartPos As Integer = 1) As String
        Dim lngStartPos As Integer
        Dim lngEndPos As Integer
        TextBetween = ""
        lngStartPos = InStr(v_intStartPos, v_strLine, v_strStartChar)
        If lngStartPos > 0 Then
            ' The search for the end starts after the whole start delimiter, so the same character
            ' can open and close, as with quotes.
            lngEndPos = InStr(lngStartPos + Len(v_strStartChar), v_strLine, v_strEndChar)
            If lngEndPos > 0 Then
                If Not v_blnInclusive Then
                    lngStartPos = lngStartPos + Len(v_strStartChar)
                    ' Shifting both ends inward drops the delimiters. With "[" at 2 and "]" at 5,
                    ' the new ends 3 and 4 give length 2.
                    lngEndPos = lngEndPos - 1
                End If
                TextBetween = Mid(v_strLine, lngStartPos, lngEndPos - lngStartPos + 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True and shows a warning when the date is before the QB_ClosedOn setting in the
    ''' [QBI] section of the ini file. The literal is the value used when the setting is absent.
    ''' </summary>
    Public Function IsTransacInClosedPeriod(ByVal v_dteTransDate As Date, ByVal v_blnAffectsOther As Boolean, ByVal v_intRecType As Integer) As Boolean
        Dim dteClosedOn As Date = CDate(GetIniParam("[QBI]", "QB_ClosedOn", "01/01/1980"))
        IsTransacInClosedPeriod = False
        ' The comparison is strict, so a transaction dated exactly on the closing date is not
        ' treated as closed.
        If v_dteTransDate < dteClosedOn Then ' YES, IT IS A CLOSED DATE
            IsTransacInClosedPeriod = True
            Dim strMsg As String = "That transaction is in a closed period.  Please do not change it.  Changes will not be reflected in QB."
            If v_blnAffectsOther Then
                strMsg = "That transaction affects a transaction in a closed period.  Please do not change it.  No changes will be reflected in QB."
            End If
            ' Record type 1 overrides the affects-other wording, because it is checked last.
            If v_intRecType = 1 Then
                strMsg = "That transaction date would be in a closed period, and that is not allowed.  Please do not save the data."
            End If
            MsgBox(strMsg)
        End If
    End Function


    ''' <summary>
    ''' Checks the named date field of r_objSW with record type 1. If the date is closed, the field
    ''' is replaced with today's date and marked changed.
    ''' </summary>
    Public Function IsSWTransDateInClosedPeriod(ByRef r_objSW As clsSW, ByVal v_strField As String) As Boolean
        'RETURNS TRUE IF IT IS CLOSED!    v_strField = XXX.... GUESS WHAT I MEAN!
        'DATE ON QBID DATE DATE
        IsSWTransDateInClosedPeriod = False
        If IsTransacInClosedPeriod(CDate(r_objSW.Fields.Item(v_strField).value), False, 1) Then
            IsSWTransDateInClosedPeriod = True
            ' Formatting Now to a year/month/day string and converting it back leaves today's date
            ' with no time part.
            r_objSW.Fields.Item(v_strField).value = CDate(VB6.Support.Format(Now(), "YYYY/mm/dd"))
            r_objSW.Fields.Item(v_strField).changed = True

        End If
    End Function

End Module
