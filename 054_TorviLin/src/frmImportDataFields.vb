' Lets the user map the fields of a delimited text file to target fields before an import. On
' load, the target list comes from the parent form's pop_array and the grid gets six columns. For
' the two text conversion types, OpenASCII reads the file twice: first to count lines whose field
' count matches the first line, then to fill m_ArrFileData (record, field) and the per-field
' longest lengths in m_ArrSizeData. Each grid row stands for one source field; the scroll bar
' picks which record fills the contents column, and the checkbox can copy the first record into
' the name column. OK requires at least one target, then sets M_blnSetupComplete and hides the
' form, so the parsed records stay readable through getArrayData.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports CommonDBLayer.General_Procedures

Partial Public Class frmImportDataFields
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CommonDBlayer instance
    ''' </summary>
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer

    ''' <summary>
    ''' CommonDBlayer instance for Ref DB
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer

    ''' <summary>
    ''' Current Icon Logo, Used for Message Boxes etc...
    ''' </summary>
    Public MyIcon As System.Drawing.Icon

    ''' <summary>
    ''' Parent import form; it supplies the target field table through pop_array and owns the
    ''' prgImport progress bar that this form drives and resets.
    ''' </summary>
    Public myParent As frmImportData
    ''' <summary>
    ''' Path of the file that OpenASCII opens, once for each of its two passes.
    ''' </summary>
    Public m_strTableName As String
    ''' <summary>
    ''' Chooses the source handling in Form_Load; only the two text types load data, and "DBASE"
    ''' loads nothing.
    ''' </summary>
    Public m_strconverttype As String
    ''' <summary>
    ''' Set by OK; while True, Form_Load leaves the grid and data as they are instead of rebuilding
    ''' them.
    ''' </summary>
    Public M_blnSetupComplete As Boolean
    ''' <summary>
    ''' Separator and optional enclosing character passed to GetNextField; an empty delimiter turns
    ''' quote handling off.
    ''' </summary>
    Public M_strFieldSeparator As String
    Public M_strFieldDelimiter As String
	
	''' <summary>
	''' Parsed records indexed (record, field), filled by OpenASCII and read by the grid, the scroll
	''' bar and getArrayData.
	''' </summary>
	Private m_ArrFileData As Object
	''' <summary>
	''' Longest text seen for each field, indexed by field, shown in the first Size column.
	''' </summary>
	Private m_ArrSizeData As Object
	''' <summary>
	''' Target field table from the parent, indexed (attribute, entry): attribute 0 is the name, 1
	''' the size and 3 the type, and entry 0 acts as the empty choice.
	''' </summary>
	Private m_arr_fields As Object
	''' <summary>
	''' True during Form_Load so the checkbox and scroll handlers do not redraw the grid while it is
	''' being built.
	''' </summary>
	Private m_bol_IsLoading As Boolean
	
	' CONSTANTS FOR ARRAY
    ' CONSTANTS FOR ARRAY LOAD:
    Private Const pSOURCE As Integer = 0
    Private Const pSOURCECONTENTS As Integer = 1
    Private Const pSIZE As Integer = 2
    Private Const pTARGETFIELD As Integer = 3

    ''' <summary>
    ''' r_lngLastPos holds the 1-based position of the last separator consumed (0 at line start) and
    ''' is moved on to the next one. When no further separator is found it becomes 0 and "" is
    ''' returned, which is how callers detect the end. A field is only returned when a separator
    ''' follows it, so for "a,b,c" with separator "," the calls give "a" (pos 2), "b" (pos 4), then
    ''' "" with pos 0.
    ''' </summary>
    Private Function GetNextField(ByRef r_lngLastPos As Long, ByVal v_strLine As String, ByVal v_strFieldSep As String, ByVal v_strFieldDelim As String) As String

        '   Parse out Fields 1 by 1 and return Nth field

        '   Note:  the source file needs to be check, and if the
        '          separator is contained in a string, then the string must be enclosed in quotes!

        Dim lngNextLoop As Long
        Dim strReturn As String
        Dim blnUsingFieldDelimiter As Boolean    '   Flag to handle fields enclosed in quotes


        strReturn = ""
        blnUsingFieldDelimiter = False

        If Len(v_strFieldDelim) > 0 Then
            ' A field opening with the delimiter is read as quoted, and the position skips the
            ' opening character so it is not part of the value.
            If Mid(v_strLine, r_lngLastPos + 1, 1) = v_strFieldDelim Then   ' Found a beginning quote, look ahead for an endquote,
                '   Found beginning Quote:
                blnUsingFieldDelimiter = True
                r_lngLastPos = r_lngLastPos + 1
            End If
        End If

        If blnUsingFieldDelimiter Then
            '   Look for end quote:
            lngNextLoop = InStr(r_lngLastPos + 1, v_strLine, IIf(blnUsingFieldDelimiter, v_strFieldDelim, "") & v_strFieldSep)
            If lngNextLoop > 0 Then lngNextLoop = lngNextLoop + 1
        Else
            '   Nope
            lngNextLoop = InStr(r_lngLastPos + 1, v_strLine, v_strFieldSep)
        End If

        If Len(v_strFieldDelim) > 0 And Not blnUsingFieldDelimiter Then
            ' With quoting enabled, an unquoted field's end is accepted only when the next field
            ' starts with the delimiter or is empty; otherwise the end is searched for again as
            ' separator followed by delimiter.
            If Not Mid(v_strLine, lngNextLoop + 1, 1) = v_strFieldDelim And Not Mid(v_strLine, lngNextLoop + 1, 1) = v_strFieldSep Then
                lngNextLoop = InStr(r_lngLastPos + 1, v_strLine, v_strFieldSep & v_strFieldDelim)
            End If
        End If

        If lngNextLoop > 0 Then
            ' Takes the text between the previous separator and this one; for a quoted field this
            ' still includes the closing delimiter, which is stripped below.
            strReturn = Mid(v_strLine, r_lngLastPos + 1, lngNextLoop - r_lngLastPos - 1)
            If Len(v_strFieldDelim) > 0 Then
                If Microsoft.VisualBasic.Right(strReturn, 1) = v_strFieldDelim Then
                    '   Remove the trailing delimiter
                    strReturn = Microsoft.VisualBasic.Left(strReturn, Len(strReturn) - 1)
                End If
            End If
        End If

        ' Zero here tells the caller that the line is exhausted.
        r_lngLastPos = lngNextLoop

        GetNextField = strReturn

    End Function

    ''' <summary>
    ''' Builds a plain text column with a fixed width and alignment; the caller adds it to the grid,
    ''' so column order follows the order of calls in Form_Load.
    ''' </summary>
    Private Function AddColumn(ByVal v_strTitle As String, ByVal v_lngWidth As Long, Optional ByVal v_intAlign As System.Windows.Forms.DataGridViewContentAlignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter) As DataGridViewColumn

        ' Create a column and Add it to the Columns collection:

        Dim v_datagridCol As New DataGridViewColumn

        v_datagridCol.HeaderText = v_strTitle
        v_datagridCol.Width = v_lngWidth
        ' A base DataGridViewColumn has no cell template of its own, so rows could not create
        ' cells for it without this.
        v_datagridCol.CellTemplate = New DataGridViewTextBoxCell
        v_datagridCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        v_datagridCol.DefaultCellStyle.Alignment = v_intAlign

        AddColumn = v_datagridCol

    End Function

    ''' <summary>
    ''' Builds the Target Field drop-down listing every name in attribute 0 of m_arr_fields, so that
    ''' table must be loaded first; Form_Load sets it before building the columns.
    ''' </summary>
    Private Function AddComboColumn(ByVal v_strTitle As String, ByVal v_lngWidth As Long, Optional ByVal v_intAlign As System.Windows.Forms.DataGridViewContentAlignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter) As DataGridViewColumn
        ' for Combo Drop down List

        ' Create a column and Add it to the Columns collection:

        Dim v_datagridCol As New DataGridViewComboBoxColumn
        Dim I As Integer


        v_datagridCol.Items.Clear()
        ' Assign some properties to the column:
        v_datagridCol.HeaderText = v_strTitle
        v_datagridCol.Width = v_lngWidth
        v_datagridCol.DefaultCellStyle.Alignment = v_intAlign
        ' Fill lets the grid size this column from the leftover width rather than from the width
        ' given.
        v_datagridCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' A String value type matches the names in the item list, so a chosen value compares
        ' directly with text in cmdOK_Click and IsUsedAlready.
        v_datagridCol.ValueType = GetType(System.String)
        For I = 0 To UBound(m_arr_fields, 2)
            v_datagridCol.Items.Add(m_arr_fields(0, I))
        Next

        AddComboColumn = v_datagridCol

    End Function

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With Me
            Dim lngOffset As Integer
            Dim iRow As Integer
            Dim RowData As DataGridViewRow = Nothing

            Me.Icon = MyIcon

            '   Initialize Grid Columns
            '   This code is necessary, because we need to dynamic change
            '   the last column's Combo Box to show source fields that have
            '   not already been used.

            '   There doesnt seem to be any other way to do Drop down Comboboxes, without adding something to the Form, which
            '   Would change; on the fly:
            m_bol_IsLoading = True

            ' Must come before the columns are built, since the combo column's items are read from
            ' this table.
            m_arr_fields = myParent.pop_array

            ' Skipping the rebuild keeps the user's target choices when the form loads again after
            ' OK.
            If M_blnSetupComplete = False Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


                '   Initialize the Grid Columns:
                MSFlexGrid1.Columns.Clear()

                MSFlexGrid1.Columns.Add(AddColumn("Source", 80, DataGridViewContentAlignment.MiddleLeft))
                MSFlexGrid1.Columns.Add(AddColumn("Source Contents", 190, DataGridViewContentAlignment.MiddleLeft))
                MSFlexGrid1.Columns.Add(AddColumn("Size", 40, DataGridViewContentAlignment.MiddleRight))
                MSFlexGrid1.Columns.Add(AddComboColumn("Target Field", 190, DataGridViewContentAlignment.MiddleLeft))
                ' The second Size column and the Type column are filled from the target table by
                ' RefreshGridItems.
                MSFlexGrid1.Columns.Add(AddColumn("Size", 40, DataGridViewContentAlignment.MiddleRight))
                MSFlexGrid1.Columns.Add(AddColumn("Type", 40, DataGridViewContentAlignment.MiddleLeft))


                Select Case m_strconverttype
                    ' No loading is done for this type, so the grid keeps its columns but gets no
                    ' rows.
                    Case "DBASE"

                        Exit Select
                    Case "TEXT COMMA SEP", "TEXT TAB SEP"
                        m_ArrFileData = OpenASCII()

                        ' This is the upper bound of the field dimension, so one grid row is made
                        ' per field and the grid runs crosswise to the file.
                        lngOffset = UBound(m_ArrFileData, 2)
                        chkFirstRowContainsFieldNames.Visible = True


                        For iRow = 0 To lngOffset


                            ' CreateCells shapes the new row to the six columns before it is
                            ' added.
                            RowData = New DataGridViewRow
                            RowData.CreateCells(MSFlexGrid1)

                            MSFlexGrid1.Rows.Add(RowData)

                            ' Takes the row back from the grid so values are set on the row the
                            ' grid actually holds.
                            RowData = MSFlexGrid1.Rows(MSFlexGrid1.Rows.Count - 1)

                            ' Str puts a leading space before positive numbers, so the first row
                            ' reads "Field  1" with two spaces.
                            RowData.Cells(0).Value = "Field " & Str(iRow + 1)


                            ' Shows the first record's value for this field, next to the longest
                            ' length seen for it.
                            RowData.Cells(1).Value = CStr(m_ArrFileData(0, iRow))
                            RowData.Cells(2).Value = m_ArrSizeData(iRow)


                        Next

                End Select

                If Not IsNothing(m_ArrFileData) Then
                    ' The scroll range is 1-based and position n shows record n-1; its maximum is
                    ' the upper bound of the record dimension plus one.
                    HScroll1.Maximum = UBound(m_ArrFileData, 1) + 1

                    lblLast.Text = "Last: " & Str(HScroll1.Maximum)
                    HScroll1.Minimum = 1
                    lblFirst.Text = "First: " & Str(HScroll1.Minimum)


                    lblCurrent.Text = "Current: " & Str(HScroll1.Minimum)

                End If

                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End With
        m_bol_IsLoading = False

    End Sub

    ''' <summary>
    ''' Hides without setting M_blnSetupComplete, so setup stays incomplete, and puts the parent's
    ''' progress bar back to its minimum.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        myParent.prgImport.Value = myParent.prgImport.Minimum
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Accepts the mapping only when at least one grid row has a target selected.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim lngOffset As Integer
        Dim blnAnyColumns As Boolean
        Dim RowData As DataGridViewRow = Nothing

        blnAnyColumns = False

        For lngOffset = 0 To MSFlexGrid1.Rows.Count - 1


            RowData = MSFlexGrid1.Rows(lngOffset)


            ' Unset cells hold Nothing, which under the late-bound comparison of Option Strict Off
            ' equals "" and so counts as no selection.
            If RowData.Cells(3).Value <> "" Then

                blnAnyColumns = True
            End If

        Next

        If blnAnyColumns = False Then
            MsgBox("You must Selected at Least One Target Field!" & vbNewLine & "Before you can Import the Data", MsgBoxStyle.OkOnly, "You Need to Select Target Fields!")
            Exit Sub
        End If
        myParent.prgImport.Value = myParent.prgImport.Minimum

        ' Hiding rather than closing keeps this instance and its parsed data available to the
        ' caller through getArrayData.
        M_blnSetupComplete = True
        Me.Hide()

    End Sub

    Private Sub cboContactsFieldList_Change()

    End Sub

    Private Sub cboContactsFieldList_Click()

    End Sub

    Private Sub chkFirstRowContainsFieldNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFirstRowContainsFieldNames.Click
        Dim lngOffset As Integer
        Dim RowData As DataGridViewRow = Nothing

        If Not m_bol_IsLoading Then
            If chkFirstRowContainsFieldNames.Checked Then

                ' Copies record 0 into the Source column so the first line's values act as field
                ' names, then refreshes the contents column for the record the scroll bar shows.
                refreshdata(0, 0)

                refreshdata(HScroll1.Value - 1)

            Else
                ' Unchecking refreshes the contents, then restores the generated Field N names.
                refreshdata(HScroll1.Value - 1)

                For lngOffset = 0 To MSFlexGrid1.Rows.Count - 1


                    RowData = MSFlexGrid1.Rows(lngOffset)


                    RowData.Cells(0).Value = "Field " & Str(lngOffset + 1)
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' NewValue is 1-based, so scrolling to 3 shows record index 2.
    ''' </summary>
    Private Sub HScroll1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        If Not m_bol_IsLoading Then
            lblCurrent.Text = "Current: " & Str(eventArgs.NewValue)


            refreshdata(eventArgs.NewValue - 1)
        End If

    End Sub

    Private Sub MSFlexGrid1_Click()

    End Sub


    Private Sub MSFlexGrid1_Scroll()

    End Sub

    ''' <summary>
    ''' Looks up the destination name in the target table and reports True when that target's size,
    ''' read with Val, is smaller than the source length; a size of "10" against a length of 12
    ''' gives True. Entry 0 and names that are not found leave the default False.
    ''' </summary>
    Private Function IsToLong(ByVal v_int_SourceLength As Integer, ByVal v_str_destination As String) As Boolean
        Dim DestLengin As Integer
        Dim DestType As Integer

        Dim lngOffset As Integer

        For lngOffset = 0 To UBound(m_arr_fields, 2)
            If m_arr_fields(0, lngOffset) = v_str_destination Then
                If lngOffset > 0 Then
                    If Val(m_arr_fields(1, lngOffset)) < v_int_SourceLength Then

                        IsToLong = True
                    Else
                        IsToLong = False

                    End If
                End If

                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Turns a numeric type code into the label shown to the user: 2 to 5 all map to Numeric, and
    ''' any code not listed returns an empty string.
    ''' </summary>
    Private Function g_TypeToChar(ByVal v_intType As Object) As String

        g_TypeToChar = ""
        Select Case v_intType

            Case 2 To 5
                '  Type Numeric
                g_TypeToChar = "Numeric"

            Case 6
                '  Type Currency
                g_TypeToChar = "Currency"

            Case 7
                '  Type Date
                g_TypeToChar = "Date"
            Case 8
                '  Type String
                g_TypeToChar = "String"

            Case 10
                '  Type unknown
                g_TypeToChar = "Unknown"
            Case 11
                '  Type boolean
                g_TypeToChar = "boolean"

            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Reports whether another grid row already has this target selected. The scan starts at the
    ''' second row, so the first row is never checked. The first matching row decides the result,
    ''' and a match on the current row counts as not used, letting a row keep its own choice.
    ''' </summary>
    Private Function IsUsedAlready(ByVal v_fieldstring As Object) As Boolean
        Dim lngOffset As Integer
        Dim RowData As DataGridViewRow = Nothing

        For lngOffset = 0 To MSFlexGrid1.Rows.Count - 2


            RowData = MSFlexGrid1.Rows(lngOffset + 1)

            If RowData.Cells(3).Value = v_fieldstring Then

                If lngOffset + 1 = MSFlexGrid1.CurrentRow.Index Then
                    IsUsedAlready = False
                Else
                    IsUsedAlready = True
                End If


                Exit Function


            End If

        Next

        IsUsedAlready = False

    End Function

    ''' <summary>
    ''' Writes one record into a grid column, one field per row: row i gets m_ArrFileData(record,
    ''' i). Column 1, the default, is the contents column, and column 0 is used to show names. An
    ''' offset past the last record leaves the grid unchanged.
    ''' </summary>
    Private Sub refreshdata(ByVal v_intOffset As Integer, Optional ByVal v_intCol As Integer = 1)
        Dim lngIndex As Integer
        Dim RowData As DataGridViewRow = Nothing

        For lngIndex = 0 To (MSFlexGrid1.Rows.Count - 1)
            If v_intOffset <= UBound(m_ArrFileData, 1) Then

                RowData = MSFlexGrid1.Rows(lngIndex)


                RowData.Cells(v_intCol).Value = m_ArrFileData(v_intOffset, lngIndex)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Matches the grid's Text against the target names and fills the current row's Size and Type
    ''' columns from that entry. Choosing entry 0 clears the target, size and type, empty text
    ''' clears only size and type, and a name not in the table changes nothing.
    ''' </summary>
    Private Sub RefreshGridItems()
        Dim lngIndex As Integer

        '   Try to find the target field in Array, and repopulate other information:
        If MSFlexGrid1.Text <> "" Then

            For lngIndex = 0 To UBound(m_arr_fields, 2)
                If m_arr_fields(0, lngIndex) = MSFlexGrid1.Text Then
                    ' END LOOP:

                    If lngIndex <> 0 Then
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(4).Value = m_arr_fields(1, lngIndex)
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(5).Value = m_arr_fields(3, lngIndex)

                    Else
                        MSFlexGrid1.Rows(MSFlexGrid1.CurrentRow.Index).Cells(3).Value = ""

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
    ''' Reads the file in two passes: the first counts lines whose field count equals the first
    ''' line's and collects the others for an error dialog, and the second parses the accepted lines
    ''' into m_ArrFileData. Each pass stops at end of file or at the first blank or whitespace-only
    ''' line.
    ''' </summary>
    Public Function OpenASCII() As Object

        '-- Local variables

        Dim v_ErrString As String = ""  '   Errors during Input
        Dim v_int_FF As Integer    '       Free File Number
        Dim v_chr_line As String    '  Character first line
        Dim v_int_counter As Integer
        Dim v_int_Fields As Integer     '   Field Count
        Dim v_arr_Data As Object     '   Array Data
        Dim v_lngIndex_Row As Long        '   Row Index
        Dim fromString As String = "" '   For Record Creation
        Dim v_bln_FirstLine As Boolean
        Dim v_frmerror As frmError

        Dim filestr As System.IO.StreamReader

        v_int_FF = FreeFile()

        v_lngIndex_Row = 0

        filestr = System.IO.File.OpenText(m_strTableName)
        Try

        v_chr_line = filestr.ReadLine()

        Do While Len(Trim(v_chr_line)) > 0
            If Not v_bln_FirstLine Then
                v_arr_Data = ParseToArray(v_chr_line)
                ' The first line fixes the expected field upper bound for every later line.
                v_int_Fields = UBound(v_arr_Data) '       DEBUG Code $ Bounds

                v_bln_FirstLine = True
                v_lngIndex_Row = v_lngIndex_Row + 1
            Else
                v_arr_Data = ParseToArray(v_chr_line)

                '       DEBUG Code
                If v_int_Fields <> UBound(v_arr_Data) Then
                    ' Mismatched lines are not counted, so they get no row in the data array and
                    ' are skipped again in the second pass.
                    v_ErrString = v_ErrString & v_chr_line & vbCr & " ************** " & vbCr
                Else

                    v_lngIndex_Row = v_lngIndex_Row + 1

                End If
            End If
            v_chr_line = filestr.ReadLine()
        Loop

        Finally
            filestr.Close()
        End Try

        If Len(v_ErrString) > 0 Then
            v_frmerror = New frmError
            v_ErrString = "THE FOLLOWING ROWS WILL NOT BE IMPORTED!  THE NUMBER OF FIELDS DO NOT MATCH!" & vbCr & vbCr & " ************** " & vbCr & v_ErrString
            v_frmerror.MyIcon = Me.Icon
            v_frmerror.Title = "Import Errors"
            v_frmerror.Errors = v_ErrString
            ' Shown modally before the data is loaded, so the user sees which lines are left out
            ' first.
            v_frmerror.ShowDialog()

            System.Windows.Forms.Application.DoEvents()

        End If

        ' The record bound equals the accepted line count, so the array has one more record slot
        ' than is filled; with 3 accepted lines, rows 0 to 2 are filled and row 3 stays empty.
        ReDim m_ArrFileData(v_lngIndex_Row, v_int_Fields)
        ReDim m_ArrSizeData(v_int_Fields)


        If Not myParent.prgImport.Visible Then myParent.prgImport.Visible = True

        ' Progress runs from 1 to count+1 and is set to the number of records stored so far.
        myParent.prgImport.Maximum = v_lngIndex_Row + 1
        myParent.prgImport.Minimum = 1


        v_lngIndex_Row = 0

        filestr = System.IO.File.OpenText(m_strTableName)
        Try

        v_chr_line = filestr.ReadLine()

        Do While Len(Trim(v_chr_line)) > 0

            v_arr_Data = ParseToArray(v_chr_line)

            ' The same field-count test as the first pass, so exactly the lines counted there are
            ' stored.
            If v_int_Fields = UBound(v_arr_Data) Then

                ' The row index advances only when every field was filled, so a partial parse is
                ' overwritten by the next line.
                If ParseToArray2(v_chr_line, m_ArrFileData, v_lngIndex_Row) Then
                    v_lngIndex_Row = v_lngIndex_Row + 1

                    myParent.prgImport.Value = v_lngIndex_Row
                End If
            End If
            v_chr_line = filestr.ReadLine()
        Loop

        Finally
            filestr.Close()
        End Try

        OpenASCII = m_ArrFileData

    End Function

    ''' <summary>
    ''' Splits a line into a zero-based array by running GetNextField over the line twice: once to
    ''' count fields and size the array, once to fill it. For "a,b,c" it counts 2 fields, so the
    ''' array holds "a" and "b"; a line with no separator gives an empty array with upper bound -1.
    ''' </summary>
    Function ParseToArray(ByVal v_chrLine As String) As Object
        '
        '   Input is a string with Delimiting Characters:

        '   Determine Array Size:
        Dim lngStartPos As Long
        Dim lngEndPos As Long
        Dim strNextField As String
        Dim arrResult As Object

        Dim lngOffset As Long
        Dim lngLength As Long


        lngOffset = 0

        lngStartPos = 0
        lngLength = 0

        strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)

        Do While lngStartPos > 0
            strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)

            lngOffset = lngOffset + 1

        Loop

        '   Size
        lngOffset = lngOffset - 1
        ReDim arrResult(lngOffset)

        lngStartPos = 0
        lngOffset = 0

        lngLength = 0

        ' START PROCESSING THE DATA:
        '   The First field starts at the beginning of the string
        strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)


        Do While lngStartPos <> 0


            arrResult(lngOffset) = strNextField

            strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)

            lngOffset = lngOffset + 1
        Loop

        ParseToArray = arrResult

    End Function

    ''' <summary>
    ''' Parses a line straight into row v_intOffset of r_arrdata, stopping at the array's field
    ''' bound, and keeps each field's longest length in m_ArrSizeData. Returns False unless the
    ''' number of fields written equals the size of the field dimension; with an upper bound of 1,
    ''' two written fields give True.
    ''' </summary>
    Function ParseToArray2(ByVal v_chrLine As String, ByRef r_arrdata As Object, ByVal v_intOffset As Integer) As Boolean

        '   Input is a string with Delimiting Characters:

        Dim lngStartPos As Long
        Dim lngEndPos As Long
        Dim strNextField As String

        Dim lngOffset As Long
        Dim lngLength As Long

        ParseToArray2 = True

        lngOffset = 0

        lngStartPos = 0
        lngLength = 0

        ' START PROCESSING THE DATA:
        '   The First field starts at the beginning of the string
        strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)


        Do While lngStartPos > 0 And lngOffset <= UBound(r_arrdata, 2)


            r_arrdata(v_intOffset, lngOffset) = strNextField

            strNextField = GetNextField(lngStartPos, v_chrLine, M_strFieldSeparator, M_strFieldDelimiter)

            '   Compare the lengths of records to find the longest one:

            If Not v_intOffset Then
                ' The size slots start as Nothing, which compares as 0 under late binding, so the
                ' first value always sets the length.
                If m_ArrSizeData(lngOffset) < Len(r_arrdata(v_intOffset, lngOffset)) Then
                    m_ArrSizeData(lngOffset) = Len(r_arrdata(v_intOffset, lngOffset))
                End If
            End If

            lngOffset = lngOffset + 1

        Loop


        If lngOffset - 1 <> UBound(r_arrdata, 2) Then
            ParseToArray2 = False
        End If

    End Function

    ''' <summary>
    ''' Gives callers the parsed records after the form is hidden; it holds nothing before OpenASCII
    ''' runs.
    ''' </summary>
    Public Function getArrayData() As Object
        getArrayData = m_ArrFileData
    End Function

    ''' <summary>
    ''' Opens the editor on any clicked cell so the target drop-down opens with one click; other
    ''' cells leave edit mode at once.
    ''' </summary>
    Private Sub MSFlexGrid1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles MSFlexGrid1.CellClick

        MSFlexGrid1.BeginEdit(True)
        If TypeOf MSFlexGrid1.EditingControl Is ComboBox Then
            Dim _ComboBox As ComboBox
            _ComboBox = MSFlexGrid1.EditingControl
            _ComboBox.DroppedDown = True
        Else
            MSFlexGrid1.EndEdit()
        End If
    End Sub

    Private Sub MSFlexGrid1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles MSFlexGrid1.EditingControlShowing


        If TypeOf e.Control Is ComboBox Then
            Dim comboBox As ComboBox = TryCast(e.Control, ComboBox)

            ' RemoveHandler with a new delegate still detaches the earlier one, because delegates
            ' to the same method on the same instance compare equal.
            If comboBox IsNot Nothing Then
                'Remove an existing event-handler, if present, to avoid 
                'adding multiple handlers when the editing control is reused.
                RemoveHandler comboBox.SelectedIndexChanged, New EventHandler(AddressOf ComboBox_SelectedIndexChanged)

                'Add the event handler. 
                AddHandler comboBox.SelectedIndexChanged, New EventHandler(AddressOf ComboBox_SelectedIndexChanged)

            End If
        End If
    End Sub

    ' This event handler is fired when the selected index changes. 
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The sender is the grid's combo editing control that EditingControlShowing attached this
        ' handler to.
        Dim LAcomboBox As ComboBox = CType(sender, ComboBox)

    End Sub

End Class
