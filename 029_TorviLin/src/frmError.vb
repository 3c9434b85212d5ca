Imports System.Math

''' <summary>
''' Displays all of the errors generated when doing
''' a data validate.
''' </summary>
Public Class frmError
    Public Errors As String = ""
    Public MyIcon As Icon
    Public Title As String
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub frmError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = MyIcon
        Text = Title
        If Len(Errors) > 0 Then txtError.Text = Errors
    End Sub

    Private Sub frmError_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The width drops half the frame width: Width 423 with ClientSize.Width 407 gives 415.
        txtError.SetBounds(0, 0, Width - (Width - ClientSize.Width) \ 2, Height - cmdExit.Height - 53)
        ' myTop holds the OK button's x position. Print sits 26 further right, so two 114-wide
        ' buttons straddle the centre 13 pixels apart from it; for example, Width 423 gives 211 -
        ' 57 - 57 - 13 = 84.
        Dim myTop As Long = (Width \ 2) - (cmdExit.Width \ 2) - (cmdPrint.Width \ 2) - 13
        cmdExit.SetBounds(myTop, txtError.Top + txtError.Height + 13, cmdExit.Width, cmdExit.Height)
        cmdPrint.SetBounds(myTop + cmdExit.Width + 26, txtError.Top + txtError.Height + 13, cmdPrint.Width, cmdPrint.Height)
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' The dialog is bound to PrintDocument1, so the chosen printer applies.
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Static keeps the print position between PrintPage calls of one job. It is reset to 0
        ' after the last page so the next print starts at the top.
        Static stringStart As Integer
        Dim printFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 14)
        Dim marginBounds As System.Drawing.RectangleF
        Dim charsFitOnPage, linesFilledInRectangle As Integer

        Dim ps As System.Drawing.Printing.PageSettings = Me.PrintDocument1.DefaultPageSettings
        Dim printHeight As Integer = ps.PaperSize.Height - ps.Margins.Top - ps.Margins.Bottom
        Dim printWidth As Integer = ps.PaperSize.Width - ps.Margins.Left - ps.Margins.Right
        Dim xLoc As Integer = ps.Margins.Left
        Dim yLoc As Integer = ps.Margins.Top
        ps = Nothing

        ' PaperSize is given in portrait, so landscape swaps the printable height and width.
        If PrintDocument1.DefaultPageSettings.Landscape Then
            Dim placeholder As Integer = printHeight
            printHeight = printWidth
            printWidth = placeholder
        End If

        Dim numLines As Integer = CType(printHeight / printFont.Height, Integer)
        marginBounds = New RectangleF(xLoc, yLoc, printWidth, printHeight)

        ' Changes to StringFormat have been made since this article was
        ' released.  StringFormatFlags.LineLimit indicates that the
        ' formatting engine should only display lines completely
        ' enclosed in the layout area.  Without specifying this flag
        ' you will sometimes "see" partial lines displayed at the
        ' bottom of a page.  Since we actually advance the StringStart
        ' based on the number of characters that are shown on a page,
        ' these partial lines will be skipped entirely on subsequent
        ' pages.
        ' See "'Help! Part of the text is missing when I print!",
        ' MSDN Magazine, December 2000, p. 48.
        Dim measuredStringFormat As New StringFormat(StringFormatFlags.LineLimit)


        '=== determine how many characters can be printed on a page

        e.Graphics.MeasureString(Mid(txtError.Text, stringStart + 1), printFont, _
            New SizeF(printWidth, printHeight), measuredStringFormat, _
            charsFitOnPage, linesFilledInRectangle)

        '=== print string enclosed within margin size

        e.Graphics.DrawString(Mid(txtError.Text, stringStart + 1), printFont, System.Drawing.Brushes.Black, _
            marginBounds, measuredStringFormat)
        printFont.Dispose()
        measuredStringFormat.Dispose()

        ' stringStart is a 0-based count of characters already printed, which is why the Mid calls
        ' add 1.
        stringStart += charsFitOnPage

        If stringStart < txtError.Text.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            stringStart = 0
        End If

    End Sub
End Class
