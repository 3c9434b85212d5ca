' Shows error text in a resizable dialog and can send it to a printer. Before showing the form, a
' caller sets the public Errors, MyIcon and Title fields, which Load copies onto the form. Resize
' lays out the text box and both buttons. The print button opens the print dialog, and PrintPage
' then pages through the text box contents, keeping a static character offset between pages and
' resetting it after the last page.
Imports System.Drawing.Printing

Public Class frmError
    'Error Dialog box
    '   form so we can print the error messages
    Public Errors As String, MyIcon As Icon, Title As String

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = MyIcon
        Text = Title
        If Len(Errors) > 0 Then
            txtError.Text = Errors
        End If

    End Sub
    Private Sub frmError_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim lft As System.Int64 'Left
        ' The text box fills the client area except for a strip at the bottom for the buttons plus
        ' 53 pixels; the width subtracts half the border allowance, so Width 400 with
        ' ClientSize.Width 384 gives 392.
        txtError.SetBounds(0, 0, Width - (Width - ClientSize.Width) \ 2, Height - cmdExit.Height - 53)
        ' Centres both buttons as a pair with a 26-pixel gap: Width 400 and two 75-pixel buttons
        ' give 200 - 37 - 37 - 13 = 113, so print then sits at 214.
        lft = Me.Width \ 2 - cmdExit.Width \ 2 - cmdPrint.Width \ 2 - 13
        cmdExit.SetBounds(lft, txtError.Top + txtError.Height + 13, cmdExit.Width, cmdExit.Height)
        cmdPrint.SetBounds(lft + cmdExit.Width + 26, txtError.Top + txtError.Height + 13, cmdPrint.Width, cmdPrint.Height)
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Dim btn As DialogResult

        btn = PrintDialog1.ShowDialog()
        If btn = DialogResult.OK Then PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'the print page routine
        Static mIntCurrentChar As Integer
        Dim paperheight As Integer, paperwidth As Integer, leftmargin As Integer
        Dim topmargin As Integer
        Dim printnum As Integer
        Dim fn As Font
        Dim myrect As RectangleF
        Dim myformat As StringFormat
        Dim numchars As Integer, numlines As Integer
        Dim PageSet As PageSettings
        fn = New Font("Verdana", 14)

        PageSet = PrintDocument1.DefaultPageSettings
        paperheight = PageSet.PaperSize.Height - PageSet.Margins.Top - PageSet.Margins.Bottom
        paperwidth = PageSet.PaperSize.Width - PageSet.Margins.Left - PageSet.Margins.Right

        'get margin and device info
        leftmargin = PageSet.Margins.Left
        topmargin = PageSet.Margins.Top
        PageSet = Nothing
        ' Swaps height and width when the page is in landscape.
        If PrintDocument1.DefaultPageSettings.Landscape Then
            printnum = paperheight
            paperheight = paperwidth
            paperwidth = printnum
        End If

        printnum = paperheight / fn.Height

        'set up some objects like fonts, etc.
        myrect = New RectangleF(leftmargin, topmargin, paperwidth, paperheight)
        ' LineLimit keeps partial lines out of the layout, so the numchars that MeasureString
        ' reports matches the text that DrawString draws.
        myformat = New StringFormat(StringFormatFlags.LineLimit)

        'find out how many we can do here
        e.Graphics.MeasureString(Mid(txtError.Text, mIntCurrentChar + 1),
                                     fn, New SizeF(paperwidth, paperheight),
                                     myformat, numchars, numlines)

        'draw as many we can on a page
        e.Graphics.DrawString(Mid(txtError.Text, mIntCurrentChar + 1),
                                  fn, Brushes.Black, myrect, myformat)
        fn.Dispose()
        myformat.Dispose()

        ' Moves the static offset past the characters that fit, so the next PrintPage call starts
        ' where this page ended.
        mIntCurrentChar += numchars

        'see if we are done
        If mIntCurrentChar < txtError.Text.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Resets the offset so a later print job starts again from the first character.
            mIntCurrentChar = 0
        End If
    End Sub

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Errors = ""
    End Sub

End Class
