<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailOutForm
#Region "Windows Form Designer generated code "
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
	Public WithEvents ChkReadRecip As System.Windows.Forms.CheckBox
	Public WithEvents txtAList As System.Windows.Forms.TextBox
	Public WithEvents Attach As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents NumAtt As System.Windows.Forms.Label
	Public WithEvents AttachWin As System.Windows.Forms.Panel
	Public WithEvents chkActivityPerRecipient As System.Windows.Forms.CheckBox
	Public WithEvents chkSaveAsDocument As System.Windows.Forms.CheckBox
	Public WithEvents chkCreateActivity As System.Windows.Forms.CheckBox
	Public WithEvents chkEditActivity As System.Windows.Forms.CheckBox
    Public WithEvents cboActivityType As VBP_Controls.ctlComboBox
    Public WithEvents cmdSend As System.Windows.Forms.Button
	Public WithEvents cmdCompose As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Line2 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents TopLine2 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents Picture2 As System.Windows.Forms.Panel
	Public WithEvents txtBCC As System.Windows.Forms.TextBox
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtCC As System.Windows.Forms.TextBox
	Public WithEvents txtSubject As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _TopLine_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents LeftLine As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents _TopLine_0 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents TopLine As LineShapeArray
    Public WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailOutForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me._TopLine_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LeftLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me._TopLine_0 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Line2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.TopLine2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.AttachWin = New System.Windows.Forms.Panel()
        Me.chklDeliveryRecip = New System.Windows.Forms.CheckBox()
        Me.cmdAttachContactDocs = New System.Windows.Forms.Button()
        Me.ChkReadRecip = New System.Windows.Forms.CheckBox()
        Me.txtAList = New System.Windows.Forms.TextBox()
        Me.Attach = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumAtt = New System.Windows.Forms.Label()
        Me.ChkNames = New System.Windows.Forms.Button()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.chkActivityPerRecipient = New System.Windows.Forms.CheckBox()
        Me.chkSaveAsDocument = New System.Windows.Forms.CheckBox()
        Me.chkCreateActivity = New System.Windows.Forms.CheckBox()
        Me.chkEditActivity = New System.Windows.Forms.CheckBox()
        Me.cboActivityType = New VBP_Controls.ctlComboBox()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.cmdCompose = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.cmdToAssociateSearch = New System.Windows.Forms.Button()
        Me.cmdToContactSearch = New System.Windows.Forms.Button()
        Me.cmdBCCAssociateSearch = New System.Windows.Forms.Button()
        Me.cmdBCCContactSearch = New System.Windows.Forms.Button()
        Me.cmdCCAssociateSearch = New System.Windows.Forms.Button()
        Me.cmdCCContactSearch = New System.Windows.Forms.Button()
        Me.txtBCC = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtCC = New System.Windows.Forms.TextBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tmrAutoSend = New System.Windows.Forms.Timer(Me.components)
        Me.tmrPinInit = New System.Windows.Forms.Timer(Me.components)
        Me.PnlMain = New System.Windows.Forms.Panel()
        Me.pinEditWinFormControl1 = New Solberix.Components.Desktop.pinEdit.pinEditWinFormControl()
        Me.txtNoteText = New System.Windows.Forms.TextBox()
        Me.AttachWin.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me._TopLine_1, Me.LeftLine, Me._TopLine_0})
        Me.ShapeContainer2.Size = New System.Drawing.Size(701, 106)
        Me.ShapeContainer2.TabIndex = 21
        Me.ShapeContainer2.TabStop = False
        '
        '_TopLine_1
        '
        Me._TopLine_1.BorderColor = System.Drawing.Color.White
        Me._TopLine_1.Name = "_TopLine_1"
        Me._TopLine_1.X1 = 8
        Me._TopLine_1.X2 = 576
        Me._TopLine_1.Y1 = 104
        Me._TopLine_1.Y2 = 104
        '
        'LeftLine
        '
        Me.LeftLine.BorderColor = System.Drawing.Color.White
        Me.LeftLine.Name = "LeftLine"
        Me.LeftLine.X1 = 0
        Me.LeftLine.X2 = 0
        Me.LeftLine.Y1 = 0
        Me.LeftLine.Y2 = 92
        '
        '_TopLine_0
        '
        Me._TopLine_0.BorderColor = System.Drawing.Color.Black
        Me._TopLine_0.Name = "_TopLine_0"
        Me._TopLine_0.X1 = 0
        Me._TopLine_0.X2 = 488
        Me._TopLine_0.Y1 = 144
        Me._TopLine_0.Y2 = 144
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Line2, Me.TopLine2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(701, 101)
        Me.ShapeContainer1.TabIndex = 26
        Me.ShapeContainer1.TabStop = False
        '
        'Line2
        '
        Me.Line2.BorderColor = System.Drawing.Color.White
        Me.Line2.Name = "Line2"
        Me.Line2.X1 = 0
        Me.Line2.X2 = 0
        Me.Line2.Y1 = 0
        Me.Line2.Y2 = 36
        '
        'TopLine2
        '
        Me.TopLine2.BorderColor = System.Drawing.Color.White
        Me.TopLine2.Name = "TopLine2"
        Me.TopLine2.X1 = 0
        Me.TopLine2.X2 = 488
        Me.TopLine2.Y1 = 0
        Me.TopLine2.Y2 = 0
        '
        'AttachWin
        '
        Me.AttachWin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AttachWin.BackColor = System.Drawing.Color.Transparent
        Me.AttachWin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AttachWin.Controls.Add(Me.chklDeliveryRecip)
        Me.AttachWin.Controls.Add(Me.cmdAttachContactDocs)
        Me.AttachWin.Controls.Add(Me.ChkReadRecip)
        Me.AttachWin.Controls.Add(Me.txtAList)
        Me.AttachWin.Controls.Add(Me.Attach)
        Me.AttachWin.Controls.Add(Me.Label6)
        Me.AttachWin.Controls.Add(Me.NumAtt)
        Me.AttachWin.Controls.Add(Me.ChkNames)
        Me.AttachWin.Cursor = System.Windows.Forms.Cursors.Default
        Me.AttachWin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AttachWin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AttachWin.Location = New System.Drawing.Point(0, 457)
        Me.AttachWin.Name = "AttachWin"
        Me.AttachWin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AttachWin.Size = New System.Drawing.Size(701, 78)
        Me.AttachWin.TabIndex = 10
        Me.AttachWin.TabStop = True
        '
        'chklDeliveryRecip
        '
        Me.chklDeliveryRecip.BackColor = System.Drawing.Color.Transparent
        Me.chklDeliveryRecip.Cursor = System.Windows.Forms.Cursors.Default
        Me.chklDeliveryRecip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklDeliveryRecip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chklDeliveryRecip.Location = New System.Drawing.Point(582, 21)
        Me.chklDeliveryRecip.Name = "chklDeliveryRecip"
        Me.chklDeliveryRecip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chklDeliveryRecip.Size = New System.Drawing.Size(115, 18)
        Me.chklDeliveryRecip.TabIndex = 29
        Me.chklDeliveryRecip.Text = "Delivery Receipt"
        Me.chklDeliveryRecip.UseVisualStyleBackColor = False
        '
        'cmdAttachContactDocs
        '
        Me.cmdAttachContactDocs.Location = New System.Drawing.Point(496, 41)
        Me.cmdAttachContactDocs.Name = "cmdAttachContactDocs"
        Me.cmdAttachContactDocs.Size = New System.Drawing.Size(142, 23)
        Me.cmdAttachContactDocs.TabIndex = 28
        Me.cmdAttachContactDocs.Text = "Contact Documents"
        Me.cmdAttachContactDocs.UseVisualStyleBackColor = True
        '
        'ChkReadRecip
        '
        Me.ChkReadRecip.BackColor = System.Drawing.Color.Transparent
        Me.ChkReadRecip.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReadRecip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkReadRecip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReadRecip.Location = New System.Drawing.Point(582, 4)
        Me.ChkReadRecip.Name = "ChkReadRecip"
        Me.ChkReadRecip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReadRecip.Size = New System.Drawing.Size(96, 18)
        Me.ChkReadRecip.TabIndex = 21
        Me.ChkReadRecip.Text = "&Read Receipt"
        Me.ChkReadRecip.UseVisualStyleBackColor = False
        '
        'txtAList
        '
        Me.txtAList.AcceptsReturn = True
        Me.txtAList.BackColor = System.Drawing.Color.White
        Me.txtAList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAList.Location = New System.Drawing.Point(8, 16)
        Me.txtAList.MaxLength = 0
        Me.txtAList.Multiline = True
        Me.txtAList.Name = "txtAList"
        Me.txtAList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAList.Size = New System.Drawing.Size(478, 46)
        Me.txtAList.TabIndex = 14
        '
        'Attach
        '
        Me.Attach.Location = New System.Drawing.Point(495, 16)
        Me.Attach.Name = "Attach"
        Me.Attach.Size = New System.Drawing.Size(75, 23)
        Me.Attach.TabIndex = 26
        Me.Attach.Text = "Attach"
        Me.Attach.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Attachments:"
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
        Me.NumAtt.TabIndex = 11
        '
        'ChkNames
        '
        Me.ChkNames.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNames.Location = New System.Drawing.Point(186, 16)
        Me.ChkNames.Name = "ChkNames"
        Me.ChkNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNames.Size = New System.Drawing.Size(97, 44)
        Me.ChkNames.TabIndex = 27
        Me.ChkNames.Text = "Chec&k Names invisible"
        Me.ChkNames.UseVisualStyleBackColor = True
        Me.ChkNames.Visible = False
        '
        'Picture2
        '
        Me.Picture2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Picture2.BackColor = System.Drawing.Color.Transparent
        Me.Picture2.Controls.Add(Me.txtStatus)
        Me.Picture2.Controls.Add(Me.chkActivityPerRecipient)
        Me.Picture2.Controls.Add(Me.chkSaveAsDocument)
        Me.Picture2.Controls.Add(Me.chkCreateActivity)
        Me.Picture2.Controls.Add(Me.chkEditActivity)
        Me.Picture2.Controls.Add(Me.cboActivityType)
        Me.Picture2.Controls.Add(Me.cmdSend)
        Me.Picture2.Controls.Add(Me.cmdCompose)
        Me.Picture2.Controls.Add(Me.cmdCancel)
        Me.Picture2.Controls.Add(Me.Label1)
        Me.Picture2.Controls.Add(Me.ShapeContainer1)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(0, 350)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(701, 101)
        Me.Picture2.TabIndex = 8
        Me.Picture2.TabStop = True
        '
        'txtStatus
        '
        Me.txtStatus.AcceptsReturn = True
        Me.txtStatus.BackColor = System.Drawing.Color.White
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatus.Enabled = False
        Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatus.Location = New System.Drawing.Point(8, 67)
        Me.txtStatus.MaxLength = 0
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatus.Size = New System.Drawing.Size(384, 20)
        Me.txtStatus.TabIndex = 30
        Me.txtStatus.Visible = False
        '
        'chkActivityPerRecipient
        '
        Me.chkActivityPerRecipient.BackColor = System.Drawing.Color.Transparent
        Me.chkActivityPerRecipient.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkActivityPerRecipient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkActivityPerRecipient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkActivityPerRecipient.Location = New System.Drawing.Point(8, 32)
        Me.chkActivityPerRecipient.Name = "chkActivityPerRecipient"
        Me.chkActivityPerRecipient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkActivityPerRecipient.Size = New System.Drawing.Size(325, 21)
        Me.chkActivityPerRecipient.TabIndex = 22
        Me.chkActivityPerRecipient.Text = "Create an Activity Record for each selected Contact record"
        Me.chkActivityPerRecipient.UseVisualStyleBackColor = False
        '
        'chkSaveAsDocument
        '
        Me.chkSaveAsDocument.BackColor = System.Drawing.Color.Transparent
        Me.chkSaveAsDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaveAsDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveAsDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveAsDocument.Location = New System.Drawing.Point(368, 32)
        Me.chkSaveAsDocument.Name = "chkSaveAsDocument"
        Me.chkSaveAsDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaveAsDocument.Size = New System.Drawing.Size(209, 21)
        Me.chkSaveAsDocument.TabIndex = 16
        Me.chkSaveAsDocument.Text = "Save message as a Results document"
        Me.chkSaveAsDocument.UseVisualStyleBackColor = False
        '
        'chkCreateActivity
        '
        Me.chkCreateActivity.BackColor = System.Drawing.Color.Transparent
        Me.chkCreateActivity.Checked = True
        Me.chkCreateActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreateActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCreateActivity.Location = New System.Drawing.Point(8, 8)
        Me.chkCreateActivity.Name = "chkCreateActivity"
        Me.chkCreateActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCreateActivity.Size = New System.Drawing.Size(354, 21)
        Me.chkCreateActivity.TabIndex = 13
        Me.chkCreateActivity.Text = "Create an Activity Record from data on this form after Send or Open"
        Me.chkCreateActivity.UseVisualStyleBackColor = False
        '
        'chkEditActivity
        '
        Me.chkEditActivity.BackColor = System.Drawing.Color.Transparent
        Me.chkEditActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEditActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEditActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEditActivity.Location = New System.Drawing.Point(368, 8)
        Me.chkEditActivity.Name = "chkEditActivity"
        Me.chkEditActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEditActivity.Size = New System.Drawing.Size(197, 21)
        Me.chkEditActivity.TabIndex = 15
        Me.chkEditActivity.Text = "Edit the Activity record after creation"
        Me.chkEditActivity.UseVisualStyleBackColor = False
        '
        'cboActivityType
        '
        Me.cboActivityType.AutoSearch = VBP_Controls.clsControls.AutoSearchType.Start
        Me.cboActivityType.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboActivityType.BackColorFixed = System.Drawing.Color.Empty
        Me.cboActivityType.BackColorSel = System.Drawing.Color.Empty
        Me.cboActivityType.BranchCol = 0
        Me.cboActivityType.ColAlign = New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignGeneral}
        Me.cboActivityType.ColDelim = ";"
        Me.cboActivityType.Cols = 1
        Me.cboActivityType.ColWidths = Nothing
        Me.cboActivityType.DataSource = CType(resources.GetObject("cboActivityType.DataSource"), Object)
        Me.cboActivityType.FocusSelect = True
        Me.cboActivityType.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboActivityType.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboActivityType.ForeColorSel = System.Drawing.Color.Empty
        Me.cboActivityType.HeaderText = Nothing
        Me.cboActivityType.ListBoxHeight = 0
        Me.cboActivityType.ListBoxWidth = 0
        Me.cboActivityType.ListIndex = -1
        Me.cboActivityType.Location = New System.Drawing.Point(584, 32)
        Me.cboActivityType.MaxLength = 0
        Me.cboActivityType.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboActivityType.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.RowHiLite = False
        Me.cboActivityType.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboActivityType.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.Scrollbarboth
        Me.cboActivityType.ShowColumnHeader = True
        Me.cboActivityType.Size = New System.Drawing.Size(100, 21)
        Me.cboActivityType.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_Combo
        Me.cboActivityType.TabIndex = 17
        Me.cboActivityType.ToolTip = ""
        Me.cboActivityType.ValueCol = 0
        Me.cboActivityType.Visible = False
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(403, 64)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(75, 23)
        Me.cmdSend.TabIndex = 23
        Me.cmdSend.Text = "Send Now"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdCompose
        '
        Me.cmdCompose.Location = New System.Drawing.Point(488, 64)
        Me.cmdCompose.Name = "cmdCompose"
        Me.cmdCompose.Size = New System.Drawing.Size(113, 23)
        Me.cmdCompose.TabIndex = 24
        Me.cmdCompose.Text = "Open in Outlook"
        Me.cmdCompose.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(610, 64)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 25
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(583, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(61, 17)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Activity Type"
        Me.Label1.Visible = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.Transparent
        Me.Picture1.Controls.Add(Me.cmdToAssociateSearch)
        Me.Picture1.Controls.Add(Me.cmdToContactSearch)
        Me.Picture1.Controls.Add(Me.cmdBCCAssociateSearch)
        Me.Picture1.Controls.Add(Me.cmdBCCContactSearch)
        Me.Picture1.Controls.Add(Me.cmdCCAssociateSearch)
        Me.Picture1.Controls.Add(Me.cmdCCContactSearch)
        Me.Picture1.Controls.Add(Me.txtBCC)
        Me.Picture1.Controls.Add(Me.txtTo)
        Me.Picture1.Controls.Add(Me.txtCC)
        Me.Picture1.Controls.Add(Me.txtSubject)
        Me.Picture1.Controls.Add(Me.Label2)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.Label4)
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Controls.Add(Me.ShapeContainer2)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(701, 106)
        Me.Picture1.TabIndex = 4
        Me.Picture1.TabStop = True
        '
        'cmdToAssociateSearch
        '
        Me.cmdToAssociateSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdToAssociateSearch.AutoSize = True
        Me.cmdToAssociateSearch.Location = New System.Drawing.Point(594, 5)
        Me.cmdToAssociateSearch.Name = "cmdToAssociateSearch"
        Me.cmdToAssociateSearch.Size = New System.Drawing.Size(51, 23)
        Me.cmdToAssociateSearch.TabIndex = 31
        Me.cmdToAssociateSearch.Text = "Assoc"
        Me.cmdToAssociateSearch.UseVisualStyleBackColor = True
        '
        'cmdToContactSearch
        '
        Me.cmdToContactSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdToContactSearch.AutoSize = True
        Me.cmdToContactSearch.Location = New System.Drawing.Point(529, 5)
        Me.cmdToContactSearch.Name = "cmdToContactSearch"
        Me.cmdToContactSearch.Size = New System.Drawing.Size(62, 23)
        Me.cmdToContactSearch.TabIndex = 30
        Me.cmdToContactSearch.Text = "Contact"
        Me.cmdToContactSearch.UseVisualStyleBackColor = True
        '
        'cmdBCCAssociateSearch
        '
        Me.cmdBCCAssociateSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBCCAssociateSearch.AutoSize = True
        Me.cmdBCCAssociateSearch.Location = New System.Drawing.Point(638, 38)
        Me.cmdBCCAssociateSearch.Name = "cmdBCCAssociateSearch"
        Me.cmdBCCAssociateSearch.Size = New System.Drawing.Size(51, 23)
        Me.cmdBCCAssociateSearch.TabIndex = 29
        Me.cmdBCCAssociateSearch.Text = "Assoc"
        Me.cmdBCCAssociateSearch.UseVisualStyleBackColor = True
        '
        'cmdBCCContactSearch
        '
        Me.cmdBCCContactSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBCCContactSearch.AutoSize = True
        Me.cmdBCCContactSearch.Location = New System.Drawing.Point(580, 38)
        Me.cmdBCCContactSearch.Name = "cmdBCCContactSearch"
        Me.cmdBCCContactSearch.Size = New System.Drawing.Size(57, 23)
        Me.cmdBCCContactSearch.TabIndex = 28
        Me.cmdBCCContactSearch.Text = "Contact"
        Me.cmdBCCContactSearch.UseVisualStyleBackColor = True
        '
        'cmdCCAssociateSearch
        '
        Me.cmdCCAssociateSearch.AutoSize = True
        Me.cmdCCAssociateSearch.Location = New System.Drawing.Point(303, 38)
        Me.cmdCCAssociateSearch.Name = "cmdCCAssociateSearch"
        Me.cmdCCAssociateSearch.Size = New System.Drawing.Size(52, 23)
        Me.cmdCCAssociateSearch.TabIndex = 27
        Me.cmdCCAssociateSearch.Text = "Assoc"
        Me.cmdCCAssociateSearch.UseVisualStyleBackColor = True
        '
        'cmdCCContactSearch
        '
        Me.cmdCCContactSearch.AutoSize = True
        Me.cmdCCContactSearch.Location = New System.Drawing.Point(244, 38)
        Me.cmdCCContactSearch.Name = "cmdCCContactSearch"
        Me.cmdCCContactSearch.Size = New System.Drawing.Size(57, 23)
        Me.cmdCCContactSearch.TabIndex = 26
        Me.cmdCCContactSearch.Text = "Contact"
        Me.cmdCCContactSearch.UseVisualStyleBackColor = True
        '
        'txtBCC
        '
        Me.txtBCC.AcceptsReturn = True
        Me.txtBCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBCC.BackColor = System.Drawing.Color.White
        Me.txtBCC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBCC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBCC.Location = New System.Drawing.Point(411, 41)
        Me.txtBCC.MaxLength = 0
        Me.txtBCC.Name = "txtBCC"
        Me.txtBCC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBCC.Size = New System.Drawing.Size(165, 20)
        Me.txtBCC.TabIndex = 19
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.BackColor = System.Drawing.Color.White
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(56, 8)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(467, 20)
        Me.txtTo.TabIndex = 0
        '
        'txtCC
        '
        Me.txtCC.AcceptsReturn = True
        Me.txtCC.BackColor = System.Drawing.Color.White
        Me.txtCC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCC.Location = New System.Drawing.Point(56, 40)
        Me.txtCC.MaxLength = 0
        Me.txtCC.Name = "txtCC"
        Me.txtCC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCC.Size = New System.Drawing.Size(183, 20)
        Me.txtCC.TabIndex = 1
        '
        'txtSubject
        '
        Me.txtSubject.AcceptsReturn = True
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.BackColor = System.Drawing.Color.White
        Me.txtSubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubject.Location = New System.Drawing.Point(56, 72)
        Me.txtSubject.MaxLength = 0
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubject.Size = New System.Drawing.Size(633, 20)
        Me.txtSubject.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(374, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "BCC:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "&To:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "&Cc:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Subj&ect:"
        '
        'tmrAutoSend
        '
        Me.tmrAutoSend.Interval = 200
        '
        'tmrPinInit
        '
        Me.tmrPinInit.Interval = 250
        '
        'PnlMain
        '
        Me.PnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlMain.Controls.Add(Me.pinEditWinFormControl1)
        Me.PnlMain.Controls.Add(Me.txtNoteText)
        Me.PnlMain.Location = New System.Drawing.Point(8, 112)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(691, 232)
        Me.PnlMain.TabIndex = 33
        '
        'pinEditWinFormControl1
        '
        Me.pinEditWinFormControl1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.pinEditWinFormControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pinEditWinFormControl1.AutoFocus = False
        Me.pinEditWinFormControl1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pinEditWinFormControl1.ConfigToolbar = resources.GetString("pinEditWinFormControl1.ConfigToolbar")
        Me.pinEditWinFormControl1.CustomToolbarCode = ""
        Me.pinEditWinFormControl1.Design = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle.Style1
        Me.pinEditWinFormControl1.DocumentView = False
        Me.pinEditWinFormControl1.DocumentWidth = "794"
        Me.pinEditWinFormControl1.EditorDirectory = ""
        Me.pinEditWinFormControl1.FontSizeType = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enFontSizeType.pt
        Me.pinEditWinFormControl1.FormatMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enFormatMode.Classic
        Me.pinEditWinFormControl1.HierarchyBar = True
        Me.pinEditWinFormControl1.HtmlMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enHtmlMode.All
        Me.pinEditWinFormControl1.Language = "EN"
        Me.pinEditWinFormControl1.LicenseKey = "YOUR_PINEDIT_LICENSE_KEY"
        Me.pinEditWinFormControl1.Location = New System.Drawing.Point(340, 3)
        Me.pinEditWinFormControl1.Menu = False
        Me.pinEditWinFormControl1.Mode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enMode.Edit
        Me.pinEditWinFormControl1.ModeToolbar = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enToolbarConfiguration.Internal
        Me.pinEditWinFormControl1.Name = "pinEditWinFormControl1"
        Me.pinEditWinFormControl1.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.pinEditWinFormControl1.PdfAuthor = ""
        Me.pinEditWinFormControl1.PdfCreator = ""
        Me.pinEditWinFormControl1.PdfFooter = ""
        Me.pinEditWinFormControl1.PdfFooterHeight = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfHeader = ""
        Me.pinEditWinFormControl1.PdfHeaderHeight = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfKeyWords = ""
        Me.pinEditWinFormControl1.PDFLicenseKey = ""
        Me.pinEditWinFormControl1.PdfMarginBottom = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfMarginLeft = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfMarginRight = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfMarginTop = CType(0.0!, Single)
        Me.pinEditWinFormControl1.PdfOrientation = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFOrientation.Portrait
        Me.pinEditWinFormControl1.PdfOutputFileName = ""
        Me.pinEditWinFormControl1.PdfOutputPath = "\"
        Me.pinEditWinFormControl1.PdfPaperSize = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFPaperSize.A4
        Me.pinEditWinFormControl1.PdfResolution = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution.DPI150
        Me.pinEditWinFormControl1.PdfSubject = ""
        Me.pinEditWinFormControl1.PdfTitle = ""
        Me.pinEditWinFormControl1.PdfUnit = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFUnit.cm
        Me.pinEditWinFormControl1.ReadyState = False
        Me.pinEditWinFormControl1.ReturnMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enReturnMode.P
        Me.pinEditWinFormControl1.Ruler = False
        Me.pinEditWinFormControl1.RulerUnit = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enRulerUnit.Pixel
        Me.pinEditWinFormControl1.SideBar = False
        Me.pinEditWinFormControl1.Size = New System.Drawing.Size(348, 226)
        Me.pinEditWinFormControl1.SpellDelay = CType(1500, Long)
        Me.pinEditWinFormControl1.TabIndex = 219
        Me.pinEditWinFormControl1.TabStop = False
        Me.pinEditWinFormControl1.TextMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enTextMode.HTML
        Me.pinEditWinFormControl1.UseFontTagFormatting = True
        Me.pinEditWinFormControl1.UseOnlyStyleFormatting = False
        Me.pinEditWinFormControl1.UserMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enUserMode.HTMLEditor
        Me.pinEditWinFormControl1.XHTMLType = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enXHTMLType.XHTML_10_STRICT
        '
        'txtNoteText
        '
        Me.txtNoteText.AcceptsReturn = True
        Me.txtNoteText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNoteText.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoteText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNoteText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoteText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNoteText.Location = New System.Drawing.Point(3, 3)
        Me.txtNoteText.MaxLength = 0
        Me.txtNoteText.Multiline = True
        Me.txtNoteText.Name = "txtNoteText"
        Me.txtNoteText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNoteText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteText.Size = New System.Drawing.Size(337, 226)
        Me.txtNoteText.TabIndex = 4
        Me.txtNoteText.Visible = False
        '
        'EmailOutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(701, 524)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.AttachWin)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Picture1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(221, 177)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmailOutForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Email Message"
        Me.AttachWin.ResumeLayout(False)
        Me.AttachWin.PerformLayout()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.PnlMain.ResumeLayout(False)
        Me.PnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents ChkNames As System.Windows.Forms.Button
	Friend WithEvents tmrAutoSend As System.Windows.Forms.Timer
    Public WithEvents cmdAttachContactDocs As System.Windows.Forms.Button
    Friend WithEvents tmrPinInit As System.Windows.Forms.Timer
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Public WithEvents txtNoteText As System.Windows.Forms.TextBox
    Friend WithEvents pinEditWinFormControl1 As Solberix.Components.Desktop.pinEdit.pinEditWinFormControl
    Public WithEvents cmdBCCAssociateSearch As System.Windows.Forms.Button
    Public WithEvents cmdBCCContactSearch As System.Windows.Forms.Button
    Public WithEvents cmdCCAssociateSearch As System.Windows.Forms.Button
    Public WithEvents cmdCCContactSearch As System.Windows.Forms.Button
    Public WithEvents cmdToAssociateSearch As System.Windows.Forms.Button
    Public WithEvents cmdToContactSearch As System.Windows.Forms.Button
    Public WithEvents txtStatus As System.Windows.Forms.TextBox
    Public WithEvents chklDeliveryRecip As System.Windows.Forms.CheckBox
#End Region
End Class
