' Records field-level change history for records held in a clsSW object, and colours calendar grid
' rows. LogChanges drives the logging. It reads a per-table list of logged fields through
' GetLogChangesFields, compares each value, resolves a label through GetScreenLabel, and writes
' one row per changed field through WriteFieldChangeLogEntry. GetScreenLabel keeps the tab-control
' index in module state, so LogChanges resets it before each run. SetGridRowColors and
' BlackOrWhiteFont pick a grid row's background from a stored OLE colour and a readable font
' colour for it.
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinTree
Imports TorviLin
Imports System.Math
Imports System.IO
Imports System.Xml
Imports System.ServiceModel
Imports Infragistics.Documents.Report.Report
Imports Infragistics.Documents.Excel
Imports System.Runtime.InteropServices
Imports System.Web.UI.WebControls
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing


Partial Module SWResults
    ''' <summary>
    ''' One change-log row. The members map one-to-one onto the columns of the
    ''' Results_SystemFieldChangeLog insert, and EditOrDelete holds "E" or "D".
    ''' </summary>
    Structure LogParameters
        Dim ModuleName As String
        Dim RecordID As String
        Dim ChangedBy As String
        Dim ChangedOn As DateTime
        Dim EditOrDelete As String
        Dim ScreenLabel As String
        Dim OldValue As String
        Dim NewValue As String
    End Structure

    ''' <summary>
    ''' For EDIT, compares r_objSW against the row now stored under strRecordID and logs each listed
    ''' field that differs. For DELETE, reads the listed fields of that row and logs them with an
    ''' empty new value. Any other activity logs nothing.
    ''' </summary>
    Public Sub LogChanges(ByVal intTableNumber As Integer, ByRef r_objSW As clsSW, ByVal strActivity As String, ByVal v_strTableName As String, ByVal v_strKeyField As String, ByVal v_strKeyType As String, ByVal strRecordID As String)

        ' Log ALL changes to a record we have got.
        ' The thing we have is in the SW class.
        ' Compare this to what we got when we read through.
        Dim r_ds As New DataSet
        Dim l_strSQL As String, l_strFieldList As String, l_strFieldName As String
        Dim l_strMessage As String = "", v_strNewValue As String = "", v_strOldValue As String = ""
        Dim l_bolChanged As Boolean, l_thisLogEntry As LogParameters

        Dim l_strModuleName As String, l_Arrayset As CommonDBLayer.Arrayset, l_rsdsBefore, l_rsdsAfter As Object

        l_Arrayset = Nothing
        l_rsdsAfter = Nothing
        l_rsdsBefore = Nothing

        ' Errors jump to the handler, which reports Erl and resumes at the next statement. The
        ' numeric labels below are what Erl reports.
        On Error GoTo LogChanges_Error
1000:   ' Find the table name for the log...
        l_strModuleName = fnModuleName(intTableNumber)
        Dim l_objSWBlank As clsSW = Nothing
        Dim l_strBlankString As String = ""
        ' Passing -1 only resets the cached tab-control index, so the search is redone for this
        ' record's object.
        GetScreenLabel(l_objSWBlank, -1, "", l_strBlankString)
1200:   ' Build the SQL
        ' Key type "N" puts the id in the SQL unquoted, and every other type passes it through
        ' SQLString. The DELETE path later reuses this statement by swapping the asterisk.
        l_strSQL = "Select * from " & v_strTableName & " where " & v_strKeyField & "=" & IIf(v_strKeyType = "N", strRecordID, SQLString(strRecordID))
        ' Execute the SQL
        If strActivity = "EDIT" Then
            ' The stored row is loaded only for edits. The comparisons below read Rows(0), so an
            ' edit expects the record to exist.
            CommonDB.OpenDataSet(l_strSQL, r_ds, "hi")
        Else
        End If

1500:   ' Find the fields to be logged
        l_strFieldList = GetLogChangesFields(v_strTableName, strActivity)
        ' A missing list file makes GetLogChangesFields return Nothing, and in VB Nothing = "" is
        ' True, so that case also exits here.
        If l_strFieldList = "" Then
            Exit Sub
        End If
        ' Now, go through the set (possibly the DS) and log the changes
        Dim l_intPos As Int32
2000:
        Dim l_StringConcat As String = ""
        If strActivity = "EDIT" Then
            For l_intPos = 1 To r_objSW.Fields.Count
                l_strFieldName = r_objSW.DefField(l_intPos).Name
2100:           ' if it in the pile, test it...
                Dim l_sw As New SWField
                l_sw = r_objSW.DefField(l_intPos)
                l_StringConcat = l_StringConcat & l_intPos & vbTab & r_objSW.DefField(l_intPos).Name & vbTab & r_objSW.DefField(l_intPos).Label & vbTab & r_objSW.DefField(l_intPos).FieldType & vbTab & l_sw.Container_Tab.ToString & vbTab & l_sw.Container_Col_ID & vbCrLf


2500:
                ' The search text is a line break, the name, then a caret. This makes the match
                ' exact and case-insensitive, so a field named Date does not match a listed
                ' StartDate.
                If InStr(l_strFieldList, vbCrLf & l_strFieldName & "^", CompareMethod.Text) > 0 Then
                    ' It's one of the fields, so see what type it is to see if its changed...
                    l_bolChanged = False
                    Select Case r_objSW.DefField(l_intPos).FieldType
                        Case "C", "B", "M"
                            ' Text-like types compare after trimming trailing spaces, so "ABC "
                            ' against "ABC" counts as unchanged.
                            l_bolChanged = RTrim(r_objSW.DefField(l_strFieldName).Value) <> RTrim(NullB(r_ds.Tables(0).Rows(0).Item(l_strFieldName)))
                            If l_bolChanged Then
                                v_strNewValue = RTrim(r_objSW.DefField(l_strFieldName).Value)
                                v_strOldValue = RTrim(NullB(r_ds.Tables(0).Rows(0).Item(l_strFieldName)))
                                l_strMessage = " nowS:[" & v_strNewValue & "] then: [" & v_strOldValue & "]"
                            End If
2600:
                        Case "D"
                            l_bolChanged = r_objSW.DefField(l_strFieldName).Value <> NullD(r_ds.Tables(0).Rows(0).Item(l_strFieldName))
                            If l_bolChanged Then
                                v_strNewValue = r_objSW.DefField(l_strFieldName).Value
                                v_strOldValue = NullD(r_ds.Tables(0).Rows(0).Item(l_strFieldName))
                                ' A new value that formats as bare midnight, paired with a stored
                                ' value reading 1/1/1980, is treated as no change and is not
                                ' logged.
                                If v_strNewValue = "12:00:00 AM" And v_strOldValue = "1/1/1980" Then
                                    l_bolChanged = False
                                Else
                                    l_strMessage = " nowD: " & v_strNewValue & " then: " & v_strOldValue
                                End If
                            End If
2700:
                        Case "N"
                            l_bolChanged = r_objSW.DefField(l_strFieldName).Value <> NullZ(r_ds.Tables(0).Rows(0).Item(l_strFieldName))
                            If l_bolChanged Then
                                v_strNewValue = NullZ(r_objSW.DefField(l_strFieldName).Value)
                                v_strOldValue = NullZ(r_ds.Tables(0).Rows(0).Item(l_strFieldName))
                                l_strMessage = " nowN: " & v_strNewValue & " then: " & v_strOldValue
                            End If
                        Case Else
                            ' Unlisted field types are reported and skipped rather than logged.
                            MsgBox("Please report unknown field type for " & l_strFieldName & " : " & r_objSW.DefField(l_intPos).FieldType)
                            l_bolChanged = False
                    End Select
                Else
                    ' it's not a logged field - ignore it.
                    l_bolChanged = False
                End If
3000:           ' Log it if we need to.
                If l_bolChanged Then
                    ' The header fields are filled only on the first change. Every entry from one
                    ' call therefore shares a single user and timestamp.
                    If l_thisLogEntry.ChangedBy = "" Then
                        l_thisLogEntry.ModuleName = l_strModuleName
                        l_thisLogEntry.ChangedBy = Program.Security.ProperUserID
                        l_thisLogEntry.ChangedOn = Now
                        l_thisLogEntry.EditOrDelete = "E"
                        l_thisLogEntry.RecordID = strRecordID
                    End If
4000:
                    l_thisLogEntry.ScreenLabel = GetScreenLabel(r_objSW, l_intPos, l_strFieldName, l_strFieldList)
                    ' Both values are cut to 254 characters before insertion.
                    l_thisLogEntry.NewValue = Left(v_strNewValue, 254)
                    l_thisLogEntry.OldValue = Left(v_strOldValue, 254)
4100:
                    WriteFieldChangeLogEntry(l_thisLogEntry)
                End If

            Next l_intPos
4300:
        Else
            ' Is this just a delete
            If strActivity = "DELETE" Then
                l_thisLogEntry.ModuleName = l_strModuleName
                l_thisLogEntry.ChangedBy = Program.Security.ProperUserID
                l_thisLogEntry.ChangedOn = Now
                l_thisLogEntry.EditOrDelete = "D"
                l_thisLogEntry.RecordID = strRecordID
                ' Line feeds are removed and the list is split on carriage returns. For example,
                ' CR LF "A^x" CR LF "B" CR LF becomes "", "A^x", "B", "". The loops run from 1 to
                ' Count - 2, skipping the empty first and last pieces.
                l_strFieldList = Replace(l_strFieldList, Chr(10), "")
                Dim l_strarry() As String
                l_strarry = l_strFieldList.Split(Chr(13))
4400:
                Dim l_strSQLFieldList As String = ""
                For l_intPos = 1 To l_strarry.Count - 2
                    ' Appending a caret before searching means an entry with no caret still yields
                    ' its whole text as the column name.
                    l_strSQLFieldList = l_strSQLFieldList & Left(l_strarry(l_intPos), InStr(l_strarry(l_intPos) & "^", "^") - 1) & ","

                Next l_intPos
                ' The asterisk in the earlier SELECT is replaced by the listed columns, with the
                ' trailing comma dropped. Result columns therefore follow the list order.
                l_strSQL = Replace(l_strSQL, "*", Left(l_strSQLFieldList, Len(l_strSQLFieldList) - 1))
                CommonDB.OpenSQL(l_strSQL, l_rsdsBefore, Nothing, False)
                For l_intPos = 1 To l_strarry.Count - 2
                    l_strFieldName = l_strarry(l_intPos)
                    If InStr(l_strFieldName, "^") Then l_strFieldName = Left(l_strFieldName, InStr(l_strFieldName, "^") - 1)
                    l_thisLogEntry.ScreenLabel = GetScreenLabel(Nothing, -2, l_strFieldName, l_strFieldList)
                    l_thisLogEntry.NewValue = ""
                    ' Column l_intPos - 1 of the first result row holds this field's stored value,
                    ' because the select list was built in the same order.
                    l_thisLogEntry.OldValue = Left(NullB(l_rsdsBefore(0, l_intPos - 1)), 254)
4500:
                    WriteFieldChangeLogEntry(l_thisLogEntry)
                Next l_intPos
            End If

        End If
4600:

        Exit Sub

LogChanges_Error:
        MsgBox("Please report error in Log Changes: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Index of the first field of type "T" (the tab control), found on first need and reused until
    ''' GetScreenLabel is called with -1.
    ''' </summary>
    Dim m_intWhereField As Integer
    ''' <summary>
    ''' Resolves a label from the field's Label, then its tab caption, then its name. A nonblank
    ''' text after the field's caret in the list file overrides all of these. With no object (the
    ''' DELETE path), the starting label is just the field name.
    ''' </summary>
    Public Function GetScreenLabel(ByRef r_objsw As clsSW, ByVal v_intCurPos As Integer, v_strFieldName As String, ByRef r_strFields As String) As String
        ' If curpos = -1 then just initialise the value
        If v_intCurPos = -1 Then
            m_intWhereField = 0
            ' The return type is String, so this yields "-1". Callers use it only to reset the
            ' cache.
            Return -1
        End If
        Dim l_strLabel As String
        If Not r_objsw Is Nothing Then
            l_strLabel = r_objsw.DefField(v_intCurPos).Label
            If l_strLabel = "" Then
                Dim l_intTab As Int32
                l_intTab = r_objsw.DefField(v_intCurPos).Container_Tab.ToString
                If l_intTab > 0 Then
                    ' Find the tab control
                    If m_intWhereField = 0 Then
                        ' If no "T" field exists, the loop leaves the index at Count + 1. The
                        ' lookup below then fails and de_nada returns the field name.
                        For m_intWhereField = 1 To r_objsw.Fields.Count
                            If r_objsw.DefField(m_intWhereField).FieldType = "T" Then
                                Exit For
                            End If
                        Next m_intWhereField
                    End If
                    ' Use the info to select the appropriate (Partial) label
                    On Error GoTo de_nada
                    l_strLabel = r_objsw.DefField(m_intWhereField).TabCaption(l_intTab).value
                    On Error GoTo 0
                Else
                    l_strLabel = r_objsw.DefField(v_intCurPos).Name
                End If
            End If
        Else
            l_strLabel = v_strFieldName
        End If

        ' See if we can find something a little better.
        Dim l_intWhere As Int32
        l_intWhere = InStr(r_strFields, vbCrLf & v_strFieldName & "^", CompareMethod.Text)
        Const l_strATSIGN As String = "@"
        If l_intWhere > 0 Then
            ' OK find the @ and the value
            l_intWhere = InStr(l_intWhere, r_strFields, "^")
            ' An override applies only when the character after the caret is printable and not the
            ' at-sign. TextBetween is passed the caret and at-sign as delimiters, starting just
            ' before that caret.
            If Mid(r_strFields, l_intWhere + 1, 1) > " " And Mid(r_strFields, l_intWhere + 1, 1) <> l_strATSIGN Then
                Return TextBetween(r_strFields, "^", l_strATSIGN, False, l_intWhere - 1)
            End If
        End If

        Return l_strLabel

