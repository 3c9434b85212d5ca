' Lists the graph definitions stored in Lookup_GraphCombos for one data center and fills the title
' and axis labels from the chosen definition. It then runs a grouped SQL query limited to the
' caller's IDs, writes the rows into a new Excel workbook and charts them there. A second path
' imports a bid workbook: the user picks a file, line items are read from the Customer_Sheet block
' between two bold heading rows, the items are added to a quote as detail lines, and a merge
' record logs the file. Callers set DataCenter before the form loads, and TableName, FieldName,
' FieldNameIsCharacter and IDs before graphing. _noEvents mutes the combo handlers while Load
' fills the lists, and _lastPicked stops the same title from reloading its defaults.
Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Friend Class GraphForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read in GraphForm_Load to choose which graph titles are listed, so it must be set before the
    ''' form is shown.
    ''' </summary>
    Public DataCenter As String

    ''' <summary>
    ''' Column compared against IDs in the WHERE clause of DisplayGraph, qualified with TableName.
    ''' </summary>
    Private _fieldName As String = ""
    Public Property FieldName() As String
        Get
            Return _fieldName
        End Get
        Set(ByVal Value As String)
            _fieldName = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, each ID goes through ApostropheConvert and is wrapped in single quotes; when
    ''' False, IDs are inserted bare as numeric literals.
    ''' </summary>
    Private _fieldNameIsCharacter As Boolean = False
    Public Property FieldNameIsCharacter() As Boolean
        Get
            Return _fieldNameIsCharacter
        End Get
        Set(ByVal Value As Boolean)
            _fieldNameIsCharacter = Value
        End Set
    End Property

    ''' <summary>
    ''' Key values that limit the graphed rows; DisplayGraph calls UBound on it, so it must be
    ''' assigned before Graph It is pressed.
    ''' </summary>
    Private _ids As String()
    Public Property IDs() As String()
        Get
            Return _ids
        End Get
        Set(ByVal Value As String())
            _ids = Value
        End Set
    End Property

    ''' <summary>
    ''' Title whose defaults were last loaded; the change, click and leave handlers compare against
    ''' it, so one selection reaching several of them reloads only once.
    ''' </summary>
    Private _lastPicked As String
    ''' <summary>
    ''' True while Load clears and refills the combo boxes, so those changes do not call
    ''' ShowGraphDefaults.
    ''' </summary>
    Private _noEvents As Boolean

    ''' <summary>
    ''' Used both as the FROM table and as the qualifier of FieldName in the graph query.
    ''' </summary>
    Private _tableName As String = ""
    Public Property TableName() As String
        Get
            Return _tableName
        End Get
        Set(ByVal Value As String)
            _tableName = Value
        End Set
    End Property
    '=========================================================================
    'THIS IS FOR CHANGES TO THE GRAPH TO GRAPH TN BID
    '=========================================================================
	Public Structure TNBidLineStruct
		Dim SKU As String
		Dim Descr As String
		Dim Units As String
		Dim Qty As Double
		Dim TotalPrice As Double
        Dim Heading As String
    End Structure


	''' <summary>
	''' An empty or unchanged title is ignored, so only a real new choice refreshes the defaults.
	''' </summary>
	Private Sub cboGraphName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGraphName.SelectedValueChanged
		If Not _noEvents Then
			If cboGraphName.Text <> _lastPicked And cboGraphName.Text <> "" Then
				_lastPicked = cboGraphName.Text
				ShowGraphDefaults()
			End If
		End If
	End Sub


	Private Sub cboGraphName_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGraphName.Click
		If Not _noEvents Then
			If cboGraphName.Text <> _lastPicked And cboGraphName.Text <> "" Then
				_lastPicked = cboGraphName.Text
				ShowGraphDefaults()
			End If
		End If
    End Sub


	''' <summary>
	''' Same check as the change handler; it also catches text left in the box when focus moves
	''' away.
	''' </summary>
	Private Sub cboGraphName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGraphName.Leave
		If Not _noEvents Then
			If cboGraphName.Text <> _lastPicked And cboGraphName.Text <> "" Then
				_lastPicked = cboGraphName.Text
				ShowGraphDefaults()
			End If
		End If
    End Sub


	Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub


	''' <summary>
	''' Field names and the aggregate come from the lookup row, while the title and labels come from
	''' the text boxes the user may have edited; the form closes only after DisplayGraph returns.
	''' </summary>
	Private Sub cmdGraphIt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraphIt.Click
        Dim xFld As String = ""
        Dim xDescr As String = ""
        Dim yFld As String = ""
        Dim yDescr As String = ""
        Dim sFld As String = ""
        Dim sDescr As String = ""
        Dim titl As String = ""
        Dim calc As String = ""
        ' The field names are not kept on the form after ShowGraphDefaults, so the lookup is run
        ' again here.
        GetGraphFields(cboGraphName.Text, xFld, xDescr, yFld, yDescr, sFld, sDescr, calc)
        titl = txtTitle.Text
        xDescr = txtXAxisLbl.Text
        yDescr = txtYAxisLbl.Text
        sDescr = txtSeriesName.Text

		' The series label is not required, because its box is shown only for definitions that
		' have a series.
		If titl <> "" AndAlso xDescr <> "" AndAlso yDescr <> "" Then
            DisplayGraph(titl, xFld, xDescr, yFld, yDescr, sFld, sDescr, calc)
			Me.Close()
		Else
			MsgBox("Please enter data for all fields.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Missing Data")
		End If
	End Sub


	Private Sub cmdHelp_Click() Handles MyBase.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub


    ''' <summary>
    ''' Turns a 1-based column number into Excel letters, base 26 with no zero digit. For example,
    ''' 28 gives (27 Mod 26)=1, which is "B"; since 28&gt;26, it recurses on 27\26=1, which gives
    ''' "A", for "AB". 26 gives "Z" and does not recurse.
    ''' </summary>
    Private Function ConvertNumberToLetter(ByVal column As Integer) As String
        Dim Tmp As String = Chr((column - 1) Mod 26 + Asc("A"))

        If (column > 26) Then
            Tmp = ConvertNumberToLetter(((column - 1) \ 26)) + Tmp
        End If


        Return Tmp
    End Function


    ''' <summary>
    ''' Builds SELECT x, calc(y)[, series] FROM TableName WHERE TableName.FieldName IN (ids) GROUP
    ''' BY x[, series] ORDER BY x. For example, x=Region, calc=SUM, y=Amount gives "SELECT Region,
    ''' SUM(Amount) ... GROUP BY Region ORDER BY Region".
    ''' </summary>
    Private Sub DisplayGraph(ByVal graphTitle As String, ByVal xField As String, ByVal xDescr As String, ByVal yField As String, ByVal yDescr As String, ByVal seriesField As String, ByVal seriesDescr As String, ByVal calc As String)
        Dim q_Sql As String
        Dim q_Sql1 As String = ""
        Dim i_X_Sql As String = ""
        Dim r_Sql As Object = ""
        Dim oXLApp As Excel.Application
        Dim x As Integer
        Dim y As Integer
        Dim sRange As String = ""
        Dim sSelection As String = ""
        Dim intDDC As Integer

        'If series field is not empty, get VALUES by X grouped by series
        sSelection = xField & ", " & calc & "(" & yField & ") "
        If seriesField <> "" Then
            sSelection = sSelection & ", " & seriesField
        End If
        Dim whereIds As String = ""
        Dim idsList As String = ""
        Dim idsItem As String
        ' Only the first item has no leading comma: IDs {"5","7"} give "5,7", or "'5','7'" when
        ' FieldNameIsCharacter is True.
        For intDDC = 0 To UBound(IDs)
            If FieldNameIsCharacter Then
                idsItem = SWUtilities.ApostropheConvert(IDs(intDDC))
                idsList = idsList & String.Format("{0}'{1}'", IIf(intDDC = 0, "", ","), idsItem)
            Else
                idsList = idsList & String.Format("{0}{1}", IIf(intDDC = 0, "", ","), IDs(intDDC))
            End If

        Next
        whereIds = String.Format("({0}.{1} IN ({2}))", TableName, FieldName, idsList)

        q_Sql1 = xField
        If seriesField <> "" Then
            q_Sql1 = q_Sql1 & ", " & seriesField
        End If
        i_X_Sql = xField
        ' The column order is X, aggregate, then series; the sheet filling below and
        ' MakeSeriesData read the result by these indexes 0, 1 and 2.
        q_Sql = String.Format("SELECT {0} FROM {1} WHERE {2} GROUP BY {3} ORDER BY {4}", sSelection, TableName, whereIds, q_Sql1, i_X_Sql)

        ' r_Sql comes back as a two-dimensional array indexed (row, column).
        If Program.CommonDB.OpenSQL(q_Sql, r_Sql, Nothing, False) Then
            'See if a valid array was passed back and populate Arrys if so
            If Not r_Sql Is Nothing Then
                ' A fresh Excel instance is kept hidden with alerts off while Sheet1 of the new
                ' workbook is filled.
                oXLApp = New Excel.Application
                Try
                    oXLApp.Workbooks.Add()
                    oXLApp.Visible = False
                    oXLApp.DisplayAlerts = False
                    'Get data into a table with one X value have multiple Y values for multiple series
                    'Y values with non-existent (X,Y) pair are populated with 0 (zero)
                    If seriesField = "" Then
                        'No series, get VALUES per X
                        For x = 0 To UBound(r_Sql)
                            ' Without a series, each result row becomes one sheet row: X in column
                            ' A and the aggregate in column B, with no header row.
                            oXLApp.Cells(x + 1, 1) = r_Sql(x, 0)
                            oXLApp.Cells(x + 1, 2) = r_Sql(x, 1)
                        Next x
                    Else
                        'Series data
                        MakeSeriesData(oXLApp, r_Sql)
                    End If
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    'Let's try to put the searching for the last cell into a range, to see if
                    'this clean up the problem with crashing out of excel!
                    oXLApp.Cells(1, 1).Select()
                    ' The last used cell gives the data's row and column bounds. For example, a
                    ' last cell at row 12, column 4 gives sRange "A1:D12".
                    oXLApp.Selection.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Select()
                    x = oXLApp.ActiveCell.Row
                    y = oXLApp.ActiveCell.Column
                    ' Str puts a leading space before positive numbers, and Trim removes it before
                    ' the row is appended.
                    sRange = "A1:" & ConvertNumberToLetter(y) & Trim(Str(x))
                    oXLApp.Cells(1, 1).Select()


                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    'Autosize the columns
                    oXLApp.Columns("A:" & ConvertNumberToLetter(y)).Select()
                    oXLApp.Selection.Columns.AutoFit()
                    'Select the first cell
                    oXLApp.Cells(1, 1).Select()


                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    'plot the data
                    oXLApp.Charts.Add()
                    ' Only the three styles that Load puts in the combo box are mapped to chart
                    ' types.
                    If cboGraphStyle.Text = "Bar" Then
                        oXLApp.ActiveChart.ChartType = Excel.XlChartType.xlColumnClustered
                    ElseIf cboGraphStyle.Text = "Line" Then
                        oXLApp.ActiveChart.ChartType = Excel.XlChartType.xlLineMarkers
                    ElseIf cboGraphStyle.Text = "Pie" Then
                        oXLApp.ActiveChart.ChartType = Excel.XlChartType.xlPie
                    Else
                        MsgBox("Unknown graph style: " & cboGraphStyle.Text)
                        Exit Sub
                    End If

                    'Put the chart's data on a new sheet
                    If seriesField = "" Then
                        'Graph a single series
                        intDDC = 2
                    Else
                        ' PlotBy 2 is xlColumns, where each column is a series (the single value
                        ' column); 1 is xlRows, because MakeSeriesData puts one series per row.
                        intDDC = 1
                    End If
                    ' The chart reads from Sheet1 of the workbook created above and is then moved
                    ' to a sheet of its own.
                    oXLApp.ActiveChart.SetSourceData(Source:=oXLApp.Sheets("Sheet1").Range(sRange), PlotBy:=intDDC)
                    oXLApp.ActiveChart.Location(Microsoft.Office.Interop.Excel.XlChartLocation.xlLocationAsNewSheet)
                    ' A legend appears for pie slices or when several series are plotted.
                    oXLApp.ActiveChart.HasLegend = (cboGraphStyle.Text = "Pie" Or seriesField <> "")
                    oXLApp.ActiveChart.HasTitle = True
                    oXLApp.ActiveChart.ChartTitle.Text = graphTitle
                    ' Pie charts have no axes, so axis titles are set only for bar and line
                    ' charts.
                    If cboGraphStyle.Text <> "Pie" Then
                        oXLApp.ActiveChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
                        oXLApp.ActiveChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = xDescr
                        oXLApp.ActiveChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
                        oXLApp.ActiveChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = yDescr
                    End If
                    ' The instance is handed to the user, and UserControl keeps Excel open once
                    ' this code's references go away.
                    oXLApp.Visible = True
                    oXLApp.UserControl = True
                Catch ex As Exception
                Finally
                End Try
            End If
        End If
	End Sub


    ''' <summary>
    ''' Reads the definition row for a title, with single quotes doubled. If the query fails, the
    ''' ByRef outputs keep the caller's values (empty strings in both callers). Only the series
    ''' columns pass through QBIGlobals.NullB.
    ''' </summary>
    Private Sub GetGraphFields(ByVal graphTitle As String, ByRef xField As String, ByRef xDescr As String, ByRef yField As String, ByRef yDescr As String, ByRef seriesField As String, ByRef seriesDescr As String, ByRef calc As String)
        Dim q_Sql As String = ""
        Dim r_As As CommonDBLayer.Arrayset = Nothing

        q_Sql = "SELECT * FROM Lookup_GraphCombos WHERE Title = '" & Replace(graphTitle, "'", "''") & "'"

        If Program.CommonDB.OpenArraySet(q_Sql, r_As) Then
            xDescr = r_As.Fields("XAxisName").Value
            xField = r_As.Fields("XAxisField").Value
            yDescr = r_As.Fields("YAxisName").Value
            yField = r_As.Fields("YAxisField").Value
            seriesDescr = QBIGlobals.NullB(r_As.Fields("SeriesName").Value)
            seriesField = QBIGlobals.NullB(r_As.Fields("SeriesField").Value)
            calc = r_As.Fields("Calculation").Value
        End If
    End Sub


    'This function 'normalizes' the series records into an X by Y table
    Private Function GetPosition(ByRef where As String, ByVal what As String) As Integer
        Dim I As Integer
        Dim SvI As Integer
        ' The delimiters on both sides keep "East" from matching inside "Eastern".
        I = InStr(where, "|" & what & "^")
        If I = 0 Then
            ' The last "^" belongs to the newest entry, which holds the highest position, so
            ' adding 1 gives the next one. For example, "|East^2|" makes "West" 3 and returns -3.
            I = InStrRev(where, "^")
            If I = 0 Then
                SvI = 2
                where = "|"
            Else
                SvI = Val(Mid(where, I + 1)) + 1
            End If
            where = where & what & "^" & Trim(Str(SvI)) & "|"
            GetPosition = -SvI
        Else
            ' Searches on from the match for its own "^"; Val stops at the following "|", so
            ' "East" in "|East^2|West^3|" gives 2.
            I = InStr(I, where, "^")
            GetPosition = Val(Mid(where, I + 1))
        End If
    End Function


    ''' <summary>
    ''' F1 opens the same help as the title-bar help button.
    ''' </summary>
    Private Sub GraphForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If
    End Sub


	''' <summary>
	''' Fills the title list for DataCenter and the three styles, then hides frmMain and cmdGraphIt
	''' until ShowGraphDefaults reveals them after a title is chosen.
	''' </summary>
	Private Sub GraphForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim q_Sql As String = ""
		Dim rS As CommonDBLayer.Arrayset = Nothing

		_noEvents = True
		Me.CenterToScreen()

		' Single quotes in DataCenter are doubled so they stay inside the SQL literal.
		q_Sql = String.Format("SELECT Title FROM Lookup_GraphCombos Where DataCenter = '{0}' ORDER BY Title", Replace(DataCenter, "'", "''"))
		cboGraphName.Items.Clear()
		If Program.CommonDB.OpenArraySet(q_Sql, rS) Then
			If Not rS.IsEmptySet Then
				Do While Not rS.EOF
					cboGraphName.Items.Add(rS.Fields("Title").Value)
					rS.MoveNext()
				Loop
			End If
		End If
		cboGraphStyle.Items.Clear()
		cboGraphStyle.Items.Add("Bar")
		cboGraphStyle.Items.Add("Line")
		cboGraphStyle.Items.Add("Pie")
		frmMain.Visible = False
		cmdGraphIt.Visible = False
		_noEvents = False
	End Sub


	''' <summary>
	''' Pivots (X, value, series) rows into a grid: X values run across row 1 from column B, series
	''' names run down column A from row 2, and each value sits where its series and X meet. For
	''' example, (Jan,10,East), (Jan,5,West) and (Feb,7,East) give B1=Jan, A2=East, B2=10, A3=West,
	''' B3=5, C1=Feb, C2=7; C3 and A1 stay blank.
	''' </summary>
	Private Sub MakeSeriesData(ByRef oXLApp As Excel.Application, ByRef r_Arry As Object)
		Dim wstr As String
		Dim wstr_ As String
		Dim I As Integer
		Dim x_val As String
		Dim y_val As String
		Dim z_val As String
		Dim xPos As Integer
		Dim yPos As Integer
		Dim UpperBoundOfrrr As Integer

		'Convert the passed in array of (x,z) pairs to an (x,y) table array containing 0 (zero)
		'for any cell not populated from the passed in array

		wstr = "" 'X values
		' wstr maps X values to columns and wstr_ maps series values to rows; both start empty, so
		' the first entry in each gets position 2.
		wstr_ = "" 'Y values

		UpperBoundOfrrr = UBound(r_Arry)
		For I = 0 To UpperBoundOfrrr
			x_val = r_Arry(I, 0)
			z_val = r_Arry(I, 1)
			y_val = r_Arry(I, 2)

			yPos = GetPosition(wstr, x_val)
			' A negative position marks the first sighting, so each header cell is written only
			' once.
			If yPos < 0 Then
				yPos = -yPos
				oXLApp.Cells(1, yPos) = x_val
			End If

			xPos = GetPosition(wstr_, y_val)
			If xPos < 0 Then
				xPos = -xPos
				oXLApp.Cells(xPos, 1) = y_val
			End If
			oXLApp.Cells(xPos, yPos) = z_val
		Next I
	End Sub


	''' <summary>
	''' Releases a COM reference and ignores any error; setting o to Nothing clears only this ByVal
	''' copy, not the caller's variable.
	''' </summary>
	Private Sub NAR(ByVal o As Object)
		Try
			System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
		Catch ex As Exception

		Finally
			o = Nothing
		End Try
    End Sub


    ''' <summary>
    ''' The title box starts as the chosen title, and the series label and box show only when the
    ''' definition names a series.
    ''' </summary>
    Private Sub ShowGraphDefaults()
        Dim xFld As String = ""
        Dim xDescr As String = ""
        Dim yFld As String = ""
        Dim yDescr As String = ""
        Dim sFld As String = ""
        Dim sDescr As String = ""
        Dim calc As String = ""
        GetGraphFields(cboGraphName.Text, xFld, xDescr, yFld, yDescr, sFld, sDescr, calc)
        txtTitle.Text = cboGraphName.Text
        txtXAxisLbl.Text = xDescr
        txtYAxisLbl.Text = yDescr
        lblSeriesName.Visible = (sDescr <> "")
        txtSeriesName.Visible = (sDescr <> "")
        txtSeriesName.Text = sDescr
        frmMain.Visible = True
        cmdGraphIt.Visible = True
	End Sub


    ''' <summary>
    ''' Picks a file, reads it, writes the quote lines, then logs the file, in that order. The
    ''' result stays False on Cancel or when the read fails. v_intQuoteID is converted to Integer
    ''' implicitly when passed on, which Option Strict Off allows.
    ''' </summary>
    Function TNBidFileImport(ByVal v_intQuoteID As String, ByRef frmA As SWMainForm) As Boolean
		' Description: Purpose        - Import price list file

        Dim l_strExcelFileName As String
        Dim l_strLineItems() As TNBidLineStruct = Nothing
        l_strExcelFileName = TNBidGetFileName()
        If l_strExcelFileName <> "" Then
            If TNBidFileRead(l_strExcelFileName, l_strLineItems) = True Then
                ' frmA may be Nothing; the cursor changes happen only when a form is given.
                If frmA IsNot Nothing Then
                    QBIDAO.HourGlassCursor(frmA)
                    QBIMain.MyDoEvents()
                End If
                TNBidFileOutput(v_intQuoteID, l_strLineItems)
                TNBidCreateDocumentRecord(v_intQuoteID, l_strExcelFileName)
                TNBidFileImport = True
                If frmA IsNot Nothing Then
                    QBIDAO.NormalCursor(frmA)
                End If
            Else
                MsgBox("Excel file read returned False")
            End If
        End If
    End Function


    'TNBID
    Public Sub TNBidFileOutput(ByVal v_intQuoteID As Integer, ByVal l_strLineItems() As TNBidLineStruct)
		' Writes each entry as a quote detail line until the first entry whose SKU is empty or
		' Nothing, which the unused trailing slots of the read array are. The unit price is
		' TotalPrice/Qty rounded to 4 places (100/3 gives 33.3333) and is 0 when Qty is 0, which
		' covers the NOTE entry.
		Dim l_strLineItem As TNBidLineStruct
        Dim l_dblUnitPrice As Double
        For Each l_strLineItem In l_strLineItems
            If l_strLineItem.SKU > "" Then
                If l_strLineItem.Qty <> 0 Then
                    l_dblUnitPrice = SWUtilities.Round(l_strLineItem.TotalPrice / l_strLineItem.Qty, 4)
                Else
                    l_dblUnitPrice = 0
                End If
                SWResults.AddDetailLineItemToQuote(l_strLineItem.SKU, v_intQuoteID, l_strLineItem.Qty, "Quote", 0, l_strLineItem.Descr, l_dblUnitPrice, l_strLineItem.Units, 0)
            Else
                Exit Sub
            End If
        Next
    End Sub


	'TNBID #005
    Public Function TNBidGetFileName() As String
		' Opens the dialog in the data directory with an .xls* filter; Cancel returns "", which
		' TNBidFileImport treats as no import.
		Dim l_strFileName As String
		l_strFileName = ""
        With dlgImportOpen
            .InitialDirectory = Program.Sys.Configuration.DataDirectory
            .Filter = "Excel -- Any format|*.XLS*"
			.FileName = ""
			.FilterIndex = 1
			If .ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
				l_strFileName = dlgImportOpen.FileName
			End If
		End With
		TNBidGetFileName = l_strFileName
	End Function


	'TNBID #000 #100 #005 #020 #010 #030
    Public Function TNBidFileRead(ByVal v_strExcelFileName As String, ByRef r_strLineItems() As TNBidLineStruct) As Boolean
		'Description: Purpose        - Open Excel book
		'             Assumptions    - First sheet is 'Customer_Sheet' with bid positioning
		'             Pre-conditions - The Excel book has a profile worksheet

        ReDim r_strLineItems(300)

        ' The array starts with indexes 0 to 300 and grows as line items are added, always leaving
        ' one slot for the notes entry.
        Dim wsCust As Excel.Worksheet

        ' The start row is the first row from row 1 whose column A is bold at size 12; the end row
        ' is the first bold size-8 row from there on. Rows in between are items or headings, with
        ' the end row excluded.
        Dim l_intStartRow As Integer
        Dim l_intEndRow As Integer
        Dim l_intNotesEndRow As Integer
		Dim l_strExcel As String
        Dim l_intRow As Integer

        Dim l_intAddLineItemRetVal As Integer = 0
        Dim l_strPrevPage As String = ""

