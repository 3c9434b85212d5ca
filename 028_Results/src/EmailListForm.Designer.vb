Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EmailListForm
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdLoad As System.Windows.Forms.Button
    Public WithEvents cmdView As System.Windows.Forms.Button
    Public WithEvents grdEmail As AxMSFlexGridLib.AxMSFlexGrid
    Public WithEvents cmdAddActivity As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents imgPics As System.Windows.Forms.ImageList
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailListForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdLoad = New System.Windows.Forms.Button()
		Me.cmdView = New System.Windows.Forms.Button()
		Try
			Me.grdEmail = CType(CObj(New MSFlexGridLib.MSFlexGridClass()), AxMSFlexGridLib.AxMSFlexGrid)
		Catch ex As System.Exception
			Me.grdEmail = New AxMSFlexGridLib.AxMSFlexGrid()
		End Try
        Me.cmdAddActivity = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
		Me.imgPics = New System.Windows.Forms.ImageList(components)
		CType(Me.grdEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(225, 484)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(75, 23)
        Me.cmdLoad.TabIndex = 6
        Me.cmdLoad.Text = "Refresh"
        '
        'cmdView
        '
        Me.cmdView.Location = New System.Drawing.Point(311, 484)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Size = New System.Drawing.Size(75, 23)
        Me.cmdView.TabIndex = 5
        Me.cmdView.Text = "View Email"
        '
        'grdEmail
        '
        Me.grdEmail.Location = New System.Drawing.Point(8, 12)
        Me.grdEmail.Name = "grdEmail"
        Me.grdEmail.OcxState = CType(resources.GetObject("grdEmail.OcxState"), System.Windows.Forms.AxHost.State)
        Me.grdEmail.Size = New System.Drawing.Size(628, 457)
        Me.grdEmail.TabIndex = 4
        '
        'cmdAddActivity
        '
        Me.cmdAddActivity.Location = New System.Drawing.Point(395, 484)
        Me.cmdAddActivity.Name = "cmdAddActivity"
        Me.cmdAddActivity.Size = New System.Drawing.Size(151, 23)
        Me.cmdAddActivity.TabIndex = 2
        Me.cmdAddActivity.Text = "Add Email as an Activity"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(555, 484)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Close"
        '
        'imgPics
        '
        Me.imgPics.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgPics.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgPics.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'EmailListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(645, 521)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdView)
        Me.Controls.Add(Me.grdEmail)
        Me.Controls.Add(Me.cmdAddActivity)
        Me.Controls.Add(Me.cmdExit)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(193, 271)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmailListForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email Integration Module"
        CType(Me.grdEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
