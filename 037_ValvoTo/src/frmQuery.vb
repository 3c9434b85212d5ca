' Shows query results in a grid and lets the user print them or change page settings. On load it
' builds one column per entry in colSelect, using its title, twip width, type-based alignment and
' format string, then fills rows from the two-dimensional arrData array. The page-setup dialog
' edits the shared m_arsQBProperties and the copy count, and printing later reads both. Printing
' shows a print dialog, hands the grid to a DataGridViewPrinter, and the PrintPage handler draws
' pages until that printer reports no more. On closing, the current column widths are written back
' into colSelect in twips along with each column's position, and colSelect and m_arsQBProperties
' must be set before the form loads.
Imports System.Drawing.Printing
Imports CommonDBLayer
Imports Legacy_Utility

Public Class frmQuery
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public colSelect As Collection
    ''' <summary>
    ''' Indexed (row, column) from zero, where data column n belongs to colSelect item n + 1;
    ''' Nothing means the grid gets columns but no rows.
    ''' </summary>
    Public arrData As Object
    Public TableNumber As Long
    Private pintLastX As Integer
    Private pintLastY As Integer
    Private pbolDragging As Boolean = False
    ''' <summary>
    ''' Supplies the "Heading", "PageOrient" and "PageSize" values read by loading, page setup and
    ''' printing.
    ''' </summary>
    Public m_arsQBProperties As Arrayset
    Private m_intCopies As Integer = 1
    ''' <summary>
    ''' Filled by GetBorders on load and used by Form_Resize to size the grid inside the window
    ''' frame.
    ''' </summary>
    Private m_lngBordersHorizontal As Long
    Private m_lngBordersVertical As Long
    ''' <summary>
    ''' Replaced on each confirmed print setup, so paging always starts again from the first grid
    ''' row.
    ''' </summary>
    Dim MyDataGridViewPrinter As DataGridViewPrinter

    ''' <summary>
    ''' The dialog works on the properties and copy count passed in, and they are copied back only
    ''' when it reports OK2Save, so cancelling leaves the form unchanged.
    ''' </summary>
    Private Sub PageSetup()
        Dim frmPageSetup As frmPageSetup

        frmPageSetup = New frmPageSetup
        With frmPageSetup
            .m_arsQBProperties = m_arsQBProperties
            .Copies = m_intCopies
            .ShowDialog()
            If .OK2Save Then
                m_intCopies = .Copies()
                m_arsQBProperties = .m_arsQBProperties
                Me.Text = m_arsQBProperties.DefField("Heading").Value
            End If
        End With
        frmPageSetup.Dispose()
    End Sub

    ''' <summary>
    ''' Returns False when the dialog is cancelled. The paper is matched by the PaperKind name, so
    ''' "Letter" selects the Letter size, and with no match the printer's default paper stays.
    ''' </summary>
    Private Function SetupThePrinting(ByVal v_strTitle As String, ByVal v_intCopies As Integer, ByVal v_blnLandScape As Boolean, ByVal v_strPaperName As String) As Boolean
        Dim MyPrintDial As PrintDialog = New PrintDialog()
        Dim PaperSize As PaperSize

        SetupThePrinting = True

        MyPrintDial.AllowCurrentPage = False
        MyPrintDial.AllowPrintToFile = False
        MyPrintDial.AllowSelection = False
        MyPrintDial.AllowSomePages = False
        MyPrintDial.PrintToFile = False
        MyPrintDial.ShowHelp = False
        MyPrintDial.ShowNetwork = False

        MyPrintDial.PrinterSettings.Copies = v_intCopies
        MyPrintDial.PrinterSettings.DefaultPageSettings.Landscape = v_blnLandScape

        For Each PaperSize In MyPrintDial.PrinterSettings.PaperSizes
            If PaperSize.Kind.ToString() = v_strPaperName Then
                MyPrintDial.PrinterSettings.DefaultPageSettings.PaperSize = PaperSize
                Exit For
            End If
        Next

        If MyPrintDial.ShowDialog() <> DialogResult.OK Then

            SetupThePrinting = False

        Else
            MyPrintDocument.DocumentName = v_strTitle
            MyPrintDocument.PrinterSettings = MyPrintDial.PrinterSettings
            MyPrintDocument.DefaultPageSettings = MyPrintDial.PrinterSettings.DefaultPageSettings
            ' PrintDocument margins are in hundredths of an inch, giving 0.4 inch on each side.
            MyPrintDocument.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

            MyDataGridViewPrinter = New DataGridViewPrinter(flxQuery, MyPrintDocument, False, True, v_strTitle, New Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)
        End If
    End Function

    Private Sub PrintReport(ByVal v_strTitle As String)

        ' Any orientation other than "P" prints landscape, and only a size of "L" maps to Letter,
        ' with every other value mapping to Legal.
        If SetupThePrinting(v_strTitle, m_intCopies, m_arsQBProperties.DefField("PageOrient").Value <> "P", IIf(m_arsQBProperties.DefField("PageSize").Value = "L", "Letter", "Legal")) Then
            MyPrintDocument.Print()
        End If

    End Sub

    Private Sub MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        Dim MoreLinesExist As Boolean = False

        ' DrawDataGridView returns True while rows remain, and setting HasMorePages makes the
        ' document raise PrintPage again for the next page.
        MoreLinesExist = MyDataGridViewPrinter.DrawDataGridView(e.Graphics)
        If MoreLinesExist Then e.HasMorePages = True
    End Sub

    Private Sub ResetWidth()
    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim lngRow As Integer
        Dim lngRowCount As Integer
        Dim lngCol As Integer
        Dim lngColCount As Integer
        Dim strCaption As String
        Dim NewColumn As DataGridViewColumn
        Dim newRow As DataGridViewRow

        Me.Text = m_arsQBProperties.DefField("Heading").Value

        ' Save the border/caption dimensions for resizing
        If Not GetBorders(Me, m_lngBordersHorizontal, m_lngBordersVertical) Then
            ' Fallback frame sizes used when GetBorders cannot measure the form.
            m_lngBordersHorizontal = 7
            m_lngBordersVertical = 25
        End If

        With flxQuery
            .Rows.Clear()
            .Columns.Clear()
            lngColCount = colSelect.Count()
            For lngCol = 1 To lngColCount
                If colSelect.Item(lngCol).Size >= 975 And colSelect.Item(lngCol).Size <= 1025 And Not IsNothing(arrData) Then
                    strCaption = "" & arrData(0, lngCol - 1)
                    If Len(colSelect.Item(lngCol).Title) > Len("" & arrData(0, lngCol - 1)) Then
                        strCaption = colSelect.Item(lngCol).Title
                    End If
                Else
                    strCaption = colSelect.Item(lngCol).Title
                End If
                NewColumn = New DataGridViewColumn()
                NewColumn.HeaderText = colSelect.Item(lngCol).Title
                ' Stored widths are twips and are converted to grid pixels here; Form_Unload
                ' converts them back.
                NewColumn.Width = Twips2Pixel(colSelect.Item(lngCol).Size)

                NewColumn.CellTemplate = New DataGridViewTextBoxCell()

                If colSelect.Item(lngCol).FieldType = "N" Then
                    NewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    NewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns.Add(NewColumn)
            Next lngCol
            If Not IsNothing(arrData) Then
                ' UBound gives inclusive upper bounds, so a 3-row by 2-column array yields 2 and 1
                ' and the loops run 0..2 and 0..1.
                lngRowCount = UBound(arrData, 1)
                lngColCount = UBound(arrData, 2)
                For lngRow = 0 To lngRowCount
                    newRow = New System.Windows.Forms.DataGridViewRow()
                    newRow.Height = 17
                    ' Creates one cell per grid column, so cell indexes line up with data columns.
                    newRow.CreateCells(flxQuery)
                    newRow.DefaultCellStyle.BackColor = SystemColors.Window
                    For lngCol = 0 To lngColCount
                        ' Nothing values leave the cell empty.
                        If Not IsNothing(arrData(lngRow, lngCol)) Then
                            ' The Collection is 1-based, hence the + 1 offset from the 0-based
                            ' data column.
                            If Len(colSelect.Item(lngCol + 1).FieldFormat) > 0 Then
                                newRow.Cells(lngCol).Value = Format(arrData(lngRow, lngCol), colSelect.Item(lngCol + 1).FieldFormat)
                            Else
                                newRow.Cells(lngCol).Value = arrData(lngRow, lngCol)
                            End If
                        End If
                    Next lngCol
                    flxQuery.Rows.Add(newRow)
                Next lngRow
            End If
        End With

    End Sub

    Private Sub Form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ToolStrip1.SetBounds(0, 0, Me.Width - 125, ToolStrip1.Height)
        ' Resizes the grid only when positive height remains: a 300-pixel form with a 25-pixel
        ' border and a 25-pixel toolbar gives a 250-pixel grid.
        If Me.Height - m_lngBordersVertical - ToolStrip1.Height > 0 Then
            flxQuery.SetBounds(0, ToolStrip1.Height, Me.Width - m_lngBordersHorizontal * 2, Me.Height - m_lngBordersVertical - ToolStrip1.Height)
        End If
    End Sub

    Private Sub Form_Unload(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim lngCol As Integer
        Dim lngColCount As Integer

        With flxQuery
            lngColCount = colSelect.Count()
            For lngCol = 1 To lngColCount
                ' Saves user-adjusted widths in twips and renumbers FieldOrder 1, 2, 3… by the
                ' current column position.
                colSelect.Item(lngCol).Size = Pixel2Twips(flxQuery.Columns(lngCol - 1).Width)
                colSelect.Item(lngCol).FieldOrder = lngCol
            Next lngCol
        End With
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Call PrintReport(m_arsQBProperties.DefField("Heading").Value)
    End Sub

    Private Sub cmdProperties_Click(sender As Object, e As EventArgs) Handles cmdProperties.Click
        PageSetup()
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        ResetWidth()
    End Sub
End Class