de_nada:
        ' Reached only when the tab caption lookup fails. It falls back to the field's own name.
        Return r_objsw.DefField(v_intCurPos).Name

    End Function
    Public Function fnModuleName(ByVal v_lngTableNumber As Integer) As String
        Select Case v_lngTableNumber
            Case 30
                Return "Activity"
            Case 91
                Return "Service Order"
            Case Else
                ' Unmapped numbers still produce a name, e.g. 42 gives "*Unknown Module* 42".
                Return "*Unknown Module* " & v_lngTableNumber
        End Select
    End Function
    Public Function GetLogChangesFields(ByVal v_strTableName As String, ByVal strActivity As String) As String

        ' Get the fields to check changes for. 
        ' If it's an edit, get the bit between *EDIT* and *DELETE*,
        ' if a delete, get the bit between *DELETE* and *END*
        ' Cache in the memory
        Static it As New Hashtable

        Dim l_strLogFile As String
        Dim l_strFields As String
        Dim l_intFilenumber As Integer

        ' A key that is absent returns Nothing, which equals "" in VB, so this test covers both
        ' first use and an empty cached file.
        If it(v_strTableName) = "" Then
            l_strLogFile = Program.Sys.Configuration.DataDirectory & "XML\" & v_strTableName & "_LogChangeFields.txt"
            If Dir(l_strLogFile) = "" Then
                MsgBox("Missing log change field file: " & l_strLogFile)
                Return Nothing
            End If
            l_intFilenumber = FreeFile()
            FileOpen(l_intFilenumber, l_strLogFile, OpenMode.Binary)
            ' The buffer is sized to the file length so FileGet reads the entire file as one
            ' string.
            l_strFields = Space(LOF(l_intFilenumber))
            FileGet(l_intFilenumber, l_strFields)
            FileClose(l_intFilenumber)
            it(v_strTableName) = l_strFields
        Else
            l_strFields = it(v_strTableName)
        End If

        If strActivity = "EDIT" Then
            ' Only the section between the activity's marker and the next marker is returned. Its
            ' line layout is what LogChanges and GetScreenLabel parse.
            l_strFields = TextBetween(l_strFields, "*EDIT*", "*DELETE*", True, 1)
        Else
            l_strFields = TextBetween(l_strFields, "*DELETE*", "*END*", True, 1)
        End If

        Return l_strFields
    End Function
    Public Sub WriteFieldChangeLogEntry(ByVal v_LP As LogParameters)

        Dim l_strSQL As String = "Insert into Results_SystemFieldChangeLog (ModuleName, RecordID, ChangedBy, ChangedOn, " & vbCrLf
        l_strSQL = l_strSQL & "ScreenLabel, EditOrDelete, OldValue, NewValue) Values ("
        ' SQLStuff gets one type letter per value. ChangedOn is converted to a string by the array
        ' initializer before formatting.
        l_strSQL = l_strSQL & SQLStuff(New String() {v_LP.ModuleName, v_LP.RecordID, v_LP.ChangedBy, v_LP.ChangedOn}, "SSST")
        l_strSQL = l_strSQL & SQLStuff(New String() {v_LP.ScreenLabel, v_LP.EditOrDelete, v_LP.OldValue}, "SSS")
        l_strSQL = l_strSQL & SQLString(v_LP.NewValue) & ")"

        Program.CommonDB.ExecuteSQL(l_strSQL)

    End Sub

    Public Sub SetDateAndTimeFieldsFromDateTime(ByRef r_objSW As clsSW, ByVal v_strStartOrEnd As String)
        ' The prefix picks the field set, e.g. "Start" fills StartDate and StartTime from
        ' StartDateTime.
        r_objSW.Fields(v_strStartOrEnd & "Date").Value = DateValue(r_objSW.Fields(v_strStartOrEnd & "DateTime").Value)
        r_objSW.Fields(v_strStartOrEnd & "Time").Value = DPS_TimeValue(r_objSW.Fields(v_strStartOrEnd & "DateTime").Value)
    End Sub
    Public Sub SetGridRowColors(ByRef r_grA As UltraGridRow)
        On Error Resume Next
        Dim intColour As Color
