<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameworkOptionalUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrameworkOptionalUpdate))
        Me.ResultsLogo = New System.Windows.Forms.PictureBox()
        Me.ButtonUpdate = New System.Windows.Forms.Button()
        Me.ButtonLater = New System.Windows.Forms.Button()
        Me.lblNewReleaseMsg = New System.Windows.Forms.Label()
        Me.lblCopyrightStatement = New System.Windows.Forms.Label()
        Me.lblTrademarkStatement = New System.Windows.Forms.Label()
        Me.LinkLabelProductInfo = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelReleaseNotes = New System.Windows.Forms.LinkLabel()
        Me.lblReccomendMsg1 = New System.Windows.Forms.Label()
        Me.lblRecommnedMsg2 = New System.Windows.Forms.Label()
        Me.btnSkipUpdate = New System.Windows.Forms.Button()
        Me.linklabelImportant = New System.Windows.Forms.LinkLabel()
        Me.lblReccomendMsg3 = New System.Windows.Forms.Label()
        Me.lblBold = New System.Windows.Forms.Label()
        CType(Me.ResultsLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultsLogo
        '
        Me.ResultsLogo.Image = CType(resources.GetObject("ResultsLogo.Image"), System.Drawing.Image)
        Me.ResultsLogo.InitialImage = CType(resources.GetObject("ResultsLogo.InitialImage"), System.Drawing.Image)
        Me.ResultsLogo.Location = New System.Drawing.Point(12, 12)
        Me.ResultsLogo.Name = "ResultsLogo"
        Me.ResultsLogo.Size = New System.Drawing.Size(496, 109)
        Me.ResultsLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ResultsLogo.TabIndex = 9
        Me.ResultsLogo.TabStop = False
        '
        'ButtonUpdate
        '
        Me.ButtonUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonUpdate.Location = New System.Drawing.Point(47, 234)
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.Size = New System.Drawing.Size(200, 42)
        Me.ButtonUpdate.TabIndex = 16
        Me.ButtonUpdate.Text = "Update"
        Me.ButtonUpdate.UseVisualStyleBackColor = True
        '
        'ButtonLater
        '
        Me.ButtonLater.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLater.Location = New System.Drawing.Point(280, 234)
        Me.ButtonLater.Name = "ButtonLater"
        Me.ButtonLater.Size = New System.Drawing.Size(200, 42)
        Me.ButtonLater.TabIndex = 17
        Me.ButtonLater.Text = "Skip for now"
        Me.ButtonLater.UseVisualStyleBackColor = True
        '
        'lblNewReleaseMsg
        '
        Me.lblNewReleaseMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblNewReleaseMsg.Cursor = System.Windows.Forms.Cursors.PanNE
        Me.lblNewReleaseMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewReleaseMsg.Location = New System.Drawing.Point(76, 120)
        Me.lblNewReleaseMsg.Name = "lblNewReleaseMsg"
        Me.lblNewReleaseMsg.Size = New System.Drawing.Size(404, 111)
        Me.lblNewReleaseMsg.TabIndex = 18
        Me.lblNewReleaseMsg.Text = resources.GetString("lblNewReleaseMsg.Text")
        Me.lblNewReleaseMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCopyrightStatement
        '
        Me.lblCopyrightStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyrightStatement.Location = New System.Drawing.Point(10, 286)
        Me.lblCopyrightStatement.Margin = New System.Windows.Forms.Padding(10, 10, 2, 0)
        Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
        Me.lblCopyrightStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyrightStatement.Size = New System.Drawing.Size(312, 13)
        Me.lblCopyrightStatement.TabIndex = 19
        Me.lblCopyrightStatement.Text = "Copyright © 2002- Belnetor Data Systems, Inc."
        '
        'lblTrademarkStatement
        '
        Me.lblTrademarkStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrademarkStatement.Location = New System.Drawing.Point(10, 299)
        Me.lblTrademarkStatement.Margin = New System.Windows.Forms.Padding(10, 0, 2, 0)
        Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
        Me.lblTrademarkStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTrademarkStatement.Size = New System.Drawing.Size(319, 13)
        Me.lblTrademarkStatement.TabIndex = 20
        Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        '
        'LinkLabelProductInfo
        '
        Me.LinkLabelProductInfo.AutoSize = True
        Me.LinkLabelProductInfo.Location = New System.Drawing.Point(409, 298)
        Me.LinkLabelProductInfo.Name = "LinkLabelProductInfo"
        Me.LinkLabelProductInfo.Size = New System.Drawing.Size(99, 13)
        Me.LinkLabelProductInfo.TabIndex = 21
        Me.LinkLabelProductInfo.TabStop = True
        Me.LinkLabelProductInfo.Text = "Product Information"
        '
        'LinkLabelReleaseNotes
        '
        Me.LinkLabelReleaseNotes.AutoSize = True
        Me.LinkLabelReleaseNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelReleaseNotes.Location = New System.Drawing.Point(179, 205)
        Me.LinkLabelReleaseNotes.Name = "LinkLabelReleaseNotes"
        Me.LinkLabelReleaseNotes.Size = New System.Drawing.Size(99, 16)
        Me.LinkLabelReleaseNotes.TabIndex = 22
        Me.LinkLabelReleaseNotes.TabStop = True
        Me.LinkLabelReleaseNotes.Text = "Release Notes"
        '
        'lblReccomendMsg1
        '
        Me.lblReccomendMsg1.AutoSize = True
        Me.lblReccomendMsg1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblReccomendMsg1.Location = New System.Drawing.Point(76, 152)
        Me.lblReccomendMsg1.Name = "lblReccomendMsg1"
        Me.lblReccomendMsg1.Size = New System.Drawing.Size(395, 16)
        Me.lblReccomendMsg1.TabIndex = 23
        Me.lblReccomendMsg1.Text = "This is a highly recommneded update. To view the changes in the"
        Me.lblReccomendMsg1.Visible = False
        '
        'lblRecommnedMsg2
        '
        Me.lblRecommnedMsg2.AutoSize = True
        Me.lblRecommnedMsg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblRecommnedMsg2.Location = New System.Drawing.Point(76, 168)
        Me.lblRecommnedMsg2.Name = "lblRecommnedMsg2"
        Me.lblRecommnedMsg2.Size = New System.Drawing.Size(233, 16)
        Me.lblRecommnedMsg2.TabIndex = 25
        Me.lblRecommnedMsg2.Text = "latest release, click on                               "
        Me.lblRecommnedMsg2.Visible = False
        '
        'btnSkipUpdate
        '
        Me.btnSkipUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSkipUpdate.Location = New System.Drawing.Point(280, 234)
        Me.btnSkipUpdate.Name = "btnSkipUpdate"
        Me.btnSkipUpdate.Size = New System.Drawing.Size(200, 42)
        Me.btnSkipUpdate.TabIndex = 26
        Me.btnSkipUpdate.Text = "Skip for now"
        Me.btnSkipUpdate.UseVisualStyleBackColor = True
        Me.btnSkipUpdate.Visible = False
        '
        'linklabelImportant
        '
        Me.linklabelImportant.AutoSize = True
        Me.linklabelImportant.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.linklabelImportant.Location = New System.Drawing.Point(212, 167)
        Me.linklabelImportant.Name = "linklabelImportant"
        Me.linklabelImportant.Size = New System.Drawing.Size(102, 16)
        Me.linklabelImportant.TabIndex = 27
        Me.linklabelImportant.TabStop = True
        Me.linklabelImportant.Text = "Release Notes."
        '
        'lblReccomendMsg3
        '
        Me.lblReccomendMsg3.AutoSize = True
        Me.lblReccomendMsg3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblReccomendMsg3.Location = New System.Drawing.Point(120, 184)
        Me.lblReccomendMsg3.Name = "lblReccomendMsg3"
        Me.lblReccomendMsg3.Size = New System.Drawing.Size(255, 16)
        Me.lblReccomendMsg3.TabIndex = 28
        Me.lblReccomendMsg3.Text = "Are you sure you want to skip this update?"
        Me.lblReccomendMsg3.Visible = False
        '
        'lblBold
        '
        Me.lblBold.AutoSize = True
        Me.lblBold.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblBold.Location = New System.Drawing.Point(263, 159)
        Me.lblBold.Name = "lblBold"
        Me.lblBold.Size = New System.Drawing.Size(106, 16)
        Me.lblBold.TabIndex = 29
        Me.lblBold.Text = "all other users"
        '
        'FrameworkOptionalUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 329)
        Me.Controls.Add(Me.lblBold)
        Me.Controls.Add(Me.lblReccomendMsg3)
        Me.Controls.Add(Me.linklabelImportant)
        Me.Controls.Add(Me.btnSkipUpdate)
        Me.Controls.Add(Me.lblRecommnedMsg2)
        Me.Controls.Add(Me.lblReccomendMsg1)
        Me.Controls.Add(Me.LinkLabelReleaseNotes)
        Me.Controls.Add(Me.LinkLabelProductInfo)
        Me.Controls.Add(Me.lblTrademarkStatement)
        Me.Controls.Add(Me.lblCopyrightStatement)
        Me.Controls.Add(Me.lblNewReleaseMsg)
        Me.Controls.Add(Me.ButtonLater)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.Controls.Add(Me.ResultsLogo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrameworkOptionalUpdate"
        Me.Text = "Results Update"
        CType(Me.ResultsLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultsLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonUpdate As System.Windows.Forms.Button
    Friend WithEvents ButtonLater As System.Windows.Forms.Button
    Friend WithEvents lblNewReleaseMsg As System.Windows.Forms.Label
    Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
    Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
    Friend WithEvents LinkLabelProductInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelReleaseNotes As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReccomendMsg1 As System.Windows.Forms.Label
    Friend WithEvents lblRecommnedMsg2 As System.Windows.Forms.Label
    Friend WithEvents btnSkipUpdate As System.Windows.Forms.Button
    Friend WithEvents linklabelImportant As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReccomendMsg3 As System.Windows.Forms.Label
    Friend WithEvents lblBold As System.Windows.Forms.Label
End Class
