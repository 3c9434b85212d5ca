Imports CommonDBLayer
Public Class frmError

    Public FileName, Errors As String
    ''' <summary>
    ''' Offset of the next unprinted character in txtError.Text. It carries over between PrintPage
    ''' calls and goes back to 0 once the last page is done, so the next print starts from the
    ''' beginning.
    ''' </summary>
    Private nChar As Integer

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim charsOneped, linesPerPage, linesFilled, stringHght, stringWid, marginLeft, marginTop As Integer
        Dim stringFont As Font = New Font("Verdana", 14)
        'determine the top and left margins of the PRINTER-SPECIFIC hard margin
        'and the height and width of the printable area on the page
        With PrintDocument1.DefaultPageSettings
            stringHght = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            stringWid = .PaperSize.Width - .Margins.Left - .Margins.Right
            marginLeft = .Margins.Left
            marginTop = .Margins.Top
        End With
        'if the page orientation has been selected landscape then swap height and width
        'since .Pages.Width and .Pages.Height are always portrait
        If PrintDocument1.DefaultPageSettings.Landscape Then
            Dim intTemp As Integer
            intTemp = stringHght
            stringHght = stringWid
            stringWid = intTemp
        End If

        'find the number of lines which will fit on the page
        linesPerPage = CInt(stringHght / stringFont.Height)
        Dim rectPrintingArea As New RectangleF(marginLeft, marginTop, stringWid, stringHght)

        'a StringFormat object to specify text alignment and LineLimit
        Dim stringFmt As StringFormat = New StringFormat(StringFormatFlags.LineLimit)
        'return number of characters of the string which fit onto the page, and the number which will be used
        e.Graphics.MeasureString(Mid(txtError.Text, nChar + 1), stringFont, New SizeF(stringWid, stringHght), stringFmt, charsOneped, linesFilled)
        ' Mid is 1-based, so nChar + 1 starts at the first unprinted character. LineLimit makes
        ' charsOneped count only whole lines that fit, so no line is split across pages.
        e.Graphics.DrawString(Mid(txtError.Text, nChar + 1), stringFont, Brushes.Black, rectPrintingArea, stringFmt)

        'Update the number of characters to be used.The old value plus the number which fitted onto this page
        nChar = nChar + charsOneped
        'test for completion of document printing
        If nChar < txtError.Text.Length Then
            ' Raises PrintPage again, which continues from the advanced nChar.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            'reset for subsequent printing
            nChar = 0
        End If
        stringFmt.Dispose()
        stringFont.Dispose()

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Errors = ""
        FileName = ""

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Passed-in error text takes precedence over FileName.
        If Len(Me.Errors) > 0 Then
            Me.txtError.Text = Me.Errors
        Else
            ' Dir returns an empty string when no such file exists.
            If Len(FileName) > 0 And Len(Dir(FileName)) > 0 Then
                Me.txtError.LoadFile(FileName)
            End If
        End If
    End Sub

    Private Sub frmError_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        txtError.SetBounds(0, 0, Me.Width - (Me.Width - Me.ClientSize.Width) \ 2, Me.Height - cmdExit.Height - 53)
        Dim int As Long
        ' Centres both buttons with a 26 gap: width 500, buttons 123 gives 250 - 61 - 61 - 13 =
        ' 115, Print at 264.
        int = Me.Width \ 2 - cmdExit.Width \ 2 - cmdPrint.Width \ 2 - 13
        cmdExit.SetBounds(int, txtError.Top + txtError.Height + 13, cmdExit.Width, cmdExit.Height)
        cmdPrint.SetBounds(int + cmdExit.Width + 26, txtError.Top + txtError.Height + 13, cmdPrint.Width, cmdPrint.Height)


    End Sub
End Class
