' Lets the user map the columns of a delimited text file onto target fields before an import. On
' load the form takes the target field list from its parent. It then reads the file with OpenASCII
' in two passes: the first counts and validates lines, the second fills an array. The grid shows
' one row per source column, holding the current record's value, the longest length seen in that
' column and a combo for picking the target. The scroll bar chooses which record is shown, and the
' checkbox can take the column names from the first record. OK sets M_blnSetupComplete, and when
' that flag is already True at load the grid is not rebuilt; callers read the parsed records
' through getArrayData.
Option Strict Off
Option Explicit On

Partial Public Class frmImportDataFields
	Inherits System.Windows.Forms.Form

	Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
	Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    ''' <summary>
    ''' Supplies the target field list through pop_array and owns the progress bar prgImport, which
    ''' OpenASCII advances and OK and Cancel reset to its minimum.
    ''' </summary>
    Public myParent As TorviLin.frmImportData
	''' <summary>
	''' Path of the text file that OpenASCII opens, once for each of its two passes.
	''' </summary>
	Public m_strTableName As String
	''' <summary>
	''' Only "TEXT COMMA SEP" and "TEXT TAB SEP" make Form_Load read the file; any other value
	''' leaves the grid with columns but no rows.
	''' </summary>
	Public m_strconverttype As String
	''' <summary>
	''' When True at load, column building and file reading are skipped; cmdOK sets it only after a
	''' target has been chosen.
	''' </summary>
	Public M_blnSetupComplete As Boolean
	''' <summary>
	''' Splits fields. GetNextField compares the delimiter with a single character of the line, so
	''' only a one-character delimiter can open a quoted field; an empty delimiter turns quoting
	''' off.
	''' </summary>
	Public M_strFieldSeparator As String
	Public M_strFieldDelimiter As String
    ''' <summary>
    ''' Indexed (record, column); record 0 is the first accepted line of the file.
    ''' </summary>
    Private m_ArrFileData As Object
    ''' <summary>
    ''' One entry per column, holding the longest value length that ParseToArray2 has stored in that
    ''' column.
    ''' </summary>
    Private m_ArrSizeData As Object
    ''' <summary>
    ''' Indexed (attribute, entry): attribute 0 is the name, 1 the size and 3 the type. Entry 0 acts
    ''' as the "no target" choice in IsToLong and RefreshGridItems.
    ''' </summary>
    Private m_arr_fields As Object
    ''' <summary>
    ''' Keeps the checkbox and scroll handlers from refreshing the grid while Form_Load is still
    ''' building it.
    ''' </summary>
    Private m_bol_IsLoading As Boolean
    Public MyIcon As System.Drawing.Icon
	''' <summary>
	''' Grid column indexes; columns 4 and 5 (target size and type) are addressed by number
	''' elsewhere.
	''' </summary>
	Private Const pSOURCE As Integer = 0
	Private Const pSOURCECONTENTS As Integer = 1
	Private Const pSIZE As Integer = 2
	Private Const pTARGETFIELD As Integer = 3
	
    ''' <summary>
    ''' r_lngLastPos counts the characters already consumed, so Mid(line, pos + 1) is the next
    ''' unread character. On success it is moved to the 1-based position of the separator that ends
    ''' the field; when no further separator is found the result is "" and the position becomes 0,
    ''' which callers take as the end. Example with separator "," and no delimiter on "a,b": the
    ''' first call finds "," at 2 and returns "a", and the next call finds nothing and returns ""
    ''' with position 0.
    ''' </summary>
    Private Function GetNextField(ByRef r_lngLastPos As Long, ByVal v_strLine As String, ByVal v_strFieldSep As String, ByVal v_strFieldDelim As String) As String
        'find next occur of fieldseparator
        Dim l_lngPos As Long
        Dim l_strTemp As String
        Dim l_blnInStr As Boolean
        l_strTemp = ""
        l_blnInStr = False
        If Len(v_strFieldDelim) > 0 Then
            ' A delimiter as the very next character marks a quoted field, and that opening
            ' delimiter is consumed.
            If Mid(v_strLine, r_lngLastPos + 1, 1) = v_strFieldDelim Then
                l_blnInStr = True
                r_lngLastPos = r_lngLastPos + 1
            End If
        End If
        If l_blnInStr Then
            ' Inside quotes the field ends at delimiter followed by separator. The match points at
            ' the closing delimiter, so adding 1 lands on the separator. Example: for "a","b" the
            ' match is at 3, giving 4.
            l_lngPos = InStr(CInt(r_lngLastPos + 1), v_strLine, IIf(l_blnInStr, v_strFieldDelim, "") & v_strFieldSep)
            If l_lngPos > 0 Then l_lngPos = l_lngPos + 1
        Else
            l_lngPos = InStr(CInt(r_lngLastPos + 1), v_strLine, v_strFieldSep)
        End If
        ' When the search restarts, the field runs to the next separator that is directly followed
        ' by a delimiter.
        If Len(v_strFieldDelim) > 0 And Not l_blnInStr Then
            ' When a delimiter is set, the separator after an unquoted field must be followed by a
            ' delimiter or another separator. Otherwise the search restarts for separator followed by
            ' delimiter.
            If Mid(v_strLine, l_lngPos + 1, 1) <> v_strFieldDelim And Mid(v_strLine, l_lngPos + 1, 1) <> v_strFieldSep Then
                l_lngPos = InStr(CInt(r_lngLastPos + 1), v_strLine, v_strFieldSep & v_strFieldDelim)
            End If
        End If
        If l_lngPos > 0 Then
            ' The field is the text between the consumed position and the separator. Any trailing
            ' delimiter (the closing quote) is removed below, so 'a"' becomes a.
            l_strTemp = Mid(v_strLine, r_lngLastPos + 1, l_lngPos - r_lngLastPos - 1)
            If Len(v_strFieldDelim) > 0 Then
                If Strings.Right(l_strTemp, 1) = v_strFieldDelim Then
                    l_strTemp = Strings.Left(l_strTemp, Len(l_strTemp) - 1)
                End If
            End If
        End If
        r_lngLastPos = l_lngPos
        GetNextField = l_strTemp
    End Function

    ''' <summary>
    ''' Builds a fixed-width, read-only style text column; Form_Load adds the returned column to the
    ''' grid.
    ''' </summary>
    Private Function AddColumn(ByVal v_strTitle As String, ByVal v_lngWidth As Long, Optional ByVal v_intAlign As System.Windows.Forms.DataGridViewContentAlignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter) As System.Windows.Forms.DataGridViewColumn
        Dim l_clm_column As New System.Windows.Forms.DataGridViewColumn
        With l_clm_column
            .HeaderText = v_strTitle
            .Width = v_lngWidth
            .CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell
            .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            .DefaultCellStyle.Alignment = v_intAlign
        End With
        AddColumn = l_clm_column
    End Function

    Private Function AddComboColumn(ByVal v_strTitle As String, ByVal v_lngWidth As Long, Optional ByVal v_intAlign As System.Windows.Forms.DataGridViewContentAlignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter) As System.Windows.Forms.DataGridViewColumn
        Dim i As Integer
        Dim l_clm_column As System.Windows.Forms.DataGridViewComboBoxColumn
        l_clm_column = New System.Windows.Forms.DataGridViewComboBoxColumn
        l_clm_column.Items.Clear()
        With l_clm_column
            .HeaderText = v_strTitle
            .Width = v_lngWidth
            .DefaultCellStyle.Alignment = v_intAlign
            ' This column fills the spare width, unlike the fixed text columns beside it.
            .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
            .ValueType = GetType(String)
            ' Lists every name in attribute 0 of m_arr_fields, entry 0 included, so m_arr_fields
            ' must be loaded before this runs, as Form_Load does.
            For i = 0 To UBound(m_arr_fields, 2)
                .Items.Add(m_arr_fields(0, i))
            Next i
        End With
        AddComboColumn = l_clm_column
    End Function

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim j As Integer
        Dim row As System.Windows.Forms.DataGridViewRow = Nothing
        Icon = MyIcon
        m_bol_IsLoading = True
        ' Must come before the column setup, because AddComboColumn reads this array.
        m_arr_fields = myParent.pop_array()

        If M_blnSetupComplete = False Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            MSFlexGrid1.Columns.Clear()
            MSFlexGrid1.Columns.Add(AddColumn("Source", 80, System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft))
            MSFlexGrid1.Columns.Add(AddColumn("Source Contents", 190, System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft))
            MSFlexGrid1.Columns.Add(AddColumn("Size", 40, System.Windows.Forms.DataGridViewContentAlignment.MiddleRight))
            MSFlexGrid1.Columns.Add(AddComboColumn("Target Field", 190, System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft))
            MSFlexGrid1.Columns.Add(AddColumn("Size", 40, System.Windows.Forms.DataGridViewContentAlignment.MiddleRight))
            MSFlexGrid1.Columns.Add(AddColumn("Type", 40, System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft))

            'set value(SOURCE) to field column Names
            If m_strconverttype <> "DBASE" Then
                If m_strconverttype = "TEXT COMMA SEP" Or m_strconverttype = "TEXT TAB SEP" Then
                    ' The grid is transposed: each grid row is one source column, and cell j of a
                    ' row takes the value of column j in record 0.
                    m_ArrFileData = OpenASCII
                    i = UBound(m_ArrFileData, 2)
                    chkFirstRowContainsFieldNames.Visible = True
                    For j = 0 To i
                        row = New System.Windows.Forms.DataGridViewRow
                        row.CreateCells(MSFlexGrid1)
                        MSFlexGrid1.Rows.Add(row)
                        row = MSFlexGrid1.Rows(MSFlexGrid1.Rows.Count - 1)
                        ' Str puts a leading space before a positive number, so the label reads
                        ' "Field  1"; the checkbox handler rebuilds the same text.
                        row.Cells(pSOURCE).Value = "Field " & Str(j + 1)
                        row.Cells(pSOURCECONTENTS).Value = CStr(m_ArrFileData(0, j))
                        row.Cells(pSIZE).Value = m_ArrSizeData(j)
                    Next
                End If
            End If

            If IsNothing(m_ArrFileData) = False Then
                ' The scroll range runs from 1 to the number of records, and HScroll1.Value - 1 is
                ' the record index that refreshdata uses.
                HScroll1.Maximum = UBound(m_ArrFileData, 1) + 1
                lblLast.Text = "Last: " & Str(HScroll1.Maximum)
                HScroll1.Minimum = 1
                lblFirst.Text = "First: " & Str(HScroll1.Minimum)
                lblCurrent.Text = "Current: " & Str(HScroll1.Minimum)
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        m_bol_IsLoading = False
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        myParent.prgImport.Value = myParent.prgImport.Minimum
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Index of the last grid row, since the loop below is inclusive.
        Dim count As Integer = MSFlexGrid1.Rows.Count - 1
        Dim l_havedestination As Boolean
        l_havedestination = False

        For i As Integer = 0 To count Step 1
            ' An unset combo cell compares as equal to "" under Option Strict Off, so only rows
            ' with a chosen target count.
            If MSFlexGrid1.Rows(i).Cells(pTARGETFIELD).Value <> "" Then
                l_havedestination = True
            End If
        Next
        If Not l_havedestination Then
            MsgBox("You must Selected at Least One Target Field!" & vbCrLf & "Before you can Import the Data", MsgBoxStyle.OkOnly, "You Need to Select Target Fields!")
        Else
            ' Resets the parent's progress bar, which OpenASCII left at its last value.
            myParent.prgImport.Value = myParent.prgImport.Minimum

            ' Stays False on Cancel. Ending the dialog by its result hides the form and keeps its data
            ' for the caller (a Hide alone leaves the calling form disabled under Mono).
            M_blnSetupComplete = True
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub cboContactsFieldList_Change()

    End Sub
    Private Sub cboContactsFieldList_Click()
    End Sub
    Private Sub chkFirstRowContainsFieldNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFirstRowContainsFieldNames.Click
        Dim i As Integer
        If Not m_bol_IsLoading Then
            If chkFirstRowContainsFieldNames.Checked Then
                ' When checked, the Source column takes record 0's values as names, and the
                ' contents column keeps showing the current record.
                refreshdata(0, pSOURCE)
                refreshdata(HScroll1.Value - 1, pSOURCECONTENTS)
            Else
                refreshdata(HScroll1.Value - 1, pSOURCECONTENTS)
                'restore default field  names in Field 1 column
                For i = 0 To MSFlexGrid1.Rows.Count - 1
                    ' Rebuilds the default label text that Form_Load wrote, using the row index.
                    MSFlexGrid1.Rows(i).Cells(pSOURCE).Value = "Field " & Str(i + 1)
                Next
            End If
        End If
    End Sub

    Private Sub HScroll1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        If Not m_bol_IsLoading Then
            lblCurrent.Text = "Current: " & Str(HScroll1.Value)
            ' Converts the 1-based scroll value into a 0-based record index.
            refreshdata(HScroll1.Value - 1, pSOURCECONTENTS)
        End If
    End Sub

    Private Sub MSFlexGrid1_Click()
    End Sub

    Private Sub MSFlexGrid1_Scroll()
    End Sub

    ''' <summary>
    ''' Looks up the destination name in m_arr_fields. It returns True only when the target's
    ''' declared size is smaller than the source length; entry 0 and an unknown name both leave the
    ''' default False.
    ''' </summary>
    Private Function IsToLong(ByVal v_int_SourceLength As Integer, ByVal v_str_destination As String) As Boolean
        Dim i As Integer
        For i = 0 To UBound(m_arr_fields, 2)
            If m_arr_fields(0, i) = v_str_destination Then
                If i > 0 Then
                    If Val(m_arr_fields(1, i)) < v_int_SourceLength Then
                        IsToLong = True
                    Else
                        IsToLong = False
                    End If
                End If
                Exit Function
            End If
        Next i
    End Function

    ''' <summary>
    ''' Turns a numeric type code into a label; any code not listed returns "".
    ''' </summary>
    Private Function g_TypeToChar(ByVal v_intType As Object) As String
        g_TypeToChar = ""
        Select Case v_intType
            Case 2 To 5
                g_TypeToChar = "Numeric"
            Case 6
                g_TypeToChar = "Currency"
            Case 7
                g_TypeToChar = "Date"

            Case 8
                g_TypeToChar = "String"
            Case 10
                g_TypeToChar = "Unknown"

            Case 11
                g_TypeToChar = "boolean"

        End Select

    End Function

    ''' <summary>
    ''' Reports whether another grid row already uses this target. The scan covers rows 1 to the
    ''' last, so row 0 is never compared, and a match on the current row exits with the default
    ''' False.
    ''' </summary>
    Private Function IsUsedAlready(ByVal v_fieldstring As Object) As Boolean
        Dim l_int_counter As Integer
        For l_int_counter = 0 To MSFlexGrid1.Rows.Count - 2
            If MSFlexGrid1.Rows(l_int_counter + 1).Cells(pTARGETFIELD).Value = v_fieldstring Then
                'now has a chance that pakage field can equal destination field
                If l_int_counter + 1 = MSFlexGrid1.CurrentRow.Index Then
                Else
                    IsUsedAlready = True
                End If
                Exit Function
            End If
        Next l_int_counter
        IsUsedAlready = False
    End Function

    ''' <summary>
    ''' Writes field i of the chosen record into cell v_intCol of grid row i, for every grid row. An
    ''' offset past the last record leaves the grid unchanged.
    ''' </summary>
    Private Sub refreshdata(ByVal v_intOffset As Integer, Optional ByVal v_intCol As Integer = pSOURCECONTENTS)
        Dim i As Integer
        For i = 0 To MSFlexGrid1.Rows.Count - 1
            If v_intOffset <= UBound(m_ArrFileData, 1) Then
                MSFlexGrid1.Rows(i).Cells(v_intCol).Value = m_ArrFileData(v_intOffset, i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the target size and type cells (columns 4 and 5) of the current row from the matching
    ''' m_arr_fields entry. Choosing entry 0, or an empty selection, blanks them; entry 0 also
    ''' clears the target.
    ''' </summary>
    Private Sub RefreshGridItems()
        Dim counter As Integer
        If Not MSFlexGrid1.Text = "" Then
            For counter = 0 To UBound(m_arr_fields, 2)
                If m_arr_fields(0, counter) = MSFlexGrid1.Text Then
                    If counter <> 0 Then
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(4).Value = m_arr_fields(1, counter)
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(5).Value = m_arr_fields(3, counter)
                    Else
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(pTARGETFIELD).Value = ""
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(4).Value = ""
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(5).Value = ""
                    End If
                    Exit Sub
                End If
            Next
        Else
            MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(4).Value = ""
            MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(5).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' The first pass takes the first non-blank line's field count as the reference and counts the
    ''' lines that match it. Lines that don't match are collected and shown to the user. The second
    ''' pass re-parses each line and stores only the matching ones, packed from row 0. Both passes
    ''' stop at end of file or at the first line that trims to empty.
    ''' </summary>
    Public Function OpenASCII() As Object ' 'Function takes ASCII file and parses it into array
        Dim l_ArrData As Object
        Dim l_lngCounter As Long
        Dim l_lngNumOfFields As Integer
        Dim l_booNumOfFieldsSet As Boolean
        Dim l_arrTemp As Object
        Dim l_strLine As String
        Dim l_strErrorRows As String
        l_strErrorRows = ""
        FreeFile()
        l_lngCounter = 0
        ' The stream is closed in Finally, so a read error still releases the file before the
        ' error propagates.
        Dim stream_reader As System.IO.StreamReader = System.IO.File.OpenText(m_strTableName)
        Try

        l_strLine = stream_reader.ReadLine

        Do While Len(Trim(l_strLine)) > 0
            If l_booNumOfFieldsSet = False Then
                l_arrTemp = ParseToArray(l_strLine)
                l_lngNumOfFields = UBound(l_arrTemp, 1)
                l_booNumOfFieldsSet = True
                l_lngCounter = l_lngCounter + 1
            Else
                l_arrTemp = ParseToArray(l_strLine)
                ' UBound is one less than the field count, so comparing the UBounds compares the
                ' counts.
                If Not l_lngNumOfFields = UBound(l_arrTemp, 1) Then
                    'wrong line found
                    l_strErrorRows = l_strErrorRows & l_strLine & vbCr & " ************** " & vbCr
                Else
                    l_lngCounter = l_lngCounter + 1
                End If
            End If
            l_strLine = stream_reader.ReadLine
        Loop
        Finally
            stream_reader.Close()
        End Try

        If Len(l_strErrorRows) > 0 Then
            'show it to users
            Dim errDisplay As New frmError
            l_strErrorRows = "THE FOLLOWING ROWS WILL NOT BE IMPORTED!  THE NUMBER OF FIELDS DO NOT MATCH!" & vbCr & vbCr & " ************** " & vbCr & l_strErrorRows
            errDisplay.MyIcon = Icon
            errDisplay.Title = "Import Errors"
            errDisplay.Errors = l_strErrorRows
            errDisplay.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        End If
        ' Example: 5 matching lines whose parse has UBound 2 give rows 0 to 4 and columns 0 to 2.
        ' The second pass fills rows from 0 with no gaps for skipped lines.
        ReDim m_ArrFileData(l_lngCounter - 1, l_lngNumOfFields)
        ReDim m_ArrSizeData(l_lngNumOfFields)
        'FOR displaying the progress  {begin}
        If Not myParent.prgImport.Visible Then
            myParent.prgImport.Visible = True
        End If
        ' The bar runs from 1 to count + 1, and each stored record advances it by one.
        myParent.prgImport.Maximum = l_lngCounter + 1
        myParent.prgImport.Minimum = 1
        'FOR displaying the progress  {end}
        l_lngCounter = 0 'Begin from 0
        stream_reader = System.IO.File.OpenText(m_strTableName)
        Try

        l_strLine = stream_reader.ReadLine

        ' As in the first pass, a line of blanks stops this loop.
        Do While Len(Trim(l_strLine)) > 0 'Not EOF
            l_arrTemp = ParseToArray(l_strLine)
            ' The same field-count test as the first pass skips exactly the lines it reported,
            ' keeping the array size in step.
            If l_lngNumOfFields = UBound(l_arrTemp, 1) Then
                ' A failed store does not advance the counter, so the next accepted line
                ' overwrites that row.
                If ParseToArray2(l_strLine, m_ArrFileData, l_lngCounter) Then
                    l_lngCounter = l_lngCounter + 1
                    'FOR DISPLAYING the progress {begin}
                    myParent.prgImport.Value = l_lngCounter
                    'FOR DISPLAYING the progress {end}
                End If
            End If
            l_strLine = stream_reader.ReadLine
        Loop
        Finally
            stream_reader.Close()
        End Try

        l_ArrData = m_ArrFileData
        OpenASCII = l_ArrData
    End Function
    ''' <summary>
    ''' Returns the fields found by GetNextField as a 0-based array. A field counts only when a
    ''' separator follows it, so "a,b,c," yields three elements, while a line with no separator
    ''' yields an empty array with UBound -1.
    ''' </summary>
    Public Function ParseToArray(ByVal v_chrLine As String) As Object
        Dim Result As Object
        Dim j As Long
        Dim i As Long
        Dim varFldValue As String
        j = 0
        i = 0
        'count fields
        varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
        Do While i > 0
            varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
            j = j + 1
        Loop
        ' The counting loop runs once more than there are fields, because its last call is the one
        ' that returns position 0.
        j = j - 1
        ReDim Result(j)
        i = 0
        j = 0
        varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
        Do While Not i = 0
            Result(j) = varFldValue
            varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
            j = j + 1
        Loop
        ParseToArray = Result
    End Function
    ''' <summary>
    ''' Stores the fields of one line into row v_intOffset of r_arrdata and updates the column
    ''' maxima. Filling stops at the end of the line or at the last array column. It returns False
    ''' when the number of fields stored does not reach the array's width.
    ''' </summary>
    Public Function ParseToArray2(ByVal v_chrLine As String, ByRef r_arrdata As Object, ByVal v_intOffset As Integer) As Boolean
        ParseToArray2 = True
        'do the same with the text file then ASCII is easier to parse but means two file access
        Dim j As Long
        Dim i As Long
        Dim varFldValue As String
        j = 0
        i = 0
        'get the first field
        varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
        Do While i > 0 And j <= UBound(r_arrdata, 2)
            r_arrdata(v_intOffset, j) = varFldValue
            varFldValue = GetNextField(i, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)
            ' Not on an Integer is bitwise, so this is true for every offset except -1, and each
            ' stored row feeds the length maxima.
            If Not v_intOffset Then
                If m_ArrSizeData(j) < Len(r_arrdata(v_intOffset, j)) Then
                    m_ArrSizeData(j) = Len(r_arrdata(v_intOffset, j))
                End If
            End If
            j = j + 1
        Loop
        ' After the loop, j is the number of fields stored, so j - 1 must equal the last column
        ' index.
        If j - 1 <> UBound(r_arrdata, 2) Then
            ParseToArray2 = False
        End If

    End Function
    ''' <summary>
    ''' Returns the array filled by OpenASCII; it stays Nothing until a text import has been read.
    ''' </summary>
    Public Function getArrayData() As Object
        getArrayData = m_ArrFileData
    End Function

    ''' <summary>
    ''' Starts editing on a single click, so users don't need a second click to change a cell.
    ''' </summary>
    Private Sub MSFlexGrid1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MSFlexGrid1.CellClick
        MSFlexGrid1.BeginEdit(True)
        'For comboboxes, clicking just on the start of edit isn't enough to expand it
        If TypeOf MSFlexGrid1.EditingControl Is System.Windows.Forms.ComboBox Then
            Dim cb As System.Windows.Forms.ComboBox = CType(MSFlexGrid1.EditingControl, System.Windows.Forms.ComboBox)
            cb.DroppedDown = True
        Else
            MSFlexGrid1.EndEdit() 'For all other control types the single click will edit the value
        End If
    End Sub

    ''' <summary>
    ''' The grid reuses one editing combo across cells, so the handler is removed before it is added
    ''' to keep exactly one subscription.
    ''' </summary>
    Private Sub MSFlexGrid1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles MSFlexGrid1.EditingControlShowing
        Dim cb As System.Windows.Forms.ComboBox
        If TypeOf e.Control Is System.Windows.Forms.ComboBox Then
            cb = e.Control
            If Not cb Is Nothing Then
                'Remove an existing event-handler, if present, to avoid
                'adding multiple handlers when the editing control is reused.
                RemoveHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                'Add the event handler.
                AddHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            End If
        End If
    End Sub
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cb As System.Windows.Forms.ComboBox = CType(sender, System.Windows.Forms.ComboBox)
    End Sub

End Class
