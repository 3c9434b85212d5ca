' Prints one page holding a picture of either a form or the whole primary screen. PrintForm shows
' a print dialog and copies its settings into a new PrintDocument. It then captures the picture
' into the shared formImage bitmap and calls Print. Print raises PrintPage, whose handler draws
' that bitmap. The capture must finish before Print, because the handler reads formImage at that
' point.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Logging

Friend Module PrintSW

	''' <summary>
	''' Declared WithEvents so that pd_PrintPage handles the events of whichever PrintDocument
	''' PrintForm assigns here.
	''' </summary>
	Private WithEvents pd As PrintDocument

	''' <summary>
	''' Shared between the two capture routines and the print handler; each capture disposes the
	''' previous bitmap before replacing it.
	''' </summary>
	Private formImage As Bitmap
	Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As Int32) As Long
	Private Const SRCCOPY As Int32 = &HCC0020
	Public Declare Function CreateDC Lib "gdi32.dll" (ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As IntPtr
	Public Declare Function GetWindowDC Lib "user32" Alias "GetWindowDC" (ByVal hwnd As IntPtr) As IntPtr
	Public Declare Function ReleaseDC Lib "user32" Alias "ReleaseDC" (ByVal hwnd As Int32, ByVal hdc As Int32) As Int32

	Private Structure POINTAPI
		Public X As Long
		Public Y As Long
	End Structure

	''' <summary>
	''' Draws the bitmap at a fixed offset of 100,100 that ignores the 40-unit margins; HasMorePages
	''' is left False, so exactly one page prints.
	''' </summary>
	Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
		e.Graphics.DrawImage(formImage, 100, 100)
	End Sub
	''' <summary>
	''' Nothing is captured or printed unless the dialog returns OK; v_blnPrintScreen picks a screen
	''' capture over a form capture.
	''' </summary>
	Public Sub PrintForm(ByVal v_strTitle As String, ByRef r_frmParent As Form, ByVal v_blnPrintScreen As Boolean)

		Dim objPrintDialog As New PrintDialog
		Dim objPaperSize As PaperSize

		objPrintDialog.AllowCurrentPage = False
		objPrintDialog.AllowPrintToFile = False
		objPrintDialog.AllowSelection = False
		objPrintDialog.AllowSomePages = False
		objPrintDialog.PrintToFile = False
		objPrintDialog.ShowHelp = False
		objPrintDialog.ShowNetwork = False
		objPrintDialog.PrinterSettings.Copies = CShort(1)

		objPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = False

		objPaperSize = New PaperSize("Custom Paper size", 0, 0)
		objPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize = objPaperSize

		' This name is what the zero-width check below looks up among the printer's paper sizes.
		objPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"

		If objPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
			pd = New PrintDocument
			pd.DocumentName = v_strTitle

			pd.PrinterSettings = objPrintDialog.PrinterSettings
			pd.DefaultPageSettings = objPrintDialog.PrinterSettings.DefaultPageSettings
			' The 0x0 custom paper set above goes to a copy on .NET but is kept by Mono, whose page would then be 0x0: the page
			' takes the printer's paper of that name (else its first).
			If pd.DefaultPageSettings.PaperSize.Width = 0 Then pd.DefaultPageSettings.PaperSize = If(pd.PrinterSettings.PaperSizes.Cast(Of PaperSize)().FirstOrDefault(Function(p) p.PaperName = pd.DefaultPageSettings.PaperSize.PaperName), pd.PrinterSettings.PaperSizes(0))
			pd.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)
			' Lets pending paints run after the dialog closes, so the capture shows the windows
			' redrawn rather than leftover dialog pixels.
			Application.DoEvents()
			If v_blnPrintScreen = True Then
				GetScreenImage(r_frmParent)
			Else
				GetFormImage(r_frmParent)
			End If


			' Runs the print job, raising PrintPage, which uses the bitmap just captured.
			pd.Print()
		End If
	End Sub

	Private Sub GetFormImage(ByRef r_frmParent As Form)
		Dim gr As Graphics
		Dim formGraphics As Graphics
		Dim sz As Size
		Dim hdc As System.IntPtr
		Dim hdc2 As System.IntPtr
		Dim titlebarheight As Integer
		Dim borderwidth As Integer
		Dim actualborderwidth As Integer
		Dim actualtitlebarheightnoborder As Integer
		gr = r_frmParent.CreateGraphics
		sz = r_frmParent.Size

		If formImage IsNot Nothing Then formImage.Dispose()
		' Sized to the form's outer size including border and title bar, and created from the
		' form's Graphics so it takes that resolution.
		formImage = New Bitmap(sz.Width, sz.Height, gr)
		formGraphics = Graphics.FromImage(formImage)
		titlebarheight = r_frmParent.Height - r_frmParent.ClientRectangle.Height
		borderwidth = r_frmParent.Width - r_frmParent.ClientRectangle.Width
		actualborderwidth = borderwidth \ 2
		actualtitlebarheightnoborder = titlebarheight - actualborderwidth
		' A copy of the window as the screen shows it (Mono's DrawToBitmap paints the form alone, without its controls).
		formGraphics.CopyFromScreen(r_frmParent.Location, Point.Empty, sz)
		formGraphics.Dispose()
		gr.Dispose()

	End Sub

	Private Sub GetScreenImage(ByRef r_frmParent As Form)
		Dim hdc As System.IntPtr
		Dim CurrentProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
		Dim hdc2 As Int32
		Dim hWnd As Int32
		Dim gr As Graphics
		' The bitmap takes the primary screen's size and the whole screen is copied into it.
		hWnd = CurrentProcess.MainWindowHandle.ToInt32()
		If formImage IsNot Nothing Then formImage.Dispose()
		formImage = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
		gr = Graphics.FromImage(formImage)
		' Copies a rectangle from screen point 0,0 the size of the primary screen into the
		' bitmap's origin.
		gr.CopyFromScreen(0, 0, 0, 0, formImage.Size)
		gr.Dispose()
		' The printout does not depend on the saved copy, which is skipped if the folder does not exist.
		Try
			' Only ExternalException is swallowed; any other exception leaves PrintForm before
			' Print is called.
			formImage.Save("c:\temp\image.jpg", Drawing.Imaging.ImageFormat.Jpeg)
		Catch ex As Runtime.InteropServices.ExternalException
		End Try


	End Sub

End Module