400:
        Dim l_intDescrLen As Integer
        Dim l_intCatLen As Integer
        Dim l_intUnitsLen As Integer

        ' Rows 1 to 3 of column 1 name the Results_QuotesDetail columns; GetFieldLengths fills
        ' column 2, which is read back as the widths used to cut the text to fit.
        Dim l_strDBFields(4, 4) As String

        l_strDBFields(1, 1) = "ProductCode"
        l_strDBFields(2, 1) = "Description"
        l_strDBFields(3, 1) = "UnitOfMeasure"
        QBIDAO.GetFieldLengths("Results_QuotesDetail", l_strDBFields, 3)

        l_intCatLen = l_strDBFields(1, 2)
        l_intDescrLen = l_strDBFields(2, 2)
        l_intUnitsLen = l_strDBFields(3, 2)

1000:
        ' The numeric labels feed Err.Erl in the Err_02 message to show which stage failed, and
        ' Resume Next there lets reading continue after a reported error.
        On Error GoTo Err_02

		TNBidFileRead = False
		' Late-bound Excel instance; the third argument opens the workbook read-only.
		Dim l_xlApp = New Excel.Application

		'=============
		'Open the workbook
		l_xlApp.Workbooks.Open(v_strExcelFileName, , True)

		'=============
		' Make the application visible to the user and set display alerts off
		l_xlApp.Visible = True
		l_xlApp.DisplayAlerts = False

		'==============
        'Customer Format Worksheet
