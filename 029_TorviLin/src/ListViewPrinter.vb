Imports System.Drawing.Printing

''' <summary>
''' Prints a ListView page by page: an optional title, the column headers, then as many items as
''' fit on each page, the columns scaled to the page width.
''' </summary>
Public Class ListViewPrinter
    Private m_objList As ListView
    Private m_objDocument As PrintDocument
    Private m_blnCenter As Boolean
    Private m_blnTitle As Boolean
    Private m_strTitle As String
    Private m_objTitleFont As Font
    Private m_objTitleColor As Color
    Private m_blnPaging As Boolean
    Private m_intItem As Integer
    Private m_intPage As Integer

    Public Sub New(v_objList As ListView, v_objDocument As PrintDocument, v_blnCenterOnPage As Boolean, v_blnWithTitle As Boolean, v_strTitle As String, v_objTitleFont As Font, v_objTitleColor As Color, v_blnWithPaging As Boolean)
        m_objList = v_objList
        m_objDocument = v_objDocument
        m_blnCenter = v_blnCenterOnPage
        m_blnTitle = v_blnWithTitle
        m_strTitle = v_strTitle
        m_objTitleFont = v_objTitleFont
        m_objTitleColor = v_objTitleColor
        m_blnPaging = v_blnWithPaging
        ' The callers set a 0x0 custom paper named Letter on PrinterSettings.DefaultPageSettings, a fresh copy on .NET but
        ' kept by Mono: the page then takes the printer's paper of that name (else its first).
        Dim colPapers = v_objDocument.PrinterSettings.PaperSizes.Cast(Of PaperSize)()
        If v_objDocument.DefaultPageSettings.PaperSize.Width = 0 Then v_objDocument.DefaultPageSettings.PaperSize = If(colPapers.FirstOrDefault(Function(p) p.PaperName = v_objDocument.DefaultPageSettings.PaperSize.PaperName), colPapers.First())
    End Sub

    ''' <summary>
    ''' Draws the next page; returns True while items are left for another page.
    ''' </summary>
    Public Function DrawDataGridView(g As Graphics) As Boolean
        ' Drawn in points (72 an inch; the page settings are in hundredths of an inch): Mono's print Graphics places text in
        ' points whatever its PageUnit, so in its default unit a cell's text falls outside the cell and is not drawn.
        g.PageUnit = GraphicsUnit.Point
        Dim objMargins As Margins = m_objDocument.DefaultPageSettings.Margins
        Dim objBounds As Rectangle = m_objDocument.DefaultPageSettings.Bounds
        Dim sngLeft As Single = (objBounds.Left + objMargins.Left) * 0.72
        Dim sngTop As Single = (objBounds.Top + objMargins.Top) * 0.72
        Dim sngWidth As Single = (objBounds.Width - objMargins.Left - objMargins.Right) * 0.72
        Dim sngBottom As Single = (objBounds.Bottom - objMargins.Bottom) * 0.72
        Dim sngRowHeight As Single = m_objList.Font.GetHeight(g) + 4
        Dim sngTotal As Single = 0

        m_intPage += 1
        For Each objColumn As ColumnHeader In m_objList.Columns
            sngTotal += objColumn.Width
        Next
        Dim sngScale As Single = IIf(sngTotal > sngWidth Or Not m_blnCenter, sngWidth / Math.Max(sngTotal, 1), 1)
        If m_blnCenter And sngTotal < sngWidth Then sngLeft += (sngWidth - sngTotal) / 2

        If m_blnTitle And m_intPage = 1 Then
            g.DrawString(m_strTitle, m_objTitleFont, New SolidBrush(m_objTitleColor), sngLeft, sngTop)
            sngTop += m_objTitleFont.GetHeight(g) + 6
        End If
        If m_blnPaging Then g.DrawString("Page " & m_intPage, m_objList.Font, Brushes.Black, sngLeft, sngBottom + 4)

        DrawRow(g, Nothing, sngLeft, sngTop, sngScale, sngRowHeight)
        sngTop += sngRowHeight
        Do While m_intItem < m_objList.Items.Count
            If sngTop + sngRowHeight > sngBottom Then Return True
            DrawRow(g, m_objList.Items(m_intItem), sngLeft, sngTop, sngScale, sngRowHeight)
            sngTop += sngRowHeight
            m_intItem += 1
        Loop
        Return False
    End Function

    Private Sub DrawRow(g As Graphics, objItem As ListViewItem, sngLeft As Single, sngTop As Single, sngScale As Single, sngHeight As Single)
        For Each objColumn As ColumnHeader In m_objList.Columns
            If objColumn.Width = 0 Then Continue For   ' a hidden column (the screens' Sys Row ID)
            Dim objCell As New RectangleF(sngLeft, sngTop, objColumn.Width * sngScale, sngHeight)
            Dim strText As String = objColumn.Text
            If Not objItem Is Nothing Then strText = IIf(objColumn.Index < objItem.SubItems.Count, objItem.SubItems(objColumn.Index).Text, "")
            If objItem Is Nothing Then g.FillRectangle(Brushes.LightGray, objCell)
            g.DrawRectangle(Pens.Black, objCell.X, objCell.Y, objCell.Width, objCell.Height)
            g.DrawString(strText, m_objList.Font, Brushes.Black, objCell)
            sngLeft += objCell.Width
        Next
    End Sub
End Class
