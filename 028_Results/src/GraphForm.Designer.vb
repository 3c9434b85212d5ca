<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtSeriesName As System.Windows.Forms.TextBox
    Public WithEvents txtYAxisLbl As System.Windows.Forms.TextBox
	Public WithEvents txtXAxisLbl As System.Windows.Forms.TextBox
	Public WithEvents txtTitle As System.Windows.Forms.TextBox
	Public WithEvents lblSeriesName As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents frmMain As System.Windows.Forms.GroupBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cboGraphName As System.Windows.Forms.ComboBox
	Public WithEvents cboGraphStyle As System.Windows.Forms.ComboBox
	Public WithEvents cmdGraphIt As System.Windows.Forms.Button
	Public WithEvents Label40 As System.Windows.Forms.Label
	Public WithEvents Label41 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.frmMain = New System.Windows.Forms.GroupBox()
        Me.txtSeriesName = New System.Windows.Forms.TextBox()
        Me.txtYAxisLbl = New System.Windows.Forms.TextBox()
        Me.txtXAxisLbl = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblSeriesName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cboGraphName = New System.Windows.Forms.ComboBox()
        Me.cboGraphStyle = New System.Windows.Forms.ComboBox()
        Me.cmdGraphIt = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.dlgImportOpen = New System.Windows.Forms.OpenFileDialog()
        Me.frmMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmMain
        '
        Me.frmMain.BackColor = System.Drawing.SystemColors.Control
        Me.frmMain.Controls.Add(Me.txtSeriesName)
        Me.frmMain.Controls.Add(Me.txtYAxisLbl)
        Me.frmMain.Controls.Add(Me.txtXAxisLbl)
        Me.frmMain.Controls.Add(Me.txtTitle)
        Me.frmMain.Controls.Add(Me.lblSeriesName)
        Me.frmMain.Controls.Add(Me.Label3)
        Me.frmMain.Controls.Add(Me.Label2)
        Me.frmMain.Controls.Add(Me.Label1)
        Me.frmMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmMain.Location = New System.Drawing.Point(10, 52)
        Me.frmMain.Name = "frmMain"
        Me.frmMain.Padding = New System.Windows.Forms.Padding(0)
        Me.frmMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmMain.Size = New System.Drawing.Size(429, 154)
        Me.frmMain.TabIndex = 7
        Me.frmMain.TabStop = False
        Me.frmMain.Text = " Graph Details "
        '
        'txtSeriesName
        '
        Me.txtSeriesName.AcceptsReturn = True
        Me.txtSeriesName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeriesName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeriesName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeriesName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeriesName.Location = New System.Drawing.Point(80, 116)
        Me.txtSeriesName.MaxLength = 0
        Me.txtSeriesName.Name = "txtSeriesName"
        Me.txtSeriesName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeriesName.Size = New System.Drawing.Size(333, 20)
        Me.txtSeriesName.TabIndex = 14
        Me.txtSeriesName.Text = "txtSeriesName"
        Me.txtSeriesName.Visible = False
        '
        'txtYAxisLbl
        '
        Me.txtYAxisLbl.AcceptsReturn = True
        Me.txtYAxisLbl.BackColor = System.Drawing.SystemColors.Window
        Me.txtYAxisLbl.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtYAxisLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYAxisLbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYAxisLbl.Location = New System.Drawing.Point(80, 85)
        Me.txtYAxisLbl.MaxLength = 0
        Me.txtYAxisLbl.Name = "txtYAxisLbl"
        Me.txtYAxisLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtYAxisLbl.Size = New System.Drawing.Size(333, 20)
        Me.txtYAxisLbl.TabIndex = 12
        Me.txtYAxisLbl.Text = "txtYAxisLbl"
        '
        'txtXAxisLbl
        '
        Me.txtXAxisLbl.AcceptsReturn = True
        Me.txtXAxisLbl.BackColor = System.Drawing.SystemColors.Window
        Me.txtXAxisLbl.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXAxisLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXAxisLbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXAxisLbl.Location = New System.Drawing.Point(80, 54)
        Me.txtXAxisLbl.MaxLength = 0
        Me.txtXAxisLbl.Name = "txtXAxisLbl"
        Me.txtXAxisLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXAxisLbl.Size = New System.Drawing.Size(333, 20)
        Me.txtXAxisLbl.TabIndex = 10
        Me.txtXAxisLbl.Text = "txtXAxisLbl"
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitle.Location = New System.Drawing.Point(80, 23)
        Me.txtTitle.MaxLength = 0
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitle.Size = New System.Drawing.Size(333, 20)
        Me.txtTitle.TabIndex = 8
        Me.txtTitle.Text = "txtTitle"
        '
        'lblSeriesName
        '
        Me.lblSeriesName.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeriesName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeriesName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeriesName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeriesName.Location = New System.Drawing.Point(8, 118)
        Me.lblSeriesName.Name = "lblSeriesName"
        Me.lblSeriesName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeriesName.Size = New System.Drawing.Size(64, 17)
        Me.lblSeriesName.TabIndex = 15
        Me.lblSeriesName.Text = "Series Name"
        Me.lblSeriesName.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(64, 17)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Y Axis Label"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(64, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "X Axis Label"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(64, 17)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Graph Title"
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(364, 220)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "Cancel"
        '
        'cboGraphName
        '
        Me.cboGraphName.BackColor = System.Drawing.SystemColors.Window
        Me.cboGraphName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboGraphName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGraphName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGraphName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboGraphName.Location = New System.Drawing.Point(49, 11)
        Me.cboGraphName.Name = "cboGraphName"
        Me.cboGraphName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboGraphName.Size = New System.Drawing.Size(272, 21)
        Me.cboGraphName.TabIndex = 3
        '
        'cboGraphStyle
        '
        Me.cboGraphStyle.BackColor = System.Drawing.SystemColors.Window
        Me.cboGraphStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboGraphStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGraphStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGraphStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboGraphStyle.Location = New System.Drawing.Point(363, 11)
        Me.cboGraphStyle.Name = "cboGraphStyle"
        Me.cboGraphStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboGraphStyle.Size = New System.Drawing.Size(76, 21)
        Me.cboGraphStyle.TabIndex = 4
        '
        'cmdGraphIt
        '
        Me.cmdGraphIt.Location = New System.Drawing.Point(279, 220)
        Me.cmdGraphIt.Name = "cmdGraphIt"
        Me.cmdGraphIt.Size = New System.Drawing.Size(75, 23)
        Me.cmdGraphIt.TabIndex = 16
        Me.cmdGraphIt.Text = "OK"
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(12, 15)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(36, 17)
        Me.Label40.TabIndex = 6
        Me.Label40.Text = "Graph "
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(327, 15)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(32, 17)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Style"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GraphForm
        '
        Me.AcceptButton = Me.cmdGraphIt
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(451, 256)
        Me.Controls.Add(Me.frmMain)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cboGraphName)
        Me.Controls.Add(Me.cboGraphStyle)
        Me.Controls.Add(Me.cmdGraphIt)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label41)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(918, 464)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GraphForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Graph Records in Excel"
        Me.frmMain.ResumeLayout(False)
        Me.frmMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dlgImportOpen As System.Windows.Forms.OpenFileDialog
#End Region
End Class
