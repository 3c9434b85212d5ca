<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMemo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlMemo))
        Me.rtfMemo = New System.Windows.Forms.RichTextBox()
        Me.barMain = New System.Windows.Forms.ToolStrip()
        Me.cboFont = New System.Windows.Forms.ToolStripComboBox()
        Me.cboFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdBold = New System.Windows.Forms.ToolStripButton()
        Me.cmdItalic = New System.Windows.Forms.ToolStripButton()
        Me.cmdUnderline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdLeftAlign = New System.Windows.Forms.ToolStripButton()
        Me.cmdCenterAlign = New System.Windows.Forms.ToolStripButton()
        Me.cmdRightAlign = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.barMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtfMemo
        '
        Me.rtfMemo.Location = New System.Drawing.Point(23, 75)
        Me.rtfMemo.Name = "rtfMemo"
        Me.rtfMemo.Size = New System.Drawing.Size(100, 96)
        Me.rtfMemo.TabIndex = 0
        Me.rtfMemo.Text = ""
        '
        'barMain
        '
        Me.barMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboFont, Me.cboFontSize, Me.ToolStripSeparator1, Me.cmdBold, Me.cmdItalic, Me.cmdUnderline, Me.ToolStripSeparator2, Me.cmdLeftAlign, Me.cmdCenterAlign, Me.cmdRightAlign, Me.ToolStripSeparator3, Me.cmdPrint})
        Me.barMain.Location = New System.Drawing.Point(0, 0)
        Me.barMain.Name = "barMain"
        Me.barMain.Size = New System.Drawing.Size(584, 25)
        Me.barMain.TabIndex = 1
        Me.barMain.Text = "ToolStrip1"
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(121, 25)
        '
        'cboFontSize
        '
        Me.cboFontSize.Items.AddRange(New Object() {"8", "10"})
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'cmdBold
        '
        Me.cmdBold.CheckOnClick = True
        Me.cmdBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdBold.Image = CType(resources.GetObject("cmdBold.Image"), System.Drawing.Image)
        Me.cmdBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBold.Name = "cmdBold"
        Me.cmdBold.Size = New System.Drawing.Size(23, 22)
        Me.cmdBold.Text = "ToolStripButton1"
        '
        'cmdItalic
        '
        Me.cmdItalic.CheckOnClick = True
        Me.cmdItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdItalic.Image = CType(resources.GetObject("cmdItalic.Image"), System.Drawing.Image)
        Me.cmdItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdItalic.Name = "cmdItalic"
        Me.cmdItalic.Size = New System.Drawing.Size(23, 22)
        Me.cmdItalic.Text = "ToolStripButton2"
        '
        'cmdUnderline
        '
        Me.cmdUnderline.CheckOnClick = True
        Me.cmdUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdUnderline.Image = CType(resources.GetObject("cmdUnderline.Image"), System.Drawing.Image)
        Me.cmdUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUnderline.Name = "cmdUnderline"
        Me.cmdUnderline.Size = New System.Drawing.Size(23, 22)
        Me.cmdUnderline.Text = "ToolStripButton3"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmdLeftAlign
        '
        Me.cmdLeftAlign.CheckOnClick = True
        Me.cmdLeftAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdLeftAlign.Image = CType(resources.GetObject("cmdLeftAlign.Image"), System.Drawing.Image)
        Me.cmdLeftAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLeftAlign.Name = "cmdLeftAlign"
        Me.cmdLeftAlign.Size = New System.Drawing.Size(23, 22)
        Me.cmdLeftAlign.Text = "ToolStripButton4"
        '
        'cmdCenterAlign
        '
        Me.cmdCenterAlign.CheckOnClick = True
        Me.cmdCenterAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCenterAlign.Image = CType(resources.GetObject("cmdCenterAlign.Image"), System.Drawing.Image)
        Me.cmdCenterAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCenterAlign.Name = "cmdCenterAlign"
        Me.cmdCenterAlign.Size = New System.Drawing.Size(23, 22)
        Me.cmdCenterAlign.Text = "ToolStripButton5"
        '
        'cmdRightAlign
        '
        Me.cmdRightAlign.CheckOnClick = True
        Me.cmdRightAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRightAlign.Image = CType(resources.GetObject("cmdRightAlign.Image"), System.Drawing.Image)
        Me.cmdRightAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRightAlign.Name = "cmdRightAlign"
        Me.cmdRightAlign.Size = New System.Drawing.Size(23, 22)
        Me.cmdRightAlign.Text = "ToolStripButton6"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'cmdPrint
        '
        Me.cmdPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(23, 22)
        Me.cmdPrint.Text = "ToolStripButton7"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
        '
        'ctlMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.barMain)
        Me.Controls.Add(Me.rtfMemo)
        Me.Name = "ctlMemo"
        Me.Size = New System.Drawing.Size(584, 214)
        Me.barMain.ResumeLayout(False)
        Me.barMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtfMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents barMain As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents cboFont As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdLeftAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCenterAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdRightAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
End Class
