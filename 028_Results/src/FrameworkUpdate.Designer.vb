<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameworkUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrameworkUpdate))
        Me.ResultsLogo = New System.Windows.Forms.PictureBox
        Me.lblCopyrightStatement = New System.Windows.Forms.Label
        Me.lblTrademarkStatement = New System.Windows.Forms.Label
        Me.LinkLabelProductInfo = New System.Windows.Forms.LinkLabel
        Me.ButtonUpdate = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label_UpdateMsg = New System.Windows.Forms.Label
        Me.LinkLabelReleaseNotes = New System.Windows.Forms.LinkLabel
        Me.lblCriticalNotice = New System.Windows.Forms.Label
        CType(Me.ResultsLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultsLogo
        '
        Me.ResultsLogo.Image = CType(resources.GetObject("ResultsLogo.Image"), System.Drawing.Image)
        Me.ResultsLogo.InitialImage = CType(resources.GetObject("ResultsLogo.InitialImage"), System.Drawing.Image)
        Me.ResultsLogo.Location = New System.Drawing.Point(12, 5)
        Me.ResultsLogo.Name = "ResultsLogo"
        Me.ResultsLogo.Size = New System.Drawing.Size(496, 139)
        Me.ResultsLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ResultsLogo.TabIndex = 8
        Me.ResultsLogo.TabStop = False
        '
        'lblCopyrightStatement
        '
        Me.lblCopyrightStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyrightStatement.Location = New System.Drawing.Point(10, 311)
        Me.lblCopyrightStatement.Margin = New System.Windows.Forms.Padding(10, 10, 2, 0)
        Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
        Me.lblCopyrightStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyrightStatement.Size = New System.Drawing.Size(312, 13)
        Me.lblCopyrightStatement.TabIndex = 12
        Me.lblCopyrightStatement.Text = "Copyright © 2002- Northwind Traders"
        '
        'lblTrademarkStatement
        '
        Me.lblTrademarkStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrademarkStatement.Location = New System.Drawing.Point(10, 324)
        Me.lblTrademarkStatement.Margin = New System.Windows.Forms.Padding(10, 0, 2, 0)
        Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
        Me.lblTrademarkStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTrademarkStatement.Size = New System.Drawing.Size(319, 13)
        Me.lblTrademarkStatement.TabIndex = 13
        Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        '
        'LinkLabelProductInfo
        '
        Me.LinkLabelProductInfo.AutoSize = True
        Me.LinkLabelProductInfo.Location = New System.Drawing.Point(409, 324)
        Me.LinkLabelProductInfo.Name = "LinkLabelProductInfo"
        Me.LinkLabelProductInfo.Size = New System.Drawing.Size(99, 13)
        Me.LinkLabelProductInfo.TabIndex = 14
        Me.LinkLabelProductInfo.TabStop = True
        Me.LinkLabelProductInfo.Text = "Product Information"
        '
        'ButtonUpdate
        '
        Me.ButtonUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonUpdate.Location = New System.Drawing.Point(163, 246)
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.Size = New System.Drawing.Size(200, 42)
        Me.ButtonUpdate.TabIndex = 15
        Me.ButtonUpdate.Text = "Update"
        Me.ButtonUpdate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(95, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 48)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Please click Update to upgrade to the latest version and select the location to s" & _
            "ave the new installer. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "View the changes to the latest version in the"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_UpdateMsg
        '
        Me.Label_UpdateMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_UpdateMsg.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label_UpdateMsg.Location = New System.Drawing.Point(37, 160)
        Me.Label_UpdateMsg.Name = "Label_UpdateMsg"
        Me.Label_UpdateMsg.Size = New System.Drawing.Size(380, 28)
        Me.Label_UpdateMsg.TabIndex = 16
        Me.Label_UpdateMsg.Text = "A new version of ResultsCRM is available. "
        Me.Label_UpdateMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabelReleaseNotes
        '
        Me.LinkLabelReleaseNotes.AutoSize = True
        Me.LinkLabelReleaseNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelReleaseNotes.Location = New System.Drawing.Point(354, 213)
        Me.LinkLabelReleaseNotes.Name = "LinkLabelReleaseNotes"
        Me.LinkLabelReleaseNotes.Size = New System.Drawing.Size(99, 16)
        Me.LinkLabelReleaseNotes.TabIndex = 18
        Me.LinkLabelReleaseNotes.TabStop = True
        Me.LinkLabelReleaseNotes.Text = "Release Notes"
        '
        'lblCriticalNotice
        '
        Me.lblCriticalNotice.AutoSize = True
        Me.lblCriticalNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriticalNotice.ForeColor = System.Drawing.Color.Red
        Me.lblCriticalNotice.Location = New System.Drawing.Point(95, 144)
        Me.lblCriticalNotice.Name = "lblCriticalNotice"
        Me.lblCriticalNotice.Size = New System.Drawing.Size(317, 16)
        Me.lblCriticalNotice.TabIndex = 19
        Me.lblCriticalNotice.Text = "***This is a critical update and cannot be skipped.***"
        '
        'FrameworkUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 351)
        Me.Controls.Add(Me.lblCriticalNotice)
        Me.Controls.Add(Me.LinkLabelReleaseNotes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_UpdateMsg)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.Controls.Add(Me.LinkLabelProductInfo)
        Me.Controls.Add(Me.lblTrademarkStatement)
        Me.Controls.Add(Me.lblCopyrightStatement)
        Me.Controls.Add(Me.ResultsLogo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrameworkUpdate"
        Me.Text = "Results Update"
        CType(Me.ResultsLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultsLogo As System.Windows.Forms.PictureBox
    Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
    Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
    Friend WithEvents LinkLabelProductInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonUpdate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_UpdateMsg As System.Windows.Forms.Label
    Friend WithEvents LinkLabelReleaseNotes As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCriticalNotice As System.Windows.Forms.Label
End Class
