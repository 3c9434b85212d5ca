Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module QBIGlobals

  Private m_intLastCleanupDay As Short

  ''' <summary>
  ''' Shortens oversized Res*.Tx? logs in the _QBI folder. At most once per day of the month, it
  ''' also deletes files in _QBI\Old_Logs older than QBI_MaxDaysForOldLogs.
  ''' </summary>
  Public Sub ShortenLogsIfNeeded()
    Dim strTempLogToWork As String = ""
    Dim strFullQBIPath As String = IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "_QBI\")
    Dim strFileName As String
    strFileName = Dir(strFullQBIPath & "Res*.Tx?")
    Do While strFileName <> ""
      If Right$(strFileName, 3).ToUpper <> "TMP" Then
        ' Names are gathered into a "^"-separated list and processed afterwards, so the Dir
        ' enumeration is finished before any file is changed.
        strTempLogToWork &= strFileName & "^"
      Else
        On Error Resume Next
        Kill(strFullQBIPath & strFileName)
        On Error GoTo 0
      End If
      strFileName = Dir()
    Loop
    LogMe("Might short Logs: " & strTempLogToWork, 1)
    Dim lngMaxLogFileLen As Long
    Dim lngMaxLogFileLenAllIO As Long
    Dim varLenFileToShorten As Long
    lngMaxLogFileLen = Val(QBIIni.GetIniParam("[QBI]", "QBI_MaxLogSize", "2000000"))
    lngMaxLogFileLenAllIO = Val(QBIIni.GetIniParam("[QBI]", "QBI_MaxLogSizeAllIO", "20000000"))
    Do While Len(strTempLogToWork)
      Dim l As Integer
      ' The appended "^" guarantees a match for the last entry. For "a.txt^b.tx7^", l is 6, the
      ' name is "a.txt" and the rest is "b.tx7^".
      l = InStr(strTempLogToWork & "^", "^")
      strFileName = Left$(strTempLogToWork, l - 1)
      strTempLogToWork = Mid$(strTempLogToWork, l + 1)
      varLenFileToShorten = IIf(strFileName.ToUpper = "ResultsQBI_Log_AllIO.txt".ToUpper, lngMaxLogFileLenAllIO, lngMaxLogFileLen)
      ' This check runs after the AllIO choice, so a .TX7 file always uses QBI_MaxLogSize7
      ' (default 50,000,000) instead.
      If UCase(Right$(strFileName, 4)) = ".TX7" Then varLenFileToShorten = Val(QBIIni.GetIniParam("[QBI]", "QBI_MaxLogSize7", "50000000"))
      strFileName = strFullQBIPath & strFileName
      If FileLen(strFileName) > varLenFileToShorten Then
        LogMe("Moving log file: " & strFileName & " over " & varLenFileToShorten, 1)
        ShortenLog(strFileName, varLenFileToShorten)
      End If
    Loop

    ' Only the day of the month is compared. Because m_intLastCleanupDay starts at 0, the first
    ' call in a process always runs the cleanup.
    If m_intLastCleanupDay <> Now.Day Then
      m_intLastCleanupDay = Now.Day
      Dim lngMaxAgeInDays As Integer
      lngMaxAgeInDays = Val(QBIIni.GetIniParam("[QBI]", "QBI_MaxDaysForOldLogs", "180"))
      ' The folder is added to the path variable so the error message below shows the Old_Logs
      ' location.
      strFullQBIPath &= "Old_Logs\"
      strFileName = Dir(strFullQBIPath & "*.*")
      Do While strFileName <> ""
        If DateDiff(DateInterval.Day, FileDateTime(strFullQBIPath & strFileName), Now) > lngMaxAgeInDays Then
          On Error GoTo DeleteFileFailed
          Kill(strFullQBIPath & strFileName)
          On Error GoTo 0
        End If
        strFileName = Dir()
      Loop
    End If
    Exit Sub
