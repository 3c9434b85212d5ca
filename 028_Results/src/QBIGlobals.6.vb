' Helpers for the QBI import/export code that build log file paths, peel lines and words off XML
' response text, turn database nulls into defaults, split "customer:job" names, write rows and
' request/response XML to disk, and load form controls from INI settings. Two module fields hold
' state across calls. m_blnSuccessOnDirCheck records that the log directory has been created, so
' NameLogFile creates it only once until a caller passes a negative log number.
' m_lngMaxLengthProjectCode caches the project Code field length that OffWithTheJob fetches the
' first time it needs it.
Partial Module QBIGlobals

    ''' <summary>
    ''' Set True once CreateDirectory succeeds in NameLogFile; cleared only when NameLogFile
    ''' receives a negative log number.
    ''' </summary>
    Private m_blnSuccessOnDirCheck As Boolean

    ''' <summary>
    ''' Zero means the length has not been fetched yet; OffWithTheJob fills it on first use and
    ''' reuses it afterwards.
    ''' </summary>
    Private m_lngMaxLengthProjectCode As Integer

    ''' <summary>
    ''' Maps a log number to a full path under the data directory's _QBI folder. The parameter is
    ''' ByRef, so a negative number is also made positive in the caller's variable. For example,
    ''' -401 sets the caller's value to 401, forces a directory check, and returns the path ending
    ''' in ResultsQBI_Log_ImportCustomer.txt.
    ''' </summary>
    Public Function NameLogFile(ByRef v_intLogNo As Integer) As String
        'they pass through a log s# and it ends up with the full filename 
        'and makes sure the directory exists.

        If v_intLogNo < 0 Then
            'first open of log
            m_blnSuccessOnDirCheck = False
            ' Negating in place means later calls with the caller's same variable no longer force
            ' the directory check.
            v_intLogNo = 0 - v_intLogNo
        End If

        Dim l_strDir As String

        'Don't need any faster than this.
        l_strDir = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "_QBI\")
        ' After one successful create, later calls skip the file-system call.
        If Not m_blnSuccessOnDirCheck Then
            'make sure the directory exists
            On Error GoTo LogDirErr

            ' CreateDirectory does nothing when the folder already exists; any error goes to
            ' LogDirErr, which either continues, retries or asks the user.
            System.IO.Directory.CreateDirectory(l_strDir)
            On Error GoTo 0
            m_blnSuccessOnDirCheck = True
        End If

        Dim l_strFi As String
        ' This is the fallback for numbers with no case below; the number is appended to ".tx", so
        ' 7 gives "ResultsQBI_Import_&_Export_Log.tx7".
        l_strFi = "ResultsQBI_Import_&_Export_Log.tx" & v_intLogNo
        Select Case v_intLogNo
            Case 0
                l_strFi = "ResultsQBI_Import_&_Export_Log.txt"
            Case 1
                l_strFi = "ResultsQBI_Log_IO.txt"     'all xml goes in here.
            Case 9
                l_strFi = "ResultsQBI_Log_AllIO.txt"     'all xml goes in here.
            Case 31
                l_strFi = "ResultsQBI_Log_AllImports.txt"
            Case 32
                l_strFi = "ResultsQBI_Log_AllExports.txt"
            Case 33
                l_strFi = "ResultsQBI_Log_Validation.txt"
            Case 401
                l_strFi = "ResultsQBI_Log_ImportCustomer.txt"          '401
            Case 402
                l_strFi = "ResultsQBI_Log_ImportVendor.txt"
            Case 403
                l_strFi = "ResultsQBI_Log_ImportEmployee.txt"          '403
            Case 404
                l_strFi = "ResultsQBI_Log_ImportItem.txt"          '404
            Case 405
                l_strFi = "ResultsQBI_Log_ImportInv_SO_PO.txt"          '405
            Case 406
                l_strFi = "ResultsQBI_Log_ImportPayment.txt"          '406
            Case 407
                l_strFi = "Results_RapidAdd_Log.txt"          '407
            Case 408
                l_strFi = "ResultsQBI_Log_ImportEstimate.txt"          '408
            Case 410
                l_strFi = "ResultsQBI_Log_ExportCustVendEmpl.txt"
            Case 411
                l_strFi = "ResultsQBI_Log_ExportProduct.txt"      'export products
            Case 412
                l_strFi = "ResultsQBI_Log_ExportInvoices.txt"      'export invoices
            Case 413
                l_strFi = "ResultsQBI_Log_ExportPayments.txt"      'export transactions
            ' Log 414 writes to the same file name as log 412.
            Case 414
                l_strFi = "ResultsQBI_Log_ExportInvoices.txt"      'export transactions
            Case 416
                l_strFi = "ResultsQBI_Log_ExportTimeSheet.txt"      'export transactions
            Case 417
                l_strFi = "ResultsQBI_Log_ImportPriceLevel.txt"          '417
            Case 418
                l_strFi = "ResultsQBI_Log_ImportVAT.txt"

            Case 419
                l_strFi = "ResultsQBI_Log_ExportSalesOrders.txt"
            Case 420
                l_strFi = "ResultsQBI_Log_ExportQuotes.txt"
            Case 421
                l_strFi = "ResultsQBI_Log_ExportPOs.txt"
            Case 422
                l_strFi = "ResultsQBI_Log_ImportJobCosts.txt"
            Case 423
                l_strFi = "ResultsQBI_Log_Misc.txt"

            Case 451
                l_strFi = "ResultsQBI_Log_InvoiceImportDetails.txt"

            Case 455
                l_strFi = "ResultsQBI_Log_Problems.txt"
            Case 456
                l_strFi = "ResultsQBI_DupListIDs.txt"
            Case 457
                l_strFi = "Results_Startup.txt"

            Case 555
                l_strFi = "ResultsQBI_Log_Temp.txt"
            Case 556
                l_strFi = "ResultsAlarm_Log.txt"
            Case 557
                l_strFi = "ResultsAlarmEarly_Log.txt"
            Case 558
                l_strFi = "ResultsCC_Log.txt"
            Case 559
                l_strFi = "ResultsCC_Log_Bad.txt"
            Case 560
                l_strFi = "Results_Territory.txt"
            Case 561
                l_strFi = "SVFix.txt"
            Case 562
                l_strFi = "ResultsQBI_Log_ExportPaymentErrors.txt"
        End Select

        ' l_strDir already ends with a backslash, so plain concatenation forms the path.
        NameLogFile = l_strDir & l_strFi

        Exit Function

