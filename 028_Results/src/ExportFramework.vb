' Holds the settings for exporting a results table to a text file: a map from display captions to
' table names, chosen through SourceTable, and a target format reduced to Fixed, Comma or Tab.
' TargetExtension and TargetFilter both derive from TargetType. TargetName caches its first
' computed value, so SourceTable and TargetType should be set before TargetName is first read.
' SourceCount and EndTextFile need the data set and writer fields to be in place before they are
' called.
Imports System.Collections
Imports System.Collections.Specialized
Imports System.Data
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ExportFramework
    Private _writer As StreamWriter
    Private _fieldNamesFlag As Boolean
    Private _oDataSet As DataSet
    Private _sourceFieldCount As Integer
    Private _sourceFieldLengthList As ArrayList = New ArrayList
    Private _sourceFieldList As ArrayList = New ArrayList
    ''' <summary>
    ''' Stays "none" until SourceTable is assigned a known caption.
    ''' </summary>
    Private _sourceTableField As String = "none"
    Private _sourceTableList As New ListDictionary
    Private UltraGridExcelExporter1 As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    ''' <summary>
    ''' This initial value is none of the normalized values, but TargetExtension and TargetFilter
    ''' fall to their last branch and still give the fixed-width results.
    ''' </summary>
    Private _targetTypeField As String = "Text Fixed"
    ''' <summary>
    ''' "none" marks that no name has been computed or assigned yet, and TargetName replaces it on
    ''' first read.
    ''' </summary>
    Private _targetNameField As String = "none"

    Sub New()
        _fieldNamesFlag = True
        _sourceTableList.Clear()
        ' Keys are the captions listed by sourceList and values are table names; two captions map
        ' to Results_Projects, while each key stays distinct, as ListDictionary.Add requires.
        _sourceTableList.Add("Contacts -- Contents of the Master Contacts Table", "Results_Contacts")
        _sourceTableList.Add("Associates -- Contents of the Associate Records of the Master Contacts Table", "Results_ContactAssociates")
        _sourceTableList.Add("Activities -- Contents of the Activities Table", "Results_Activities")
        _sourceTableList.Add("Sales Opportunities -- Contents of the Sales Opportunities Table", "Results_Projects")
        _sourceTableList.Add("Quotations -- Contents of the Quotation Table", "Results_Quotes")
        _sourceTableList.Add("Sales Orders -- Contents of the Sales Orders Table", "Results_SalesOrders")
        _sourceTableList.Add("Projects -- Contents of the Projects Table", "Results_Projects")
        _sourceTableList.Add("Invoices -- Contents of the Invoices Table", "Results_Orders")
        _sourceTableList.Add("Payments -- Contents of the Payments Table", "Results_Payments")
        _sourceTableList.Add("Expenses -- Contents of the Expenses Table", "Results_Expenses")
        _sourceTableList.Add("Products -- Contents of the Products Table", "Results_Products")
    End Sub

    Public Property FieldNames() As Boolean
        Get
            Return _fieldNamesFlag
        End Get
        Set(value As Boolean)
            _fieldNamesFlag = value
        End Set
    End Property

    Public ReadOnly Property Formatlist() As ArrayList
        Get
            Dim tempList As New ArrayList
            tempList.Add("Text -- Tab Delimited")
            tempList.Add("Text -- Fixed Width")
            tempList.Add("Text -- CSV (Comma Delimited)")
            Return tempList
        End Get
    End Property

    Public ReadOnly Property SourceCount() As Integer
        Get
            ' Counts rows of the first table only, so the data set must hold at least one table.
            Return _oDataSet.Tables(0).Rows.Count
        End Get
    End Property

    Public Property SourceFields() As ArrayList
        Get
            Return _sourceFieldList
        End Get
        Set(value As ArrayList)
            _sourceFieldList = value
        End Set
    End Property

    Public ReadOnly Property sourceList() As ArrayList
        Get
            'TransferList
            Dim tempList As New ArrayList
            ' ListDictionary keeps insertion order, so captions come back in the order the
            ' constructor added them.
            For Each key As Object In _sourceTableList.Keys
                tempList.Add(key)
            Next
            Return tempList
        End Get
    End Property

    Public Property SourceTable() As String
        Get
            Return _sourceTableField
        End Get
        Set(value As String)
            ' The value must be a caption key: an unknown caption gives Nothing from the lookup,
            ' and ToString on it throws.
            _sourceTableField = _sourceTableList(value).ToString
        End Set
    End Property

    Public ReadOnly Property TargetExtension() As String
        Get
            ' For example, TargetType "Comma" gives ".CSV", while any other value, including the
            ' initial "Text Fixed", gives ".TXT".
            If TargetType = "Fixed" Then
                Return ".TXT"
            ElseIf TargetType = "Comma" Then
                Return ".CSV"
            ElseIf TargetType = "Tab" Then
                Return ".TSV"
            Else
                Return ".TXT"
            End If
        End Get
    End Property

    Public ReadOnly Property TargetFilter() As String
        Get
            If TargetType = "Fixed" Then
                Return "Text -- Fixed Width|*.TXT"
            ElseIf TargetType = "Comma" Then
                Return "Excel -- CSV (Comma Delimited)|*.CSV"
            ElseIf TargetType = "Tab" Then
                Return "Text -- Tab Delimited|*.TSV"
            Else
                Return "Text -- Fixed Width|*.TXT"
            End If
        End Get
    End Property

    Public Property TargetName() As String
        Get
            ' Builds "Export", then the date as yyyyMMdd, the trimmed user ID, the table name and
            ' the extension, so Results_Quotes with Comma ends "_Results_Quotes.CSV"; later type
            ' or table changes do not alter it.
            If _targetNameField = "none" Then
                _targetNameField = "Export" & CStr(Now.ToString("yyyyMMdd")) _
                    & "_" _
                    & Trim(Program.Security.ProperUserID) _
                    & "_" & SourceTable & TargetExtension
            End If
            Return _targetNameField
        End Get
        Set(value As String)
            _targetNameField = value
        End Set
    End Property

    Public Property TargetType() As String
        Get
            Return _targetTypeField
        End Get
        Set(value As String)
            ' Case-sensitive checks in this order map the Formatlist captions: "Text -- CSV (Comma
            ' Delimited)" becomes Comma, and any unmatched text becomes Fixed.
            If value.Contains("Fixed") Then
                _targetTypeField = "Fixed"
            ElseIf value.Contains("Comma") Then
                _targetTypeField = "Comma"
            ElseIf value.Contains("Tab") Then
                _targetTypeField = "Tab"
            Else
                _targetTypeField = "Fixed"
            End If
        End Set
    End Property

    Public Sub EndTextFile()
        _writer.Close()
    End Sub

    Public Sub retrieveDataTable(ByVal datatable As String)
        ' DeserializeObject returns a JObject for JSON object text; for other top-level values,
        ' such as an array, DirectCast throws InvalidCastException.
        Dim foo As JObject = DirectCast(JsonConvert.DeserializeObject(datatable), JObject)
    End Sub

End Class
