<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRetrieve
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents pctError As System.Windows.Forms.PictureBox
	Friend WithEvents lblMaxRecords As System.Windows.Forms.Label
	Friend WithEvents lbl0 As System.Windows.Forms.Label
	Friend WithEvents lbl2 As System.Windows.Forms.Label
	Friend WithEvents lbl1 As System.Windows.Forms.Label
	Friend WithEvents lngMaxRows As System.Windows.Forms.TextBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRetrieve))
		Me.pctError = New System.Windows.Forms.PictureBox()
		Me.lblMaxRecords = New System.Windows.Forms.Label()
		Me.lbl0 = New System.Windows.Forms.Label()
		Me.lbl2 = New System.Windows.Forms.Label()
		Me.lbl1 = New System.Windows.Forms.Label()
		Me.lngMaxRows = New System.Windows.Forms.TextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		CType(Me.pctError, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pctError
		'
		Me.pctError.Image = CType(resources.GetObject("pctError.Image"), System.Drawing.Image)
		Me.pctError.Location = New System.Drawing.Point(12, 12)
		Me.pctError.Name = "pctError"
		Me.pctError.Size = New System.Drawing.Size(32, 32)
		Me.pctError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pctError.TabIndex = 0
		Me.pctError.TabStop = False
		'
		'lblMaxRecords
		'
		Me.lblMaxRecords.Location = New System.Drawing.Point(50, 12)
		Me.lblMaxRecords.Name = "lblMaxRecords"
		Me.lblMaxRecords.Size = New System.Drawing.Size(36, 13)
		Me.lblMaxRecords.TabIndex = 1
		Me.lblMaxRecords.Text = "3342"
		Me.lblMaxRecords.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lbl0
		'
		Me.lbl0.Location = New System.Drawing.Point(85, 12)
		Me.lbl0.Name = "lbl0"
		Me.lbl0.Size = New System.Drawing.Size(218, 13)
		Me.lbl0.TabIndex = 2
		Me.lbl0.Text = "records to retrieve! Retrieving only the first"
		'
		'lbl2
		'
		Me.lbl2.Location = New System.Drawing.Point(345, 12)
		Me.lbl2.Name = "lbl2"
		Me.lbl2.Size = New System.Drawing.Size(45, 13)
		Me.lbl2.TabIndex = 3
		Me.lbl2.Text = "records!"
		'
		'lbl1
		'
		Me.lbl1.Location = New System.Drawing.Point(50, 29)
		Me.lbl1.Name = "lbl1"
		Me.lbl1.Size = New System.Drawing.Size(372, 13)
		Me.lbl1.TabIndex = 4
		Me.lbl1.Text = "Please use the search criteria to narrow down the # of records to retrieve!"
		'
		'lngMaxRows
		'
		Me.lngMaxRows.Location = New System.Drawing.Point(307, 9)
		Me.lngMaxRows.Name = "lngMaxRows"
		Me.lngMaxRows.Size = New System.Drawing.Size(32, 20)
		Me.lngMaxRows.TabIndex = 5
		Me.lngMaxRows.Text = "0"
		Me.lngMaxRows.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'cmdOK
		'
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.Location = New System.Drawing.Point(162, 50)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'frmRetrieve
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(429, 80)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lngMaxRows)
		Me.Controls.Add(Me.lbl1)
		Me.Controls.Add(Me.lbl2)
		Me.Controls.Add(Me.lbl0)
		Me.Controls.Add(Me.lblMaxRecords)
		Me.Controls.Add(Me.pctError)
		Me.Name = "frmRetrieve"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Retrieval"
		CType(Me.pctError, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