DeleteFileFailed:
    LogMe("Can't delete old log file " & strFullQBIPath & strFileName & " " & Err.Number & " " & Err.Description, False)
    ' Resume Next returns to the statement after Kill, so one undeletable file does not stop the
    ' scan.
    Resume Next
  End Sub

  ''' <summary>
  ''' Returns the text after the last colon, cut to g_intResultsProdCodeLen characters, and puts the
  ''' text before that colon in r_strFirstPart. With length 4, "A:B:Widget" gives "Widg" and "A:B".
  ''' </summary>
  Public Function ShortenProdName(v_strName As String, Optional ByRef r_strFirstPart As String = "") As String
    ' If there are more than 1 :, strip off the last part
    Dim l_intNextLoc As Integer, l_intTmp As Integer = 0
    ' If there is no :, return the whole thing
    r_strFirstPart = ""
    l_intNextLoc = InStr(v_strName, ":")
    Do While l_intNextLoc <> 0
      r_strFirstPart = Trim(Left$(v_strName, l_intNextLoc - 1))
      l_intTmp = l_intNextLoc
      l_intNextLoc = InStr(l_intNextLoc + 1, v_strName, ":")
    Loop
    If g_intResultsProdCodeLen = 0 Then QBIDAO.GetResultsProductCodeLength() ' default it
    ' With no colon, l_intTmp stays 0 and the whole name is used. If the length is still 0, the
    ' result is empty.
    ShortenProdName = Trim(Mid$(v_strName, l_intTmp + 1, g_intResultsProdCodeLen))
  End Function

  Public Sub ShowImportantMessage()
    MsgBox("Important information is in the log.  Please review it")
    QBIGlobals.g_blnImportantMsg = False
  End Sub

  Public Sub ShowTheLog(Optional ByRef r_strLogEnd As String = "")
    ' sometimes the log file name is passed in for interactive keeping (error or warning)
    Dim i As String
    Dim l As Integer
    Dim l_strLogFile As String
    Dim l_intLogVal As Integer
    l_intLogVal = Val(r_strLogEnd)
    l_strLogFile = NameLogFile(l_intLogVal)
    On Error GoTo ShowTheLog_Error
    ' The log file is released before Notepad is started, unless optimization is disabled.
    If Not QBIOptimization.DisableQBIOptimization Then
      QBIOptimization.ReleaseFile(l_strLogFile)
    End If
10: i = "Notepad " & l_strLogFile
20: l = Shell(i, vbNormalFocus)
    On Error GoTo 0
    Exit Sub