2000:
        ' Only the sheet lookup goes to Err_01, which reports the missing sheet and returns False.
        On Error GoTo Err_01 'Worksheet is NOT present
        wsCust = l_xlApp.Workbooks.Item(1).Sheets("Customer_Sheet")
        On Error GoTo Err_02

		' TNBidFindFirstRow returns 0 when nothing matches, so both Ifs are skipped and the result
		' stays False.
		l_intStartRow = TNBidFindFirstRow(wsCust, 1, True, 12)
3000:
        If l_intStartRow > 0 Then
			l_intEndRow = TNBidFindFirstRow(wsCust, l_intStartRow, True, 8)
            If l_intEndRow > 0 Then
                For l_intRow = l_intStartRow To l_intEndRow - 1
                    ' Rows with an empty column A are skipped; a non-bold row is an item and a
                    ' bold row is a heading kept for the items that follow.
                    If Len(wsCust.Cells(l_intRow, 1).Text) > 0 Then
                        If wsCust.Cells(l_intRow, 1).font.bold = False Then
                            'line item
4000:
                            ' When the count reaches the upper bound, the array grows to count+1,
                            ' so a free slot always remains at index count for the note.
                            If l_intAddLineItemRetVal >= UBound(r_strLineItems) Then
                                ReDim Preserve r_strLineItems(l_intAddLineItemRetVal + 1)
                            End If
                            ' Descr is column A cut to the product-code width, then " - " and
                            ' column B, with the whole string cut to the description width.
                            r_strLineItems(l_intAddLineItemRetVal).Descr = Microsoft.VisualBasic.Left(wsCust.Cells(l_intRow, 1).text, l_intCatLen)
                            r_strLineItems(l_intAddLineItemRetVal).Descr = Microsoft.VisualBasic.Left(r_strLineItems(l_intAddLineItemRetVal).Descr & " - " & _
                                Microsoft.VisualBasic.Left(wsCust.Cells(l_intRow, 2).text, l_intDescrLen), l_intDescrLen)
                            r_strLineItems(l_intAddLineItemRetVal).Units = Microsoft.VisualBasic.Left(wsCust.Cells(l_intRow, 5).text, l_intUnitsLen)
                            ' Val turns blank or non-numeric cells into 0.
                            r_strLineItems(l_intAddLineItemRetVal).Qty = Val(wsCust.Cells(l_intRow, 6).Value)
                            r_strLineItems(l_intAddLineItemRetVal).TotalPrice = Val(wsCust.Cells(l_intRow, 8).Value)
                            r_strLineItems(l_intAddLineItemRetVal).Heading = l_strPrevPage
                            wsCust.Cells(l_intRow, 9).FormulaR1C1 = "=VLOOKUP(R[0]C[-8],Fannie_Mae,2,FALSE)"
                            QBIMain.MyDoEvents()
                            r_strLineItems(l_intAddLineItemRetVal).SKU = Microsoft.VisualBasic.Left(wsCust.Cells(l_intRow, 9).text, l_intCatLen)
                            l_intAddLineItemRetVal = l_intAddLineItemRetVal + 1
                        Else
                            If Len(wsCust.Cells(l_intRow, 1).text) > 0 AndAlso wsCust.Cells(l_intRow, 1).font.bold = True Then
                                'heading
