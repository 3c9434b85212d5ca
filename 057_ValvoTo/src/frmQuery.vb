' Shows a query result in the grid flxQuery, builds its columns from colSelect and its rows from
' arrData, and prints the grid through DataGridViewPrinter. The caller must set m_arsQBProperties,
' colSelect and arrData before the form loads, because Form_Load reads them directly. To print,
' cmdPrint calls PrintReport, which calls SetupThePrinting and then MyPrintDocument.Print. Each
' PrintPage event then draws the next page. On closing, the current column widths and positions
' are written back into colSelect.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmQuery

    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public colSelect As Collection
    ''' <summary>
    ''' A two-dimensional array indexed (row, column) from zero. Data column c belongs to colSelect
    ''' item c + 1. It may be Nothing, in which case the grid gets columns but no rows.
    ''' </summary>
    Public arrData As Object    '   this holds all of the query result
    Public TableNumber As Long
    Private pintLastX, pintLastY As Integer
    Private pbolDragging As Boolean = False
    Public m_arsQBProperties As CommonDBLayer.Arrayset
    ''' <summary>
    ''' The copy count is kept between PageSetup calls and passed to the print dialog. It starts at
    ''' 1.
    ''' </summary>
    Private m_intCopies As Integer = 1
    ''' <summary>
    ''' Border sizes from GetBorders, used by Form_Resize to fit the grid inside the form. If
    ''' GetBorders fails, Form_Load sets 7 and 25.
    ''' </summary>
    Private m_lngBordersHorizontal As Long
    Private m_lngBordersVertical As Long
    Private Sub PageSetup()
        Dim objDIR As New frmPageSetup

        objDIR.m_arsQBProperties = m_arsQBProperties
        objDIR.Copies = m_intCopies
        objDIR.ShowDialog()
        ' Copies and properties are taken back only when the dialog reports OK2Save. Otherwise the
        ' edits made in the dialog are dropped. The caption is refreshed because Heading may have
        ' changed.
        If objDIR.OK2Save Then
            m_intCopies = objDIR.Copies
            m_arsQBProperties = objDIR.m_arsQBProperties
            Me.Text = CStr(m_arsQBProperties.DefField("Heading").Value)
        End If
        objDIR.Dispose()
        objDIR = Nothing
    End Sub

    Private Sub PrintReport(v_strTitle As String)
        'Load the first page.
        If SetupThePrinting(v_strTitle, m_intCopies, CBool(m_arsQBProperties.DefField("PageOrient").Value <> "P"), CStr(IIf(CStr(m_arsQBProperties.DefField("PageSize").Value) = "L", "Letter", "Legal"))) Then
            MyPrintDocument.Print()
        End If

    End Sub
    Private MyDataGridViewPrinter As DataGridViewPrinter
    Private Function SetupThePrinting(ByVal v_strTitle As String, ByVal v_intCopies As Integer, ByVal v_blnLandScape As Boolean, ByVal v_strPaperName As String) As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim blnREturn As Boolean = True
        Dim NewPaperSize As Printing.PaperSize

        MyPrintDialog.AllowCurrentPage = False
        MyPrintDialog.AllowPrintToFile = False
        MyPrintDialog.AllowSelection = False
        MyPrintDialog.AllowSomePages = False
        MyPrintDialog.PrintToFile = False
        MyPrintDialog.ShowHelp = False
        MyPrintDialog.ShowNetwork = False

        MyPrintDialog.PrinterSettings.Copies = CShort(v_intCopies)

        MyPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = v_blnLandScape
        ' The paper is matched by the name of its PaperKind enum value. If no size matches, the
        ' printer's default paper size is kept.
        For Each NewPaperSize In MyPrintDialog.PrinterSettings.PaperSizes
            If NewPaperSize.Kind.ToString() = v_strPaperName Then
                MyPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize = NewPaperSize
                Exit For
            End If
        Next


        ' When the user cancels, False is returned and MyDataGridViewPrinter is not rebuilt, so
        ' PrintReport skips Print.
        If Not (MyPrintDialog.ShowDialog() = DialogResult.OK) Then
            blnREturn = False
        Else
            MyPrintDocument.DocumentName = v_strTitle
            MyPrintDocument.PrinterSettings = MyPrintDialog.PrinterSettings
            MyPrintDocument.DefaultPageSettings = MyPrintDialog.PrinterSettings.DefaultPageSettings
            ' Margins are in hundredths of an inch, so each side gets 0.4 inch.
            MyPrintDocument.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(40, 40, 40, 40)

            ' Create a new instance 
            MyDataGridViewPrinter = New DataGridViewPrinter(flxQuery, MyPrintDocument, False, True, v_strTitle, New Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

        End If


        Return blnREturn
    End Function

    Private Sub MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        'Draw the rest of the report.
        '   note false is returned when all the data in the grid is written.
        If MyDataGridViewPrinter.DrawDataGridView(e.Graphics) Then
            e.HasMorePages = True
        End If
    End Sub


    Private Sub ResetWidth()

    End Sub


    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim intUniqueCount As Integer

        Me.Text = CStr(m_arsQBProperties.DefField("Heading").Value)

        If Not GetBorders(CType(Me, Form), m_lngBordersHorizontal, m_lngBordersVertical) Then
            m_lngBordersHorizontal = 7
            m_lngBordersVertical = 25
        End If

        With flxQuery
            .Rows.Clear()
            .Columns.Clear()

            ' colSelect is one-based, so item i becomes grid column i - 1.
            For intUniqueCount = 1 To colSelect.Count
                If (colSelect(intUniqueCount).Size >= 975 And colSelect(intUniqueCount).Size <= 1025) And (Not IsNothing(arrData)) Then

                    'If the size is big enought to fit the name, use that
                    'instead of the short name
                    Dim x As String = "" & arrData(0, intUniqueCount - 1)
                    If VB.Len(colSelect(intUniqueCount).Title) > VB.Len("" & arrData(0, intUniqueCount - 1)) Then
                        x = colSelect(intUniqueCount).Title
                    End If
                End If

                Dim dcl As New DataGridViewColumn
                dcl.HeaderText = colSelect(intUniqueCount).Title
                ' Size is held in twips and converted to pixels here. Form_Unload converts it back
                ' with Pixel2Twips.
                dcl.Width = Twips2Pixel(colSelect(intUniqueCount).Size)
                dcl.CellTemplate = New DataGridViewTextBoxCell()

                ' Fields of type "N" are right-aligned; every other type is left-aligned.
                If colSelect(intUniqueCount).FieldType = "N" Then
                    dcl.DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleRight
                Else
                    dcl.DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns.Add(dcl)

            Next

            If Not IsNothing(arrData) Then
                Dim intCurrentRow As Integer
                Dim intCurrentColumn As Integer
                Dim intMaxRow As Integer
                Dim intMaxColumn As Integer

                ' UBound returns the last index, not a count. An array with 3 rows and 4 columns
                ' gives 2 and 3, so the loops run 0 to 2 and 0 to 3.
                intMaxRow = UBound(arrData, 1)
                intMaxColumn = UBound(arrData, 2)


                'PROCESS THE REST --- THE DATA IS ARRANGED IN (row, column)
                For intCurrentRow = 0 To intMaxRow

                    Dim dgvr As New DataGridViewRow()
                    dgvr.Height = 17
                    ' CreateCells makes one cell per grid column, so arrData must not have more
                    ' columns than colSelect has items.
                    dgvr.CreateCells(Me.flxQuery)

                    Dim fillColor As Color = System.Drawing.SystemColors.Window
                    dgvr.DefaultCellStyle.BackColor = fillColor
                    For intCurrentColumn = 0 To intMaxColumn

                        ' A Nothing value leaves its cell empty.
                        If Not IsNothing(arrData(intCurrentRow, intCurrentColumn)) Then
                            ' When a column has a FieldFormat, VB Format is applied to the value.
                            ' For example, 1234.5 with "#,##0.00" becomes "1,234.50".
                            If Len(colSelect(intCurrentColumn + 1).FieldFormat) > 0 Then
                                dgvr.Cells(intCurrentColumn).Value = Format(arrData(intCurrentRow, intCurrentColumn), colSelect(intCurrentColumn + 1).FieldFormat)
                            Else
                                dgvr.Cells(intCurrentColumn).Value = arrData(intCurrentRow, intCurrentColumn)
                            End If
                        End If

                    Next
                    flxQuery.Rows.Add(dgvr)

                Next
            End If

        End With

    End Sub

    Private Sub Form_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' The toolstrip spans the form width less 125 pixels.
        Me.ToolStrip1.SetBounds(0, 0, Me.Width - 125, Me.ToolStrip1.Height)
        'fixed bug with the resizing caused by the border width
        If Me.Height - (m_lngBordersVertical + Me.ToolStrip1.Height) > 0 Then
            Me.flxQuery.SetBounds(0, Me.ToolStrip1.Height, Me.Width - (m_lngBordersHorizontal * 2), Me.Height - (m_lngBordersVertical + Me.ToolStrip1.Height))
        End If

    End Sub

    Private Sub Form_Unload(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intCount As Integer
        With flxQuery

            ' Grid columns are read by position, so FieldOrder records each column's current
            ' index, numbered 1 to n.
            For intCount = 1 To colSelect.Count
                colSelect(intCount).Size = Pixel2Twips(.Columns(intCount - 1).Width)
                colSelect(intCount).FieldOrder = intCount
            Next
        End With
    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        ' The Heading property is used as both the document name and the printed title.
        PrintReport(CStr(m_arsQBProperties.DefField("Heading").Value))
    End Sub

    Private Sub cmdProperties_Click(sender As System.Object, e As System.EventArgs) Handles cmdProperties.Click
        PageSetup()
    End Sub

    Private Sub cmdReset_Click(sender As System.Object, e As System.EventArgs) Handles cmdReset.Click
        ResetWidth()
    End Sub
End Class