100:
        ' Val gives 0 for blank or non-numeric text, so rows with no usable colour keep their
        ' default appearance.
        If Val(r_grA.Cells("ColorInCalendar").Text) = 0 Then
            Exit Sub
        End If
150:
        ' The cell holds an OLE colour number, in which red is the low byte, e.g. 255 gives pure
        ' red.
        intColour = System.Drawing.ColorTranslator.FromOle(r_grA.Cells("ColorInCalendar").Text)
200:
        r_grA.Appearance.BackColor = intColour
350:
        r_grA.Appearance.ForeColor = BlackOrWhiteFont(intColour)
    End Sub
    Public Function BlackOrWhiteFont(ByRef r_clrBackground As Color) As Color
        'http://www.w3.org/TR/AERT#color-contrast

        If Sys.Configuration.ActivityCanUseWhiteFont = "Y" Then
            Dim l_dblPerceivedBrightness As Double
            ' Weights each channel by perceived brightness and inverts, so dark backgrounds score
            ' high. Blue (0,0,255) scores 1 - 0.114 = 0.886 and gets white. Yellow (255,255,0)
            ' scores 0.114 and gets black.
            l_dblPerceivedBrightness = 1 - (0.299 * r_clrBackground.R + 0.587 * r_clrBackground.G + 0.114 * r_clrBackground.B) / 255
            Return IIf(l_dblPerceivedBrightness >= 0.5, Color.White, Color.Black)
        Else
            ' When the configuration flag is not "Y", the font is always black whatever the
            ' background.
            Return Color.Black
        End If

    End Function

End Module
