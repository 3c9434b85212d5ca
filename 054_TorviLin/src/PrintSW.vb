Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Module PrintSW
	
	Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, _
		ByVal nXDest As Integer, _
		ByVal nYDest As Integer, _
		ByVal nWidth As Integer, _
		ByVal nHeight As Integer, _
		ByVal hdcSrc As IntPtr, _
		ByVal nXSrc As Integer, _
		ByVal nYSrc As Integer, _
		ByVal dwRop As Integer) As Long

	Public Declare Function CreateDC Lib "gdi32.dll" Alias "CreateDC" (ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As IntPtr


	Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
	Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
	Private Const SRCCOPY As Integer = &HCC0020

	Private Structure POINTAPI
		Dim X As Long
		Dim Y As Long
	End Structure

	Private WithEvents pd As PrintDocument
	Private formImage As Bitmap

	Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles pd.PrintPage
		' Page units are hundredths of an inch, measured from the page corner rather than the
		' margins. Only one page is printed because HasMorePages stays False.
		e.Graphics.DrawImage(formImage, 100, 100) ' prints image 100 pixels from top left corner of page '
	End Sub

    Public Sub PrintForm(ByVal v_strTitle As String, ByRef r_frmParent As Form, ByVal v_blnPrintScreen As Boolean)
        Dim pdSW As New PrintDialog

        pdSW.AllowCurrentPage = False
        pdSW.AllowPrintToFile = False
        pdSW.AllowSelection = False
        pdSW.AllowSomePages = False
        pdSW.PrintToFile = False
        pdSW.ShowHelp = False
        pdSW.ShowNetwork = False
        pdSW.PrinterSettings.Copies = 1
        pdSW.PrinterSettings.DefaultPageSettings.Landscape = False
        pdSW.PrinterSettings.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper size", 0, 0)
        pdSW.PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"
        ' Cancelling the dialog exits without capturing or printing.
        If pdSW.ShowDialog <> DialogResult.OK then
			Exit Sub
		End if

		pd = New PrintDocument
		pd.DocumentName = v_strTitle
		pd.PrinterSettings = pdSW.PrinterSettings
		pd.DefaultPageSettings = pdSW.PrinterSettings.DefaultPageSettings
		pd.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

        ' Lets the closed dialog's area repaint before capture, so it does not show in the image.
        System.Windows.Forms.Application.DoEvents()

        If v_blnPrintScreen Then
            GetScreenImage(r_frmParent)
        Else
            GetFormImage(r_frmParent)
        End If

		' printing thread starts here '
		pd.Print()
	End Sub

    Private Sub GetFormImage(ByRef r_frmParent As Form)
        'Get a gaphics object for the form.
        Dim grfxParent As System.Drawing.Graphics = r_frmParent.CreateGraphics()

        'Create a bitmap to hold the screen captures.
        Dim szForm As Size = r_frmParent.Size
        If formImage IsNot Nothing Then formImage.Dispose()
        formImage = New Bitmap(szForm.Width, szForm.Height, grfxParent)

        'Get a graphics object for the bitmap.
        Dim grfxBitmap As Graphics = Graphics.FromImage(formImage)

		'Get the device context from the screen and bitmap.
		Dim hdcScreen As IntPtr = grfxParent.GetHdc()
		Dim hdcBitmap As IntPtr = grfxBitmap.GetHdc()
        'Capture the form in the bitmap.  Note that here
        'the form is the parent form (which contains the
        'others).  This copies everything on the parent form
        'into the bitmap.
        Dim winBorderSize As Integer = CInt(r_frmParent.Width) - CInt(r_frmParent.ClientRectangle.Width)
        Dim titleBarSize As Integer = CInt(r_frmParent.Height) - CInt(r_frmParent.ClientRectangle.Height)
        Dim borderPlace As Integer = winBorderSize \ 2
        ' Height difference minus one side border is the title bar plus the top border.
        Dim titlePlace As Integer = CInt((titleBarSize - borderPlace))
		' The negative source origin moves the copy from the client area's corner out to the
		' window's corner, so the frame is captured. Example: width 816 with client 800 gives
		' borderPlace 8; height 639 with client 600 gives titlePlace 31, so the copy starts at
		' (-8, -31).
		BitBlt(hdcBitmap, 0, 0, CInt(r_frmParent.ClientRectangle.Width + winBorderSize), _
			  CInt(r_frmParent.ClientRectangle.Height + titleBarSize), _
			  hdcScreen, -borderPlace, -titlePlace, SRCCOPY)

		'Release the device context from the two objects.
		grfxParent.ReleaseHdc(hdcScreen)
        ' Both handles must be released before formImage is drawn in PrintPage.
        grfxBitmap.ReleaseHdc(hdcBitmap)
        grfxBitmap.Dispose()
        grfxParent.Dispose()
    End Sub

    Private Sub GetScreenImage(ByRef r_frmParent As Form)
        Dim hWnd As Integer = Process.GetCurrentProcess.MainWindowHandle.ToInt32

        'Create a bitmap to hold the screen captures.
        'Note that you may want to store this in the current
        'object so that this bitmap is maintained somewhere in
        'the parent form.
        ' If you plan to capture the screen more than once,
        '  be sure to use exactly the same size bitmap object
        '  each time.
        If formImage IsNot Nothing Then formImage.Dispose()
        formImage = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)

        'Get a gaphics object for the bitmap.
        Dim grfxBitmap As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(formImage)

        ' With a zero handle GetWindowDC returns the
        ' whole-screen context.
        Dim HDC As Integer = GetWindowDC(IntPtr.Zero).ToInt32()

        'And actually capture the screen into the bitmap.
        Dim hdcBitmap As IntPtr = grfxBitmap.GetHdc()

        BitBlt(CType(hdcBitmap, IntPtr), 0, 0, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height, New IntPtr(HDC), 0, 0, SRCCOPY)

        'Get rid of the device contexts.
        grfxBitmap.ReleaseHdc(hdcBitmap)
        grfxBitmap.Dispose()

        ' Only the screen path saves the file. The copy is skipped if the folder does not exist.
        Try
            formImage.Save("c:\temp\image.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As ExternalException
            ' The printout does not depend on the saved copy.
        End Try

        ' A context from GetWindowDC must be released with ReleaseDC.
        ReleaseDC(0, HDC)

    End Sub

End Module
