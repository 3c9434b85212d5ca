' Loads unbilled job cost and unbilled job time data into two database tables, and looks up
' configured strings by tag name. Job cost rows are parsed from the report XML already held in
' g_strXmlResponse into QB_JobCostsUnbilled. FillUnbilledJobCostJobListID then reads the distinct
' job names back from that table and fills in their list IDs in batches, so it must run after the
' extraction. Time transactions arrive in batches from Get25QBRecs3 and are inserted, updated or
' deleted in QB_JobTimeUnbilled one row at a time. The routines share the globals
' g_lngImpExpCount, g_strImportWhat and the iterator counters, and GetACI caches the tag file read
' by ReadTagFile.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml

Imports Microsoft.VisualBasic.Compatibility

Imports Newtonsoft.Json

Imports CommonDBLayer

Partial Module QBIMain

#Region "QBI - TimeTracking Processing"
    ''' <summary>
    ''' Rebuilds QB_JobCostsUnbilled from g_strXmlResponse by text scanning, without an XML parser,
    ''' and issues one INSERT per DataRow element; v_txtDisplay may be Nothing, in which case no
    ''' progress is shown.
    ''' </summary>
    Public Sub ExtractUnbilledJobCostData(ByVal v_txtDisplay As TextBox)

        If v_txtDisplay IsNot Nothing Then
            v_txtDisplay.Text = "Removing current unbilled job cost data..."
            MyDoEvents()
        End If
        ' The table is emptied first, so each run replaces the previous data instead of adding to
        ' it.
        DeleteCurrentUnbilledData()
        Dim l_strQuote As String = Chr(34)

        Dim l_lngStartPosition As Integer
        Dim l_i As Integer
        Dim l_lngEndPosition As Integer
        Dim l_rsTemp As String
        Dim l_strInsertNames As String = ""
        Dim l_strSQL As String
        Dim l_strColID As String
        Dim l_strValTag As String
        Dim l_lngToggle As Integer
        Dim l_lngCount As Integer

        l_strInsertNames = "INSERT INTO QB_JobCostsUnbilled ("

        l_strInsertNames = l_strInsertNames & "rowNumber, JobQBFullName, TxnType, TxnDate," &
         "SourceName, [Memo], Account, BillingStatus, Amount, JobQBListID, SourceQBListID, QBI_ImportOn, QBI_ImportBy"

        l_strInsertNames = l_strInsertNames & ") "
        ' Character 9 of this search string is the X after the opening quote; the loop overwrites
        ' it with a single digit, so it searches for text such as colID="2 inside the current row.
        l_strColID = " colID=" & l_strQuote & "X"
        l_strValTag = " value=" & l_strQuote

        If v_txtDisplay IsNot Nothing Then
            v_txtDisplay.Text = "Loading Report Data..."
            MyDoEvents()
        End If

        ' The start of each row is the position of its opening tag and the end is the position of
        ' its closing tag; both are searched in the whole response.
        l_lngStartPosition = InStr(g_strXmlResponse, "<DataRow")

        While l_lngStartPosition > 0
            l_lngEndPosition = InStr(l_lngStartPosition, g_strXmlResponse, "</DataRow")
            ' The first quoted text after the row start is turned into the row number by Val, and
            ' the first value attribute becomes JobQBFullName; each value is built as SQL text
            ' separated by commas, in the same order as the 13 column names above.
            l_rsTemp = Val(TextBetween(g_strXmlResponse, l_strQuote, l_strQuote, False, l_lngStartPosition)) & ","
            l_rsTemp = l_rsTemp & SQLString(DecodeSpecialCharacters(TextBetween(g_strXmlResponse, l_strValTag, l_strQuote, False, l_lngStartPosition))) & ","
            l_lngCount = l_lngCount + 1

            ' The progress text is refreshed every 12 rows, for example at rows 12, 24 and 36.
            If v_txtDisplay IsNot Nothing And l_lngCount Mod 12 = 0 Then
                v_txtDisplay.Text = "Loading Report Data... " & l_lngCount
                MyDoEvents()
            End If

            ' Columns 2 to 7 fill TxnType, TxnDate, SourceName, Memo, Account and BillingStatus in
            ' order; only column 3 is written as a date literal for the current database type.
            For l_i = 2 To 7
                Mid$(l_strColID, 9, 1) = Trim(l_i)
                l_lngToggle = InStr(l_lngStartPosition, g_strXmlResponse, l_strColID)
                ' A match is used only if it lies before this row's closing tag; otherwise it
                ' belongs to a later row, and an empty string is written so the column count stays
                ' right.
                If l_lngToggle > 0 And l_lngToggle < l_lngEndPosition Then
                    If l_i = 3 Then
                        l_rsTemp = l_rsTemp & SQLDate(CInt(Program.Sys.DB_Type), TextBetween(g_strXmlResponse, l_strValTag, l_strQuote, False, l_lngToggle), Nothing) & ","
                    Else
                        l_rsTemp = l_rsTemp & SQLString(DecodeSpecialCharacters(TextBetween(g_strXmlResponse, l_strValTag, l_strQuote, False, l_lngToggle))) & ","
                    End If

                Else
                    l_rsTemp = l_rsTemp & SQLString("") & ","
                End If
            Next l_i
            ' Column 8 is the numeric Amount; if it is absent, 0 is written instead of a quoted
            ' string.
            Mid$(l_strColID, 9, 1) = "8"
            l_lngToggle = InStr(l_lngStartPosition, g_strXmlResponse, l_strColID)
            If l_lngToggle > 0 And l_lngToggle < l_lngEndPosition Then
                l_rsTemp = l_rsTemp & Str(Val(TextBetween(g_strXmlResponse, l_strValTag, l_strQuote, False, l_lngToggle))) & ","
            Else
                l_rsTemp = l_rsTemp & "0" & ","
            End If

            ' JobQBListID and SourceQBListID start empty; FillUnbilledJobCostJobListID later sets
            ' JobQBListID by job name.
            l_rsTemp = l_rsTemp & SQLString("") & ","
            l_rsTemp = l_rsTemp & SQLString("") & ","
            l_rsTemp = l_rsTemp & SQLDate(CInt(Program.Sys.DB_Type), Now(), Now()) & ","
            l_rsTemp = l_rsTemp & SQLString(Program.Security.ProperUserID)

            ' Access takes the row as an INSERT ... SELECT of literals, and the other database
            ' types take a VALUES list.
            If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                l_strSQL = l_strInsertNames & " SELECT " & l_rsTemp & ";"
            Else
                l_strSQL = l_strInsertNames & " VALUES (" & l_rsTemp & ")"
            End If


            ' The error handler is on only around the execute, so a parsing error elsewhere is not
            ' caught here.
            On Error GoTo SQLInsertError

            Program.CommonDB.ExecuteSQL(l_strSQL)

            On Error GoTo 0


            ' The next row is searched from this row's closing tag, and the loop ends when no
            ' further opening tag is found.
            l_lngStartPosition = InStr(l_lngEndPosition, g_strXmlResponse, "<DataRow")
        End While

        If v_txtDisplay IsNot Nothing Then
            v_txtDisplay.Text = "Report Data Loaded " & l_lngCount
            MyDoEvents()
            l_lngCount = 0
        End If

        Exit Sub
' On a failed insert, the SQL text is put on the clipboard and shown with the error; Resume Next
' goes on after the failed execute, so that row is left out and the loop continues.
SQLInsertError:
        Clipboard.SetText(l_strSQL)
        MsgBox("Error doing SQL Insert: " & Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Removes every row from QB_JobCostsUnbilled without a condition.
    ''' </summary>
    Public Sub DeleteCurrentUnbilledData()
        Dim l_strSQL As String

        l_strSQL = "Delete from QB_JobCostsUnbilled"
        Program.CommonDB.ExecuteSQL(l_strSQL)

    End Sub

    ''' <summary>
    ''' Sends the distinct job names to GetListIDsFromCustomerNames in batches of five times
    ''' GetQBMaxRecRead(); for example, a value of 20 gives batches of 100, so 250 names go as 100,
    ''' 100 and 50.
    ''' </summary>
    Public Sub FillUnbilledJobCostJobListID(ByVal v_txtDisplay As TextBox)
        Dim l_strSQL As String

        Dim l_rsA As DataSet = Nothing
        Dim l_lngIndex As Integer
        Dim l_strParams(5, GetQBMaxRecRead()) As String
        Dim l_lngFillIndex As Integer = 0
        Dim l_lngMaxLoad As Integer

        l_lngMaxLoad = (GetQBMaxRecRead() * 5)
        ' The ReDim sizes the array for a full batch, with names in column 1 at indices 1 to
        ' l_lngMaxLoad and index 0 unused.
        ReDim l_strParams(5, l_lngMaxLoad)
        '=============================
        '===Get Unique Customer List
        '=============================
        l_strSQL = "Select distinct JobQBFullName from QB_JobCostsUnbilled Order By JobQBFullName"
        Program.CommonDB.OpenDataSet(l_strSQL, l_rsA, "hello")
        ' This cell is set once before the loop and is never overwritten, because each batch
        ' rewrites only column 1 and cell (0, 0).
        l_strParams(3, 1) = "ListID"
        '=============================
        '===Collect sublists.
        '=============================
        For l_lngIndex = 0 To l_rsA.Tables(0).Rows.Count - 1
            l_lngFillIndex = l_lngFillIndex + 1
            ' The global counter goes up by one for each name, across all batches.
            g_lngImpExpCount = g_lngImpExpCount + 1
            l_strParams(1, l_lngFillIndex) = l_rsA.Tables(0).Rows(l_lngIndex).Item("JobQBFullName")

            If l_lngFillIndex = l_lngMaxLoad Then
                If v_txtDisplay IsNot Nothing Then
                    v_txtDisplay.Text = "Loading Job ListIDs for report data ... " & l_lngIndex
                    MyDoEvents()
                End If
                ' Cell (0, 0) holds the batch size; after a full batch, names from earlier batches
                ' stay at higher indices, but the callee reads only up to this count.
                l_strParams(0, 0) = l_lngFillIndex
                GetListIDsFromCustomerNames(l_strParams)
                l_lngFillIndex = 0
            End If
        Next l_lngIndex

        ' Sends the final partial batch, if any names are left over.
        If l_lngFillIndex > 0 Then
            If v_txtDisplay IsNot Nothing Then
                v_txtDisplay.Text = "Loading Job ListIDs for report data ... " & l_lngIndex
                MyDoEvents()
            End If

            l_strParams(0, 0) = l_lngFillIndex
            GetListIDsFromCustomerNames(l_strParams)
        End If

        If v_txtDisplay IsNot Nothing Then
            ' After the For loop, l_lngIndex equals the row count, so the message ends with the
            ' number of names handled.
            v_txtDisplay.Text = "Job ListIDs for report data loading completed" & l_lngIndex
            MyDoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs one name-to-ListID query for a batch and copies each returned ListID into every
    ''' QB_JobCostsUnbilled row with the matching job name; v_strParams(0, 0) gives how many names
    ''' in column 1 are used.
    ''' </summary>
    Public Sub GetListIDsFromCustomerNames(ByVal v_strParams As String(,))
        Dim l_dtA As New DataTable
        Dim l_intLoop As Integer
        Dim l_strXMLCustomerNameRequestFile As String
        Dim l_strSQL As String

        Dim si As Integer
        Dim l_strValue As String

        l_dtA.Reset()

        l_strXMLCustomerNameRequestFile = g_strThisPath & GetACI("XMLPath") & "CustomerFullNameQry.Txt"
        ' This parameter is set before the request file is loaded, so that it is in place when
        ' LoadFileIntoRequest reads the array.
        v_strParams(2, 1) = "4.0"
        LoadFileIntoRequest(l_strXMLCustomerNameRequestFile, v_strParams)
        RemoveXmlNullValues()

        If ProcessXmlRequest() Then
            l_strValue = ""
            ParseXMLQuery3(l_dtA, l_strValue, False)
            l_strValue = "<ListID>"
            Dim slc As Boolean = False
            ' The column holding ListID values is found by tag; its index is used for every row
            ' below.
            si = WhatCol3(l_dtA, l_strValue, slc)

            ' Response row i is paired with the i-th name sent, so this relies on the rows coming
            ' back in the same order as the request.
            For l_intLoop = 1 To CInt(v_strParams(0, 0))
                l_strSQL = "Update QB_JobCostsUnbilled set JobQBListID = " & SQLString(GetDTValue(l_dtA, si, l_intLoop)) & " "
                l_strSQL = l_strSQL & "WHERE JobQBFullName = " & SQLString(v_strParams(1, l_intLoop))
                On Error GoTo SQLUpdateError

                Program.CommonDB.ExecuteSQL(l_strSQL)

                On Error GoTo 0
            Next l_intLoop
        End If

        Exit Sub
