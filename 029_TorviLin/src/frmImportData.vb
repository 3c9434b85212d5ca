Imports VALROTIA_Controls
Imports CommonDBLayer

Public Class frmImportData

    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer 'The database connection to do sets with
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer 'The database connection to do sets with 
    Public DBType As Integer

    Public TableNumber As Long 'Current tab number, for which records will be imported into
    Public MyIcon As System.Drawing.Icon 'Icon.
    Public TableName As String
    Public ImportDirectory As String
    Public RefParent As ctlReference 'So we can access Functions in Reference
    Public DataHasBeenImported As Boolean

    'General form variables

    Private m_strSourceFile As String
    Private m_strSourceFormat As String

    'Variables used for text source files only
    Private M_strFieldSeparator As String
    Private M_strFieldDelimiter As String

    'Variables used for importing records of any kind

    Private m_strHasSelectedFields As Boolean
    'Selections from screen 2
    Private m_strFilePath As String 'Used to contain Data Dictionary file and Directory
    'Container arrays for data
    Private Const pFIELDNAME = 1, pFIELDTYPE = 2
    'Having the field name helps us find the label to insert into the drop down in screen 3 correctly. but in the end we key off the internal name through the temp table entries
    'Key field representing Field Name
    'Key field representing Field Type

    Private m_arr_Mappings As Object 'Array to hold the mappings as outlined in User selection
    Private m_arr_fields As Object 'Array to hold the field names and types in the target table

    'Flags and runtime controls
    Private m_bolDataBaseConnected As Boolean 'Connection made to a database
    Private m_bolSetupComplete As Boolean
    Private m_bolChildOpen As Boolean
    Private m_bolReset As Boolean

    'Record counters during import
    Private m_intRecordsAdded As Integer

    Private Function BuildSWFields() As clsSW
        'Add the Country field to the SW class
        Dim swi As Arrayset
        Dim fld As SWField
        Dim sql As String
        Dim swf As clsSW

        swf = New clsSW
        swf.RefreshGrid = False

        'Get ID Field from table
        sql = "SELECT SLabel, Description, CMaxChars, CName, CType, CMaxChars, CReq, CDefVal " & "FROM RefColumn " & "WHERE Tab_LinkID = " & TableNumber & " AND CType In ('D','N','S','A','B','M','C') AND (HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)" & "ORDER BY TabIndex, SLabel"
        If Not objRefCommonDB.OpenArraySet(sql, swi) Then
            Return swf
        End If

        If swi.IsEmptySet Then
            Return swf
        End If

        With swi
            .MoveFirst()

            While Not .EOF
                fld = New SWField

                fld.Name = .DefField("CNAME").Value
                fld.FieldType = .DefField("CType").Value
                fld.Required = (.DefField("CReq").Value = "Y")
                fld.DefaultValue = Utility.CC(.DefField("CDefVal").Value)

                'Set nulls for all updatables
                Select Case .DefField("CType").Value.ToString
                    Case "D"
                        fld.Value = CDate(Nothing)
                    Case "N", "S", "A", "B"
                        fld.Value = Val(fld.DefaultValue)
                    Case "C", "M"
                        fld.Value = fld.DefaultValue
                End Select

                swf.Fields.Add(fld, .DefField("CNAME").Value)

                .MoveNext()
            End While
        End With

        Return swf
    End Function

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = MyIcon
        Me.KeyPreview = True

        m_strSourceFile = "" 'Initialize variables
        m_strSourceFormat = ""
        M_strFieldSeparator = ""
        M_strFieldDelimiter = ""

        If Len(Trim(ImportDirectory)) = 0 Then 'Give us a default
            ImportDirectory = Application.StartupPath & "\"
        End If

        Load_SourceFormat()

    End Sub 'Form_Load
    Private Sub Form_QueryUnload(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If Len(Trim(m_strSourceFile)) > 0 Then
            If MsgBox("Do you want to Exit the Import Module?", MsgBoxStyle.YesNo, "Exit Import Module") = MsgBoxResult.No Then
                eventArgs.Cancel = True
            End If
        End If
    End Sub 'Form_QueryUnload
    Private Sub Form_Unload(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        objSWCommonDB = Nothing
        objRefCommonDB = Nothing

        'if we have not already cleaned up do so now
        If Not lblSourceFile_Text.Text = "" Then
            cleanup()
        End If

    End Sub 'Form_Unload
    Private Sub Load_SourceFormat()
        'Add the available file formats to the form's drop down list

        With cboSourceFormat
            'UPGRADE_WARNING: Couldn't resolve default property of object cboSourceFormat.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            .Items.Clear()
            .Items.Add("Text/ASCII -- Tab Separated/Delimited (.TSV & .TXT)")
            .Items.Add("Text/ASCII -- Comma Separated/Delimited (.CSV & .TXT)")
            .SelectedIndex = 0
            m_strSourceFormat = "TEXT TAB SEP"
            M_strFieldSeparator = vbTab
            M_strFieldDelimiter = ""
        End With

    End Sub 'Load_SourceFormat
    Private Sub cboSourceFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceFormat.SelectedIndexChanged

        Dim strOldFormat As String
        strOldFormat = m_strSourceFormat

        If Not m_bolReset Then

            If Not lblSourceFile_Text.Text = "" Then
                If MsgBox("Warning: You have already Selected a Source File that has not been Imported." &
                            vbNewLine & vbNewLine & "If You continue, the " &
                            "currently selected Source File will be ignored." & vbNewLine & vbNewLine &
                            "Proceed with Selecting a new Source Format and File?" & vbNewLine, MsgBoxStyle.YesNoCancel, "Select a New Source Format & File") _
                            <> MsgBoxResult.Yes Then Exit Sub
            End If
            cleanup()

            lblSourceFile_Text.Text = ""
            m_strSourceFormat = UCase(cboSourceFormat.Text)

            'Set the constants corresponding to the user's choice
            If InStr(1, m_strSourceFormat, ".TSV", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "TEXT TAB SEP"
                M_strFieldSeparator = vbTab
                M_strFieldDelimiter = ""
            ElseIf InStr(1, m_strSourceFormat, ".CSV", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "TEXT COMMA SEP"
                M_strFieldSeparator = ","
                M_strFieldDelimiter = """"
            ElseIf InStr(1, m_strSourceFormat, ".DBF", CompareMethod.Text) > 0 Then
                m_strSourceFormat = "DBASE"
            Else
                m_strSourceFormat = "TEXT TAB SEP"
                M_strFieldSeparator = vbTab
                M_strFieldDelimiter = ""
            End If
        End If

        'Setup buttons front to where we enter the source format
        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdSelectSource.Focus()

    End Sub 'cboSourceFormat_Click
    Private Sub cmdSelectSource_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectSource.Click

        With dlgImportOpen
            .InitialDirectory = ImportDirectory
            .FilterIndex = 1

            'Display the appropriate File Open dialog and capture the user's choice of source file
            Select Case m_strSourceFormat
                Case "TEXT TAB SEP" 'Tab-Separated Values (*.tsv; *.txt) use a .tsv and .txt file extension.
                    .Filter = "Text/ASCII--Tab Separated/Delimited (*.TSV; *.TXT)|*.TSV;*.TXT"
                    .FileName = ""
                Case "TEXT COMMA SEP" 'Comma-Delimited [American Standard] (*.csv; *.txt) use a .csv and .txt file extension. 
                    .Filter = "Text/ASCII--Comma Separated/Delimited (*.CSV; &.TXT)|*.CSV;*.TXT"
                    .FileName = ""
                Case "DBASE" 'dBase III+ or Later (*.dbf)
                    .Filter = "dBase III+ or Later (*.DBF)|*.DBF"
                    .FileName = ""

                Case Else
            End Select

            'Get the file to import from
            .ShowDialog()

            If InStr(1, .FileName, IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0 Then Exit Sub

            'Check the chosen file against the selected format. If no match, do nothing
            If IsValidSource() Then

                If Not m_strSourceFile = (.FileName) Then

                    If Not m_strSourceFile = "" Then
                        If MsgBox(
                                  "Warning: You have already Selected a Source File that has not been Imported." &
                                vbNewLine & vbNewLine & "If You continue, the " &
                                "currently selected Source File will be ignored." & vbNewLine & vbNewLine &
                                "Proceed with Selecting a new Source File?" & vbNewLine, MsgBoxStyle.YesNoCancel, "Select a New Source File") _
                                    <> MsgBoxResult.Yes Then Exit Sub
                        cleanup()
                        m_strSourceFile = ""
                        lblSourceFile_Text.Text = ""
                        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
                        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdSelectFields.Focus()
                    Else
                        m_strSourceFile = (.FileName)
                        lblSourceFile_Text.Text = m_strSourceFile
                        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
                        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
                        cmdSelectFields.Focus()
                    End If

                End If
            Else
                MsgBox("The Import File You Selected Does Not Match" & vbCr & "The Selected format. Please Select Another!")
            End If
        End With

    End Sub 'cmdSelectSource_Click

    Private Sub cmdSelectFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectFields.Click


        If Len(Trim(m_strSourceFile)) = 0 Then
            MsgBox("You need to Select a Source File, before you can Import the Data.", MsgBoxStyle.OkOnly,
                 "Need a Source File")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        If lblSourceFile_Text.Text = "" Then Exit Sub

        'This is as good as any place to put this
        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.objSWCommonDB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        frmImportDataFields.objSWCommonDB = objSWCommonDB
        frmImportDataFields.objRefCommonDB = objRefCommonDB
        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.MyIcon. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        frmImportDataFields.MyIcon = Icon
        frmImportDataFields.myParent = Me

        If m_strSourceFormat = "DBASE" Then
            'Check to see if a connection exists.
            connectdbase(0)
            frmImportDataFields.m_strTableName = m_strSourceFile
            'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.m_strTableName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Else
            frmImportDataFields.m_strTableName = m_strSourceFile
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.m_strconverttype. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        frmImportDataFields.m_strconverttype = m_strSourceFormat
        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.M_strFieldDelimiter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        frmImportDataFields.M_strFieldDelimiter = M_strFieldDelimiter
        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.M_strFieldSeparator. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        frmImportDataFields.M_strFieldSeparator = M_strFieldSeparator

        Me.Cursor = Cursors.Default
        frmImportDataFields.ShowDialog()

        m_bolChildOpen = True

        'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.M_blnSetupComplete. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        If frmImportDataFields.M_blnSetupComplete = True Then
            m_bolSetupComplete = True
        End If

        If m_bolSetupComplete = True Then
            cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
            cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
            cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
            cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
            cmdImport.Focus()
        End If

    End Sub 'cmdSelectFields_Click

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub 'cmdExit_Click

    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click


        If Len(Trim(m_strSourceFile)) = 0 Then
            MsgBox("You need to Select a Source File, before you can Import the Data.", MsgBoxStyle.OkOnly,
             "Need a Source File")
            Exit Sub
        End If

        'Exit if user did not click CLOSE in Screen #2
        If (m_bolSetupComplete = False) Then
            MsgBox("You need to Complete the Import Selection Screen" & vbNewLine & "Before you can Import the Data.",
                MsgBoxStyle.OkOnly, "Need to Complete Import Selection Screen")
            Exit Sub
        End If

        'Run the import form the correct table based on the user's selection of source format
        If (m_strSourceFormat = "TEXT COMMA SEP" Or m_strSourceFormat = "TEXT TAB SEP") Then
            m_intRecordsAdded = 0
            ImportData(1)
            prgImport.Value = prgImport.Maximum

            MsgBox("Importing of Records is Complete!" & vbCrLf &
                "You have Imported " & m_intRecordsAdded & " Records!")
            cleanup()
        ElseIf m_strSourceFormat <> "RESULTS" AndAlso m_strSourceFormat <> "ACCESS 2000" Then
            If m_strSourceFormat = "DBASE" Then
                m_intRecordsAdded = 0
                ImportData(0)
                prgImport.Value = prgImport.Maximum

                MsgBox("Importing of Records is Complete!" & vbCrLf &
                    "You have Imported " & m_intRecordsAdded & " Records!")
                cleanup()
            End If
        End If

        cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        cmdExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        cmdExit.Focus()

    End Sub 'cmdImport_Click
    Private Sub connectdbase(ByVal v_index As Integer)

    End Sub
    Public Function pop_array() As Object
        'Used to pop the array with all the fields from a specified table
        Dim arrret(0, 0) As String
        Dim strSQL As String
        Dim swi As Arrayset

        ReDim arrret(3, 0)
        arrret(0, 0) = ""
        arrret(1, 0) = "0"
        arrret(2, 0) = "IGNORE"
        arrret(3, 0) = "Text"

        strSQL = "SELECT SLabel, Description, CMaxChars, CName, CType, CMaxChars " &
        "FROM RefColumn " &
        "WHERE Tab_LinkID = " & TableNumber &
        " AND ShowInImport = 'Y' AND (HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)" &
        "ORDER BY TabIndex, SLabel"

        If objRefCommonDB.OpenArraySet(strSQL, swi) = False Then Return arrret
        With swi
            If Not .IsEmptySet() Then
                ReDim arrret(3, .ArrayCount + 1)
                arrret(0, 0) = ""
                arrret(1, 0) = "0"
                arrret(2, 0) = "IGNORE"
                arrret(3, 0) = "Text"

                .MoveFirst()
                Do While Not .EOF
                    arrret(0, .AbsolutePosition + 1) = IIf(Len(Trim(.DefField("SLabel").Value)) > 0,
                                .DefField("SLabel").Value, .DefField("Description").Value)
                    arrret(1, .AbsolutePosition + 1) = .DefField("CMaxChars").Value
                    arrret(2, .AbsolutePosition + 1) = .DefField("CNAME").Value
                    Select Case .DefField("CType").Value.ToString
                        Case "D"
                            arrret(3, .AbsolutePosition + 1) = "Date"
                        Case "N", "S", "A"
                            arrret(3, .AbsolutePosition + 1) = "Numeric"
                        Case Else
                            arrret(3, .AbsolutePosition + 1) = "Text"
                    End Select
                    .MoveNext()
                Loop
            End If
        End With

        pop_array = arrret
    End Function
    Private Function GetField(ByVal v_fieldstring As System.String,
                              ByRef r_strFieldType As System.String) As String
        'The function is used to get the field in the target table that v_fieldstring is mapped to.
        Dim i As Integer
        GetField = ""
        For i = 0 To UBound(m_arr_fields, 2)
            If (m_arr_fields(0, i) = v_fieldstring) Then
                GetField = m_arr_fields(2, i)
                r_strFieldType = CType(m_arr_fields(3, i), String)
                Exit For
            End If
        Next
    End Function 'GetField
    Private Function GetFieldLength(ByVal v_fieldstring As System.String) As Integer
        'The function is used to get the field in the target table that v_fieldstring is mapped to.
        Dim i As Integer
        GetFieldLength = 0
        For i = 0 To UBound(m_arr_fields, 2)
            If (m_arr_fields(0, i) = v_fieldstring) Then
                GetFieldLength = CType(m_arr_fields(1, i), Integer)
                Exit For
            End If
        Next
    End Function 'GetFieldLength
    Private Function BuildResults() As Object
        'Builds an array that is used to map the Fields from the import table to the actual target table
        'array represents the index of the fields in the target table, v_String space corresponds to their
        'location in the import table selected by the user.
        Dim strFieldType As String
        strFieldType = ""

        'Setup our result array based on length of selections made in Screen #3
        ReDim m_arr_Mappings(2,
            CInt(My.Forms.frmImportDataFields.MSFlexGrid1.Rows.Count - 1))

        Dim i As Integer

        Dim oRow As System.Windows.Forms.DataGridViewRow = Nothing

        For i = 0 To My.Forms.frmImportDataFields.MSFlexGrid1.Rows.Count - 1

            'For DBase Field names are exactly the same. No parsing is necessary
            'Everything is in the format of "ANSWDATE","SEQNLIKP",etc.
            'The field information is in the m_ArrParsed(i) which is not used at all here.
            'We're ignoring them and re populating our results array
            'using the values from the drop downs which always contain Actual Database fields.

            If m_strSourceFormat = "DBASE" Then
                oRow = My.Forms.frmImportDataFields.MSFlexGrid1.Rows.Item(i + 1)
                m_arr_Mappings(0, i) = oRow.Cells.Item(0)
            Else
                m_arr_Mappings(0, i) = "m_ArrParsed(i)"
            End If

            oRow = My.Forms.frmImportDataFields.MSFlexGrid1.Rows.Item(i)
            'UPGRADE_WARNING: Couldn't resolve default property of object m_arr_Mappings(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            m_arr_Mappings(1, i) = GetField(oRow.Cells(3).Value, strFieldType)
            m_arr_Mappings(2, i) = strFieldType

        Next

        BuildResults = m_arr_Mappings

    End Function 'BuildResults

    Private Function BuildSQL() As String
        'Creates the field list portion of a SQL string to insert data into a table

        Dim i As Integer
        Dim strField As String

        strField = ""
        BuildSQL = ""

        'Add then selected fields to the SQL string
        For i = 0 To UBound(m_arr_Mappings, 2)
            If m_arr_Mappings(1, i) <> "IGNORE" And Not ((m_arr_Mappings(1, i) = "")) Then
                strField = strField & " " & m_arr_Mappings(0, i) & ","
            End If
        Next i

        If Strings.Right(strField, 1) = "," Then BuildSQL = Mid(strField, 1, Len(strField) - 1)
        Return BuildSQL
    End Function 'BuildSQL
    Private Function ImportData(ByVal v_index As Integer) As Object
        'Insert Records into the Site file from hard SQL built from mapping process in Screen #3
        'Modified to Insert Records into Results file from an SQL Recordset

        'insert for dbase here.

        'Split fields based on type. append delimiters as necessary.
        '    - no delimiters for numeric (or numeric string) type

        Dim strErrors, strSQL, strFields, strValues, strSQLValues As String
        Dim cLoop As Integer
        Dim sw As clsSW
        Dim i As Long
        Dim A As Long
        Dim m_intStartLine As Long
        Dim m_intEndLine As Long
        Dim m_intEndCol As Long
        Dim delt As Date
        Dim strWhere As String
        Dim swa As Arrayset
        Dim bOK As Boolean
        Dim m_arrParsed As Object

        strErrors = ""

        Me.Cursor = Cursors.WaitCursor
        m_arr_fields = pop_array() 'Make the target table's fields an array to work with

        'Get the mapping from fields to list in form 4 set to m_arr_mappings()
        m_arr_Mappings = BuildResults()
        'Set up our counter form to show record import status
        m_arrParsed = My.Forms.frmImportDataFields.getArrayData()

        lblCounter.Visible = True
        prgImport.Visible = True

        prgImport.Minimum = 0
        prgImport.Maximum = CInt(
                    UBound(m_arrParsed, 1) -
                    IIf(My.Forms.frmImportDataFields.chkFirstRowContainsFieldNames.Checked = True, 1, 0))
        strSQL = ""
        strFields = ""

        'Build the list of fields to use in the insert SQL statement

        'Changed because I need to get the swfields and use them
        ' in the SQL


        sw = BuildSWFields()

        For cLoop = 1 To sw.Fields.Count
            'UPGRADE_WARNING: Couldn't resolve default property of object sw.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            strFields = strFields & sw.Fields(cLoop).Name & ", "
        Next cLoop
        strFields = Strings.Left(strFields, Len(strFields) - 2)


        m_intStartLine = IIf(My.Forms.frmImportDataFields.chkFirstRowContainsFieldNames.Checked = True, 1, 0) 'Start the import from the 0th line or the 1st if the 0th is a header
        m_intEndLine = UBound(m_arrParsed, 1) 'Get the last line to be imported
        m_intEndCol = UBound(m_arrParsed, 2) 'End on the last field.

        'Build the insert statement for each record, then run the update query
        'In the last 6 records of myimport array there is an extra blank field on the end. It has nothing in it but creates an SQL error as it looks like a real field

        'This is because myimport doesn't know the array is more than just the first record.  The BuildSOL works of myimport view of the array from the first record.
        'spin through the list of mapped records here.
        'UPGRADE_WARNING: Lower bound of array A was changed from 1 to m_intStartLine. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D813-47E8-88F6-FC8767B9EE33"'
        For i = m_intStartLine To m_intEndLine
            strValues = "" 'Concatenates the values to be inserted here
            'UPGRADE_WARNING: Lower bound of array m_arr_Mappings was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D813-47E8-88F6-FC8767B9EE33"'
            For A = 0 To m_intEndCol
                If m_arr_Mappings(1, A) <> "" And m_arr_Mappings(1, A) <> "IGNORE" Then
                    sw.Fields.Item(m_arr_Mappings(1, A)).Value = m_arrParsed(i, A)
                End If
                'if getting a single quote directly from concat here.
                If Len(Trim(m_arrParsed(i, A))) = 0 Then
                    strValues = strValues & m_arrParsed(i, A) & M_strFieldSeparator
                Else
                    strValues = strValues & M_strFieldDelimiter & m_arrParsed(i, A) & M_strFieldDelimiter & M_strFieldSeparator
                End If

            Next A

            'Enables the user to wrap code around the insert of each record here...
            bOK = True
            RefParent.WrapJustBeforeImportOfEachRecord(TableNumber, sw, bOK)

            'Insert the record values into the temp table
            strWhere = ""

            strSQLValues = ""
            For cLoop = 1 To sw.Fields.Count
                If sw.Fields(cLoop).Required Then
                    Select Case sw.Fields(cLoop).FieldType
                        Case "C", "M", "D"
                            strWhere = strWhere & sw.Fields(cLoop).Name & " = " &
                                            CommonRef.SQLFieldType(sw(cLoop).Value,
                                                         sw.Fields(cLoop).FieldType, "N", "N", DBType, Nothing,
                                                         "N", "") & ", "
                        Case Else
                            strWhere = strWhere & sw.Fields(cLoop).Name & " = " &
                                            CommonRef.SQLFieldType(NumericSQLText(sw(cLoop).Value),
                                                         sw.Fields(cLoop).FieldType, "N", "N", DBType, Nothing,
                                                         "N", "") & ", "
                    End Select
                End If

                Select Case sw.Fields(cLoop).FieldType
                    Case "C", "M"
                        strSQLValues = strSQLValues & "'" & Utility.ApConv(CStr(sw.Fields(cLoop).Value)) & "', "
                        'UPGRADE_WARNING: Couldn't resolve default property of object sw.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        sw.Fields(cLoop).Value = sw.Fields(cLoop).DefaultValue
                    Case "D"
                        strSQLValues = strSQLValues & Utility.SQLDate(DBType, CDate(sw.Fields(cLoop).Value), Nothing) & ", "
                        'UPGRADE_WARNING: Couldn't resolve default property of object sw.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        sw.Fields(cLoop).Value = delt
                    Case Else
                        strSQLValues = strSQLValues & NumericSQLText(sw.Fields(cLoop).Value) & ", "
                        'UPGRADE_WARNING: Couldn't resolve default property of object sw.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        sw.Fields(cLoop).Value = Val(sw.Fields(cLoop).DefaultValue)
                End Select
            Next

            If Len(strWhere) > 0 Then strWhere = Strings.Left(strWhere, Len(strWhere) - 2)

            If bOK = True Then
                strSQLValues = Strings.Left(strSQLValues, Len(strSQLValues) - 2)
                strSQL = "INSERT INTO " & TableName & " (" &
                    strFields & ") VALUES (" & strSQLValues & ")"
                On Error Resume Next
                bOK = objSWCommonDB.ExecuteSQL(strSQL)
                If bOK = True Then
                    'Check that the Record was actually inserted.  Notify User if the record
                    ' was not inserted into the Site file.
                    If Len(strWhere) > 0 Then
                        strSQL = "SELECT Count(*) As CountOfFields FROM " &
                                TableName & " WHERE " & strWhere
                        If objSWCommonDB.OpenArraySet(strSQL, swa) = True Then
                            With swa
                                If Not .IsEmptySet Then
                                    If .DefField("CountOfFields").Value = 0 Then
                                        GoTo NotImported
                                    End If
                                End If
                            End With
                        End If
                    End If
                    DataHasBeenImported = True
                    m_intRecordsAdded = m_intRecordsAdded + 1
                    If prgImport.Value + 1 < prgImport.Maximum Then
                        prgImport.Value = prgImport.Value + 1
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    lblCounter.Text = "Now Importing Record " & CType(m_intRecordsAdded,
                        System.String) & " of " & CType((prgImport.Maximum + 1), System.String)
                Else
NotImported:
                    strErrors = strErrors & strValues & vbCr & "Error: " & Err.Description & vbCr & " ************** " & vbCr
                End If
                On Error GoTo 0
            End If
        Next

        Me.Cursor = Cursors.Default

        If Len(strErrors) > 0 Then
            Dim generr As frmError

            generr = New frmError()
            strErrors = "THE FOLLOWING ROWS WERE NOT IMPORTED!" & vbCr & vbCr & " ************** " & vbCr & strErrors
            generr.MyIcon = Icon
            generr.Title = "Import Errors"
            generr.Errors = strErrors

            generr.ShowDialog()
        End If

    End Function 'ImportData
    Private Function NumericSQLText(ByVal v_value As Object) As String
        'Formats a numeric field value as a plain number literal for SQL
        Return Val(CStr(v_value)).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function 'NumericSQLText
    Private Sub cleanup()
        On Error GoTo CleanErr

        m_strSourceFile = ""
        If m_bolDataBaseConnected And Not m_strSourceFile = "" Then
            connectdbase(1)
        End If

        m_strSourceFormat = ""

        'Initialize toggles
        m_bolSetupComplete = False

        M_strFieldSeparator = ""
        M_strFieldDelimiter = ""

        'Clean up display and hide file name entry and advanced settings fields
        lblCounter.Visible = False

        prgImport.Minimum = 0
        prgImport.Maximum = 1
        prgImport.Value = 0

        prgImport.Visible = False

        'Clean up variables
        If m_bolChildOpen = True Then
            'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.objSWCommonDB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            frmImportDataFields.objSWCommonDB = Nothing
            'UPGRADE_WARNING: Couldn't resolve default property of object frmImportDataFields.objRefCommonDB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            frmImportDataFields.objRefCommonDB = Nothing
            frmImportDataFields.Close()
            frmImportDataFields = Nothing

            m_bolChildOpen = False
        End If

        m_strSourceFile = ""
        lblSourceFile_Text.Text = m_strSourceFile

        m_bolReset = True
        cboSourceFormat_Click(Me, New System.EventArgs())
        m_bolReset = False
        Exit Sub

CleanErr:
        MsgBox("Error during Data Import Cleanup!")

    End Sub 'cleanup
    Private Function IsValidSource()
        'This function is used to check that the import file selected in form #2 is the same as the "Selected import source value in form #1.
        'it also performs addition checks to ensure that the import file is actually a database or flat file.
        IsValidSource = False

        'check and make sure this is not a database.
        If (Not m_strSourceFormat = "DBASE") Then
            Dim strLine As String
            Dim ts As System.IO.StreamReader

            ts = System.IO.File.OpenText(dlgImportOpen.FileName)

            'check the file types and make sure that a the file choosen has either , or <TAB> based on the user selection that we import
            strLine = ts.ReadLine

            If InStr(1, strLine, M_strFieldSeparator) Then
                IsValidSource = True
                ts.Close()
            Else
                ts.Close()
            End If
        Else
            IsValidSource = True
        End If
    End Function 'IsValidSource
End Class
