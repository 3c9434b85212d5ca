' Imports delimited text rows into the Results_Activities table, one INSERT per non-blank data
' row. On load the form reads a comma-separated field-match file into m_fiMapData and asks the
' database for each mapped column's length. The user picks a source file, which the Importer
' checks, and Import streams it line by line through ImportThisActivity. That function formats the
' values with the type-code string fm, gives each row a new ActivityID, adds group and audit
' columns, and runs any follow-up SQL files the map names. The INSERT column list and the value
' list both follow map order, so they must stay in step.
Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Partial Friend Class ImportActivityForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set before the form loads; Load uses it to choose the Activity or Service Order radio
    ''' button, which decides the ActivityGroup value written for every row.
    ''' </summary>
    Public m_blnServiceOrder As Boolean

    ''' <summary>
    ''' One line of the field-match file plus the column length from the database. The first letter
    ''' of ResultsFieldType is the type code, and "S" means a string cut to ResultsFieldLength. A
    ''' type starting with "S*" also names a follow-up SQL file by the text after those two
    ''' characters.
    ''' </summary>
    Structure FieldInfoStruc
        Dim ExcelHdrName As String 'Name of Excel Button
        Dim ResultsFieldName As String 'FieldName in Results Database
        Dim ResultsFieldType As String 'FieldType in Results Database
        Dim ResultsFieldLength As Integer ' size of string in Results Database
    End Structure

    Private _importer As Importer
    Private _loadSourceDataFlag As Boolean = True, _loadTargetFieldsFlag As Boolean = True

    ''' <summary>
    ''' Entries start at index 1 and index 0 stays empty. Every walk over the map stops at the first
    ''' entry whose ExcelHdrName is empty, and source column n of a row matches entry n+1.
    ''' </summary>
    Dim m_fiMapData(100) As FieldInfoStruc 'max number of fields to import
    ''' <summary>
    ''' Zero-based position of the ActivityID column in a split row, found on the first
    ''' ImportThisActivity call; that slot is overwritten with a new sequence number.
    ''' </summary>
    Dim fl As Integer
    ''' <summary>
    ''' One upper-case type letter per mapped field, in map order, passed to SQLStuff to format the
    ''' values; built only while empty and never reset here, so it is kept for the life of the form.
    ''' </summary>
    Dim fm As String

    Private Sub ImportActivityForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ProgressBar.Visible = False
        lblCount.Visible = False
        lblCounter.Visible = False
        ReadMapData()
        rbActivity.Checked = Not m_blnServiceOrder
        rbSO.Checked = m_blnServiceOrder

        ' Created before the combo box is filled, because setting SelectedIndex raises
        ' SelectedIndexChanged, which writes to _importer.
        _importer = New Importer

        '   Initialize form objects
        '------------------------------------------------------------------------
        With cboSourceFormat
            .Items.Clear()
            .Items.Add("Text -- Tab Delimited")
            .Items.Add("Text -- Comma Delimited (.CSV)")
            .SelectedIndex = 0
            _importer.FileType = cboSourceFormat.Text
            ' The format list is locked on its first entry, so only the tab-delimited format can
            ' be chosen here.
            .Enabled = False
        End With

        '   Enable/Disable objects as applicable
        '------------------------------------------------------------------------
        cmdSelectSource.Enabled = True
        cmdSelectFields.Enabled = False
        cmdImport.Enabled = False

        _loadSourceDataFlag = True
        _loadTargetFieldsFlag = True

        lblSourceFile_Text.Text = "" ' get rid of the name of the source file
    End Sub

    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdHelp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SWUtilities.ResultsHelp(Me)
    End Sub


    Private Sub cmdImport_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        Dim i As Integer = 0
        Dim strSQLStart As String, strFile As String, FileNumber As Integer


        If QBIGlobals.NullB(lblSourceFile_Text.Text) = "" Then
            MsgBox("You need to select a Source File, before you can import the data.", 0, "Need a Source File")
            Exit Sub
        End If
        i = 0
        strSQLStart = "Insert into Results_Activities ("
        ' Mapped fields go into the column list in map order, and entries without a target column
        ' are skipped. The fixed group and audit columns come last, in the same order
        ' ImportThisActivity appends their values.
        Do While m_fiMapData(i + 1).ExcelHdrName <> ""
            i = i + 1
            If m_fiMapData(i).ResultsFieldName <> "" Then
                strSQLStart = strSQLStart & m_fiMapData(i).ResultsFieldName & ","
            End If
        Loop
        strSQLStart = strSQLStart & "ActivityGroup, AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("

        ' The bar starts at 9999 and the loop raises Maximum when the count passes it, so Value
        ' stays within range.
        ProgressBar.Maximum = 9999
        ProgressBar.Minimum = 1
        ProgressBar.Step = 1
        ProgressBar.Visible = True
        lblCount.Visible = True
        lblCounter.Visible = True

        FileNumber = FreeFile()
        strFile = lblSourceFile_Text.Text
        ' Read through MyLineInput; the first line is the header row and is discarded.
        FileOpen(FileNumber, strFile, OpenMode.Binary)

        strFile = QBIGlobals.MyLineInput(FileNumber)
        i = 0

        ' From here any error closes the file and reports it; in testing mode it breaks into the
        ' debugger and resumes at the next statement.
        On Error GoTo IACError
        Do While Not EOF(FileNumber)
            strFile = QBIGlobals.MyLineInput(FileNumber)
            If Trim(strFile) <> "" Then
                ' Only rows that ImportThisActivity reports as inserted are counted; blank lines
                ' are skipped before the call.
                If ImportThisActivity(strFile, strSQLStart) Then
                    i = i + 1
                    If i > ProgressBar.Maximum Then ProgressBar.Maximum = i
                    ProgressBar.Value = i
                    lblCount.Text = i.ToString()
                End If

                ' Lets the window repaint and respond between rows of a long import.
                QBIMain.MyDoEvents()
            End If
        Loop

        FileClose(FileNumber)
        MsgBox("Records imported: " & i.ToString(), MsgBoxStyle.OkOnly, "Import Complete")

        ' After an import every action button is disabled; only Load enables source selection
        ' again.
        cmdSelectSource.Enabled = False
        cmdSelectFields.Enabled = False
        cmdImport.Enabled = False

        _importer.FileName = "none"
        ProgressBar.Visible = False
        lblCount.Visible = False
        lblCounter.Visible = False
        Exit Sub

