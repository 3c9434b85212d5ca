Imports System.Collections.Specialized
Imports System.IO

''' <summary>
''' Typical use is to set SourceTable, which loads the data, and TargetType. Then call
''' startTextFile, call WriteTextFileLine for rows 0 to SourceCount - 1, and finish with
''' EndTextFile.
''' </summary>
Public Class Exporter
    Dim _fieldNamesFlag As Boolean
    Dim _oDataSet As DataSet
    Dim _sourceFieldCount As Integer
    Dim _sourceFieldLengthList As New ArrayList
    Dim _sourceFieldList As New ArrayList
    Dim _sourceTableField As String = "none"
    Dim _sourceTableList As New ListDictionary()
    Dim _targetNameField As String
    Dim _targetTypeField As String = "Text Fixed"
    Dim _writer As StreamWriter

    '---------------------------------------------------------------------------------------------
    ' Constructor for the class.  Set up a friendly list of sources
    '---------------------------------------------------------------------------------------------
    Public Sub New()
        _targetNameField = "none"
        _fieldNamesFlag = True

        _sourceTableList.Clear()
        ' Keys are display names and values are table names. A repeated display name would make
        ' Add throw.
        _sourceTableList.Add("Contacts -- Contents of the Master Contacts Table", "Results_Contacts")
        _sourceTableList.Add("Associates -- Contents of the Associate Records of the Master Contacts Table", "Results_ContactAssociates")
        _sourceTableList.Add("Activities -- Contents of the Activities Table", "Results_Activities")
        _sourceTableList.Add("Sales Opportunities -- Contents of the Sales Opportunities Table", "Results_Projects")
        _sourceTableList.Add("Quotations -- Contents of the Quotation Table", "Results_Quotes")
        _sourceTableList.Add("Sales Orders -- Contents of the Sales Orders Table", "Results_SalesOrders")
        ' This entry and "Results_Projects" differ only in letter case. BuildSQLString relies on
        ' that spelling to filter IsOpportunity to 'N' here and to 'Y' for the other.
        _sourceTableList.Add("Projects -- Contents of the Projects Table", "RESULTS_PROJECTS")
        _sourceTableList.Add("Invoices -- Contents of the Invoices Table", "Results_Orders")
        _sourceTableList.Add("Payments -- Contents of the Payments Table", "Results_Payments")
        _sourceTableList.Add("Expenses -- Contents of the Expenses Table", "Results_Expenses")
        _sourceTableList.Add("Products -- Contents of the Products Table", "Results_Products")
    End Sub

#Region "Properties"
    '-----------------------------------------------------------------------------------------------
    ' Read only -- return the in-memory dataset of the current source load 
    ' to the calling program 
    '-----------------------------------------------------------------------------------------------
    Public ReadOnly Property ExportDataSet() As DataSet
        Get
            Return _oDataSet
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------
    ' Allow programmatic changes to the handling of column names
    '-----------------------------------------------------------------------------------------------
    Property FieldNames() As Boolean
        Get
            Return _fieldNamesFlag
        End Get
        Set(ByVal Value As Boolean)
            _fieldNamesFlag = Value
        End Set
    End Property

    Public ReadOnly Property Formatlist As ArrayList
        Get
            Dim templist As New ArrayList
            templist.Add("Text -- Tab Delimited")
            templist.Add("Text -- Fixed Width")
            templist.Add("Text -- CSV (Comma Delimited)")
            Return templist
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------
    ' Controls that support a passthrough data source for lookup lists or list boxeses
    '-----------------------------------------------------------------------------------------------
    Public ReadOnly Property SourceCount() As Integer
        Get
            ' This is valid only after a source table has been loaded. Until then there is no
            ' dataset to count.
            Return _oDataSet.Tables(0).Rows.Count
        End Get
    End Property

    Public Property SourceFields() As ArrayList
        Get
            Return _sourceFieldList
        End Get
        Set(ByVal value As ArrayList)
            _sourceFieldList = value
        End Set
    End Property

    Public ReadOnly Property sourceList() As ArrayList
        Get
            Dim templist As New ArrayList
            For i As Integer = 0 To _sourceTableList.Count - 1
                ' Display names are returned in the order they were added in the constructor.
                templist.Add(_sourceTableList.Keys.Cast(Of Object)()(i))
            Next
            Return templist
        End Get
    End Property

    ' Table names are retrieved by passing the display name (not the table name)
    Public Property SourceTable() As String
        Get
            Return _sourceTableField
        End Get
        Set(ByVal Value As String)
            ' The value must be one of the display names from sourceList. The table name is looked
            ' up from it and the data is reloaded at once. A name that is not in the list gives
            ' Nothing from ListDictionary, so the ToString call throws.
            _sourceTableField = _sourceTableList(Value).ToString
            LoadSourceData()
        End Set
    End Property

    '--------------------------------------------------------------------------------------------
    ' Return the proper extension based either on the format selected or the name entered by the 
    ' user
    '--------------------------------------------------------------------------------------------
    Public ReadOnly Property TargetExtension() As String
        Get
            If TargetType = "Fixed" Then Return ".TXT"
            If TargetType = "Comma" Then Return ".CSV"
            If TargetType = "Tab" Then Return ".TSV"
            ' This also covers the initial value "Text Fixed", which matches none of the short
            ' type names.
            Return ".TXT"
        End Get
    End Property

    '---------------------------------------------------------------------------------------------
    ' Target Filters controls display formats for export file types.
    '---------------------------------------------------------------------------------------------
    Public ReadOnly Property TargetFilter() As String
        Get
            If TargetType = "Fixed" Then Return "Text -- Fixed Width|*.TXT"
            If TargetType = "Comma" Then Return "Excel -- CSV (Comma Delimited)|*.CSV"
            If TargetType = "Tab" Then Return "Text -- Tab Delimited|*.TSV"
            Return "Text -- Fixed Width|*.TXT"
        End Get
    End Property

    '----------------------------------------------------------------------------------------------
    ' Provide an export file name based on the date and the userid -- or a specific name provided 
    ' by the calling program
    '-----------------------------------------------------------------------------------------------
    Public Property TargetName() As String
        Get
            If _targetNameField = "none" Then
                ' The name is built only on the first read and then kept. Later changes to
                ' SourceTable or TargetType do not alter it unless the name is set back to "none".
                ' Its form is "Export", then yyyyMMdd, "_", the trimmed user id, "_", the table
                ' name and the extension.
                _targetNameField = "Export" & Now.ToString("yyyyMMdd") & "_" & Trim(Program.Security.ProperUserID) & "_" & SourceTable & TargetExtension
            End If
            Return _targetNameField
        End Get
        Set(ByVal Value As String)
            _targetNameField = Value
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------
    ' Allows the code to build the export file name based on the format selected 
    '----------------------------------------------------------------------------------------------------------------
    Public Property TargetType() As String
        Get
            Return _targetTypeField
        End Get
        Set(ByVal Value As String)
            ' This accepts the Formatlist strings and matches them by substring, with "Fixed"
            ' tested first. Any unmatched text falls back to "Fixed".
            If Value.Contains("Fixed") Then
                _targetTypeField = "Fixed"
            ElseIf Value.Contains("Comma") Then
                _targetTypeField = "Comma"
            ElseIf Value.Contains("Tab") Then
                _targetTypeField = "Tab"
            Else
                _targetTypeField = "Fixed"
            End If
        End Set
    End Property
#End Region

#Region "Functions"

    Public Sub EndTextFile()
        _writer.Close()
    End Sub

    '----------------------------------------------------------------------------------------------
    ' Method that loads the data to export into the dataset based on current table
    '----------------------------------------------------------------------------------------------
    Public Sub LoadSourceData()
        Dim strSQL As String = BuildSQLString()

        ' Before actually running the query, verify we have a selection
        If SourceTable = "none" Then Exit Sub

        _oDataSet = New DataSet
        ' Only the first table of this dataset is used from here on.
        Program.CommonDB.OpenDataSet(strSQL, _oDataSet, "ResultsData")

        ' Add code to align field name table -- base it on what we get in the 
        ' dataset not what the datadictionary provides (sometimes fields are 
        ' wrong, incompatble etc.)
        _sourceFieldList.Clear()
        _sourceFieldLengthList.Clear()
        Dim fieldwidth As Integer
        ' Names and widths are rebuilt from the loaded columns so both lists stay aligned by
        ' index. GetTextLine finds values by name and widths by index.
        For i As Integer = 0 To (_oDataSet.Tables(0).Columns.Count - 1)
            _sourceFieldList.Add(_oDataSet.Tables(0).Columns(i).ColumnName)
            _sourceFieldLengthList.Add(0)
        Next

        ' Loop thru all records to be sure we get the longest value, not just the 
        ' first record for widths.
        For y As Integer = 0 To (_oDataSet.Tables(0).Rows.Count - 1)
            For x As Integer = 0 To _sourceFieldLengthList.Count - 1
                fieldwidth = Len(_oDataSet.Tables(0).Rows(y).Item(x).ToString)
                If fieldwidth > CInt(_sourceFieldLengthList(x)) Then _sourceFieldLengthList(x) = fieldwidth
            Next
        Next
    End Sub

    '----------------------------------------------------------------------------------------------
    ' Open the target file and if flag is set to true add the headers
    '----------------------------------------------------------------------------------------------
    Public Sub startTextFile()
        ' The StreamWriter constructor overwrites any existing file, and a bare name resolves
        ' against the current directory. This must run before WriteTextFileLine, and EndTextFile
        ' must follow to flush and close the file.
        _writer = New StreamWriter(TargetName)
        If _fieldNamesFlag = True Then
            Dim templine As String = FirstRowHeads()
            _writer.WriteLine(templine)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    ' Write a line to a text file
    '----------------------------------------------------------------------------------------------
    Public Sub WriteTextFileLine(x As Integer)
        Try
            Dim templine As String = GetTextLine(x)

            ' Remove carraige returns
            templine = Replace(templine, vbCrLf, "//+//")
            templine = Replace(templine, vbLf, "//+//")
            templine = Replace(templine, vbCr, "//+//")
            _writer.WriteLine(templine)
        Catch e As Exception
            ' A failing row is reported and skipped. The caller's loop goes on with the next row.
            MessageBox.Show("Error occured on line " & x.ToString & "  while writing to the file." & e.ToString)
        End Try
    End Sub

#End Region

#Region "Private functions"

    '----------------------------------------------------------------------------------------------
    ' Build record(s) for column heads.  Remember we support fixed width, tab and CSV formats here
    ' so we need to get this right.
    '----------------------------------------------------------------------------------------------
    Private Function FirstRowHeads() As String
        Dim temp As String = ""
        Dim line As String = ""
        Dim tempsize As Integer

        For i As Integer = 0 To (_sourceFieldList.Count - 1)
            temp = _sourceFieldList(i)
            tempsize = _sourceFieldLengthList(i)
            If tempsize = 0 Then Continue For
            If TargetType = "Fixed" Then
                ' A heading longer than its column's data is cut to that width. For example, a
                ' 12-letter heading over values of at most 5 characters is written as its first 5
                ' letters.
                If Len(temp) > tempsize Then temp = Left(temp, tempsize)
                ' Each fixed column is followed by one space. Widths of 4 and 10 give a
                ' 16-character line.
                line += temp.PadRight(tempsize) & " "
            End If
            If TargetType = "Comma" Then
                line += temp & ""
                If _sourceFieldLengthList.Cast(Of Integer)().Skip(i + 1).Any(Function(n) n > 0) Then line += ","
            End If
            If TargetType = "Tab" Then
                line += temp & vbTab
            End If
        Next
        Return line
    End Function

    '----------------------------------------------------------------------------------------------
    ' Get the line of information to be written to the export file
    '----------------------------------------------------------------------------------------------
    Private Function GetTextLine(rowno As Integer) As String
        Dim temp As String = ""
        Dim line As String = ""
        Dim tempsize As Integer
        Dim temptable As String

        For i As Integer = 0 To (_sourceFieldList.Count - 1)
            temptable = _sourceFieldList(i).ToString
            temp = _oDataSet.Tables(0).Rows(rowno).Item(temptable).ToString
            tempsize = _sourceFieldLengthList(i)
            If tempsize = 0 Then Continue For
            If TargetType = "Fixed" Then
                line += temp.PadRight(tempsize) & " "
            End If
            If TargetType = "Comma" Then
                If temp.Contains(",") OrElse temp.Contains("""") Then temp = """" & temp.Replace("""", """""") & """"
                line += temp & ""
                If _sourceFieldLengthList.Cast(Of Integer)().Skip(i + 1).Any(Function(n) n > 0) Then line += ","
            End If
            If TargetType = "Tab" Then
                line += temp & vbTab
            End If
        Next
        Return line
    End Function

    '----------------------------------------------------------------------------------------------
    ' Add the selection fields from the list
    '----------------------------------------------------------------------------------------------
    Private Function SQLFieldList() As String
        Dim templine As String

        If _sourceFieldList.Count > 0 Then
            templine = ""
            For i As Integer = 0 To _sourceFieldList.Count - 1
                templine += _sourceFieldList(i).ToString
                If i < _sourceFieldList.Count - 1 Then templine += ", "
            Next
        Else
            templine = " * "
        End If
        Return templine
    End Function

    '-------------------------------------------------------------------------------------
    ' Function to make sure the SQL string matches along with additional parsing unique 
    ' to certain tables
    '-------------------------------------------------------------------------------------
    Private Function BuildSQLString() As String
        ' The query always selects every column. The field list is then taken from what the query
        ' returns.
        Dim templine As String = "select *  from " & SourceTable
        If SourceTable = "Results_Projects" Then templine += " where IsOpportunity = 'Y'"
        If SourceTable = "RESULTS_PROJECTS" Then templine += " where IsOpportunity = 'N'"
        Return templine
    End Function

#End Region
End Class
