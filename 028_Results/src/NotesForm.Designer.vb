<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotesForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotesForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.gb1 = New System.Windows.Forms.GroupBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtNotes = New Solberix.Components.Desktop.pinEdit.pinEditWinFormControl()
        Me.tmrInit = New System.Windows.Forms.Timer(Me.components)
        Me.gb1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'gb1
        '
        Me.gb1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gb1.Controls.Add(Me.cmdExit)
        Me.gb1.Controls.Add(Me.cmdPrint)
        Me.gb1.Controls.Add(Me.cmdSave)
        Me.gb1.Location = New System.Drawing.Point(126, 347)
        Me.gb1.Name = "gb1"
        Me.gb1.Size = New System.Drawing.Size(332, 42)
        Me.gb1.TabIndex = 0
        Me.gb1.TabStop = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(192, 14)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "&Exit"
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Location = New System.Drawing.Point(107, 14)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, 23)
        Me.cmdPrint.TabIndex = 5
        Me.cmdPrint.Text = "&Print"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(21, 14)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "&Save"
        '
        'txtNotes
        '
        Me.txtNotes.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.AutoFocus = False
        Me.txtNotes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.txtNotes.ConfigToolbar = resources.GetString("txtNotes.ConfigToolbar")
        Me.txtNotes.CustomToolbarCode = ""
        Me.txtNotes.Design = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle.Style1
        Me.txtNotes.DocumentView = False
        Me.txtNotes.DocumentWidth = "794"
        Me.txtNotes.EditorDirectory = ""
        Me.txtNotes.FontSizeType = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enFontSizeType.px
        Me.txtNotes.FormatMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enFormatMode.Advanced
        Me.txtNotes.HierarchyBar = True
        Me.txtNotes.HtmlMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enHtmlMode.All
        Me.txtNotes.Language = "EN"
        Me.txtNotes.LicenseKey = "YOUR_PINEDIT_LICENSE_KEY"
        Me.txtNotes.Location = New System.Drawing.Point(12, 12)
        Me.txtNotes.Menu = False
        Me.txtNotes.Mode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enMode.Edit
        Me.txtNotes.ModeToolbar = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enToolbarConfiguration.Internal
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtNotes.PdfAuthor = ""
        Me.txtNotes.PdfCreator = ""
        Me.txtNotes.PdfFooter = ""
        Me.txtNotes.PdfFooterHeight = 0!
        Me.txtNotes.PdfHeader = ""
        Me.txtNotes.PdfHeaderHeight = 0!
        Me.txtNotes.PdfKeyWords = ""
        Me.txtNotes.PDFLicenseKey = ""
        Me.txtNotes.PdfMarginBottom = 0!
        Me.txtNotes.PdfMarginLeft = 0!
        Me.txtNotes.PdfMarginRight = 0!
        Me.txtNotes.PdfMarginTop = 0!
        Me.txtNotes.PdfOrientation = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFOrientation.portrait
        Me.txtNotes.PdfOutputFileName = ""
        Me.txtNotes.PdfOutputPath = "\"
        Me.txtNotes.PdfPaperSize = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFPaperSize.A4
        Me.txtNotes.PdfResolution = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution.dpi300
        Me.txtNotes.PdfSubject = ""
        Me.txtNotes.PdfTitle = ""
        Me.txtNotes.PdfUnit = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFUnit.mm
        Me.txtNotes.ReadyState = False
        Me.txtNotes.ReturnMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enReturnMode.BR
        Me.txtNotes.Ruler = False
        Me.txtNotes.RulerUnit = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enRulerUnit.mm
        Me.txtNotes.SideBar = False
        Me.txtNotes.Size = New System.Drawing.Size(524, 329)
        Me.txtNotes.SpellDelay = CType(1500, Long)
        Me.txtNotes.TabIndex = 220
        Me.txtNotes.TabStop = False
        Me.txtNotes.TextMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enTextMode.HTML
        Me.txtNotes.UseFontTagFormatting = True
        Me.txtNotes.UseOnlyStyleFormatting = False
        Me.txtNotes.UserMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enUserMode.HTMLEditor
        Me.txtNotes.XHTMLType = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enXHTMLType.XHTML_10_TRANS
        '
        'tmrInit
        '
        Me.tmrInit.Enabled = True
        Me.tmrInit.Interval = 2000
        '
        'NotesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(548, 389)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.gb1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(99, 342)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NotesForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Contact's Notes (Zoom Mode)"
        Me.gb1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents gb1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
	Friend WithEvents txtNotes As Solberix.Components.Desktop.pinEdit.pinEditWinFormControl
	Friend WithEvents tmrInit As System.Windows.Forms.Timer
#End Region 
End Class