LogDirErr:
        ' Error 75 continues with the statement after CreateDirectory, so the flag is still set to
        ' True.
        If Err.Number = 75 Then Resume Next
        'what else?

        Dim l_lngRetries As Integer

        ' The counter is a local of this call, so it survives each Resume and allows up to ten
        ' silent retries of CreateDirectory.
        If l_lngRetries < 10 Then
            l_lngRetries = l_lngRetries + 1
            Dim l_datSnooze As Date
            l_datSnooze = Now
            ' This busy-waits, pumping events, until the value of Now changes, so each retry comes
            ' after a short pause.
            Do While l_datSnooze = Now
                MyDoEvents()
            Loop
            Resume
        End If


        Dim l_strMsg As String
        ' After ten retries the user is shown the error and Resume runs CreateDirectory again. The
        ' counter stays at ten, so every further failure shows this message until the create
        ' succeeds.
        l_strMsg = "Please fix this error when creating QBI log directory and click OK: " & l_strDir & vbCr & ErrorToString()
        MsgBox(l_strMsg)
        Resume

        End

    End Function
    ''' <summary>
    ''' Removes the next LF-terminated line from r_strTx and returns it trimmed, without a trailing
    ''' CR. If that line does not end with "&gt;", following lines are joined on by recursive calls
    ''' until one does or the text runs out. For example, "&lt;Name&gt;Bob" &amp; vbLf &amp;
    ''' "Smith&lt;/Name&gt;" &amp; vbLf returns "&lt;Name&gt;Bob Smith&lt;/Name&gt;" and leaves
    ''' r_strTx empty.
    ''' </summary>
    Public Function NextLine(ByRef r_strTx As String, Optional ro_strSep As String = "", Optional v_strParentTag As String = "") As String
        'unused?  don't know...
        'get what we want out of the next record in strTx...
        'the next word. (all turns to spaces)

        NextLine = ""

        On Error GoTo NextLineErr

        ' l_strRet marks the stage (N01 before the join loop, N30 inside it), so the error handler
        ' can report where the failure happened.
        Const NEXTLINEVBP As String = "N01"
        Dim l_strRet As String


        Dim l_lngNl As Integer
        l_strRet = NEXTLINEVBP

        l_lngNl = InStr(r_strTx, vbLf)
        ' Non-empty text with no line feed that is not one of the three closing tags is treated as
        ' a bad response. It is logged and the text is cleared. Yes returns "", No closes the QBI
        ' form, and Cancel ends the program.
        If l_lngNl = 0 And Len(r_strTx) <> 0 And r_strTx <> "</feed>" And r_strTx <> "</entry>" And r_strTx <> "</ShareFileResponse>" Then
            LogMe("#87126" & vbCrLf & g_strXmlResponse, 0) 'temp!
            NextLine = ""
            r_strTx = ""
            Dim l_lngAnswer As Integer
            l_lngAnswer = MsgBox("Data Exception #87126 reading QB Response.  Try again?" & ": " & vbCrLf & g_strXmlResponse, vbYesNoCancel)
            If l_lngAnswer = vbNo Then
                CloseQBIForm(Nothing)
                Exit Function
            ElseIf l_lngAnswer = vbYes Then
                Exit Function
            ElseIf l_lngAnswer = vbCancel Then
                End
            End If
        ElseIf (r_strTx = "</feed>") Or (r_strTx = "</entry>") Or (r_strTx = "</ShareFileResponse>") Then
            'return the line if we reach the end of the entry
            NextLine = r_strTx
            ' Clearing the text lets the caller's read loop finish after the closing tag.
            r_strTx = ""
            Exit Function
        End If

        ' When there is no line feed here, r_strTx is already empty, so NextLine stays "".
        If l_lngNl > 0 Then NextLine = Trim(Left(r_strTx, l_lngNl - 1))

        ' Trim removes only spaces, so the CR of a CRLF ending is stripped separately.
        If Right(NextLine, 1) = vbCr Then NextLine = Left(NextLine, Len(NextLine) - 1)
        ' When l_lngNl is 0 this takes the whole (empty) text, so nothing is lost.
        r_strTx = Mid(r_strTx, l_lngNl + 1)

        ' The separator is chosen only when the caller passes none. Recursive calls pass it back
        ' in, so a whole joined element uses one separator.
        If ro_strSep = "" Then
            ' Description and notes elements keep their line breaks (CRLF); all other elements are
            ' joined with a space.
            ro_strSep = IIf(Left(NextLine, 11) = "<SalesDesc>" Or _
               Left(NextLine, 6) = "<Desc>" Or _
               Left(NextLine, 7) = "<Notes>", vbCrLf, " ")

            If ro_strSep = " " Then
                If Right(v_strParentTag, 11) = "<SalesDesc>" Or _
                   Right(v_strParentTag, 6) = "<Desc>" Or _
                   Right(v_strParentTag, 7) = "<Notes>" Then
                    ' A parent tag of SalesDesc, Desc or Notes also selects CRLF, and the leading
                    ' CRLF starts this text on its own line.
                    ro_strSep = vbCrLf
                    NextLine = vbCrLf & NextLine
                End If
            End If

        End If

        'this is where it hangs... 
        l_strRet = "N30"

        ' Trim before Right lets a line ending in ">" plus spaces still count as finished.
        Do While Len(r_strTx) > 0 And Right(Trim(NextLine), 1) <> ">"

            ' Each recursive call runs this same loop, so it returns an already complete fragment
            ' that ends with ">" or takes the rest of the text.
            NextLine = NextLine & ro_strSep & NextLine(r_strTx, ro_strSep, "")

        Loop

        Exit Function

NextLineErr:
        ' The failure is written to logs 1 and 9 and shown to the user. Returning "" with the text
        ' cleared stops the caller's loop.
        LogMe(l_strRet & " Nextline Problem is here " & r_strTx, 1)
        LogMe(l_strRet & " Nextline Problem is here " & r_strTx, 9)
        MsgBox("Error In NextLine: " & l_strRet & " " & Err.Description & vbCrLf & "P1: " & l_lngNl & " strTx: [" & r_strTx & "]")
        NextLine = ""
        r_strTx = ""

    End Function
    ''' <summary>
    ''' Appending the separator guarantees InStr finds a match, so the last word is returned whole
    ''' and r_strText becomes "". For example, "ab cd" returns "ab" and leaves "cd".
    ''' </summary>
    Public Function NextWord(ByRef r_strText As String, Optional v_strSeparator As String = " ") As String
        'get the first word of strText, passed as a parm by ref.
        'remove it and return it to the calling function

        ' standard usage...
        ' track through a string with this grabbing 1 word at a time...

        'in the QB abstraction, a record is a line, a field is just a word.

        Dim l_lngSpace As Integer
        l_lngSpace = InStr(r_strText & v_strSeparator, v_strSeparator)
        NextWord = Left(r_strText, l_lngSpace - 1)
        ' Only one character after the match is skipped; Trim then removes any spaces left at the
        ' front.
        r_strText = Trim(Mid(r_strText, l_lngSpace + 1))

    End Function

    ''' <summary>
    ''' Overwrites WhatsWrong.txt in g_strThisPath with the text, then opens it in Notepad without
    ''' waiting for Notepad to close.
    ''' </summary>
    Public Sub NotepadString(ByVal r_strWhatsWrong As String)

        Dim l_strSaveToFile As String
        l_strSaveToFile = g_strThisPath & "WhatsWrong.txt"

        Dim fn As Integer
        fn = FreeFile()
        FileOpen(fn, l_strSaveToFile, OpenMode.Output)
        PrintLine(fn, r_strWhatsWrong)
        FileClose(fn)

        Shell("Notepad " & l_strSaveToFile, vbNormalFocus)

    End Sub
    ''' <summary>
    ''' DBNull becomes "" and anything else goes through implicit string conversion; a conversion
    ''' error is caught and also yields "".
    ''' </summary>
    Public Function NullB(ByVal r_varWhatever As Object) As String
        'returns blank instead of null?

        On Error GoTo NullBErr

        If IsDBNull(r_varWhatever) Then
            NullB = ""
        Else
            NullB = r_varWhatever
        End If


        Exit Function

NullBErr:
        NullB = ""

        Exit Function

        Resume
    End Function
    ''' <summary>
    ''' Nothing and DBNull both give 0; every other value is passed to MyVal.
    ''' </summary>
    Public Function NullZ(ByVal x As Object) As Double
        If x Is Nothing Then
            Return 0
        End If
        Return If(IsDBNull(x), 0, MyVal(x))
    End Function
    ''' <summary>
    ''' DBNull or any value IsDate rejects gives 1980-01-01. Date values and date-like strings pass
    ''' through. A conversion error shows a message and also returns the default.
    ''' </summary>
    Public Function NullD(ByVal r_varWhatever As Object) As Date
        'returns a default date instead of null

        On Error GoTo NullDErr

        If IsDBNull(r_varWhatever) Then
            NullD = CDate("1980/01/01")
        Else
            If IsDate(r_varWhatever) Then
                NullD = r_varWhatever
            Else
                NullD = CDate("1980/01/01")
            End If
        End If


        Exit Function

