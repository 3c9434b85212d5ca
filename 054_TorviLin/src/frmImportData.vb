' Runs a three-step import of a tab- or comma-separated text file into the table given by
' TableNumber and TableName: the user picks a format and a file, maps source columns to table
' columns in frmImportDataFields, and then each row is inserted. The chosen format sets the
' separator and delimiter fields. IsValidSource checks these against the file's first line, and
' they are also handed to the mapping form. ImportData combines column metadata from RefColumn,
' the mapping read back from the grid and the parsed rows from the mapping form. Each row fills a
' clsSW field set, RefParent may adjust it or turn it down, and one INSERT writes it. cleanup
' resets all of this state, and bold button fonts mark the next expected step.
Option Strict Off
Option Explicit On

Imports System.IO
Imports CommonDBLayer
Public Class frmImportData

    ''' <summary>
    ''' Connection used for the INSERT statements and the count check after each insert.
    ''' objRefCommonDB is only used to read RefColumn metadata. Both are passed on to
    ''' frmImportDataFields and set to Nothing when the form closes.
    ''' </summary>
    Public objSWCommonDB As clsCommonDBLayer
    Public objRefCommonDB As clsCommonDBLayer
    ''' <summary>
    ''' Passed to SQLDate and SQLFieldType so that date and value literals are formatted for the
    ''' target database.
    ''' </summary>
    Public DBType As Integer
    Public MyIcon As System.Drawing.Icon
    ''' <summary>
    ''' Matched against RefColumn.Tab_LinkID to select the table's columns. TableName is the table
    ''' that rows are inserted into.
    ''' </summary>
    Public TableNumber As Long
    Public TableName As String
    Public ImportDirectory As String
    ''' <summary>
    ''' Receives each record through WrapJustBeforeImportOfEachRecord before it is written.
    ''' </summary>
    Public RefParent As ctlReference
    ''' <summary>
    ''' Set True once any row has been inserted, and never reset in this form.
    ''' </summary>
    Public DataHasBeenImported As Boolean
    ''' <summary>
    ''' Holds the current file path and the format code ("TEXT TAB SEP", "TEXT COMMA SEP" or
    ''' "DBASE"). The separator and delimiter are passed to the mapping form and are used to rebuild
    ''' failed rows in the error report.
    ''' </summary>
    Private m_strSourceFile As String
    Private m_strSourceFormat As String
    Private M_strFieldSeparator As String
    Private M_strFieldDelimiter As String
    Private m_strHasSelectedFields As Boolean
    Private m_strFilePath As String
    Const pFIELDNAME = 1
    Const pFIELDTYPE = 2

    ''' <summary>
    ''' 3 x N array built by BuildResults. For each source column it holds a source expression, the
    ''' target column name (or "IGNORE" or empty) and that column's type word.
    ''' </summary>
    Private m_arr_Mappings As Object
    ''' <summary>
    ''' 4 x N array from pop_array holding the display label, max length, column name and type word.
    ''' Column 0 is kept for the IGNORE entry.
    ''' </summary>
    Private m_arr_fields As Object
    Private m_bolDataBaseConnected As Boolean
    Private m_bolSetupComplete As Boolean
    ''' <summary>
    ''' True once the mapping form has been shown, so cleanup knows to close and release it.
    ''' </summary>
    Private m_bolChildOpen As Boolean
    ''' <summary>
    ''' Set by cleanup around its call to cboSourceFormat_Click, so that handler only resets fonts
    ''' and focus instead of calling cleanup again.
    ''' </summary>
    Private m_bolReset As Boolean
    ''' <summary>
    ''' Counts successful inserts for the completion message; cmdImport_Click zeroes it before each
    ''' run.
    ''' </summary>
    Private m_intRecordsAdded As Integer

    ''' <summary>
    ''' Builds the field set used as the record buffer for each row. It holds one SWField per
    ''' non-hidden RefColumn entry of the table whose type is one of the listed codes, keyed by
    ''' CName and ordered by TabIndex then SLabel. ImportData uses this same order for both the
    ''' column list and the VALUES list. A failed or empty query returns an empty set.
    ''' </summary>
    Private Function BuildSWFields() As clsSW

        Dim xSW As clsSW
        Dim xFld As SWField
        Dim sSQL As String

        Dim rsScreen As CommonDBLayer.Arrayset
        rsScreen = Nothing

        xSW = New clsSW
        xSW.RefreshGrid = False
        sSQL = "SELECT SLabel, Description, CMaxChars, CName, CType, CMaxChars, CReq, CDefVal " & _
                "FROM RefColumn " & _
                "WHERE Tab_LinkID = " & TableNumber & " " & _
                "AND CType In ('D','N','S','A','B','M','C') " & _
                "AND (HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)" & _
                "ORDER BY TabIndex, SLabel"
        'EXECUTE QUERY AND RETURN RESULTS.
        If (objRefCommonDB.OpenArraySet(sSQL, rsScreen) = False) Then
            Return xSW
        End If
        If rsScreen.IsEmptySet Then
            Return xSW
        End If
        With rsScreen
            .MoveFirst()
            While .EOF = False
                'START NEW FIELD OBJECT AND ASSIGN PROPERTIES.
                xFld = New SWField
                xFld.Name = .DefField("CNAME").Value()
                xFld.FieldType = .DefField("CType").Value()
                xFld.Required = (.DefField("CReq").Value() = "Y")
                xFld.DefaultValue = CC(.DefField("CDefVal").Value())
                ' Starting values: numeric codes take Val of the default (a default of "5" gives
                ' 5, a blank default gives 0), text and memo keep the default string, and dates
                ' start at the current time.
                Select Case (.DefField("CType").Value()).ToString()
                    Case "N", "S", "A", "B"
                        xFld.Value = Val(xFld.DefaultValue)
                    Case "C", "M"
                        xFld.Value = xFld.DefaultValue
                    Case "D"
                        xFld.Value = System.DateTime.Now
                End Select
                'ADD FIELD OBJECT TO FIELD COLLECTION.
                xSW.Fields.Add(xFld, .DefField("CNAME").Value(), , )
                rsScreen.MoveNext()
            End While
        End With
        rsScreen = Nothing
        Return xSW
    End Function
    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Icon = MyIcon
        KeyPreview = True
        m_strSourceFile = ""
        m_strSourceFormat = ""
        M_strFieldSeparator = ""
        M_strFieldDelimiter = ""
        ' A blank or whitespace-only ImportDirectory falls back to the application folder with a
        ' trailing backslash, so the open dialog starts there.
        If Len(Trim(ImportDirectory)) = 0 Then
            ImportDirectory = Application.StartupPath & "\"
        End If
        Call Load_SourceFormat()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while a source file is selected; answering No cancels the close.
    ''' </summary>
    Private Sub Form_QueryUnload(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Len(Trim(m_strSourceFile)) > 0 Then
            If MsgBox("Do you want to Exit the Import Module?", MsgBoxStyle.YesNo, "Exit Import Module") = MsgBoxResult.No Then
                eventArgs.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops the connection references, then runs cleanup if a file is still shown, which also
    ''' closes the mapping form.
    ''' </summary>
    Private Sub Form_Unload(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objSWCommonDB = Nothing
        objRefCommonDB = Nothing
        If lblSourceFile_Text.Text <> "" Then
            Call cleanup()
        End If
    End Sub

    ''' <summary>
    ''' Lists the two text formats and sets the tab-separated defaults to match index 0.
    ''' </summary>
    Private Sub Load_SourceFormat()
        With cboSourceFormat
            .Items.Clear()
            .Items.Add("Text/ASCII -- Tab Separated/Delimited (.TSV & .TXT)")
            .Items.Add("Text/ASCII -- Comma Separated/Delimited (.CSV & .TXT)")
            .SelectedIndex = 0
        End With
        ' Assigned after SelectedIndex, so these are the values left in place whatever the change
        ' handler did.
        m_strSourceFormat = "TEXT TAB SEP"
        M_strFieldSeparator = vbTab
        M_strFieldDelimiter = ""
    End Sub
    ''' <summary>
    ''' Maps the selected list text to a format code by searching it for the extension it mentions.
    ''' ".TSV" gives a tab separator with no delimiter, and ".CSV" gives a comma with a double-quote
    ''' delimiter. Text containing neither falls back to tab.
    ''' </summary>
    Private Sub cboSourceFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceFormat.SelectedIndexChanged
        Dim X As Integer
        Dim stroldSourceFormat As String
        stroldSourceFormat = m_strSourceFormat
        ' Skipped when cleanup raises this handler, so only the font and focus reset below runs.
        If m_bolReset = False Then
            ' Changing format discards a chosen file that has not been imported; any answer but
            ' Yes leaves the current state as it is.
            If lblSourceFile_Text.Text <> "" Then
                X = MsgBox("Warning: You have already Selected a Source File that has not been Imported." & vbCrLf _
                    & vbCrLf _
                    & "If You continue, the currently selected Source File will be ignored." & vbCrLf _
                    & vbCrLf _
                    & "Proceed with Selecting a new Source Format and File?" & vbCrLf, CShort(MsgBoxStyle.YesNoCancel), "Select a New Source Format & File")
                If X <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            Call cleanup()
            lblSourceFile_Text.Text = ""
            ' Example: the second list item, uppercased, contains ".CSV", so the format becomes
            ' "TEXT COMMA SEP" with separator "," and a double-quote delimiter.
            m_strSourceFormat = UCase(cboSourceFormat.Text)
            If InStr(1, (m_strSourceFormat), ".TSV", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "TEXT TAB SEP"
                M_strFieldSeparator = vbTab
                M_strFieldDelimiter = ""
            ElseIf InStr(1, (m_strSourceFormat), ".CSV", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "TEXT COMMA SEP"
                M_strFieldSeparator = ","
                M_strFieldDelimiter = """"
            ElseIf InStr(1, (m_strSourceFormat), ".DBF", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "DBASE"
            Else
                m_strSourceFormat = "TEXT TAB SEP"
                M_strFieldSeparator = vbTab
                M_strFieldDelimiter = ""
            End If
        End If
        ' Bold on Select Source marks it as the next step.
        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Bold))
        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        cmdSelectSource.Focus()
    End Sub

    Private Sub cmdSelectSource_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectSource.Click
        Dim X As Integer
        Dim strMsg As String

        With dlgImportOpen
            .InitialDirectory = ImportDirectory
            .FilterIndex = 1
            ' The dialog filter follows the current format code, and FileName is cleared before
            ' the dialog is shown.
            Select Case m_strSourceFormat
                Case "TEXT TAB SEP"
                    .Filter = "Text/ASCII--Tab Separated/Delimited (*.TSV; *.TXT)|*.TSV;*.TXT"
                    .FileName = ""
                Case "TEXT COMMA SEP"
                    .Filter = "Text/ASCII--Comma Separated/Delimited (*.CSV; &.TXT)|*.CSV;*.TXT"
                    .FileName = ""
                Case "DBASE"
                    .Filter = "dBase III+ or Later (*.DBF)|*.DBF"
                    .FileName = ""
            End Select
            .ShowDialog()
            ' the Filter works for the first filter in the list not the rest if more than one (change the Index to get the correct result)

            If InStr(1, (.FileName), "\", CompareMethod.Text) = 0 Then
                Exit Sub
            End If

            Dim rc As Object
            ' Checks the first line of the chosen file for the separator; see IsValidSource.
            rc = IsValidSource()
            If rc Then
                ' Picking the same file again changes nothing. Picking a different file while one
                ' is held asks first; on Yes, cleanup runs and the held file and label are
                ' cleared.
                If m_strSourceFile <> .FileName Then
                    If m_strSourceFile <> "" Then
                        X = MsgBox("Warning: You have already Selected a Source File that has not been Imported." & vbCrLf _
                            & vbCrLf _
                            & "If You continue, the currently selected Source File will be ignored." & vbCrLf _
                            & vbCrLf _
                            & "Proceed with Selecting a new Source File?" & vbCrLf, CShort(MsgBoxStyle.YesNoCancel), "Select a New Source File")
                        If X <> MsgBoxResult.Yes Then
                            Exit Sub
                        Else
                            Call cleanup()
                            m_strSourceFile = ""
                            lblSourceFile_Text.Text = ""
                            cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Bold))
                            cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                            cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                            cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                            cmdSelectFields.Focus()
                        End If
                    Else
                        ' First file: store it, show it and highlight Select Fields as the next
                        ' step.
                        m_strSourceFile = .FileName
                        lblSourceFile_Text.Text = m_strSourceFile
                        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Bold))
                        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                        cmdSelectFields.Focus()
                    End If
                End If

            Else
                X = MsgBox("The Import File You Selected Does Not Match" & vbCr & "The Selected format. Please Select Another!")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Requires a chosen file, then hands the connections, file path, format code, separator and
    ''' delimiter to the mapping form and shows it modally. Setup counts as complete once that form
    ''' reports M_blnSetupComplete. A later visit that does not complete does not clear the flag;
    ''' only cleanup does.
    ''' </summary>
    Private Sub cmdSelectFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectFields.Click
        If Len(Trim(m_strSourceFile)) = 0 Then
            MsgBox("You need to Select a Source File, before you can Import the Data.", CShort(MsgBoxStyle.OkOnly), "Need a Source File")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        If lblSourceFile_Text.Text <> "" Then
            frmImportDataFields.objSWCommonDB = objSWCommonDB
            frmImportDataFields.objRefCommonDB = objRefCommonDB
            frmImportDataFields.MyIcon = Icon
            frmImportDataFields.myParent = Me
            If m_strSourceFormat = "DBASE" Then
                connectdbase(0)
                frmImportDataFields.m_strTableName = m_strSourceFile
            Else
                frmImportDataFields.m_strTableName = m_strSourceFile
            End If
            frmImportDataFields.m_strconverttype = m_strSourceFormat
            frmImportDataFields.M_strFieldDelimiter = M_strFieldDelimiter
            frmImportDataFields.M_strFieldSeparator = M_strFieldSeparator
            Me.Cursor = Cursors.Default
            frmImportDataFields.ShowDialog()
            ' Set after ShowDialog returns; cleanup uses it to close and release the form.
            m_bolChildOpen = True

            If frmImportDataFields.M_blnSetupComplete Then
                m_bolSetupComplete = True
            End If
            If m_bolSetupComplete Then
                cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Bold))
                cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
                cmdImport.Focus()
            End If
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click

        ' Both a selected file and a completed mapping are required before ImportData runs.
        If Len(Trim(m_strSourceFile)) = 0 Then
            MsgBox("You need to Select a Source File, before you can Import the Data.", CShort(MsgBoxStyle.OkOnly), "Need a Source File")
            Exit Sub
        End If
        If m_bolSetupComplete = False Then
            MsgBox("You need to Complete the Import Selection Screen" & vbCrLf & "Before you can Import the Data.", CShort(MsgBoxStyle.OkOnly), "Need to Complete Import Selection Screen")
            Exit Sub
        End If
        Select Case m_strSourceFormat
            Case "TEXT COMMA SEP", "TEXT TAB SEP"
                m_intRecordsAdded = 0
                Call ImportData(1)
                ' ImportData stops advancing the bar one step short of Maximum, so it is filled
                ' here once the loop ends.
                prgImport.Value = prgImport.Maximum
                MsgBox("Importing of Records is Complete!" & vbCrLf & "You have Imported " & CStr(m_intRecordsAdded) & " Records!")
                ' Clears the file, mapping state and progress display, so the next import starts
                ' again from the format step.
                Call cleanup()
            Case "RESULTS", "ACCESS 2000"
                'Not Implemented yet
            Case "DBASE"
                m_intRecordsAdded = 0
                Call ImportData(0)
                prgImport.Value = prgImport.Maximum
                MsgBox("Importing of Records is Complete!" & vbCrLf & "You have Imported " & CStr(m_intRecordsAdded) & " Records!")
                Call cleanup()
        End Select
        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Regular))
        ' After an import, Exit is the highlighted step.
        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, (System.Drawing.FontStyle.Bold))
        cmdExit.Focus()
    End Sub

    Private Sub connectdbase(ByVal v_index As Integer)
    End Sub
    ''' <summary>
    ''' Returns a 4 x (n+2) string array describing the importable columns (ShowInImport = 'Y' and
    ''' not hidden). Row 0 holds the display label (SLabel, or Description when SLabel is blank),
    ''' row 1 CMaxChars, row 2 CName and row 3 "Date", "Numeric" or "Text". Column 0 is always an
    ''' entry with an empty label named IGNORE, so a blank grid cell resolves to IGNORE in GetField.
    ''' </summary>
    Public Function pop_array()
        Dim RetrunArray(,) As String
        Dim strsql As String
        Dim rslset As CommonDBLayer.Arrayset

        rslset = Nothing
        ' This one-column array is what is returned when the query fails or finds nothing.
        ReDim RetrunArray(3, 0)
        RetrunArray(0, 0) = ""
        RetrunArray(1, 0) = "0"
        RetrunArray(2, 0) = "IGNORE"
        RetrunArray(3, 0) = "Text"
        strsql = "SELECT SLabel, Description, CMaxChars, CName, CType, CMaxChars " & _
                "FROM RefColumn " & _
                "WHERE Tab_LinkID = " & CStr(TableNumber) & " " & _
                "AND ShowInImport = 'Y' " & _
                "AND (HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)" & _
                "ORDER BY TabIndex, SLabel"
        'EXECUTE QUERY AND RETURN RESULTS.
        If (objRefCommonDB.OpenArraySet(strsql, rslset) = False) Then
            Return RetrunArray
        End If
        If rslset.IsEmptySet = True Then
            Return RetrunArray
        End If
        With rslset
            ' Each record goes to column AbsolutePosition + 1, keeping column 0 for the IGNORE
            ' entry. The array is re-created here, so the placeholder is written again.
            ReDim RetrunArray(3, (CInt(rslset.ArrayCount) + 1))
            RetrunArray(0, 0) = ""
            RetrunArray(1, 0) = "0"
            RetrunArray(2, 0) = "IGNORE"
            RetrunArray(3, 0) = "Text"
            .MoveFirst()
            While .EOF = False
                RetrunArray(0, (.AbsolutePosition + 1)) = IIf((Len(Trim(.DefField("SLabel").Value)) > 0), .DefField("SLabel").Value, .DefField("Description").Value)
                RetrunArray(1, (.AbsolutePosition + 1)) = .DefField("CMaxChars").Value
                RetrunArray(2, (.AbsolutePosition + 1)) = .DefField("CNAME").Value
                ' Only D, N, S and A are classified; any other code, including B, C and M, becomes
                ' "Text".
                Select Case .DefField("CType").Value.ToString()
                    Case "D"
                        RetrunArray(3, (.AbsolutePosition + 1)) = "Date"
                    Case "N", "S", "A"
                        RetrunArray(3, (.AbsolutePosition + 1)) = "Numeric"
                    Case Else
                        RetrunArray(3, (.AbsolutePosition + 1)) = "Text"
                End Select
                .MoveNext()
            End While
        End With
        rslset = Nothing
        pop_array = RetrunArray

    End Function
    ''' <summary>
    ''' Looks up a display label in row 0 of m_arr_fields, returns the matching column name and sets
    ''' r_strFieldType to its type word. Example: a blank grid cell matches the column-0 placeholder
    ''' and returns "IGNORE" with type "Text". With no match it returns "" and leaves r_strFieldType
    ''' unchanged.
    ''' </summary>
    Private Function GetField(ByVal v_fieldstring As String, ByRef r_strFieldType As String) As String
        Dim X As Integer
        GetField = ""

        For X = 0 To UBound(m_arr_fields, 2)
            If m_arr_fields(0, X) = v_fieldstring Then
                GetField = (m_arr_fields(2, X))
                r_strFieldType = (m_arr_fields(3, X))
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns the CMaxChars entry stored for a matching label, or 0 when none is found.
    ''' </summary>
    Private Function GetFieldLength(ByVal v_fieldstring As String) As Integer
        Dim X As Integer
        GetFieldLength = 0

        For X = 0 To UBound(m_arr_fields, 1)
            If m_arr_fields(0, X) = v_fieldstring Then
                GetFieldLength = (m_arr_fields(1, X))
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Builds m_arr_Mappings with one entry per row of the mapping grid. Row 1 holds the target
    ''' column name found from the label in grid cell 3, and row 2 holds its type word. ImportData
    ''' reads entry X for source column X, so grid row X is expected to describe source column X.
    ''' m_arr_fields must already be filled, which ImportData does by calling pop_array first.
    ''' </summary>
    Private Function BuildResults()
        Dim X As Integer
        Dim stroutputFieldType As String
        Dim rowX As DataGridViewRow
        stroutputFieldType = ""
        ReDim m_arr_Mappings(2, (frmImportDataFields.MSFlexGrid1.Rows.Count - 1))
        For X = 0 To (frmImportDataFields.MSFlexGrid1.Rows.Count - 1)
            If m_strSourceFormat = "DBASE" Then
                rowX = frmImportDataFields.MSFlexGrid1.Rows(X + 1)
                m_arr_Mappings(0, X) = rowX.Cells(0)
            Else
                ' Text formats store a fixed placeholder as the source entry; ImportData reads
                ' only the target name from each mapping.
                m_arr_Mappings(0, X) = "m_ArrParsed(i)"
            End If
            rowX = frmImportDataFields.MSFlexGrid1.Rows(X)
            m_arr_Mappings(1, X) = GetField(rowX.Cells(3).Value, stroutputFieldType)
            m_arr_Mappings(2, X) = stroutputFieldType
        Next
        BuildResults = m_arr_Mappings
    End Function
    ''' <summary>
    ''' Joins the source entries of every mapping whose target is neither empty nor IGNORE into a
    ''' comma list. Example: targets "A", "IGNORE" and "B" from a text source give " m_ArrParsed(i),
    ''' m_ArrParsed(i)" once the last comma is dropped. With nothing mapped it returns "".
    ''' </summary>
    Private Function BuildSQL() As String
        Dim X As Integer
        Dim Y As String
        Dim strtemp As String
        Dim retValue As String
        BuildSQL = ""
        retValue = ""
        'loop thru  arrParsed --- loop thru --- whenever we have a match put it in the insert (build one string for the insert)

        For X = 0 To UBound(m_arr_Mappings, 2)
            If (m_arr_Mappings(1, X) <> "IGNORE") And Not (m_arr_Mappings(1, X) = "") Then
                BuildSQL = BuildSQL & " " & m_arr_Mappings(0, X) & ","
            End If
        Next
        If Strings.Right(BuildSQL, 1) = "," Then
            If Len(BuildSQL) Then
                BuildSQL = Mid(BuildSQL, 1, Len(BuildSQL) - 1)
            End If
            retValue = BuildSQL
        End If
        BuildSQL = retValue
    End Function
    ''' <summary>
    ''' Refreshes the column metadata and mappings, then fetches the parsed rows from the mapping
    ''' form as a 2-D array indexed by row and source column. For each data row it fills the field
    ''' set, lets RefParent adjust or turn down the record, and issues one INSERT naming every field
    ''' of the set. Failed rows are collected with their source text and shown together in frmError
    ''' at the end.
    ''' </summary>
    Private Function ImportData(ByVal v_index As Integer) As Object
        Dim sSQL As String
        Dim strFIELDS As String
        Dim strvalues As String
        Dim strWhere As String
        Dim strDate As Date
        Dim rsTemp As Object
        Dim rc As Object
        Dim X As Integer
        Dim f As clsSW
        Dim lngBeginingIndex As Long
        Dim lngEndIndex As Long
        Dim lngLastTempInd As Long
        Dim lngArrayLength As Long
        Dim varImportArray As Object
        Dim strErrors As String
        Dim strValueRow As String
        Dim blnCreateRecord As Boolean
        Dim strRowErrors As String
        Dim Fdate As Date
        Dim rslset As CommonDBLayer.Arrayset
        Dim frmError As frmError

        strErrors = ""
        rslset = Nothing

        Me.Cursor = Cursors.WaitCursor
        ' Order matters: BuildResults resolves labels through m_arr_fields, so pop_array must run
        ' first.
        m_arr_fields = pop_array()
        m_arr_Mappings = BuildResults()
        varImportArray = frmImportDataFields.getArrayData()
        lblCounter.Visible = True
        prgImport.Visible = True
        prgImport.Minimum = 0
        'Important
        'Substract off bumped up counter if subtracting the field level index from total number of data Rows
        prgImport.Maximum = UBound(varImportArray, 1) - IIf(frmImportDataFields.chkFirstRowContainsFieldNames.Checked = True, 1, 0)

        strFIELDS = ""
        ' The field set fixes the INSERT column list. Every field is written on every row, and
        ' unmapped fields carry their reset values.
        f = BuildSWFields()
        For X = 1 To (f.Fields.Count)
            strFIELDS = strFIELDS & f.Fields(X).Name & ", "
        Next
        ' Drops the trailing ", ", so "A, B, " becomes "A, B".
        strFIELDS = Strings.Left(strFIELDS, Len(strFIELDS) - 2)
        ' Row 0 is skipped when it holds field names. Example: with an upper bound of 10 and a
        ' header, rows 1 to 10 are imported, the bar Maximum is 9 and the counter reads "of 10".
        ' Without a header, rows 0 to 10 are imported and it reads "of 11".
        lngBeginingIndex = IIf(frmImportDataFields.chkFirstRowContainsFieldNames.Checked = True, 1, 0)
        lngEndIndex = UBound(varImportArray, 1)
        ' Upper bound of the column dimension; the mappings are indexed by the same column number.
        lngArrayLength = UBound(varImportArray, 2)
        For lngLastTempInd = lngBeginingIndex To lngEndIndex
            Dim strDebuger As String
            strValueRow = ""
            For X = 0 To lngArrayLength
                If (m_arr_Mappings(1, X) <> "") And (m_arr_Mappings(1, X) <> "IGNORE") Then
                    ' The mapped column name keys the field in the set, so the source value
                    ' overwrites that field for this row only.
                    f.Fields(m_arr_Mappings(1, X)).Value = varImportArray(lngLastTempInd, X)
                End If
                ' Rebuilds the source row for the error report. Blank values are written bare and
                ' others are wrapped in the delimiter, each followed by the separator. CSV
                ' example: Smith, blank, 42 becomes "Smith",,"42", with a trailing comma.
                If Len(Trim(varImportArray(lngLastTempInd, X))) = 0 Then
                    strValueRow = strValueRow & varImportArray(lngLastTempInd, X) & M_strFieldSeparator
                Else
                    strValueRow = strValueRow & M_strFieldDelimiter & varImportArray(lngLastTempInd, X) & M_strFieldDelimiter & M_strFieldSeparator
                End If
            Next
            ' The record is created by default; the row is skipped only if blnCreateRecord is
            ' False after RefParent's hook returns.
            blnCreateRecord = True
            Call RefParent.WrapJustBeforeImportOfEachRecord(TableNumber, f, blnCreateRecord)
            strWhere = ""
            strvalues = ""
            For X = 1 To (f.Fields.Count)
                ' Required fields are gathered into strWhere for the existence check after the
                ' insert.
                If f.Fields(X).Required = True Then
                    strWhere = strWhere & f.Fields(X).Name & " = " & SQLFieldType(f(X).Value, f.Fields(X).FieldType, "N", "N", DBType, Nothing, "N", "") & ", "
                End If
                ' Values are emitted in field-set order to line up with strFIELDS. Once a value is
                ' taken, the field is reset for the next row: text and memo to the default string,
                ' numbers to Val of the default, and dates to Fdate. Fdate is never assigned, so
                ' it keeps the default Date value.
                Select Case f.Fields(X).FieldType
                    Case "C", "M"
                        strvalues = strvalues & "'" & ApConv(f.Fields(X).Value) & "', "
                        f.Fields(X).Value = f.Fields(X).DefaultValue
                    Case "D"
                        strvalues = strvalues & SQLDate(DBType, f.Fields(X).Value, Nothing) & ", "
                        f.Fields(X).Value = (Fdate)
                    Case Else
                        strvalues = strvalues & ApConv(f.Fields(X).Value) & ", "
                        f.Fields(X).Value = Val(f.Fields(X).DefaultValue)
                End Select
            Next
            If Len(strWhere) > 0 Then
                'Removes the trailing comma after adding
                strWhere = Strings.Left(strWhere, Len(strWhere) - 2)
            End If
            'nedd to remove the trailing comman on the text fieldtype
            If blnCreateRecord = True Then
                ' Removes the trailing ", " from the value list.
                strvalues = Strings.Left(strvalues, Len(strvalues) - 2)
                sSQL = "INSERT INTO " & TableName & " (" & strFIELDS & ") VALUES (" & strvalues & ")"
                ' Errors from ExecuteSQL and the check below do not stop the loop; Err.Description
                ' is read when the row is reported.
                On Error Resume Next
                rc = objSWCommonDB.ExecuteSQL(sSQL)

                ' A successful insert is confirmed by counting rows that match the required
                ' fields. A count of 0 jumps into the error branch, so that row is reported even
                ' though the insert ran.
                If rc Then 'added to check that  it excecuted properly.
                    If Len(strWhere) > 0 Then
                        sSQL = "SELECT Count(*) As CountOfFields FROM " & TableName & " WHERE " & strWhere
                        If objSWCommonDB.OpenArraySet(sSQL, rslset) = True Then
                            If rslset.IsEmptySet = False Then
                                If rslset.DefField("CountOfFields").Value = 0 Then
                                    GoTo CreateRecordErrors
                                End If
                            End If
                        End If
                    End If
                    DataHasBeenImported = True
                    m_intRecordsAdded = m_intRecordsAdded + 1
                    ' The bar stops one step below Maximum. DoEvents lets the form repaint during
                    ' long imports.
                    If prgImport.Value + 1 < prgImport.Maximum Then
                        prgImport.Value = prgImport.Value + 1
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    lblCounter.Text = "Now Importing Record " & CStr(m_intRecordsAdded) & " of " & CStr(prgImport.Maximum + 1)
                Else
' Reached when ExecuteSQL returns false or through the GoTo from the count check. The rebuilt row
' text and the current error description are appended.
CreateRecordErrors:
                    strErrors = strErrors & strValueRow & vbCr _
                        & "Error: " & Err.Description & vbCr _
                        & " ************** " & vbCr
                End If
                ' Ends the Resume Next scope, so later errors are raised normally.
                On Error GoTo 0
            End If
        Next lngLastTempInd
        Me.Cursor = Cursors.Default
        ' All failed rows are shown at once, under a heading, in a modal error form.
        If Len(strErrors) > 0 Then
            frmError = New frmError
            strErrors = "THE FOLLOWING ROWS WERE NOT IMPORTED!" & vbCr & vbCr _
                & " ************** " & vbCr _
                & strErrors
            frmError.MyIcon = Icon
            frmError.Title = "Import Errors"
            frmError.Errors = strErrors
            frmError.ShowDialog()
        End If

    End Function

    ''' <summary>
    ''' Resets the form to its starting state. It clears the file, format, separator, delimiter and
    ''' setup flag, then hides and zeroes the progress display. It closes and releases the mapping
    ''' form if it was shown, then reapplies the first-step button highlight. Any error shows a
    ''' message and leaves the rest of the reset undone.
    ''' </summary>
    Private Sub cleanup()
        On Error GoTo Err_CleanUp
        m_strSourceFile = ""
        If m_bolDataBaseConnected And m_strSourceFile <> "" Then
            connectdbase(1)
        End If

        m_strSourceFormat = ""
        m_bolSetupComplete = False
        M_strFieldSeparator = ""
        M_strFieldDelimiter = ""
        lblCounter.Visible = False
        prgImport.Minimum = 0
        prgImport.Maximum = 1
        prgImport.Value = 0
        prgImport.Visible = False

        If m_bolChildOpen = True Then
            frmImportDataFields.objSWCommonDB = Nothing
            frmImportDataFields.objRefCommonDB = Nothing
            frmImportDataFields.Close()
            ' Releasing the default instance means the next Select Fields click gets a fresh form.
            frmImportDataFields = Nothing
            m_bolChildOpen = False
        End If
        m_strSourceFile = ""
        lblSourceFile_Text.Text = m_strSourceFile
        ' Without m_bolReset the handler would prompt and call cleanup again, recursing; with it
        ' set, only the fonts and focus are reset.
        m_bolReset = True
        cboSourceFormat_Click(Me, New System.EventArgs())
        m_bolReset = False
        Exit Sub
Err_CleanUp:
        MsgBox("Error during Data Import Cleanup!")
    End Sub
    ''' <summary>
    ''' Accepts a text file when its first line contains the current separator. For example,
    ''' "Name,Age" passes for the comma format but fails for the tab format, and an empty file has
    ''' no first line and fails. The reader is closed on both outcomes. DBASE sources are accepted
    ''' without reading the file.
    ''' </summary>
    Private Function IsValidSource()
        Dim rs As StreamReader
        Dim strLineFromFile As String
        IsValidSource = False

        'Check only the first line of the file and test for the Field separator characters expected in the file
        If m_strSourceFormat <> "DBASE" Then
            rs = File.OpenText(dlgImportOpen.FileName)
            strLineFromFile = rs.ReadLine()
            If InStr(1, (strLineFromFile), M_strFieldSeparator, CompareMethod.Binary) <> 0 Then
                IsValidSource = True
                rs.Close()
            Else
                rs.Close()
                Exit Function
            End If
        Else
            IsValidSource = True
        End If

    End Function
End Class