5000:
                                l_strPrevPage = wsCust.Cells(l_intRow, 1).text
                            End If
                        End If
                    End If
                Next
                'dispose of summary information
6000:
                ' The notes are column A of rows endRow+2 through endRow+8, joined with spaces and
                ' with trailing spaces stripped. For example, endRow 50 gives rows 52 to 58.
                l_intRow = l_intEndRow + 2
                l_intNotesEndRow = l_intRow + 6
                l_strExcel = ""
                For l_intRow = l_intEndRow + 2 To l_intNotesEndRow
                    l_strExcel = l_strExcel & wsCust.Cells(l_intRow, 1).text & " "
                Next
                Do While Microsoft.VisualBasic.Right(l_strExcel, 1) = " "
                    l_strExcel = Microsoft.VisualBasic.Left(l_strExcel, Len(l_strExcel) - 1)
                Loop
                ' The note entry is written right after the last item, so TNBidFileOutput writes
                ' it before reaching the empty slots.
                r_strLineItems(l_intAddLineItemRetVal).SKU = "NOTE"
                r_strLineItems(l_intAddLineItemRetVal).Descr = l_strExcel
                r_strLineItems(l_intAddLineItemRetVal).Qty = 0
                r_strLineItems(l_intAddLineItemRetVal).TotalPrice = 0
                r_strLineItems(l_intAddLineItemRetVal).Heading = "Notes"
                r_strLineItems(l_intAddLineItemRetVal).Units = ""
                TNBidFileRead = True
            End If
        End If
        'Close the spreadsheet
        l_xlApp.DisplayAlerts = False
		' Alerts are off, so Quit does not prompt to save the formulas added to column I.
		l_xlApp.Quit()
        Exit Function