NullDErr:
        MsgBox("err: " & Err.Description)
        NullD = CDate("1980/01/01")

        Exit Function

        Resume
    End Function
    ''' <summary>
    ''' Returns the customer part, which is the text before the first colon. o_strJobName receives
    ''' the rest, or the customer name itself when there is no job part. The list ID is looked up
    ''' only when a job part exists and the caller did not pass "*don't care*". For example,
    ''' "Acme:Site1:Phase2" returns "Acme" with job "Site1:Phase2".
    ''' </summary>
    Public Function OffWithTheJob(ByVal r_strCustNameJob As String, Optional ByRef o_strJobName As String = "", _
        Optional ByRef r_strCustListID As String = "") _
        As String

        'everything to the left of the colon is the customer name, the rest is the job name
        Dim l_lngFoundColon As Integer
        ' Appending ":" makes a name without a colon split into the whole name and an empty job.
        l_lngFoundColon = InStr(r_strCustNameJob & ":", ":")

        OffWithTheJob = Left(r_strCustNameJob, l_lngFoundColon - 1)
        o_strJobName = Mid(r_strCustNameJob, l_lngFoundColon + 1)
        If o_strJobName = "" Then
            o_strJobName = OffWithTheJob
        Else
            If r_strCustListID <> "*don't care*" Then r_strCustListID = GetCustListID(OffWithTheJob)
        End If

        ' SetQBIMainVariables is called first so that g_strJobUpTo has been loaded before it is
        ' read.
        If g_strThisPath = "" Then SetQBIMainVariables()

        Dim l_lngFoundJob As Integer
        Dim l_strJobUpTo As String
        l_strJobUpTo = g_strJobUpTo

        Dim l_strJobName As String
        Dim l_strJobNames As String = ""
        ' With a delimiter set, each job level is cut at its first delimiter and the levels are
        ' rejoined with ":". With delimiter " -", "Site1 - North:Phase2" becomes "Site1:Phase2".
        If l_strJobUpTo <> "" Then
            Do While Len(o_strJobName) <> 0
                l_lngFoundColon = InStr(o_strJobName & ":", ":")
                l_strJobName = Left(o_strJobName, l_lngFoundColon - 1)
                o_strJobName = Mid(o_strJobName, l_lngFoundColon + 1) 'remove the jobname from the main job

                ' Appending the delimiter keeps a level that does not contain it whole.
                l_lngFoundJob = InStr(l_strJobName & l_strJobUpTo, l_strJobUpTo) 'and up to the delimiter
                l_strJobNames = l_strJobNames & Left(l_strJobName, l_lngFoundJob - 1) & ":"
            Loop
            ' Drops the trailing colon added after the last level.
            If Len(l_strJobNames) > 0 Then o_strJobName = Left(l_strJobNames, Len(l_strJobNames) - 1)

            ' The Code field length is read once from Results_Projects and reused to truncate job
            ' names to what that column holds.
            If m_lngMaxLengthProjectCode = 0 Then
                Dim l_ara(2, 2) As String
                l_ara(1, 1) = "Code"
                m_lngMaxLengthProjectCode = GetFieldLengths("Results_Projects", l_ara, 1)
            End If

            'get rid of the extra levels, add the first name...
            'the job code length is exceeded here so you get a formatting problem in the grid
            o_strJobName = Left(o_strJobName, m_lngMaxLengthProjectCode)
        End If

        ' In this mode both the return value and the job name come from ReverseCustJob. The
        ' project is renamed only when its code already exists in Results_Projects.
        If CategoryCode80() Then
            'try to rename a project to the new qb name.
            o_strJobName = ReverseCustJob(r_strCustNameJob)
            OffWithTheJob = o_strJobName
            If o_strJobName <> "" Then
                Dim l_strProjNo As String
                ' The project number is everything before "|" minus the one character in front of
                ' it. "P100 |Acme" gives "P100", and a name with no "|" loses only its last
                ' character after the " |" is appended.
                l_strProjNo = Left(o_strJobName, InStr(o_strJobName & " |", "|") - 2)
                Dim l_strSQL As String
                l_strSQL = "Select Code from Results_Projects where Code=" & SQLString(l_strProjNo)
                Dim oRs As CommonDBLayer.Arrayset = Nothing
                If Program.CommonDB.OpenArraySet(l_strSQL, oRs) Then
                    If Not oRs.EOF Then
                        RenameAProject(l_strProjNo, o_strJobName, Program.G_con_intTableProjects, False)
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds one INSERT into Results_Products from the table's first row, logs it to log 1 and
    ''' executes it. g_strImportWhat is cleared, because l_strItemTitle is still empty here.
    ''' </summary>
    Public Sub OutputToTable(ByRef l_tblA As DataTable)
        'add data to Products.  Probably only needed to add one item, could also send an array

        Dim l_strFieldList As String
        Dim l_strFields As String
        Dim l_strSQL As String
        Dim l_strItemTitle As String
        Dim l_strLogMessage As String

        l_strFieldList = ""
        l_strFields = ""
        l_strSQL = ""
        l_strItemTitle = ""

        GetResultsSQLInsertStrings3(l_tblA, 1, _
            l_strFieldList, l_strFields, "", 0, False, "")

        g_strImportWhat = l_strItemTitle

        ' The Access branch uses INSERT ... SELECT with no FROM clause to insert a single row of
        ' literal values; other databases use VALUES.
        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = "INSERT INTO Results_Products (" & l_strFieldList & ") SELECT " & l_strFields & ";"
        Else
            l_strSQL = "INSERT INTO Results_Products (" & l_strFieldList & ") VALUES (" & l_strFields & ")"
        End If

        l_strLogMessage = "  Add to Product table: [" & l_strSQL & "]"

        LogMe(l_strLogMessage, 1)

        Program.CommonDB.ExecuteSQL(l_strSQL)

    End Sub
    Public Function ProcDisplay() As String
        ' For example, g_lngImpExpProc of 12 gives "{12} ", used as a log prefix.
        ProcDisplay = "{" & g_lngImpExpProc & "} "
    End Function

    Public Function QuotedString(ByVal r_strTx As String) As String
        'quote it and point the way.
        Dim l_strQ As String
        l_strQ = "'"
        ' Embedded single quotes are doubled, so O'Neil becomes 'O''Neil', a SQL string literal.
        r_strTx = Replace(r_strTx, "'", "''")
        QuotedString = l_strQ & r_strTx & l_strQ

    End Function
    ''' <summary>
    ''' Fills slots 1 to 4 of the array, so it needs at least five elements; slot 0 is not touched.
    ''' When g_intAccountingProgram is 1, Term and Department lists are read instead of Terms and
    ''' SalesRep.
    ''' </summary>
    Public Sub ReadQBResListsIntoStrings(ByRef l_strQBStrings() As String)
        Call QBListIntoString(IIf(Program.g_intAccountingProgram = 1, "Term", "Terms"), l_strQBStrings(1), "<ListID><Name><*noblanks*>")

        'assume that most of the salesreps have listids (yes), and departments don't have id's. (no)
        Call QBListIntoString(IIf(Program.g_intAccountingProgram = 1, "Department", "SalesRep"), l_strQBStrings(2), "<ListID>")

        Call QBListIntoString("ShipMethod", l_strQBStrings(3), "<Name>")
        ResSalesRepsIntoString(l_strQBStrings(4) _
            )

    End Sub
    ''' <summary>
    ''' Replaces every occurrence in place. The search resumes just after the inserted text, so a
    ''' replacement that contains the search text is not matched again: "ab" with "a"→"aa" gives
    ''' "aab".
    ''' </summary>
    Public Sub ReplaceOccurrencesOf(ByRef r_strText As String, ByVal r_strFind As String, ByVal r_strPutIn As String)
        Dim l_lngInstr As Integer

        l_lngInstr = InStr(r_strText, r_strFind)
        Do While l_lngInstr <> 0
            r_strText = Left(r_strText, l_lngInstr - 1) & r_strPutIn & Mid(r_strText, l_lngInstr + Len(r_strFind))
            l_lngInstr = InStr(l_lngInstr + Len(r_strPutIn), r_strText, r_strFind)
        Loop
    End Sub
    ''' <summary>
    ''' Overwrites QbiRequest.xml in the data directory with g_strXmlRequest using the fixed file
    ''' number 7, which must not already be open.
    ''' </summary>
    Public Sub ReqTo7()
        Dim l_strFi As String
        l_strFi = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "QbiRequest.xml")
        FileOpen(7, l_strFi, OpenMode.Output)
        PrintLine(7, g_strXmlRequest)
        FileClose(7)
    End Sub
    ''' <summary>
    ''' Overwrites QbiResponse.xml with g_strXmlResponse through fixed file number 8 and returns
    ''' that file's path.
    ''' </summary>
    Public Function RespTo8() As String
        Dim l_strFi As String
        l_strFi = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "QbiResponse.xml")
        FileOpen(8, l_strFi, OpenMode.Output)
        PrintLine(8, g_strXmlResponse)
        FileClose(8)
        RespTo8 = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "QbiResponse.xml")

    End Function
    Public Function RestrictedHPUser() As Boolean
        ' True when the current user fails the ValidUser check for "Contact &Types".
        RestrictedHPUser = Not Program.Security.ValidUser("Contact &Types", False)
    End Function


    ''' <summary>
    ''' Hiding the list while items change avoids redrawing each item. Items whose text is "-" are
    ''' left as they are. "Y" in any case checks the rest, and any other string unchecks them.
    ''' </summary>
    Public Sub SelectAllNet(ByRef lvwA As ListView, ByVal r_strPutIn As String)
        'select all or deselect all, using the interpreted string as a guide

        lvwA.Visible = False
        MyDoEvents()
        r_strPutIn = r_strPutIn.ToUpper()

        Dim i As Integer

        For i = 0 To lvwA.Items.Count - 1
            If lvwA.Items(i).Text <> "-" Then
                lvwA.Items(i).Checked = (r_strPutIn = "Y")
            End If
        Next i
        lvwA.Visible = True
        MyDoEvents()
    End Sub
    ''' <summary>
    ''' Y and N map to 1 and 0, and other values go through Val, so "2" gives Indeterminate and
    ''' non-numeric text gives Unchecked. The INI key is kept in Tag so the setting can be written
    ''' back later.
    ''' </summary>
    Public Sub SetCheckboxFromIni(ByRef r_chkA As CheckBox, ByVal v_strIniLine As String, ByVal v_strDflt As String)
        Dim l_strA As String
        l_strA = GetIniParam("[QBI]", v_strIniLine, v_strDflt)
        If l_strA = "Y" Then
            l_strA = "1"
        ElseIf l_strA = "N" Then
            l_strA = "0"
        End If

        r_chkA.CheckState = Val(l_strA)
        r_chkA.Tag = v_strIniLine 'for automatic writing

    End Sub
    Public Sub SetRadioButtonFromIni(ByRef r_rbA As RadioButton, ByVal v_strIniLine As String, ByVal v_strDflt As String)
        Dim l_strA As String
        l_strA = GetIniParam("[QBI]", v_strIniLine, v_strDflt)
        If l_strA = "Y" Then
            l_strA = "1"
        ElseIf l_strA = "N" Then
            l_strA = "0"
        End If

        ' Only a value of 1 (or Y) checks the button; everything else leaves it unchecked.
        r_rbA.Checked = (Val(l_strA) = 1)
        r_rbA.Tag = v_strIniLine 'for automatic writing

    End Sub
    ''' <summary>
    ''' Each number in ColWidths must be followed by one separator character; the number's digits
    ''' and that one character are removed each pass. "100;50;200" sets columns 0, 1 and 2 to 100,
    ''' 50 and 200.
    ''' </summary>
    Public Sub SetColwidths(ByVal r_cboA As VALROTIA_Controls.ctlComboBox)
        '  convert the colwidths of the screen to the actual width of the
        '        listbox, based on the listcols within the object, and the font used...

        If Len(r_cboA.ColWidths) = 0 Then Exit Sub

        Dim l_strColWidths As String
        Dim l_lngWidth As Integer
        Dim l_lngCol As Integer

        l_strColWidths = r_cboA.ColWidths
        l_lngCol = 0

        Do While Len(l_strColWidths)
            l_lngWidth = Val(l_strColWidths)
            l_strColWidths = Trim(Mid(l_strColWidths, Len(Trim(Str(l_lngWidth))) + 2))
            r_cboA.ColWidth(l_lngCol) = l_lngWidth
            l_lngCol = l_lngCol + 1
        Loop

    End Sub
    ''' <summary>
    ''' Compares trimmed, upper-cased column 0 text by moving ListIndex through every row, and stops
    ''' at the first match. With no match, ListIndex becomes -1 and the box text is set to the
    ''' upper-cased value. Returns the final ListIndex.
    ''' </summary>
    Public Function SetComboBoxTo(ByRef r_cboA As VALROTIA_Controls.ctlComboBox, ByVal v_strValue As String) As Integer
        'Finds the zeroth column value which matches the string.
        'if no value is matched, then the value is placed in the box
        'sets the value of the combobox to the passed string.

        Dim l_lngCell As Integer
        Dim l_blnFound As Boolean

        v_strValue = UCase(Trim(v_strValue))
        l_blnFound = False
        For l_lngCell = 0 To r_cboA.ListCount - 1
            r_cboA.ListIndex = l_lngCell
            If UCase(Trim(r_cboA.ColText(0))) = v_strValue Then
                l_blnFound = True
                Exit For
            End If
        Next l_lngCell

        If Not l_blnFound Then
            r_cboA.ListIndex = -1
            r_cboA.Text(False) = v_strValue
        End If

        SetComboBoxTo = r_cboA.ListIndex

    End Function
    ''' <summary>
    ''' Only selected items change, and any key other than y or n (in either case) is ignored. Item
    ''' is late-bound, so Checked is set through Object.
    ''' </summary>
    Public Sub SetListViewCheckOnYN(ByVal sender As Object, ByVal KeyChar As String)
        'set the check state either on or off based on the Y or N
        KeyChar = KeyChar.ToLower
        Dim Item As Object
        Dim lvw As ListView = CType(sender, ListView)
        If KeyChar = "y" Or KeyChar = "n" Then
            For Each Item In lvw.SelectedItems
                Item.checked = KeyChar = "y"
            Next
        End If
    End Sub
    ''' <summary>
    ''' Moves the log into an Old_Logs folder beside it, named with a yyyyMMddHHmmss timestamp, a
    ''' double underscore and the original name, so the next write starts a new file.
    ''' </summary>
    Public Sub ShortenLog(ByRef r_strFi As String, ByRef r_lngMaxLogSize As Integer)
        'creates a reasonable log length by moving FI to a short file.
        'keep one extra copy of the log file

        Try
            Dim l_strDateAndOld As String
            l_strDateAndOld = Format(Now, "yyyyMMddHHmmss") & "_"

            Dim l_strDirectoryName As String
            Dim l_strFileName As String
            l_strDirectoryName = System.IO.Path.GetDirectoryName(r_strFi)
            l_strFileName = System.IO.Path.GetFileName(r_strFi)

            My.Computer.FileSystem.MoveFile(r_strFi, System.IO.Path.Combine(l_strDirectoryName, "Old_Logs", l_strDateAndOld & "_" & l_strFileName))
        Catch ex As Exception
            Dim sError As String = "DateTime: " & Now
            Dim sWholeError = sError + Newtonsoft.Json.JsonConvert.SerializeObject(ex)
            Dim sFilePath = IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "error.json")
            IO.File.AppendAllText(sFilePath, sWholeError)
        End Try


    End Sub
End Module