ShowTheLog_Error:
    ' Erl holds the last numbered line reached. A value of 20 means the Shell call failed.
    If Err.Erl = 20 Then
      MsgBox("Problem showing the log with Notepad -- probably can't find NotePad.exe? " & vbCrLf & i & vbCrLf & Err.Erl & " " & Err.Description)
    Else
      MsgBox("Problem naming log file " & r_strLogEnd & "." & vbCrLf & vbCrLf & Err.Erl & " " & Err.Description)
    End If
    Resume Next
  End Sub


  ''' <summary>
  ''' The grid tag holds entries of the form Chr(212), position, comma, field name, and each entry
  ''' must be closed by Chr(212). Returns "" when the position is absent.
  ''' </summary>
  Public Function SortFieldName(ByRef R_grdA As AxMSFlexGridLib.AxMSFlexGrid, v_intColClicked As String, v_strColOrder As String) As String
    SortFieldName = ""
    Dim l_Prefix As String = ""
    l_Prefix = v_strColOrder
    ' cycle thru the col-order in the fixed col definition
    ' get the ColOrderPosition of the clicked col
    Dim l_intColOrdPosition As Integer
    ' The tag is keyed by col-order position, not by the clicked column index.
    l_intColOrdPosition = ColumnIndexAt(l_Prefix, v_intColClicked)
    Dim l_strColDefs As String
    ' to find the prefix in the tag of the column clicked ("212#")
    l_strColDefs = R_grdA.Tag
    Dim l_intLoc As Integer, i As Integer
    l_intLoc = InStr(l_strColDefs, Chr(212) & l_intColOrdPosition & ",")
    If l_intLoc Then
      l_intLoc = InStr(l_intLoc, l_strColDefs, ",") + 1
      i = InStr(l_intLoc, l_strColDefs, Chr(212))
      SortFieldName = Mid(l_strColDefs, l_intLoc, i - l_intLoc)
    End If
  End Function

  Public Sub testchunk()
    Dim l_strID As String = ""
    Dim l_dateD As Date, l_dateUsed As Date
    l_dateD = CDate("01/01/1980")
    GetNextChunkOfTxnIDs(l_dateD, "01/01/1980", l_strID, l_dateUsed, "SalesReceipt", CDate("01/01/2180"))
  End Sub


  Sub TestParse()
    ' dim the dataset
    Dim l_tblArr As New DataTable
    Dim l_strUpToKeep As String


    FileOpen(6, "C:\Killme2.xml", OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
    ' FileGet fills only as many characters as the string already holds, so the buffer is sized to
    ' the file length first.
    g_strXmlResponse = Space$(LOF(6))
    FileGet(6, g_strXmlResponse)
    FileClose(6)
    QBIXML.RemoveXmlRemoveMe()

    l_strUpToKeep = ""
    ' The marker tells the parser which element starts each repeating row to keep.
    If InStr(g_strXmlResponse, "InvoiceRet") Then
      ' for an invoice, have to make sure only linetype items check
      l_strUpToKeep = "<InvoiceLineRet><TxnLineID>"
    ElseIf InStr(g_strXmlResponse, "AppliedToTxnRet") Then
      l_strUpToKeep = "<AppliedToTxnRet><TxnID>"
    ElseIf InStr(g_strXmlResponse, "TermsQueryRs") Then
      l_strUpToKeep = "<StandardTermsRet>" & " <DateDrivenTermsRet>"
    End If

    QBIDataTable.ParseXMLQuery3(l_tblArr, l_strUpToKeep, False)
  End Sub


  Public Function TextFileIntoString(v_strFile As String) As String

    FileOpen(7, v_strFile, OpenMode.Binary)
    ' The buffer is sized to the file length because FileGet reads only as many characters as the
    ' string holds.
    TextFileIntoString = Space$(LOF(7))
    FileGet(7, TextFileIntoString)
    FileClose(7)

  End Function

  Sub TestParse9()
    ' for QB 9 logging, they turned off the printing  of the QBXML requests and responses in log.  So parse the log looking for responses and run them
    ' through here and see if we come up with the right fields.
    Dim l_strLine As String
    ' open a text file for the log
    FileOpen(7, "G:\Alex\Jordan\QBIV2Dbg\Log.tx9", OpenMode.Input)
    Do While Not EOF(7)
      l_strLine = LineInput(7)
      If Left$(l_strLine, 11) = "Response on" Then
        ' the next line is the XML response
        ' write it to a text file and parse it.
        FileOpen(8, "C:\Killme2.xml", OpenMode.Output)
        Do
          l_strLine = LineInput(7)
          PrintLine(8, l_strLine)
        Loop Until InStr(l_strLine, "</QBXML>")
        FileClose(8)
        ' read the file in and parse it
        TestParse()

        ' Keeps the window responsive during long runs over large logs.
        System.Windows.Forms.Application.DoEvents()
      End If
    Loop
    FileClose(7)
    MsgBox("Done")
  End Sub

  Sub TestParseWholeFile()
    Dim l_strLine As String
    FileOpen(14, "C:\killme.txt", OpenMode.Input)
    Do Until EOF(14)
      l_strLine = LineInput(14)
      Do While Left$(l_strLine, 11) <> "Response on" And Not EOF(14)
        l_strLine = LineInput(14)
      Loop
      If Not EOF(14) Then
        l_strLine = LineInput(14)
        ' at this point, the txt file has the response in it -- enough to parse
        FileOpen(6, "C:\Killme2.xml", OpenMode.Output)
        ' Each response must end with a "**EndResponse**" line, or reading runs past the end of
        ' the file.
        Do While l_strLine <> "**EndResponse**"
          PrintLine(6, l_strLine)
          l_strLine = LineInput(14)
        Loop
        FileClose(6)
        TestParse()
      End If
    Loop
    FileClose(14)
    MsgBox("Whole file parsed")
  End Sub

  Public Function UnGridDisplay(v_strTx As String) As String
    ' Non-breaking spaces shown in the grid are turned back into ordinary spaces.
    UnGridDisplay = Replace(v_strTx, Chr(160), " ")
  End Function

#Region "QuickBooks Integration Copies of procedures in Results_Interface"
  Private Function UTCToLocalTime(ByVal [date] As Date) As Date
    Return [date].ToLocalTime()
  End Function

  Public Sub WriteCheckboxToIni(ByRef r_chkA As CheckBox, Optional o_strIniLine As String = "")
    ' caller provides the location in r_strIniLine
    If o_strIniLine = "" Then o_strIniLine = r_chkA.Tag
    If o_strIniLine = "" Then
      MsgBox("Missing tag for " & r_chkA.Name)
    Else
      ' Stores the numeric CheckState value.
      QBIIni.WriteIniParam("[QBI]", o_strIniLine, r_chkA.CheckState, "")
    End If
  End Sub

  Public Sub WriteRadioButtonToIni(ByRef r_rbA As RadioButton, Optional o_strIniLine As String = "")
    ' caller provides the location in r_strIniLine
    If o_strIniLine = "" Then o_strIniLine = r_rbA.Tag
    ' A radio button with no key is skipped silently.
    If o_strIniLine = "" Then
    Else
      QBIIni.WriteIniParam("[QBI]", o_strIniLine, IIf(r_rbA.Checked, "1", "0"), "")
    End If
  End Sub

  Public Function WriteErrorFile(ByRef r_strTx As String) As String
    Dim l_intfile As Integer
    l_intfile = FreeFile()
    WriteErrorFile = g_strThisPath & "PreProcessingErrors.Txt"
    FileOpen(l_intfile, WriteErrorFile, OpenMode.Output)
    PrintLine(l_intfile, r_strTx)
    FileClose(l_intfile)
  End Function

  ''' <summary>
  ''' Keeps everything up to "COL-ORD" and replaces the rest. For example, "X COL-ORD 1,2 WND-POS 1,
  ''' 2, 3, 4" with order "3,1" and position 10, 20, 300, 400 becomes "X COL-ORD  3,1  WND-POS 10,
  ''' 20, 300, 400".
  ''' </summary>
  Public Sub WriteLastColumnOrder(v_strColumnOrder As Object, r_strIniLine As String, l_lngTop As Integer, l_lngLeft As Integer, l_lngHeight As Integer, l_lngWidth As Integer)
    ' append to the tag
    Dim l_strTag As String
    Dim l_intLoc As Integer
    l_strTag = Program.Sys(r_strIniLine)
    l_intLoc = InStr(l_strTag, "COL-ORD")
    If l_intLoc > 0 Then
      l_strTag = Trim(Left$(l_strTag, l_intLoc + 7)) & " "
    Else
      l_strTag = l_strTag & "COL-ORD "
    End If
    l_strTag = l_strTag & " " & v_strColumnOrder
    l_strTag = l_strTag & "  WND-POS " & l_lngTop & ", " & l_lngLeft & ", " & l_lngHeight & ", " & l_lngWidth
    Program.Sys(r_strIniLine) = l_strTag
  End Sub

  Public Function WriteLastGridWidths(ByRef grdA As AxMSFlexGridLib.AxMSFlexGrid, r_strIniLine As String, Optional ByRef frmA As Form = Nothing, Optional ByRef v_blnNoOutput As Boolean = False, Optional V_strKeyword As String = "", Optional v_strColOrd As String = "") As Object
    ' let's put the width of each column into the registry so it can keep its width from day to day
    ' They're 5 chars long
    Dim l_strSegment As String = ""
    l_strSegment = Space$(5 * grdA.Cols)
    Dim l_intCounter As Integer, l_intPos As Integer
    For l_intCounter = 0 To grdA.Cols - 1
      ' get the col ord pos 'cause the file can't be in the display order
      l_intPos = ColOrderPosition(v_strColOrd, l_intCounter)
      ' Each column takes 5 characters: the last 4 digits of the width, zero-padded, plus a comma.
      ' A width of 75 gives "0075,", so widths must stay below 10000.
      Mid(l_strSegment, l_intCounter * 5 + 1, 5) = Right$("000" & grdA.ColWidth(l_intPos), 4) & ","
    Next l_intCounter

    If Not (frmA Is Nothing) Then
      ' add a couple more columns with the width and height of the Results window.
      l_strSegment = l_strSegment & "FORMHW "
      ' Appends "FORMHW " followed by height and then width, in twips, as 5 padded digits plus a
      ' comma each.
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsY(frmA.Height), 5) & ","
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsX(frmA.Width), 5) & ","
    End If
    ' if the kicker passed in, it's historically been the results.ini file, not the normal QBI ini file.
    If Not v_blnNoOutput Then
      ' With "Results" the value goes into the file at Program.Sys.INIPath with no section.
      ' Otherwise it goes into the [QBI] section.
      If V_strKeyword = "Results" Then
        QBIIni.WriteIniParam("", r_strIniLine, l_strSegment, Program.Sys.INIPath)
      Else
        QBIIni.WriteIniParam("[QBI]", r_strIniLine, l_strSegment, "")
      End If
    End If
    WriteLastGridWidths = l_strSegment
  End Function

  Public Function WriteLastGridWidthsNet(ByRef grdA As Infragistics.Win.UltraWinGrid.UltraGrid, r_strIniLine As String, Optional ByRef frmA As Form = Nothing, Optional ByRef v_blnNoOutput As Boolean = False, Optional V_strKeyword As String = "", Optional v_strColOrd As String = "") As Object
    ' let's put the width of each column into the registry so it can keep its width from day to day
    ' They're 5 chars long
    Dim l_strSegment As String = ""
    If Not grdA Is Nothing Then
      l_strSegment = Space$(5 * GetNumberOfColumns(grdA))
      Dim l_intCounter As Integer, l_intPos As Integer
      For l_intCounter = 0 To GetNumberOfColumns(grdA) - 1
        ' get the col ord pos 'cause the file can't be in the display order
        l_intPos = ColOrderPosition(v_strColOrd, l_intCounter)
        Mid(l_strSegment, l_intCounter * 5 + 1, 5) = Right$("000" & grdA.DisplayLayout.Bands(0).Columns(l_intPos).Width, 4) & ","
      Next l_intCounter
    End If

    If Not (frmA Is Nothing) Then
      ' add a couple more columns with the width and height of the Results window.
      l_strSegment = l_strSegment & "FORMHW "
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsY(frmA.Height), 5) & ","
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsX(frmA.Width), 5) & ","
      'Left and Top
      l_strSegment = l_strSegment & "FORMPOS "
      ' Top is written before left, matching the Y-then-X order used for height and width.
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsY(frmA.Top), 5) & ","
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsX(frmA.Left), 5) & ","
    End If
    ' if the kicker passed in, it's historically been the results.ini file, not the normal QBI ini file.
    If Not v_blnNoOutput Then
      If V_strKeyword = "Results" Then
        QBIIni.WriteIniParam("", r_strIniLine, l_strSegment, Program.Sys.INIPath)
      Else
        QBIIni.WriteIniParam("[QBI]", r_strIniLine, l_strSegment, "")
      End If
    End If
    WriteLastGridWidthsNet = l_strSegment
  End Function
  Public Function WriteLastGridWidthsNet(ByRef ctlA As Control, r_strIniLine As String, Optional ByRef frmA As Form = Nothing, Optional ByRef v_blnNoOutput As Boolean = False, Optional V_strKeyword As String = "", Optional v_strColOrd As String = "") As String
    ' let's put the width of each column into the registry so it can keep its width from day to day
    ' They're 5 chars long
    Dim l_strSegment As String

    Dim l_strPos As Integer, l_dgv As New DataGridView, l_intCounter As Integer, l_lsv As New ListView

    l_strSegment = ""
    Dim l_intWhichOne As Integer
    If Not ctlA Is Nothing Then
      If InStr(ctlA.GetType.ToString, "DataGridView") > 0 Then
        l_dgv = ctlA
        l_intWhichOne = 1
      ElseIf InStr(ctlA.GetType.ToString, "ListView") > 0 Then
        l_lsv = ctlA
        l_intWhichOne = 2
      End If
      ' Both controls start as new empty objects, so IIf can read either count. Any other control
      ' type gives no column entries.
      l_strSegment = Space$(5 * IIf(l_intWhichOne = 1, l_dgv.Columns.Count, l_lsv.Columns.Count))
      For l_intCounter = 0 To IIf(l_intWhichOne = 1, l_dgv.Columns.Count, l_lsv.Columns.Count) - 1
        ' get the col ord pos 'cause the file can't be in the display order
        l_strPos = ColOrderPosition(v_strColOrd, l_intCounter)
        If l_intWhichOne = 1 Then
          Mid(l_strSegment, l_intCounter * 5 + 1, 5) = Right$("000" & l_dgv.Columns(l_strPos).Width, 4) & ","
        ElseIf l_intWhichOne = 2 Then
          Mid(l_strSegment, l_intCounter * 5 + 1, 5) = Right$("000" & l_lsv.Columns(l_strPos).Width.ToString(), 4) & ","
        End If
      Next l_intCounter
    End If

    If Not (frmA Is Nothing) Then
      ' add a couple more columns with the width and height of the Results window.
      l_strSegment = l_strSegment & "FORMHW "
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsY(frmA.Height), 5) & ","
      l_strSegment = l_strSegment & Right$("0000" & PixelsToTwipsX(frmA.Width), 5) & ","
    End If
    ' if the kicker passed in, it's historically been the results.ini file, not the normal QBI ini file.
    If Not v_blnNoOutput Then
      If V_strKeyword = "Results" Then
        ' This overload writes under the key with "_NET" appended, so it never overwrites values
        ' written by the other overloads.
        QBIIni.WriteIniParam("", r_strIniLine & "_NET", l_strSegment, Program.Sys.INIPath)
      Else
        QBIIni.WriteIniParam("[QBI]", r_strIniLine & "_NET", l_strSegment, "")
      End If
    End If
    WriteLastGridWidthsNet = l_strSegment
  End Function

  Public Function YNToChecked(strYN As String) As Integer
    ' Anything other than exactly "Y" gives Unchecked.
    YNToChecked = IIf(strYN = "Y", CheckState.Checked, CheckState.Unchecked)
  End Function

  Public Sub QBICheckValidContact(v_lngContactID As Long)
    ' Static, so choosing Cancel silences the warning for the rest of the process.
    Static l_blnAskedOnce As Boolean
    Dim l_arrContact
    Dim l_strContactType As String, s As String

    If Not Program.CheckIfHasLicense("QBI", True) Then Exit Sub
    If l_blnAskedOnce Then Exit Sub
    If QBIDAO.GetArrayOfContacts(CStr(v_lngContactID), l_arrContact, "ContactID", 0) Then
      ' Only warns when column 7 of the first row is empty and the contact type's CVEN code is not
      ' "C".
      If NullB(l_arrContact(0, 7)) = "" Then
        l_strContactType = l_arrContact(0, 8)
        Dim l_strContactCVEN As String = QBIDAO.GetContactTypeCVEN(l_strContactType)
        If l_strContactCVEN <> "C" Then
          s = "The Contact selected will not be exported to QuickBooks due to its contact type (" & l_strContactType & ")  "
          s = s & " so this transaction cannot be exported to QB.  Please change the contact type to enable export.  "
          s = s & "Click Cancel to not display this message again this session."
          l_blnAskedOnce = ((MsgBox(s, vbOKCancel, "Results QBI Check") = vbCancel))
        End If
      End If
    End If
  End Sub


  Public Function QBITrueImport() As String
    ' Falls back to g_strImportWhat when no true import is set.
    QBITrueImport = IIf(g_strTrueImport = "", g_strImportWhat, g_strTrueImport)
  End Function

  Sub AddSWField(ByRef SWObj As TorviLin.clsSW, SWFValue As Object, SWFName As String)
    Dim objField As New TorviLin.SWField
    objField.Value = SWFValue
    objField.Name = SWFName
    SWObj.Fields.Add(objField, objField.Name)
  End Sub
#End Region
End Module