' An update error is shown, and Resume Next carries on with the remaining names.
SQLUpdateError:
        MsgBox("GLIDErr: " & Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Imports time-tracking transactions changed since v_dteLastImport in batches, passing each
    ''' batch to ImportTimeDataArray, then saves today's date as the last import date; r_txtDisplay
    ''' is written without a Nothing check, and the function returns True.
    ''' </summary>
    Public Function ImportUnbilledTime(ByRef r_txtDisplay As TextBox,
                                    ByRef r_frmImport As QBIImportCustomersVendorsForm,
                                    v_dteLastImport As Date) As Object
        Dim l_strMessage As String = ""
        Dim l_strX As String = ""
        Dim l_strSQL As String

        Dim l_dtA As New DataTable

        Dim l_strListName As String
        Dim l_strBasicXMLListName As String
        Dim l_strNextXmlDirective As String
        Dim l_EndDate As String
        Dim l_bolStopOnError As Boolean = False
        Dim l_lngTotNum As Integer

        g_intDoingWhat = 23
        ImportUnbilledTime = True
        l_strListName = "UnbilledTime"

        l_strMessage = "Import " & l_strListName & " started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
        LogMe("", 0)
        LogMe(l_strMessage, 0)
        LogMe(l_strMessage, 1)
        LogMe("", 7)
        LogMe(l_strMessage, 7)
        l_strBasicXMLListName = "TimeTracking"
        LogMe("Importing " & l_strListName & " started on", 451)
        WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y", "")

        l_strNextXmlDirective = ""
        l_strX = ""
        ' The end date is five years past today, so in practice the query has no upper limit on
        ' date.
        l_EndDate = VB6.Format((DateAdd(DateInterval.Year, 5, Now)), "yyyy-mm-dd")
        ' The first batch is requested with "Start"; later batches pass g_strIteratorID to go on
        ' from where the previous batch ended.
        l_lngTotNum = Get25QBRecs3("Transaction5", "Start", v_dteLastImport, l_dtA, GetQBMaxRecRead(), l_strX, l_strBasicXMLListName, "Modified", l_strNextXmlDirective, l_EndDate, "HeaderOnly", "")


        ' A batch is processed only while the table has more than 5 columns, a positive record
        ' count in cell (0, 0), and cell (1, 0) is not the *LAST*BADS marker.
        While l_dtA.Columns.Count > 5 AndAlso GetDTValue(l_dtA, 0, 0) > 0 _
                    AndAlso GetDTValue(l_dtA, 1, 0) <> "*LAST*BADS" AndAlso Not l_bolStopOnError


            g_lngImpExpCount += GetDTValue(l_dtA, 0, 0)
            ImportTimeDataArray(l_dtA, r_txtDisplay)
            r_txtDisplay.Text = ProcDisplay() & "Remaining " & g_lngIteratorRCount & " Retrieving data from QB..."
            MyDoEvents()
            ' Reset removes the table's columns, so the column test in the loop condition fails
            ' and the loop ends once nothing remains.
            If g_lngIteratorRCount = 0 Then
                l_dtA.Reset()
            Else

                l_lngTotNum = Get25QBRecs3("Transaction5", g_strIteratorID, v_dteLastImport, l_dtA, GetQBMaxRecRead(), l_strX, l_strBasicXMLListName, "Modified", l_strNextXmlDirective, l_EndDate, "HeaderOnly", "")
            End If
        End While

        r_txtDisplay.Text = "Unbilled Costs Import Completed (" & g_lngImpExpCount & " worked on)"

        MyDoEvents()
        LogMe(r_txtDisplay.Text & " - completed on", 0)
        LogMe("", 0)
        ' The INI key is built from the current g_strImportWhat, for example
        ' QBI_LastUnbilledTimeImportDate when that global holds UnbilledTime.
        l_strSQL = "QBI_Last" & g_strImportWhat & "ImportDate"
        WriteIniParam("[QBI]", l_strSQL, Format(Now, "yyyy/MM/dd"), "")

        ImportUnbilledTime = True

    End Function

    ''' <summary>
    ''' Keeps QB_JobTimeUnbilled matched to one batch: billable entries whose customer name contains
    ''' a colon are inserted or updated by TxnID, and every other entry's TxnID is deleted from the
    ''' table. Row 0 holds the record count, and the records are in rows 1 to that count.
    ''' </summary>
    Public Sub ImportTimeDataArray(l_tblA As DataTable, r_txtDisplay As TextBox)
        Dim l_lngRecords As Integer
        Dim l_lngLoop As Integer
        Dim l_strMessage As String
        Dim l_blnSkipThis As Boolean
        Dim l_strSQL As String
        Dim l_strTxnID As String
        Dim l_strX As String
        Dim l_strGoodFields As String = ""
        Dim l_strBadFields As String = Nothing
        Dim l_strPrimaryFields As String = Nothing
        Dim l_rs As Arrayset = Nothing
        Dim l_bolFailed As Boolean
        Dim l_strDur As String
        Dim l_lngSearch As Integer
        Dim l_intDuration As Integer

        l_lngRecords = GetDTValue(l_tblA, 0, 0)

        For l_lngLoop = 1 To l_lngRecords
            l_strMessage = GetDTValue(l_tblA, "<CustomerRef><FullName>", l_lngLoop)
            l_strTxnID = GetDTValue(l_tblA, "<TxnID>", l_lngLoop)

            ' Both tests must pass, a colon in the customer full name and a billable status;
            ' failing either one sends the entry to the delete below.
            If InStr(l_strMessage, ":") > 0 Then
                l_blnSkipThis = False
                If GetDTValue(l_tblA, "<BillableStatus>", l_lngLoop) = "Billable" Then

                    StoreInDT(l_lngLoop, "<GenDate>", Format(Now, "yyyy-MM-dd hh:mm:ss tt"), l_tblA, False)
                    StoreInDT(l_lngLoop, "<GenUserName>", Program.Security.ProperUserID, l_tblA, False)
                    l_strDur = GetDTValue(l_tblA, "<Duration>", l_lngLoop)

                    ' Duration is read as hours and minutes: for PT2H30M0S, Mid from character 3
                    ' gives 2H30M0S, which Val reads as 2; the last H is at position 4, so Mid
                    ' from 5 gives 30M0S, which Val reads as 30; the total is 2 * 60 + 30 = 150.
                    l_lngSearch = InStrRev(l_strDur, "H") + 1
                    l_intDuration = Val(Mid(l_strDur, 3)) * 60 + Val(Mid(l_strDur, l_lngSearch))
                    StoreInDT(l_lngLoop, "<GenDuration>", Trim(l_intDuration), l_tblA, False)

                    ' g_strImportWhat is swapped to UnbilledTime only while the insert strings are
                    ' built, then restored, so the caller's INI key at the end still uses its own
                    ' value.
                    l_strX = g_strImportWhat
                    g_strImportWhat = "UnbilledTime"

                    GetResultsSQLInsertStrings3(l_tblA, l_lngLoop, l_strGoodFields,
                                           l_strPrimaryFields, l_strBadFields, 0,
                                           False, "")
                    g_strImportWhat = l_strX
                    ' The insert is tried only when no row with this TxnID exists yet.
                    l_strSQL = "Select QBI_TxnID from QB_JobTimeUnbilled WHERE QBI_TxnID = " & SQLString(l_strTxnID)
                    Program.CommonDB.OpenArraySet(l_strSQL, l_rs)

                    If l_rs.EOF Then
                        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                            l_strSQL = "INSERT INTO QB_JobTimeUnbilled(" &
                                       l_strGoodFields & ") " &
                                       "SELECT " & l_strPrimaryFields & ";"
                        Else
                            l_strSQL = "INSERT INTO QB_JobTimeUnbilled (" & l_strGoodFields & ") VALUES (" & l_strPrimaryFields & ")"
                        End If

                        l_bolFailed = False
                        On Error GoTo SQLError

                        If Not Program.CommonDB.ExecuteSQL(l_strSQL) Then
                            l_bolFailed = True
                        End If

                        On Error GoTo 0
                    Else
                        l_bolFailed = True
                    End If

                    ' An existing row, or an insert that returned False or raised an error, is
                    ' updated with the SET list from l_strBadFields.
                    If l_bolFailed Then
                        l_strSQL = "UPDATE QB_JobTimeUnbilled SET " & l_strBadFields & " WHERE QBI_TxnID = " & SQLString(l_strTxnID)

                        Program.CommonDB.ExecuteSQL(l_strSQL)
                    End If
                Else
                    l_blnSkipThis = True
                End If
            Else
                l_blnSkipThis = True
            End If

            ' Entries that did not pass the filters are removed, so a time entry that is no longer
            ' billable drops out of the table.
            If l_blnSkipThis Then
                l_strSQL = "Delete from QB_JobTimeUnbilled where QBI_TxnID = " & SQLString(l_strTxnID)
                Program.CommonDB.ExecuteSQL(l_strSQL)

            End If

        Next l_lngLoop
        Exit Sub
' Any insert error only marks the row as failed, so it falls through to the UPDATE path.
SQLError:
        l_bolFailed = True
        Resume Next

    End Sub

    ''' <summary>
    ''' Turns a start tag into its end tag by dropping the first character and adding "&lt;/"; for
    ''' example, &lt;ListID&gt; becomes &lt;/ListID&gt;.
    ''' </summary>
    Public Function EndTag(l_strStartTag As String) As String

        EndTag = "</" & Mid$(l_strStartTag, 2)

    End Function
    ''' <summary>
    ''' This utility function reads the temporary constants for the
    ''' indirect references to the various bits of code for the two accounting packages.
    ''' </summary>
    Public Function GetACI(v_strTagName As String) As String

        ' Static values keep the tag values, the index string and the accounting program between
        ' calls, so the file is read again only when needed; the array holds at most 101 tag rows,
        ' indices 0 to 100.
        Static l_strAry(100) As String
        Static l_strIndex As String
        Static l_intProgram As Integer

        Dim l_lngAt As Integer

        Dim l_intCell As Integer

        On Error GoTo PROC_ERR

100:
        ' The cache is rebuilt when it is empty, when "*Reset*" is passed, or when the accounting
        ' program has changed; the numbered labels let the error message report the last label
        ' passed through Err.Erl.
        If l_strIndex = "" Or v_strTagName = "*Reset*" Or l_intProgram <> Program.g_intAccountingProgram Then
            l_strIndex = ReadTagFile(l_strAry).ToUpper
            l_intProgram = Program.g_intAccountingProgram
            If v_strTagName = "*Reset*" Then
                GetACI = ""
                Exit Function
            End If
        End If
300:
        ' The index looks like |TAG|n|TAG|n| in upper case, so the name is matched whole between
        ' bars and case does not matter.
        l_lngAt = InStr(l_strIndex, "|" & v_strTagName.ToUpper & "|")

        If l_lngAt = 0 Then
            ' A missing tag causes one reread of the file, then asks the user again and again
            ' until the tag is found or Cancel is pressed, which returns an empty string.
            l_strIndex = ReadTagFile(l_strAry).ToUpper
            l_lngAt = InStr(l_strIndex, "|" & v_strTagName.ToUpper & "|")

            While l_lngAt = 0
                If MsgBox("Tag: " & v_strTagName & " is missing from the tag file.  Read it again?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    l_strIndex = ReadTagFile(l_strAry).ToUpper
                    l_lngAt = InStr(l_strIndex, "|" & v_strTagName.ToUpper & "|")
                Else
                    GetACI = ""
                    Exit Function
                End If
            End While
        End If

        ' The cell number starts just after the name and its closing bar: in |XMLPATH|0|FOO|1|,
        ' FOO is found at 11, 11 + 3 + 2 = 16, and Val reads 1 from "1|".
        l_lngAt = l_lngAt + Len(v_strTagName) + 2
        l_intCell = Val(Mid$(l_strIndex, l_lngAt, 5))
500:
        GetACI = l_strAry(l_intCell)
        ' A cell containing only "x" is read as an empty value.
        If GetACI = "x" Then
            GetACI = ""
        End If
        Exit Function

' After the message, and a debugger stop when fnDMATesting returns True, Resume Next carries on
' with the next statement.
PROC_ERR:
        MsgBox("Error in GETACI: " & Err.Erl & " " & Err.Description & vbCrLf & "Getting [" & v_strTagName & "]")
        If fnDMATesting() Then Stop
        Resume Next

    End Function

    ''' <summary>
    ''' Reads DataDirectory\XML\XMLTags.CSV into s_ary and returns the bar-delimited index of tag
    ''' names to array cells; field 0 is the tag name, and field g_intAccountingProgram + 1 is the
    ''' value for the current program.
    ''' </summary>
    Public Function ReadTagFile(ByRef s_ary() As String) As String

        Dim s_index As String = "|"
        Dim l_intFile As Integer
        Dim l_strRow As String
        Dim l_strAry() As String
        Dim l_intCounter As Integer
        l_intFile = FreeFile()

        On Error GoTo TAG_ERR
        FileOpen(l_intFile, Path.Combine(Program.Sys.Configuration.DataDirectory, "XML\XMLTags.CSV"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        l_intCounter = 0
        While Not EOF(l_intFile)

            l_strRow = LineInput(l_intFile)
            ' Lines with no comma, or with a comma as the first character, are skipped and do not
            ' take an array cell.
            If InStr(l_strRow, ",") > 1 Then
                ' The split does not handle quoted fields, so a value cannot contain a comma.
                l_strAry = l_strRow.Split(","c)
                s_index = s_index & l_strAry(0).Trim & "|" & l_intCounter & "|"
                s_ary(l_intCounter) = l_strAry(Program.g_intAccountingProgram + 1)
                l_intCounter += 1
            End If
        End While
        FileClose(l_intFile)
        Return s_index

' When the file cannot be opened, only a message is shown and the function returns without an
' index.
TAG_ERR:
        MsgBox("Cannot read xml tag fle: " & Err.Description)
    End Function

    ''' <summary>
    ''' Joins the line item IDs from the rows after v_intHdrRow, each followed by a space, and stops
    ''' at the first empty ID; for example, IDs A, B, then an empty one give "A B ".
    ''' </summary>
    Public Function GetLineItemTxnIDs(v_tblA As DataTable, v_intHdrRow As Integer) As String

        Dim l_i As Integer
        Dim l_strIDTag As String

        GetLineItemTxnIDs = ""

        l_strIDTag = GetACI("TransLineIDTag")
        For l_i = v_intHdrRow + 1 To v_tblA.Rows.Count - 1
            If GetDTValue(v_tblA, l_strIDTag, l_i) > "" Then
                GetLineItemTxnIDs = GetLineItemTxnIDs & GetDTValue(v_tblA, l_strIDTag, l_i) & " "
            Else
                Exit For
            End If
        Next l_i

    End Function
#End Region

End Module