Err_01: 'Worksheet is NOT present
        MsgBox("That workbook does not have a Worksheet called 'Customer_Sheet' -- Can not continue")
        Exit Function

Err_02:
        ' Reports the last passed label and the error text, then resumes at the statement after
        ' the failure.
        MsgBox("Error in Read TN Bid form: " & Err.Erl & " " & Err.Description)
        Resume Next

        'Fanny Mae Worksheet
        MsgBox("That workbook does not have a Worksheet called 'Fannie Mae' -- Can not continue")
        Exit Function
    End Function


    ''' <summary>
    ''' Scans column A down from v_intStartRow for a cell whose bold flag and font size both match,
    ''' stopping before row 1005. It returns that row, or 0 after a message.
    ''' </summary>
    Public Function TNBidFindFirstRow(ByVal wsCust As Excel.Worksheet, _
                                      ByVal v_intStartRow As Integer, _
                                      ByVal v_blnFindBold As Boolean, _
                                      ByVal v_blnFindSize As Integer) As Integer
        'returns ZERO (0) if NOT FOUND

        Dim l_intRow As Integer
        Dim l_objCellFormat As Microsoft.Office.Interop.Excel.CellFormat

        l_intRow = v_intStartRow
        TNBidFindFirstRow = 0
        ' The loop ends on the first match or once row 1004 has been checked.
        Do While TNBidFindFirstRow = 0 And l_intRow < 1005
            If wsCust.Cells(l_intRow, 1).Font.Bold = v_blnFindBold AndAlso _
               wsCust.Cells(l_intRow, 1).Font.size = v_blnFindSize Then
                TNBidFindFirstRow = l_intRow
            Else
                l_intRow = l_intRow + 1
            End If
        Loop


        If TNBidFindFirstRow = 0 Then
            MsgBox("Could not find start or end of bid (Bold, Size = " & v_blnFindSize & " on Customer sheet")
        Else
            TNBidFindFirstRow = l_intRow
        End If
    End Function

    ''' <summary>
    ''' Looks up the quote's account ID and auto UID through GetInvoiceInfo with "QUOTE", then adds
    ''' a merge record of type "BID" that links the file name to the quote with the current time.
    ''' </summary>
    Public Sub TNBidCreateDocumentRecord(ByVal v_intQuoteID As Integer, _
                                         ByVal l_strExcelFileName As String)
        'log that the file was imported!
        Dim l_strInvoiceType As String = ""
        Dim l_intAuto_UID As Integer = 0

        Dim intQuoteID As Integer
        Dim curSalesTax As Decimal
        Dim curShippingCharges As Decimal
        Dim strAccountID As String = ""
        Dim strAccountDesc As String = ""
        Dim rs As Object = Nothing


        intQuoteID = v_intQuoteID
        Call QBIGlobals.GetInvoiceInfo(intQuoteID, curSalesTax, curShippingCharges, strAccountID, strAccountDesc, l_intAuto_UID, l_strInvoiceType, rs, "QUOTE", "")
        Call QBIGlobals.AddAMergeRecord(Program.G_con_intTableQuotes, "N", l_strExcelFileName, "Imported Bid source file", strAccountID, "BID", l_intAuto_UID, v_intQuoteID, Now())
    End Sub


End Class