IACError:
        FileClose(FileNumber)
        MsgBox("Error in Act Imp Click: " & Err.Description)
        If QBIGlobals.fnDMATesting() Then
            Debugger.Break()
            Resume Next
        End If
    End Sub

    Private Sub cmdSelectFields_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectFields.Click
        Exit Sub
    End Sub

    Private Sub cmdSelectSource_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectSource.Click
        Dim iReturn As Integer
        With dlgImportOpen
            .InitialDirectory = Sys.Configuration.DataDirectory
            ' The filter follows the format list: tab gives .TSV/.TXT files, anything else gives
            ' .CSV with a wildcard default name.
            If InStr(cboSourceFormat.Text.ToUpper(), "TAB") Then
                .Filter = "Text -- Tab Delimited|*.TSV;*.TXT"
                .FileName = ""
                .FilterIndex = 1
            Else
                .Filter = "Text/ASCII--Comma Delimited (*.CSV)|*.CSV"
                .FileName = "*.CSV"
                .FilterIndex = 2
            End If
            ' Cancelling clears the chosen file and disables Import, so the empty-file check in
            ' Import also applies.
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                cmdSelectFields.Enabled = False
                cmdImport.Enabled = False
                lblSourceFile_Text.Text = ""
                Exit Sub
            End If

            ' ----------------------------------------------------------------------------------
            '   Validate Import File
            ' ----------------------------------------------------------------------------------
            If Not _importer.IsValidSource(.FileName) Then
                iReturn = MsgBox("The import file you selected does not match" & Chr(13) & _
                        "the selected format. Please select another!")

            Else

                ' ----------------------------------------------------------------------------------
                ' Set Import Source information
                ' ----------------------------------------------------------------------------------
                _importer.FileName = .FileName
                ' The importer's file type is replaced here with the dialog's filter text, not the
                ' format list text set at load.
                _importer.FileType = .Filter

                ' ----------------------------------------------------------------------------------
                ' Show the source file name
                ' ----------------------------------------------------------------------------------
                lblSourceFile_Text.Text = WinAPIUtilities.DPS_FixLabelText(_importer.FileName)

                ' Import is enabled only after a file passes IsValidSource.
                cmdImport.Enabled = True
                cmdImport.Focus()

                _loadSourceDataFlag = True
                _loadTargetFieldsFlag = True

            End If

        End With
    End Sub

    Private Sub HelpButton_Clicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub

    Private Sub ImportActivityForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cancel As Boolean = eventArgs.Cancel
        Dim unloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Confirmation is asked only while the importer reports a source file as selected;
        ' answering No keeps the form open.
        If _importer.SourceFileNameSelected() Then
            If MsgBox("Do you want to exit Data Import?", MsgBoxStyle.YesNo, "Exit Data Import") = MsgBoxResult.No Then
                cancel = True
            End If
        End If
        eventArgs.Cancel = cancel
    End Sub

    Private Sub ImportActivityForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' F1 opens the same help as the title-bar help button.
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If
    End Sub

    ''' <summary>
    ''' Each non-header line of the field-match file is split on commas into header, target column
    ''' and type, so it needs at least three parts. Lines are stored from index 1 up. The target
    ''' names go in column 1 of FieldLengths for GetFieldLengths, and column 2 then becomes each
    ''' entry's ResultsFieldLength.
    ''' </summary>
    Sub ReadMapData()
        Dim sFieldFileName As String
        Dim iFN As Integer
        Dim strTx As String
        Dim X As Integer
        Dim i As Integer
        Dim strFields() As String
        Dim FieldLengths(200, 2) As String

        sFieldFileName = Sys.Configuration.DataDirectory & "\" & lblFieldMatchFile.Text
        iFN = FreeFile()
        FileOpen(iFN, sFieldFileName, OpenMode.Input)

        'First line is the header
        strTx = LineInput(iFN)
        Do Until EOF(iFN)
            strTx = LineInput(iFN)
            If Trim(strTx) <> "" Then
                strFields = Split(strTx, ",")
                i = i + 1
                m_fiMapData(i).ExcelHdrName = Trim(strFields(0))
                m_fiMapData(i).ResultsFieldName = Trim(strFields(1))
                m_fiMapData(i).ResultsFieldType = Trim(strFields(2))

                FieldLengths(i, 1) = m_fiMapData(i).ResultsFieldName
            End If
        Loop
        FileClose(iFN)

        ' i is the number of entries read, so only rows 1 to i are looked up and copied back.
        QBIDAO.GetFieldLengths("Results_Activities", FieldLengths, i)
        For X = 1 To i
            m_fiMapData(X).ResultsFieldLength = CInt(FieldLengths(X, 2))
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when the row was inserted. A row whose values are all blank is skipped.
    ''' Outside testing mode an SQL error shows a message and returns False.
    ''' </summary>
    Function ImportThisActivity(ByVal l_strTx As String, ByVal v_strSQLStart As String) As Boolean
        'Receives 1 line from the source file
        ' Adds one record to the database
        'Returns True if imported
        Dim sSQL As String
        Dim v_Data() As String
        Dim i As Integer
        Dim DBTable(2, 1) As String
        Dim pass As Boolean 'Do we have at least one valid value

        ImportThisActivity = False
        If fm = "" Then
            '   The fm string is set the first time thru; fl and fm are now
            'globals
            i = 0
            fl = 0
            ' Example: with mapped types "String", "Date", "Long" and ActivityID as entry 3, fm
            ' becomes "SDL" and fl becomes 2, so the third column of each row is replaced.
            Do While m_fiMapData(i + 1).ExcelHdrName <> ""
                i = i + 1
                If m_fiMapData(i).ResultsFieldName <> "" Then
                    fm = fm & Strings.Left(m_fiMapData(i).ResultsFieldType, 1).ToUpper
                    If m_fiMapData(i).ResultsFieldName.ToUpper = "ACTIVITYID" Then
                        fl = i - 1
                    End If
                End If
            Loop
        End If
        pass = False

        v_Data = Split(l_strTx, _importer.FieldSeparator)

        For i = 0 To v_Data.Count - 1
            ' Only string-typed columns are cut; a 60-character value for a 50-character column
            ' keeps its first 50.
            If Strings.Left(m_fiMapData(i + 1).ResultsFieldType, 1).ToUpper() = "S" Then
                If Len(v_Data(i)) > m_fiMapData(i + 1).ResultsFieldLength Then
                    v_Data(i) = Strings.Left(v_Data(i), m_fiMapData(i + 1).ResultsFieldLength)
                End If
            End If

            ' The check runs after truncation; a row of only spaces and separators counts as
            ' empty.
            If Len(Trim(v_Data(i))) > 0 Then
                pass = True
            End If

        Next


        If pass = False Then
            'No data in this row originally, don't add it to the database...
        Else

            'Action ID
            v_Data(fl) = SWUtilities.NewSeqID(CommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", False)

            sSQL = v_strSQLStart & SWResults.SQLStuff(v_Data, fm)
            ' ActivityGroup follows the radio button as a quoted literal; the trailing comma leads
            ' into the audit values.
            sSQL = sSQL & IIf(rbActivity.Checked, "'Activities',", "'Services',")

            ' AddedBy/AddedOn and UpdatedBy/UpdatedOn get the same user and current time, and the
            ' closing parenthesis ends the VALUES list.
            sSQL = sSQL & WinAPIUtilities.SQLString(Security.ProperUserID) & "," & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", "
            sSQL = sSQL & WinAPIUtilities.SQLString(Security.ProperUserID) & "," & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ") "
            ' The error handler is active only around each ExecuteSQL and is reset right after it.
            On Error GoTo IARError

            CommonDB.ExecuteSQL(sSQL)
            On Error GoTo 0

            '   get the IDs and add the fields from the ImportMatchSQL.txt file
            DBTable(1, 1) = "=" & v_Data(fl)
            i = 1
            Do While m_fiMapData(i).ExcelHdrName <> ""
                ' A type such as "S*Name" loads "Name.Txt" and runs it. Such entries are also
                ' truncated as strings above, because their first letter is S.
                If Strings.Left(m_fiMapData(i).ResultsFieldType, 2) = "S*" Then
                    sSQL = QBIDAO.GetSQLFromFile(Mid(m_fiMapData(i).ResultsFieldType, 3) & ".Txt", DBTable)
                    On Error GoTo IARError
                    CommonDB.ExecuteSQL(sSQL)
                    On Error GoTo 0
                End If
                i = i + 1
            Loop
            ImportThisActivity = pass

        End If
        Exit Function

IARError:
        ' In testing mode the failing SQL is copied to the clipboard, and execution resumes after
        ' the failing statement.
        If QBIGlobals.fnDMATesting() Then Clipboard.SetText(sSQL)

        MsgBox("Error with Add Activity SQL: " & Err.Description)
        If QBIGlobals.fnDMATesting() Then
            Resume Next
        End If
        Exit Function
    End Function

    Private Sub cboSourceFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSourceFormat.SelectedIndexChanged
        ' Keeps the importer's file type in step with the format list.
        _importer.FileType = cboSourceFormat.Text
    End Sub

End Class
