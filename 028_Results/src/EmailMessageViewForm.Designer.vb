<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailMessageViewForm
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
	Public WithEvents aList As System.Windows.Forms.ListBox
	Public WithEvents NumAtt As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents AttachWin As System.Windows.Forms.Panel
	Public WithEvents txtNoteText As System.Windows.Forms.TextBox
	Public WithEvents txtsubject As System.Windows.Forms.TextBox
	Public WithEvents txtcc As System.Windows.Forms.TextBox
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtDate As System.Windows.Forms.TextBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents RightLine As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents BottomLine As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents TopLine As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents LeftLine As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailMessageViewForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RightLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BottomLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.TopLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LeftLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.AttachWin = New System.Windows.Forms.Panel()
        Me.aList = New System.Windows.Forms.ListBox()
        Me.NumAtt = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNoteText = New System.Windows.Forms.TextBox()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.txtsubject = New System.Windows.Forms.TextBox()
        Me.txtcc = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AttachWin.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RightLine, Me.BottomLine, Me.TopLine, Me.LeftLine})
        Me.ShapeContainer1.Size = New System.Drawing.Size(441, 113)
        Me.ShapeContainer1.TabIndex = 12
        Me.ShapeContainer1.TabStop = False
        '
        'RightLine
        '
        Me.RightLine.BorderColor = System.Drawing.Color.White
        Me.RightLine.Name = "RightLine"
        Me.RightLine.X1 = 400
        Me.RightLine.X2 = 400
        Me.RightLine.Y1 = 4
        Me.RightLine.Y2 = 108
        '
        'BottomLine
        '
        Me.BottomLine.BorderColor = System.Drawing.Color.White
        Me.BottomLine.Name = "BottomLine"
        Me.BottomLine.X1 = 4
        Me.BottomLine.X2 = 400
        Me.BottomLine.Y1 = 108
        Me.BottomLine.Y2 = 108
        '
        'TopLine
        '
        Me.TopLine.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TopLine.Name = "TopLine"
        Me.TopLine.X1 = 4
        Me.TopLine.X2 = 396
        Me.TopLine.Y1 = 4
        Me.TopLine.Y2 = 4
        '
        'LeftLine
        '
        Me.LeftLine.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LeftLine.Name = "LeftLine"
        Me.LeftLine.X1 = 4
        Me.LeftLine.X2 = 4
        Me.LeftLine.Y1 = 4
        Me.LeftLine.Y2 = 108
        '
        'AttachWin
        '
        Me.AttachWin.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AttachWin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AttachWin.Controls.Add(Me.aList)
        Me.AttachWin.Controls.Add(Me.NumAtt)
        Me.AttachWin.Controls.Add(Me.Label6)
        Me.AttachWin.Cursor = System.Windows.Forms.Cursors.Default
        Me.AttachWin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.AttachWin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AttachWin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AttachWin.Location = New System.Drawing.Point(0, 234)
        Me.AttachWin.Name = "AttachWin"
        Me.AttachWin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AttachWin.Size = New System.Drawing.Size(445, 55)
        Me.AttachWin.TabIndex = 12
        Me.AttachWin.TabStop = True
        Me.AttachWin.Visible = False
        '
        'aList
        '
        Me.aList.BackColor = System.Drawing.SystemColors.Window
        Me.aList.Cursor = System.Windows.Forms.Cursors.Default
        Me.aList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.aList.Location = New System.Drawing.Point(16, 20)
        Me.aList.Name = "aList"
        Me.aList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.aList.Size = New System.Drawing.Size(389, 17)
        Me.aList.TabIndex = 14
        '
        'NumAtt
        '
        Me.NumAtt.AutoSize = True
        Me.NumAtt.BackColor = System.Drawing.Color.Transparent
        Me.NumAtt.Cursor = System.Windows.Forms.Cursors.Default
        Me.NumAtt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumAtt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumAtt.Location = New System.Drawing.Point(80, 4)
        Me.NumAtt.Name = "NumAtt"
        Me.NumAtt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumAtt.Size = New System.Drawing.Size(0, 13)
        Me.NumAtt.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(4, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Attachments:"
        '
        'txtNoteText
        '
        Me.txtNoteText.AcceptsReturn = True
        Me.txtNoteText.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoteText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNoteText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoteText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNoteText.Location = New System.Drawing.Point(0, 116)
        Me.txtNoteText.MaxLength = 0
        Me.txtNoteText.Multiline = True
        Me.txtNoteText.Name = "txtNoteText"
        Me.txtNoteText.ReadOnly = True
        Me.txtNoteText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNoteText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteText.Size = New System.Drawing.Size(413, 121)
        Me.txtNoteText.TabIndex = 0
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.txtsubject)
        Me.Picture1.Controls.Add(Me.txtcc)
        Me.Picture1.Controls.Add(Me.txtTo)
        Me.Picture1.Controls.Add(Me.txtDate)
        Me.Picture1.Controls.Add(Me.txtFrom)
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Controls.Add(Me.Label4)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.Label2)
        Me.Picture1.Controls.Add(Me.Label1)
        Me.Picture1.Controls.Add(Me.ShapeContainer1)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(445, 117)
        Me.Picture1.TabIndex = 6
        Me.Picture1.TabStop = True
        '
        'txtsubject
        '
        Me.txtsubject.AcceptsReturn = True
        Me.txtsubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtsubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtsubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtsubject.Location = New System.Drawing.Point(60, 88)
        Me.txtsubject.MaxLength = 0
        Me.txtsubject.Name = "txtsubject"
        Me.txtsubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtsubject.Size = New System.Drawing.Size(333, 15)
        Me.txtsubject.TabIndex = 5
        '
        'txtcc
        '
        Me.txtcc.AcceptsReturn = True
        Me.txtcc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtcc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtcc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtcc.Location = New System.Drawing.Point(60, 68)
        Me.txtcc.MaxLength = 0
        Me.txtcc.Name = "txtcc"
        Me.txtcc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcc.Size = New System.Drawing.Size(333, 15)
        Me.txtcc.TabIndex = 4
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(60, 48)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(333, 15)
        Me.txtTo.TabIndex = 3
        '
        'txtDate
        '
        Me.txtDate.AcceptsReturn = True
        Me.txtDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDate.Location = New System.Drawing.Point(60, 28)
        Me.txtDate.MaxLength = 0
        Me.txtDate.Name = "txtDate"
        Me.txtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDate.Size = New System.Drawing.Size(333, 15)
        Me.txtDate.TabIndex = 2
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(60, 8)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(333, 15)
        Me.txtFrom.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Subject:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Cc:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "To:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Date:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From:"
        '
        'EmailMessageViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(445, 289)
        Me.Controls.Add(Me.AttachWin)
        Me.Controls.Add(Me.txtNoteText)
        Me.Controls.Add(Me.Picture1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(223, 172)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmailMessageViewForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mail Message"
        Me.AttachWin.ResumeLayout(False)
        Me.AttachWin.PerformLayout()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
