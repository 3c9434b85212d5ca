''' <summary>
''' Loads a tab- or comma-separated text file into a grid of strings, lets a caller map each source
''' column to a contact field, and inserts each row into Results_Contacts with a built SQL insert.
''' The calls must come in order: set FileType and FileName, call OpenASCII to count rows and fields
''' and fill the grid, then Data to build the mapping table, then optionally FirstRowFieldName,
''' LoadRecord and SetResultsFieldSize while the user edits TargetField. After that, CheckDupeField
''' validates the mapping, SetupImport builds the column list once, and ImportRecord runs for each
''' row from First to Last. PopArray, run by the constructor, fills three parallel lists (display
''' names, sizes, column names) that share one index, and the mapping depends on that index.
''' </summary>
Friend Class Importer
    ''' <summary>
    ''' Raw file contents as (row, field); row 0 is the first line of the file. FillFieldSizeArray
    ''' resizes it to (_recordCount, _fieldCount), one spare slot in each dimension.
    ''' </summary>
    Private _aData(0, 0) As String
    Private _aSizeData() As Integer
    Private _assignedTo As String
    Private _contactSource As String
    Private _contactType As String
    Private _dataTable As DataTable
    Private _fieldCount As Integer
    Private _fieldsString As String
    ''' <summary>
    ''' 0 when every line is data, 1 when the first line holds field names; FillFieldSizeArray skips
    ''' rows below it when measuring sizes, and First reports it as the first row to import.
    ''' </summary>
    Private _firstRec As Integer
    Private _recordCount As Integer
    Private _resultsFields As New System.Collections.Specialized.StringCollection
    Private _resultsFieldsSize As New System.Collections.ArrayList
    Private _rFieldsActual As New System.Collections.Specialized.StringCollection
    Private _sourceFields As New System.Collections.ArrayList
    Private _sourceFieldSeparator As String
    Private _sourceFileName As String
    Private _sourceFileType As String
    Private _targetSize As New System.Collections.ArrayList
    Private _territory As String
    ''' <summary>
    ''' False until Data has built _dataTable; FillFieldSizeArray writes sizes into the table only
    ''' when it is True, so OpenASCII can fill the grid before the table exists.
    ''' </summary>
    Private _aDataExistsFlag As Boolean
    ''' <summary>
    ''' Stays "none" until OpenASCII records a problem, and holds only the last problem found.
    ''' </summary>
    Private _ErrorMessage As String = "none"

    Private Const _SourceFieldSize As Integer = 50
    ''' <summary>
    ''' Placeholder in the TargetField column meaning "not mapped"; CheckDupeField and SetupImport
    ''' compare against this exact text.
    ''' </summary>
    Private Const _TargetFieldMessage As String = "<<Select Target field, to Import>>"

    ''' <summary>
    ''' The "none" defaults are sentinels: the import code leaves out the matching column whenever a
    ''' property still equals "none". PopArray runs here, so the target field lists exist before any
    ''' mapping is done.
    ''' </summary>
    Public Sub New()
        Me._sourceFileName = "none"
        PopArray()
        _sourceFileType = "TEXT TAB SEP"
        _sourceFieldSeparator = vbTab
        _firstRec = 0
        _aDataExistsFlag = False
        _contactType = "none"
        _territory = "none"
        _contactSource = "none"
        _assignedTo = "none"
    End Sub

    ''' <summary>
    ''' Default property, so importer(row, col) reads or writes the raw grid directly with no bounds
    ''' adjustment for a header row.
    ''' </summary>
    Default Public Property ArrValue(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Return _aData(row, col)
        End Get
        Set(ByVal Value As String)
            _aData(row, col) = Value
        End Set
    End Property

    Public Property AssignedTo() As String
        Get
            Return _assignedTo
        End Get
        Set(ByVal Value As String)
            ' An empty value turns back into the "none" sentinel, so the column is left out of the
            ' insert; anything else is cut to the database column length, which is looked up on
            ' first use.
            If Len(Value) = 0 Then _assignedTo = "none" Else _assignedTo = Left(Value, AssignedToFieldLength)
        End Set
    End Property

    Public Property ContactSource() As String
        Get
            Return _contactSource
        End Get
        Set(ByVal Value As String)
            If Len(Value) = 0 Then _contactSource = "none" Else _contactSource = Left(Value, ContactSourceFieldLength)
        End Set
    End Property

    Public Property ContactType() As String
        Get
            Return _contactType
        End Get
        Set(ByVal Value As String)
            If Len(Value) = 0 Then _contactType = "none" Else _contactType = Left(Value, ContactTypeFieldLength)
        End Set
    End Property

    Private _ContactTypeFieldLength As Integer
    ''' <summary>
    ''' Lazily cached length of the ContactType column; 0 means not yet fetched, so a lookup that
    ''' returns 0 runs again on every call. The same pattern is used for the other three lengths
    ''' below.
    ''' </summary>
    Public Function ContactTypeFieldLength() As Integer
        If _ContactTypeFieldLength = 0 Then
            ' Row 1, column 1 carries the column name, following the same array layout PopArray
            ' uses.
            Dim fields(2, 4) As String
            fields(1, 1) = "ContactType"
            _ContactTypeFieldLength = QBIDAO.GetFieldLengths("Results_Contacts", fields, 1)
        End If
        Return _ContactTypeFieldLength
    End Function

    Private _TerritoryFieldLength As Integer
    Public Function TerritoryFieldLength() As Integer
        If _TerritoryFieldLength = 0 Then
            _TerritoryFieldLength = QBIDAO.GetFieldLength("Results_Contacts", "Territory")
        End If
        Return _TerritoryFieldLength
    End Function

    Private _AssignedToFieldLength As Integer
    Public Function AssignedToFieldLength() As Integer
        If _AssignedToFieldLength = 0 Then
            _AssignedToFieldLength = QBIDAO.GetFieldLength("Results_Contacts", "AssignedTo")
        End If
        Return _AssignedToFieldLength
    End Function

    Private _ContactSourceFieldLength As Integer
    Public Function ContactSourceFieldLength() As Integer
        If _ContactSourceFieldLength = 0 Then
            _ContactSourceFieldLength = QBIDAO.GetFieldLength("Results_Contacts", "ContactSource")
        End If
        Return _ContactSourceFieldLength
    End Function

    Public ReadOnly Property FieldSeparator() As String
        Get
            Return _sourceFieldSeparator
        End Get
    End Property

    Public Property FileName() As String
        Get
            Return _sourceFileName
        End Get
        Set(ByVal Value As String)
            ' An empty name is ignored, so the previous file (or "none") stays selected.
            If Len(Value) > 0 Then _sourceFileName = Value
        End Set
    End Property

    Public Property FileType() As String
        Get
            Return _sourceFileType
        End Get
        Set(ByVal Value As String)
            ' Matching is case-insensitive and by substring, e.g. "Comma Delimited" selects comma
            ' mode. A value containing neither word leaves the current type and separator
            ' unchanged.
            Value = UCase(Value)
            If InStr(Value, "TAB") > 0 Then
                _sourceFileType = "TEXT TAB SEP"
                _sourceFieldSeparator = vbTab
            ElseIf InStr(Value, "COMMA") > 0 Then
                _sourceFileType = "TEXT COMMA SEP"
                _sourceFieldSeparator = ","
            End If
        End Set
    End Property

    Public ReadOnly Property First() As Integer
        Get
            Return _firstRec
        End Get
    End Property

    Public ReadOnly Property Last() As Integer
        Get
            ' UBound of the first dimension is _recordCount after FillFieldSizeArray, so this is
            ' the index of the last line read; a 10-line file gives UBound 10 and Last 9.
            Return UBound(_aData) - 1
        End Get
    End Property

    Public ReadOnly Property RFieldSize(ByVal iIndex As Integer) As Integer
        Get
            ' The index is the same one used by TargetField, since both lists are filled in step
            ' by PopArray.
            Return CInt(_resultsFieldsSize.Item(iIndex))
        End Get
    End Property

    Public ReadOnly Property SourceSize(ByVal iRow As Integer) As Integer
        Get
            ' The SourceSize column is stored as text, so it is converted back to an integer here.
            Return CInt(_dataTable.Rows(iRow).Item("SourceSize"))
        End Get
    End Property

    Public ReadOnly Property TargetFieldCount() As Integer
        Get
            Return _resultsFields.Count
        End Get
    End Property

    Public Property Territory() As String
        Get
            Return _territory
        End Get
        Set(ByVal Value As String)
            If Len(Value) = 0 Then _territory = "none" Else _territory = Left(Value, TerritoryFieldLength)
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    Public Function SourceFileNameSelected() As Boolean
        Dim fileSelected As Boolean = False

        ' Compares against the constructor's sentinel; any name set through FileName counts as
        ' selected.
        If Not (_sourceFileName = "none") Then fileSelected = True

        Return fileSelected
    End Function

    Public Function TargetField(ByVal i As Integer) As String
        Return _resultsFields.Item(i)
    End Function

    ''' <summary>
    ''' Rebuilds the mapping table from scratch, one row per source field, so any earlier
    ''' TargetField choices are lost. It needs OpenASCII to have filled _aData and _aSizeData first.
    ''' </summary>
    Public Function Data() As DataTable
        Dim col As DataColumn
        Dim row As DataRow

        Dim i As Integer
        Dim iSize As Integer

        _dataTable = New DataTable("ImportData")

        col = New DataColumn("SourceField", GetType(System.String))
        col.MaxLength = _SourceFieldSize
        _dataTable.Columns.Add(col)

        ' iSize is reused: 100 for the SourceContents and TargetField lengths, and still 100 when
        ' contents are cut in the loop below.
        iSize = 100
        col = New DataColumn("SourceContents", GetType(System.String))
        col.MaxLength = iSize
        _dataTable.Columns.Add(col)

        col = New DataColumn("SourceSize", GetType(System.String))
        col.MaxLength = _SourceFieldSize
        _dataTable.Columns.Add(col)

        iSize = 100
        col = New DataColumn("TargetField", GetType(System.String))
        col.MaxLength = iSize
        _dataTable.Columns.Add(col)

        ' Filled later by SetResultsFieldSize with the chosen target column's length.
        col = New DataColumn("TargetSize", GetType(System.Int32))
        _dataTable.Columns.Add(col)

        col = New DataColumn("TargetType", GetType(System.String))
        col.MaxLength = _SourceFieldSize
        _dataTable.Columns.Add(col)

        'Population of actual table
        For i = 0 To _fieldCount - 1
            row = _dataTable.NewRow()
            row("SourceField") = "Field " & i.ToString
            ' A blank value on the first line is replaced in the grid itself by the field's index,
            ' e.g. field 3 becomes "3", so the row has visible sample text; this changes the data
            ' that would be imported from row 0.
            If Trim(_aData(0, i)) = "" Then
                _aData(0, i) = Trim(i)
            End If
            row("SourceContents") = Left(_aData(0, i), iSize)
            row("SourceSize") = _aSizeData(i).ToString
            row("TargetField") = Left(_TargetFieldMessage, iSize)
            row("TargetType") = ("Text")

            _dataTable.Rows.Add(row)
        Next
        ' From now on FillFieldSizeArray also pushes recalculated sizes into this table.
        _aDataExistsFlag = True

        Return _dataTable

    End Function

    Public Sub FirstRowFieldName(ByVal showName As Boolean)
        Dim sValue As String
        Dim sContent As String
        Dim i As Integer

        If showName Then
            For i = 0 To _fieldCount - 1
                sValue = _aData(0, i)
                sContent = _aData(1, i)
                sValue = Trim(sValue)
                sContent = Trim(sContent)
                sContent = Left(sContent, _SourceFieldSize)
                _dataTable.Rows(i).Item("SourceField") = sValue
                _dataTable.Rows(i).Item("SourceContents") = sContent
            Next
            _firstRec = 1
        Else
            For i = 0 To _fieldCount - 1
                _dataTable.Rows(i).Item("SourceField") = "Field " & i.ToString
                sContent = _aData(0, i)
                sContent = Trim(sContent)
                _dataTable.Rows(i).Item("SourceContents") = sContent
            Next
            _firstRec = 0
        End If
        ' Needs Data to have run first, because it writes sizes into _dataTable.
        FillFieldSizeArray()

    End Sub

    ''' <summary>
    ''' Returns "none" when the mapping is usable, otherwise the name of a target chosen by more
    ''' than one source row, or a message when nothing is mapped.
    ''' </summary>
    Public Function CheckDupeField() As String

        'this functions purpose is to check for duplicate targetfield selection

        Dim i As Integer
        Dim s As String
        Dim dupeField As String = "none"
        Dim emptyFlag As Boolean = False

        ' Each mapped row is compared only with later rows; the inner Exit For stops at its first
        ' match, but the outer loop continues, so when several targets repeat the one reported
        ' belongs to the last row that has a later twin.
        For i = 0 To _fieldCount - 1
            'look for non placement entries 
            'for duplicates
            s = _dataTable.Rows(i).Item("TargetField").ToString
            If Not (s = _TargetFieldMessage) Then
                ' Despite its name this is set when at least one row is mapped.
                emptyFlag = True
                For j As Integer = i + 1 To _fieldCount - 1
                    If s = _dataTable.Rows(j).Item("TargetField").ToString Then
                        dupeField = s
                        Exit For
                    End If
                Next

            End If

        Next
        'If no fields were filled out error with that as well
        If Not (emptyFlag) Then dupeField = "No target field selected"

        Return dupeField


    End Function

    ''' <summary>
    ''' Inserts line iRow of the grid as one contact. It relies on SetupImport having filled
    ''' _fieldsString, _sourceFields and _targetSize; the values here must line up one for one with
    ''' that column list.
    ''' </summary>
    Public Sub ImportRecord(ByRef iRow As Integer)
        Dim fieldsStringWD As String
        Dim sValuesPH As String = ("values ( ")
        Dim recnum As Long
        Dim i As Integer
        Dim s As String
        Dim iSize As Integer
        Dim worked As Boolean

        ' The new ContactID comes first, matching the first column named in SetupImport.
        recnum = NewSeqID(Program.CommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
        sValuesPH = (sValuesPH & recnum.ToString & ", ")

        fieldsStringWD = Me._fieldsString

        ' For each mapped source column, in table row order, the value is trimmed, cut to the
        ' target column length (e.g. "Springfield" into a 6-wide City gives "Spring") and
        ' single-quoted.
        For i = 0 To (_sourceFields.Count) - 1
            Dim index As Integer = CInt(Me._sourceFields(i))
            s = Trim(_aData(iRow, index))
            iSize = CInt(_targetSize(i))
            s = Left(s, iSize)
            s = ApostropheConvert(s)
            sValuesPH = sValuesPH & ("'" & s) & "', "
        Next

        ' Contact Classification
        If ContactType <> "none" Then
            s = ApostropheConvert(ContactType)
            sValuesPH = sValuesPH & ("'" & s) & "', "
        End If

        ' Territories
        If Not Territory = "none" Then
            s = ApostropheConvert(Territory)
            sValuesPH = sValuesPH & ("'" & s) & "', "
        End If

        ' Contact Source
        If ContactSource <> "none" Then
            s = ApostropheConvert(ContactSource)
            sValuesPH = sValuesPH & ("'" & s) & "', "
        End If

        ' Assigned To
        If AssignedTo <> "none" Then
            s = ApostropheConvert(AssignedTo)
            sValuesPH = sValuesPH & ("'" & s) & "', "
        End If

        ' Fills Addedby, Addedon, updatedby and updatedon with the current user and the current
        ' time for both pairs.
        sValuesPH = sValuesPH & SQLString(Program.Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now) & "," &
                    SQLString(Program.Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now)

        sValuesPH = sValuesPH & ")"

        worked = CommonDB.ExecuteSQL(fieldsStringWD & sValuesPH)
        ' The follow-up step runs only when the insert reports success.
        If worked Then FixData(recnum, "SkipQBI")

    End Sub

    ''' <summary>
    ''' Reads only the first line and accepts the file if the current separator appears after its
    ''' first character; a separator at position 0, an empty file or any open or read error gives
    ''' False. Set FileType before calling.
    ''' </summary>
    Public Function IsValidSource(ByVal fileName As String) As Boolean
        Dim fileRef As Short = 1
        Dim iString As String
        Dim isValid As Boolean = False

        Try
            ' Uses fixed file number 1; FileClose in Finally runs even when FileOpen failed.
            FileOpen(fileRef, fileName, OpenMode.Input)
            iString = LineInput(fileRef)
            isValid = iString.IndexOf(_sourceFieldSeparator) > 0
        Catch ex As Exception
            isValid = False
        Finally
            FileClose(fileRef)
        End Try

        Return isValid
    End Function

    ''' <summary>
    ''' Shows the chosen line's values as sample contents, cut to 50 characters, so the user can
    ''' page through records while mapping.
    ''' </summary>
    Public Sub LoadRecord(ByVal recNo As Integer)
        Dim i As Integer

        For i = 0 To _fieldCount - 1
            _dataTable.Rows(i).Item("SourceContents") = Left(_aData(recNo, i), _SourceFieldSize)
        Next

    End Sub

    ''' <summary>
    ''' First pass over the file: counts lines and takes the number of fields from the first line,
    ''' then, if nothing went wrong, makes a second pass through FillFieldSizeArray to store the
    ''' data and measure each field. Returns False and sets ErrorMessage on a blank first-line field
    ''' or on any parse error.
    ''' </summary>
    Public Function OpenASCII() As Boolean

        Dim fields As String()
        Dim currentField As String
        Dim localFieldCount As Integer
        Dim iFieldCount As Integer
        Dim dataAlright As Boolean = True

        _recordCount = 0
        _fieldCount = 0
        ' Reset so the second pass does not write into a table built for an earlier file.
        _aDataExistsFlag = False

        Dim parser As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(_sourceFileName)

        parser.TextFieldType = FileIO.FieldType.Delimited

        If _sourceFileType = "TEXT TAB SEP" Then
            parser.Delimiters = {vbTab}
        ElseIf _sourceFileType = "TEXT COMMA SEP" Then
            parser.Delimiters = {","}
        End If

        localFieldCount = 0
        Dim firstRec As Boolean = True
        ' Reading continues after an error so the line count covers the whole file; a line that
        ' throws is not counted.
        While Not parser.EndOfData
            Try
                ' Process row
                fields = parser.ReadFields()
                localFieldCount = localFieldCount + 1

                'this code tests for blank fields on the very first line
                If firstRec Then
                    iFieldCount = 0
                    For Each currentField In fields
                        If Len(currentField) = 0 Then
                            dataAlright = False
                            ' Position is zero-based; with several blanks only the last one stays
                            ' in the message.
                            _ErrorMessage = "First line contains a blank at position " & iFieldCount.ToString
                        End If
                        iFieldCount = iFieldCount + 1
                    Next
                    firstRec = False
                End If

            Catch ex As FileIO.MalformedLineException
                _ErrorMessage = "Line " & ex.Message & "is not valid."
                dataAlright = False
            Catch exp As Exception
                _ErrorMessage = exp.Message & " exception has occurred."
                dataAlright = False
            End Try
        End While

        parser.Close()
        _recordCount = localFieldCount
        ' The field count comes only from the first line read; if that line threw, iFieldCount
        ' stays 0.
        _fieldCount = iFieldCount

        If dataAlright Then
            FillFieldSizeArray()
        End If

        Return dataAlright

    End Function

    ''' <summary>
    ''' Re-reads the whole file into _aData and records for each field the longest trimmed value,
    ''' ignoring rows before _firstRec. Called by OpenASCII and again by FirstRowFieldName, so sizes
    ''' follow the heading choice.
    ''' </summary>
    Public Sub FillFieldSizeArray()

        Dim Parser As FileIO.TextFieldParser
        Dim fields As String()
        Dim currentField As String
        Dim fieldIdx As Integer
        Dim Counter As Integer

        Dim i As Integer

        ' ReDim clears the grid and sizes; the loop below sets every size slot to 0 again before
        ' measuring.
        ReDim _aData(_recordCount, _fieldCount)
        ReDim _aSizeData(_fieldCount)

        For i = 0 To _fieldCount
            _aSizeData(i) = 0
        Next

        Parser = My.Computer.FileSystem.OpenTextFieldParser(_sourceFileName)

        Parser.TextFieldType = FileIO.FieldType.Delimited
        If _sourceFileType = "TEXT TAB SEP" Then
            ' Chr(9) is the tab character, the same separator OpenASCII uses.
            Parser.Delimiters = {Chr(9)}
        ElseIf _sourceFileType = "TEXT COMMA SEP" Then
            Parser.Delimiters = {","}
        End If

        Counter = 0
        Try
            While Not Parser.EndOfData
                Try
                    ' Process row
                    fields = Parser.ReadFields
                    fieldIdx = 0
                    For Each currentField In fields
                        _aData(Counter, fieldIdx) = currentField
                        ' With _firstRec 1, a heading "CompanyName" (11 characters) above data
                        ' "Acme" gives a size of 4, not 11.
                        If Not (Counter < _firstRec) Then
                            If Len(Trim(currentField)) > _aSizeData(fieldIdx) Then
                                _aSizeData(fieldIdx) = Len(Trim(currentField))
                                If _aDataExistsFlag Then
                                    _dataTable.Rows(fieldIdx).Item("SourceSize") = _aSizeData(fieldIdx)
                                End If
                            End If
                        End If
                        fieldIdx = fieldIdx + 1
                    Next
                    ' Counter advances only after a whole line is stored. A line with more fields
                    ' than the first line runs past the grid, is reported by the general handler,
                    ' and its slot is reused by the next line.
                    Counter = Counter + 1
                Catch ex As FileIO.MalformedLineException
                    MessageBox.Show("Line " & ex.Message & "is not valid and will be skipped.", "Malformed Line Exception")
                    Continue While
                Catch exp As Exception
                    MessageBox.Show(exp.Message & " exception has occurred.", "Exception")
                    Continue While
                End Try
            End While
        Finally
            Parser.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the size of target list entry iIndex into mapping row iRow, using the index
    ''' TargetField would return for it.
    ''' </summary>
    Public Sub SetResultsFieldSize(ByVal iRow As Integer, ByVal iIndex As Integer)
        _dataTable.Rows(iRow).Item("TargetSize") = _resultsFieldsSize.Item(iIndex)
    End Sub

    ''' <summary>
    ''' Builds the column half of the insert from the mapping table and records, for each mapped
    ''' row, its source position and target size for ImportRecord. Returns -1 when no row is mapped,
    ''' otherwise 0.
    ''' </summary>
    Public Function SetupImport() As Integer

        Dim s As String
        Dim fi As Integer
        Dim emptyFlag As Boolean = True

        _fieldsString = "insert into Results_Contacts ( ContactID, "

        _sourceFields.Clear()  '=collection containing "from" positions
        _targetSize.Clear()     '=collection containing size of host field

        For i As Integer = 0 To _dataTable.Rows.Count - 1
            s = _dataTable.Rows(i).Item("TargetField").ToString
            If Len(s) > 0 And Not (s = _TargetFieldMessage) Then
                ' TargetField text must be one of the display names from PopArray; its position
                ' also selects the real column name and size, since the three lists share one
                ' order.
                fi = _resultsFields.IndexOf(s)
                _fieldsString = _fieldsString & _rFieldsActual(fi) & ", "
                _sourceFields.Add(i)
                _targetSize.Add(_resultsFieldsSize(fi))
                emptyFlag = False
            End If
        Next
        ' In the event no fields are targeted
        If emptyFlag Then Return -1

        ' Contact Classification
        If ContactType <> "none" Then
            _fieldsString = _fieldsString & "ContactType, "
        End If

        ' Territories
        If Not Territory = "none" Then
            _fieldsString = _fieldsString & "Territory, "
        End If

        ' Contact Source
        If ContactSource <> "none" Then
            _fieldsString = _fieldsString & "ContactSource, "
        End If

        ' Assigned To
        If Not AssignedTo = "none" Then
            _fieldsString = _fieldsString & "AssignedTo, "
        End If

        ' The four audit columns always close the list, matching the values ImportRecord appends
        ' last.
        _fieldsString = _fieldsString & "Addedby, Addedon, updatedby, updatedon )"

        Return 0

    End Function

    ''' <summary>
    ''' Fills the three parallel lists with 41 entries each: display names for the user, column
    ''' lengths, and the real Results_Contacts column names, all in the same order.
    ''' </summary>
    Private Sub PopArray()

        ' Rows 1 to 31, column 1, name the columns whose lengths are requested; lengths are then
        ' read from column 2 of the same rows.
        Dim iLengths(52, 4) As String

        iLengths(1, 1) = "Prefix"
        iLengths(2, 1) = "FirstName"
        iLengths(3, 1) = "MiddleName"
        iLengths(4, 1) = "LastName"
        iLengths(5, 1) = "Suffix"
        iLengths(6, 1) = "FullName"
        iLengths(7, 1) = "DisplayName"
        iLengths(8, 1) = "Salutation"
        iLengths(9, 1) = "JobTitle"
        iLengths(10, 1) = "CompanyName"
        iLengths(11, 1) = "AddressLine1"
        iLengths(12, 1) = "AddressLine2"
        iLengths(13, 1) = "City"
        iLengths(14, 1) = "State"
        iLengths(15, 1) = "ZipCode"
        iLengths(16, 1) = "Country"
        iLengths(17, 1) = "MailingCode"
        iLengths(18, 1) = "Remarks"
        iLengths(19, 1) = "PhoneWork"
        iLengths(20, 1) = "PhoneWorkExt"
        iLengths(21, 1) = "PhoneHome"
        iLengths(22, 1) = "PhoneHomeExt"
        iLengths(23, 1) = "PhoneFax"
        iLengths(24, 1) = "PhoneFaxExt"
        iLengths(25, 1) = "PhoneMobile"
        iLengths(26, 1) = "PhoneMobileExt"
        iLengths(27, 1) = "PhonePager"
        iLengths(28, 1) = "PhonePagerExt"
        iLengths(29, 1) = "EMail"
        iLengths(30, 1) = "Website"
        iLengths(31, 1) = "User01"
        QBIDAO.GetFieldLengths("Results_Contacts", iLengths, 31)

        _resultsFields.Add("Prefix")
        ' Val turns the stored length text into a number for the size list.
        _resultsFieldsSize.Add(Val(iLengths(1, 2)))
        _resultsFields.Add("First Name")
        _resultsFieldsSize.Add(Val(iLengths(2, 2)))
        _resultsFields.Add("Middle Name")
        _resultsFieldsSize.Add(Val(iLengths(3, 2)))
        _resultsFields.Add("Last Name")
        _resultsFieldsSize.Add(Val(iLengths(4, 2)))
        _resultsFields.Add("Suffix")
        _resultsFieldsSize.Add(Val(iLengths(5, 2)))
        _resultsFields.Add("Full Name (Auto-filled when Empty)")
        _resultsFieldsSize.Add(Val(iLengths(6, 2)))
        _resultsFields.Add("Display Name (Auto-filled when Empty)")
        _resultsFieldsSize.Add(Val(iLengths(7, 2)))
        _resultsFields.Add("Salutation (Auto-filled when Empty)")
        _resultsFieldsSize.Add(Val(iLengths(8, 2)))
        _resultsFields.Add("Job Title")
        _resultsFieldsSize.Add(Val(iLengths(9, 2)))
        _resultsFields.Add("Company Name")
        _resultsFieldsSize.Add(Val(iLengths(10, 2)))
        _resultsFields.Add("Address Line 1")
        _resultsFieldsSize.Add(Val(iLengths(11, 2)))
        _resultsFields.Add("Address Line 2")
        _resultsFieldsSize.Add(Val(iLengths(12, 2)))
        _resultsFields.Add("City Name")
        _resultsFieldsSize.Add(Val(iLengths(13, 2)))
        _resultsFields.Add("State Code")
        _resultsFieldsSize.Add(Val(iLengths(14, 2)))
        _resultsFields.Add("Zip Code")
        _resultsFieldsSize.Add(Val(iLengths(15, 2)))
        _resultsFields.Add("Country Name")
        _resultsFieldsSize.Add(Val(iLengths(16, 2)))
        _resultsFields.Add("Mailing Code")
        _resultsFieldsSize.Add(Val(iLengths(17, 2)))
        _resultsFields.Add("Remarks / Comments")
        _resultsFieldsSize.Add(Val(iLengths(18, 2)))
        _resultsFields.Add("Work Phone Number")
        _resultsFieldsSize.Add(Val(iLengths(19, 2)))
        _resultsFields.Add("Work Extension")
        _resultsFieldsSize.Add(Val(iLengths(20, 2)))
        _resultsFields.Add("Home Phone #")
        _resultsFieldsSize.Add(Val(iLengths(21, 2)))
        _resultsFields.Add("Home Extension")
        _resultsFieldsSize.Add(Val(iLengths(22, 2)))
        _resultsFields.Add("Fax Phone Number")
        _resultsFieldsSize.Add(Val(iLengths(23, 2)))
        _resultsFields.Add("Fax Extension")
        _resultsFieldsSize.Add(Val(iLengths(24, 2)))
        _resultsFields.Add("Cell Phone Number")
        _resultsFieldsSize.Add(Val(iLengths(25, 2)))
        _resultsFields.Add("Cell/Mobile Extension")
        _resultsFieldsSize.Add(Val(iLengths(26, 2)))
        _resultsFields.Add("Pager Phone Number")
        _resultsFieldsSize.Add(Val(iLengths(27, 2)))
        _resultsFields.Add("Pager Extension")
        _resultsFieldsSize.Add(Val(iLengths(28, 2)))
        _resultsFields.Add("Email Address")
        _resultsFieldsSize.Add(Val(iLengths(29, 2)))
        _resultsFields.Add("Website / URL Address")
        _resultsFieldsSize.Add(Val(iLengths(30, 2)))

        ' Population of User (custom) fields
        _resultsFields.Add("User 01 (Department)")
        ' All eleven user entries take their length from the User01 lookup in row 31, since only
        ' User01 is requested above.
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 02 (Assistant)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 03 (Reports To)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 04")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 05 (Industry)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 06 (SIC Code)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 10 (Spouse)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 11 (Child #1)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 12 (Child #2)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 13 (Child #3)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))
        _resultsFields.Add("User 14 (Child #4)")
        _resultsFieldsSize.Add(Val(iLengths(31, 2)))

        ' Table of field names in same order, for insertion into Results_Contacts
        _rFieldsActual.Add("Prefix")
        _rFieldsActual.Add("FirstName")
        _rFieldsActual.Add("MiddleName")
        _rFieldsActual.Add("LastName")
        _rFieldsActual.Add("Suffix")
        _rFieldsActual.Add("FullName")
        _rFieldsActual.Add("DisplayName")
        _rFieldsActual.Add("Salutation")
        _rFieldsActual.Add("JobTitle")
        _rFieldsActual.Add("CompanyName")
        _rFieldsActual.Add("AddressLine1")
        _rFieldsActual.Add("AddressLine2")
        _rFieldsActual.Add("City")
        _rFieldsActual.Add("State")
        _rFieldsActual.Add("ZipCode")
        _rFieldsActual.Add("Country")
        _rFieldsActual.Add("MailingCode")
        _rFieldsActual.Add("Remarks")
        _rFieldsActual.Add("PhoneWork")
        _rFieldsActual.Add("PhoneWorkExt")
        _rFieldsActual.Add("PhoneHome")
        _rFieldsActual.Add("PhoneHomeExt")
        _rFieldsActual.Add("PhoneFax")
        _rFieldsActual.Add("PhoneFaxExt")
        _rFieldsActual.Add("PhoneMobile")
        _rFieldsActual.Add("PhoneMobileExt")
        _rFieldsActual.Add("PhonePager")
        _rFieldsActual.Add("PhonePagerExt")
        _rFieldsActual.Add("Email")
        _rFieldsActual.Add("Website")
        _rFieldsActual.Add("User01")
        _rFieldsActual.Add("User02")
        _rFieldsActual.Add("User03")
        _rFieldsActual.Add("User04")
        _rFieldsActual.Add("User05")
        _rFieldsActual.Add("User06")
        _rFieldsActual.Add("User10")
        _rFieldsActual.Add("User11")
        _rFieldsActual.Add("User12")
        _rFieldsActual.Add("User13")
        _rFieldsActual.Add("User14")

    End Sub

End Class
