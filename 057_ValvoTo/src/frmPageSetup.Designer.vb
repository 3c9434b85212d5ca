<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPageSetup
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
        Me.lblLabel1 = New System.Windows.Forms.Label
        Me.txtHeading = New System.Windows.Forms.TextBox
        Me.txtCopies = New VALROTIA_Controls.ctlDoubleBox
        Me.lblCopies0 = New System.Windows.Forms.Label
        Me.fraFame0 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.optPortrait = New System.Windows.Forms.RadioButton
        Me.optLandscape = New System.Windows.Forms.RadioButton
        Me.optLetter = New System.Windows.Forms.RadioButton
        Me.optLegal = New System.Windows.Forms.RadioButton
        Me.fraFame0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLabel1
        '
        Me.lblLabel1.Location = New System.Drawing.Point(18, 9)
        Me.lblLabel1.Name = "lblLabel1"
        Me.lblLabel1.Size = New System.Drawing.Size(69, 13)
        Me.lblLabel1.TabIndex = 0
        Me.lblLabel1.Text = "Heading"
        Me.lblLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHeading
        '
        Me.txtHeading.Location = New System.Drawing.Point(93, 6)
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Size = New System.Drawing.Size(250, 20)
        Me.txtHeading.TabIndex = 0
        '
        'txtCopies
        '
        Me.txtCopies.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCopies.CustomFormat = ""
        Me.txtCopies.DecimalPlaces = 0
        Me.txtCopies.FillColor = System.Drawing.SystemColors.Window
        Me.txtCopies.FocusSelect = False
        Me.txtCopies.Location = New System.Drawing.Point(93, 32)
        Me.txtCopies.MaxValue = 0.0R
        Me.txtCopies.MinValue = 0.0R
        Me.txtCopies.MoneyFormat = False
        Me.txtCopies.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.txtCopies.Name = "txtCopies"
        Me.txtCopies.Size = New System.Drawing.Size(49, 20)
        Me.txtCopies.Spin = VALROTIA_Controls.clsControls.SpinType.Right_Spin
        Me.txtCopies.SpinChange = 1.0R
        Me.txtCopies.TabIndex = 1
        Me.txtCopies.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtCopies.ToolTip = ""
        Me.txtCopies.Value = 0.0R
        '
        'lblCopies0
        '
        Me.lblCopies0.Location = New System.Drawing.Point(18, 35)
        Me.lblCopies0.Name = "lblCopies0"
        Me.lblCopies0.Size = New System.Drawing.Size(69, 13)
        Me.lblCopies0.TabIndex = 3
        Me.lblCopies0.Text = "Copies"
        Me.lblCopies0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fraFame0
        '
        Me.fraFame0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fraFame0.Controls.Add(Me.optLandscape)
        Me.fraFame0.Controls.Add(Me.optPortrait)
        Me.fraFame0.Controls.Add(Me.Label1)
        Me.fraFame0.Location = New System.Drawing.Point(21, 72)
        Me.fraFame0.Name = "fraFame0"
        Me.fraFame0.Size = New System.Drawing.Size(154, 49)
        Me.fraFame0.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.optLegal)
        Me.Panel1.Controls.Add(Me.optLetter)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(181, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(154, 49)
        Me.Panel1.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(100, 128)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(181, 128)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Orientation"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(41, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Page Size"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optPortrait
        '
        Me.optPortrait.AutoSize = True
        Me.optPortrait.Checked = True
        Me.optPortrait.Location = New System.Drawing.Point(6, 17)
        Me.optPortrait.Name = "optPortrait"
        Me.optPortrait.Size = New System.Drawing.Size(58, 17)
        Me.optPortrait.TabIndex = 2
        Me.optPortrait.TabStop = True
        Me.optPortrait.Text = "Portrait"
        Me.optPortrait.UseVisualStyleBackColor = True
        '
        'optLandscape
        '
        Me.optLandscape.AutoSize = True
        Me.optLandscape.Location = New System.Drawing.Point(69, 17)
        Me.optLandscape.Name = "optLandscape"
        Me.optLandscape.Size = New System.Drawing.Size(78, 17)
        Me.optLandscape.TabIndex = 3
        Me.optLandscape.Text = "Landscape"
        Me.optLandscape.UseVisualStyleBackColor = True
        '
        'optLetter
        '
        Me.optLetter.AutoSize = True
        Me.optLetter.Checked = True
        Me.optLetter.Location = New System.Drawing.Point(21, 17)
        Me.optLetter.Name = "optLetter"
        Me.optLetter.Size = New System.Drawing.Size(52, 17)
        Me.optLetter.TabIndex = 4
        Me.optLetter.TabStop = True
        Me.optLetter.Text = "Letter"
        Me.optLetter.UseVisualStyleBackColor = True
        '
        'optLegal
        '
        Me.optLegal.AutoSize = True
        Me.optLegal.Location = New System.Drawing.Point(75, 17)
        Me.optLegal.Name = "optLegal"
        Me.optLegal.Size = New System.Drawing.Size(51, 17)
        Me.optLegal.TabIndex = 6
        Me.optLegal.Text = "Legal"
        Me.optLegal.UseVisualStyleBackColor = True
        '
        'frmPageSetup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(355, 163)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.fraFame0)
        Me.Controls.Add(Me.lblCopies0)
        Me.Controls.Add(Me.txtCopies)
        Me.Controls.Add(Me.txtHeading)
        Me.Controls.Add(Me.lblLabel1)
        Me.Name = "frmPageSetup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Setup"
        Me.fraFame0.ResumeLayout(False)
        Me.fraFame0.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLabel1 As System.Windows.Forms.Label
    Friend WithEvents txtHeading As System.Windows.Forms.TextBox
    Friend WithEvents txtCopies As VALROTIA_Controls.ctlDoubleBox
    Friend WithEvents lblCopies0 As System.Windows.Forms.Label
    Friend WithEvents fraFame0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents optPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents optLegal As System.Windows.Forms.RadioButton
    Friend WithEvents optLetter As System.Windows.Forms.RadioButton
End Class
