Partial Class frmIniTab2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIniTab2))
        Me.dlgConfigOpen = New System.Windows.Forms.OpenFileDialog()
        Me.chkPerNetworkID = New System.Windows.Forms.CheckBox()
        Me.cmdBrowseExe = New System.Windows.Forms.Button()
        Me.txtResultsExe = New System.Windows.Forms.TextBox()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtResultsWebExe = New System.Windows.Forms.TextBox()
        Me.cmdBrowseWExe = New System.Windows.Forms.Button()
        Me.txtWebService = New System.Windows.Forms.TextBox()
        Me.frmOutputTo2 = New System.Windows.Forms.Panel()
        Me._opbOutputTo_1 = New System.Windows.Forms.RadioButton()
        Me._opbOutputTo_0 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.picAdd = New System.Windows.Forms.PictureBox()
        Me.txtWTF = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.picR = New System.Windows.Forms.PictureBox()
        Me.txtTestPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.frmOptions = New System.Windows.Forms.GroupBox()
        Me.frmNoActivity2 = New System.Windows.Forms.Panel()
        Me._opbNoActivity_1 = New System.Windows.Forms.RadioButton()
        Me._opbNoActivity_0 = New System.Windows.Forms.RadioButton()
        Me.lblEMailAsActivity = New System.Windows.Forms.Label()
        Me.frmSaveBody2 = New System.Windows.Forms.Panel()
        Me._opbSaveBody_0 = New System.Windows.Forms.RadioButton()
        Me._opbSaveBody_1 = New System.Windows.Forms.RadioButton()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.frmQANewMsg2 = New System.Windows.Forms.Panel()
        Me._opbQANewMsg_1 = New System.Windows.Forms.RadioButton()
        Me._opbQANewMsg_0 = New System.Windows.Forms.RadioButton()
        Me.txtEMails = New System.Windows.Forms.TextBox()
        Me.frmSaveMsg2 = New System.Windows.Forms.Panel()
        Me._opbSaveMsg_1 = New System.Windows.Forms.RadioButton()
        Me._opbSaveMsg_0 = New System.Windows.Forms.RadioButton()
        Me.frmConfirm2 = New System.Windows.Forms.Panel()
        Me._opbConfirm_0 = New System.Windows.Forms.RadioButton()
        Me._opbConfirm_1 = New System.Windows.Forms.RadioButton()
        Me.frmMatchEMail2 = New System.Windows.Forms.Panel()
        Me._opbMatchEMail_1 = New System.Windows.Forms.RadioButton()
        Me._opbMatchEMail_0 = New System.Windows.Forms.RadioButton()
        Me.frmEditUpd2 = New System.Windows.Forms.Panel()
        Me._opbEditUpd_1 = New System.Windows.Forms.RadioButton()
        Me._opbEditUpd_0 = New System.Windows.Forms.RadioButton()
        Me.frmEditCal2 = New System.Windows.Forms.Panel()
        Me._opbEditCal_0 = New System.Windows.Forms.RadioButton()
        Me._opbEditCal_1 = New System.Windows.Forms.RadioButton()
        Me.txtDfltContactType = New System.Windows.Forms.TextBox()
        Me.txtDfltSource = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblEmailAsDocument = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdExit2 = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.lblIniFile = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.gbIniDefaultNo = New System.Windows.Forms.GroupBox()
        Me.opIni9 = New System.Windows.Forms.RadioButton()
        Me.opIni5 = New System.Windows.Forms.RadioButton()
        Me.opIni4 = New System.Windows.Forms.RadioButton()
        Me.opIni3 = New System.Windows.Forms.RadioButton()
        Me.opIni2 = New System.Windows.Forms.RadioButton()
        Me.opIni1 = New System.Windows.Forms.RadioButton()
        Me.tbcInis = New System.Windows.Forms.TabControl()
        Me.tpIni1 = New System.Windows.Forms.TabPage()
        Me.cmdBrowseIni = New System.Windows.Forms.Button()
        Me.txtResultsPW = New System.Windows.Forms.TextBox()
        Me.txtResultsUser = New System.Windows.Forms.TextBox()
        Me.txtResultsIni = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpIni2 = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdBrowseIni2 = New System.Windows.Forms.Button()
        Me.txtResultsPW2 = New System.Windows.Forms.TextBox()
        Me.txtResultsUser2 = New System.Windows.Forms.TextBox()
        Me.txtResultsIni2 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tpIni3 = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmdBrowseIni3 = New System.Windows.Forms.Button()
        Me.txtResultsPW3 = New System.Windows.Forms.TextBox()
        Me.txtResultsUser3 = New System.Windows.Forms.TextBox()
        Me.txtResultsIni3 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tpIni4 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cmdBrowseIni4 = New System.Windows.Forms.Button()
        Me.txtResultsPW4 = New System.Windows.Forms.TextBox()
        Me.txtResultsUser4 = New System.Windows.Forms.TextBox()
        Me.txtResultsIni4 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tpIni5 = New System.Windows.Forms.TabPage()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmdBrowseIni5 = New System.Windows.Forms.Button()
        Me.txtResultsPW5 = New System.Windows.Forms.TextBox()
        Me.txtResultsUser5 = New System.Windows.Forms.TextBox()
        Me.txtResultsIni5 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_ActivityOptions = New System.Windows.Forms.TabPage()
        Me.cbActivityCompleted = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtActivityStatus = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtActivityAssignTo = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.frmOutputTo2.SuspendLayout()
        CType(Me.picAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me.frmOptions.SuspendLayout()
        Me.frmNoActivity2.SuspendLayout()
        Me.frmSaveBody2.SuspendLayout()
        Me.frmQANewMsg2.SuspendLayout()
        Me.frmSaveMsg2.SuspendLayout()
        Me.frmConfirm2.SuspendLayout()
        Me.frmMatchEMail2.SuspendLayout()
        Me.frmEditUpd2.SuspendLayout()
        Me.frmEditCal2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.gbIniDefaultNo.SuspendLayout()
        Me.tbcInis.SuspendLayout()
        Me.tpIni1.SuspendLayout()
        Me.tpIni2.SuspendLayout()
        Me.tpIni3.SuspendLayout()
        Me.tpIni4.SuspendLayout()
        Me.tpIni5.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_ActivityOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkPerNetworkID
        '
        Me.chkPerNetworkID.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerNetworkID.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPerNetworkID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerNetworkID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerNetworkID.Location = New System.Drawing.Point(176, 184)
        Me.chkPerNetworkID.Name = "chkPerNetworkID"
        Me.chkPerNetworkID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPerNetworkID.Size = New System.Drawing.Size(345, 21)
        Me.chkPerNetworkID.TabIndex = 17
        Me.chkPerNetworkID.Text = "Multiple Users will share this workstation/server.  "
        Me.chkPerNetworkID.UseVisualStyleBackColor = False
        '
        'cmdBrowseExe
        '
        Me.cmdBrowseExe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseExe.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseExe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseExe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseExe.Location = New System.Drawing.Point(448, 160)
        Me.cmdBrowseExe.Name = "cmdBrowseExe"
        Me.cmdBrowseExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseExe.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseExe.TabIndex = 16
        Me.cmdBrowseExe.Text = "Browse"
        Me.cmdBrowseExe.UseVisualStyleBackColor = False
        '
        'txtResultsExe
        '
        Me.txtResultsExe.AcceptsReturn = True
        Me.txtResultsExe.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsExe.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsExe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsExe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsExe.Location = New System.Drawing.Point(174, 160)
        Me.txtResultsExe.MaxLength = 0
        Me.txtResultsExe.Name = "txtResultsExe"
        Me.txtResultsExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsExe.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsExe.TabIndex = 15
        Me.txtResultsExe.Text = "c:\Program Files\Results\Results.exe"
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.Frame1)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(559, 286)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "ElriVia (R4W)"
        Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtResultsWebExe)
        Me.Frame1.Controls.Add(Me.cmdBrowseWExe)
        Me.Frame1.Controls.Add(Me.txtWebService)
        Me.Frame1.Controls.Add(Me.frmOutputTo2)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame1.Location = New System.Drawing.Point(10, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(546, 111)
        Me.Frame1.TabIndex = 52
        Me.Frame1.TabStop = False
        '
        'txtResultsWebExe
        '
        Me.txtResultsWebExe.AcceptsReturn = True
        Me.txtResultsWebExe.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsWebExe.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsWebExe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsWebExe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsWebExe.Location = New System.Drawing.Point(188, 44)
        Me.txtResultsWebExe.MaxLength = 0
        Me.txtResultsWebExe.Name = "txtResultsWebExe"
        Me.txtResultsWebExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsWebExe.Size = New System.Drawing.Size(277, 20)
        Me.txtResultsWebExe.TabIndex = 58
        Me.txtResultsWebExe.Text = "c:\Program Files\Results\ResultsQAWeb.exe"
        '
        'cmdBrowseWExe
        '
        Me.cmdBrowseWExe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseWExe.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseWExe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseWExe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseWExe.Location = New System.Drawing.Point(470, 44)
        Me.cmdBrowseWExe.Name = "cmdBrowseWExe"
        Me.cmdBrowseWExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseWExe.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseWExe.TabIndex = 57
        Me.cmdBrowseWExe.Text = "Browse"
        Me.cmdBrowseWExe.UseVisualStyleBackColor = False
        '
        'txtWebService
        '
        Me.txtWebService.AcceptsReturn = True
        Me.txtWebService.BackColor = System.Drawing.SystemColors.Window
        Me.txtWebService.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWebService.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWebService.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWebService.Location = New System.Drawing.Point(188, 70)
        Me.txtWebService.MaxLength = 0
        Me.txtWebService.Name = "txtWebService"
        Me.txtWebService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWebService.Size = New System.Drawing.Size(337, 20)
        Me.txtWebService.TabIndex = 56
        '
        'frmOutputTo2
        '
        Me.frmOutputTo2.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutputTo2.Controls.Add(Me._opbOutputTo_1)
        Me.frmOutputTo2.Controls.Add(Me._opbOutputTo_0)
        Me.frmOutputTo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmOutputTo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutputTo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutputTo2.Location = New System.Drawing.Point(162, 15)
        Me.frmOutputTo2.Name = "frmOutputTo2"
        Me.frmOutputTo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOutputTo2.Size = New System.Drawing.Size(343, 25)
        Me.frmOutputTo2.TabIndex = 53
        '
        '_opbOutputTo_1
        '
        Me._opbOutputTo_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbOutputTo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbOutputTo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbOutputTo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbOutputTo_1.Location = New System.Drawing.Point(144, 6)
        Me._opbOutputTo_1.Name = "_opbOutputTo_1"
        Me._opbOutputTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbOutputTo_1.Size = New System.Drawing.Size(159, 17)
        Me._opbOutputTo_1.TabIndex = 55
        Me._opbOutputTo_1.TabStop = True
        Me._opbOutputTo_1.Text = "ElriVia (R4W)"
        Me._opbOutputTo_1.UseVisualStyleBackColor = False
        '
        '_opbOutputTo_0
        '
        Me._opbOutputTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbOutputTo_0.Checked = True
        Me._opbOutputTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbOutputTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbOutputTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbOutputTo_0.Location = New System.Drawing.Point(8, 6)
        Me._opbOutputTo_0.Name = "_opbOutputTo_0"
        Me._opbOutputTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbOutputTo_0.Size = New System.Drawing.Size(130, 18)
        Me._opbOutputTo_0.TabIndex = 54
        Me._opbOutputTo_0.TabStop = True
        Me._opbOutputTo_0.Text = "Results for Windows"
        Me._opbOutputTo_0.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(174, 20)
        Me.Label10.TabIndex = 61
        Me.Label10.Text = "ElriVia (R4W) EXE"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(8, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(174, 21)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "Results QuickAdd Web Service"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(8, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(148, 17)
        Me.Label12.TabIndex = 59
        Me.Label12.Text = "Send QuickAdd Output To"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(193, 204)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(329, 45)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "Note: When checked, a unique Results QuickAdd Configuration file is created for e" & _
    "ach Network User logged into this workstation/server."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(3, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(157, 17)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Results for Windows EXE file"
        '
        'picAdd
        '
        Me.picAdd.BackColor = System.Drawing.SystemColors.Control
        Me.picAdd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.picAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picAdd.Image = CType(resources.GetObject("picAdd.Image"), System.Drawing.Image)
        Me.picAdd.Location = New System.Drawing.Point(424, 364)
        Me.picAdd.Name = "picAdd"
        Me.picAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picAdd.Size = New System.Drawing.Size(21, 21)
        Me.picAdd.TabIndex = 69
        Me.picAdd.TabStop = False
        Me.picAdd.Visible = False
        '
        'txtWTF
        '
        Me.txtWTF.AcceptsReturn = True
        Me.txtWTF.BackColor = System.Drawing.SystemColors.Window
        Me.txtWTF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWTF.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWTF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWTF.Location = New System.Drawing.Point(8, 368)
        Me.txtWTF.MaxLength = 5
        Me.txtWTF.Name = "txtWTF"
        Me.txtWTF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWTF.Size = New System.Drawing.Size(57, 20)
        Me.txtWTF.TabIndex = 67
        Me.txtWTF.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(189, 364)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(67, 26)
        Me.cmdSave.TabIndex = 66
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'picR
        '
        Me.picR.BackColor = System.Drawing.SystemColors.Control
        Me.picR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picR.Cursor = System.Windows.Forms.Cursors.Default
        Me.picR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picR.Image = CType(resources.GetObject("picR.Image"), System.Drawing.Image)
        Me.picR.Location = New System.Drawing.Point(8, 10)
        Me.picR.Name = "picR"
        Me.picR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picR.Size = New System.Drawing.Size(35, 30)
        Me.picR.TabIndex = 64
        Me.picR.TabStop = False
        Me.picR.Visible = False
        '
        'txtTestPath
        '
        Me.txtTestPath.AcceptsReturn = True
        Me.txtTestPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTestPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPath.Location = New System.Drawing.Point(192, 368)
        Me.txtTestPath.MaxLength = 0
        Me.txtTestPath.Name = "txtTestPath"
        Me.txtTestPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTestPath.Size = New System.Drawing.Size(320, 20)
        Me.txtTestPath.TabIndex = 68
        Me.txtTestPath.Text = "whatever"
        Me.txtTestPath.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(60, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(425, 24)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "Results QuickAdd Configuration"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.frmOptions)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(559, 286)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "QuickAdd Options"
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.frmOptions.BackColor = System.Drawing.SystemColors.Control
        Me.frmOptions.Controls.Add(Me.frmNoActivity2)
        Me.frmOptions.Controls.Add(Me.lblEMailAsActivity)
        Me.frmOptions.Controls.Add(Me.frmSaveBody2)
        Me.frmOptions.Controls.Add(Me.Label21)
        Me.frmOptions.Controls.Add(Me.frmQANewMsg2)
        Me.frmOptions.Controls.Add(Me.txtEMails)
        Me.frmOptions.Controls.Add(Me.frmSaveMsg2)
        Me.frmOptions.Controls.Add(Me.frmConfirm2)
        Me.frmOptions.Controls.Add(Me.frmMatchEMail2)
        Me.frmOptions.Controls.Add(Me.frmEditUpd2)
        Me.frmOptions.Controls.Add(Me.frmEditCal2)
        Me.frmOptions.Controls.Add(Me.txtDfltContactType)
        Me.frmOptions.Controls.Add(Me.txtDfltSource)
        Me.frmOptions.Controls.Add(Me.Label20)
        Me.frmOptions.Controls.Add(Me.Label7)
        Me.frmOptions.Controls.Add(Me.Label6)
        Me.frmOptions.Controls.Add(Me.Label13)
        Me.frmOptions.Controls.Add(Me.lblEmailAsDocument)
        Me.frmOptions.Controls.Add(Me.Label16)
        Me.frmOptions.Controls.Add(Me.Label15)
        Me.frmOptions.Controls.Add(Me.Label14)
        Me.frmOptions.Controls.Add(Me.Label9)
        Me.frmOptions.Controls.Add(Me.Label8)
        Me.frmOptions.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.frmOptions.Location = New System.Drawing.Point(4, 3)
        Me.frmOptions.Name = "frmOptions"
        Me.frmOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOptions.Size = New System.Drawing.Size(552, 280)
        Me.frmOptions.TabIndex = 24
        Me.frmOptions.TabStop = False
        '
        'frmNoActivity2
        '
        Me.frmNoActivity2.Controls.Add(Me._opbNoActivity_1)
        Me.frmNoActivity2.Controls.Add(Me._opbNoActivity_0)
        Me.frmNoActivity2.Location = New System.Drawing.Point(432, 112)
        Me.frmNoActivity2.Name = "frmNoActivity2"
        Me.frmNoActivity2.Size = New System.Drawing.Size(105, 24)
        Me.frmNoActivity2.TabIndex = 69
        '
        '_opbNoActivity_1
        '
        Me._opbNoActivity_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbNoActivity_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbNoActivity_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbNoActivity_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbNoActivity_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbNoActivity_1.Location = New System.Drawing.Point(57, 5)
        Me._opbNoActivity_1.Name = "_opbNoActivity_1"
        Me._opbNoActivity_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbNoActivity_1.Size = New System.Drawing.Size(43, 17)
        Me._opbNoActivity_1.TabIndex = 42
        Me._opbNoActivity_1.TabStop = True
        Me._opbNoActivity_1.Text = "No"
        Me._opbNoActivity_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbNoActivity_1.UseVisualStyleBackColor = False
        '
        '_opbNoActivity_0
        '
        Me._opbNoActivity_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbNoActivity_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbNoActivity_0.Checked = True
        Me._opbNoActivity_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbNoActivity_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbNoActivity_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbNoActivity_0.Location = New System.Drawing.Point(6, 5)
        Me._opbNoActivity_0.Name = "_opbNoActivity_0"
        Me._opbNoActivity_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbNoActivity_0.Size = New System.Drawing.Size(44, 16)
        Me._opbNoActivity_0.TabIndex = 41
        Me._opbNoActivity_0.TabStop = True
        Me._opbNoActivity_0.Text = "Yes"
        Me._opbNoActivity_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbNoActivity_0.UseVisualStyleBackColor = False
        '
        'lblEMailAsActivity
        '
        Me.lblEMailAsActivity.BackColor = System.Drawing.SystemColors.Control
        Me.lblEMailAsActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEMailAsActivity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMailAsActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEMailAsActivity.Location = New System.Drawing.Point(78, 117)
        Me.lblEMailAsActivity.Name = "lblEMailAsActivity"
        Me.lblEMailAsActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMailAsActivity.Size = New System.Drawing.Size(349, 18)
        Me.lblEMailAsActivity.TabIndex = 67
        Me.lblEMailAsActivity.Text = "For EMails, do NOT create an Activity record"
        Me.lblEMailAsActivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmSaveBody2
        '
        Me.frmSaveBody2.BackColor = System.Drawing.SystemColors.Control
        Me.frmSaveBody2.Controls.Add(Me._opbSaveBody_0)
        Me.frmSaveBody2.Controls.Add(Me._opbSaveBody_1)
        Me.frmSaveBody2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmSaveBody2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSaveBody2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSaveBody2.Location = New System.Drawing.Point(432, 136)
        Me.frmSaveBody2.Name = "frmSaveBody2"
        Me.frmSaveBody2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSaveBody2.Size = New System.Drawing.Size(105, 24)
        Me.frmSaveBody2.TabIndex = 30
        '
        '_opbSaveBody_0
        '
        Me._opbSaveBody_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbSaveBody_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbSaveBody_0.Checked = True
        Me._opbSaveBody_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbSaveBody_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbSaveBody_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbSaveBody_0.Location = New System.Drawing.Point(6, 5)
        Me._opbSaveBody_0.Name = "_opbSaveBody_0"
        Me._opbSaveBody_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbSaveBody_0.Size = New System.Drawing.Size(49, 16)
        Me._opbSaveBody_0.TabIndex = 29
        Me._opbSaveBody_0.TabStop = True
        Me._opbSaveBody_0.Text = "Yes"
        Me._opbSaveBody_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbSaveBody_0.UseVisualStyleBackColor = False
        '
        '_opbSaveBody_1
        '
        Me._opbSaveBody_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbSaveBody_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbSaveBody_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbSaveBody_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbSaveBody_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbSaveBody_1.Location = New System.Drawing.Point(57, 5)
        Me._opbSaveBody_1.Name = "_opbSaveBody_1"
        Me._opbSaveBody_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbSaveBody_1.Size = New System.Drawing.Size(43, 17)
        Me._opbSaveBody_1.TabIndex = 28
        Me._opbSaveBody_1.TabStop = True
        Me._opbSaveBody_1.Text = "No"
        Me._opbSaveBody_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbSaveBody_1.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(37, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(390, 19)
        Me.Label21.TabIndex = 66
        Me.Label21.Text = "Save a Text copy of the email body in the Notes field of the Activity Record?"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmQANewMsg2
        '
        Me.frmQANewMsg2.BackColor = System.Drawing.SystemColors.Control
        Me.frmQANewMsg2.Controls.Add(Me._opbQANewMsg_1)
        Me.frmQANewMsg2.Controls.Add(Me._opbQANewMsg_0)
        Me.frmQANewMsg2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmQANewMsg2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmQANewMsg2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmQANewMsg2.Location = New System.Drawing.Point(432, 160)
        Me.frmQANewMsg2.Name = "frmQANewMsg2"
        Me.frmQANewMsg2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmQANewMsg2.Size = New System.Drawing.Size(105, 26)
        Me.frmQANewMsg2.TabIndex = 65
        '
        '_opbQANewMsg_1
        '
        Me._opbQANewMsg_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbQANewMsg_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbQANewMsg_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbQANewMsg_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbQANewMsg_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbQANewMsg_1.Location = New System.Drawing.Point(57, 5)
        Me._opbQANewMsg_1.Name = "_opbQANewMsg_1"
        Me._opbQANewMsg_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbQANewMsg_1.Size = New System.Drawing.Size(43, 17)
        Me._opbQANewMsg_1.TabIndex = 41
        Me._opbQANewMsg_1.TabStop = True
        Me._opbQANewMsg_1.Text = "No"
        Me._opbQANewMsg_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbQANewMsg_1.UseVisualStyleBackColor = False
        '
        '_opbQANewMsg_0
        '
        Me._opbQANewMsg_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbQANewMsg_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbQANewMsg_0.Checked = True
        Me._opbQANewMsg_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbQANewMsg_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbQANewMsg_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbQANewMsg_0.Location = New System.Drawing.Point(6, 5)
        Me._opbQANewMsg_0.Name = "_opbQANewMsg_0"
        Me._opbQANewMsg_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbQANewMsg_0.Size = New System.Drawing.Size(49, 16)
        Me._opbQANewMsg_0.TabIndex = 40
        Me._opbQANewMsg_0.TabStop = True
        Me._opbQANewMsg_0.Text = "Yes"
        Me._opbQANewMsg_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbQANewMsg_0.UseVisualStyleBackColor = False
        '
        'txtEMails
        '
        Me.txtEMails.AcceptsReturn = True
        Me.txtEMails.BackColor = System.Drawing.SystemColors.Window
        Me.txtEMails.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEMails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEMails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEMails.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEMails.Location = New System.Drawing.Point(257, 207)
        Me.txtEMails.MaxLength = 0
        Me.txtEMails.Multiline = True
        Me.txtEMails.Name = "txtEMails"
        Me.txtEMails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEMails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEMails.Size = New System.Drawing.Size(267, 45)
        Me.txtEMails.TabIndex = 42
        '
        'frmSaveMsg2
        '
        Me.frmSaveMsg2.BackColor = System.Drawing.SystemColors.Control
        Me.frmSaveMsg2.Controls.Add(Me._opbSaveMsg_1)
        Me.frmSaveMsg2.Controls.Add(Me._opbSaveMsg_0)
        Me.frmSaveMsg2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmSaveMsg2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSaveMsg2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSaveMsg2.Location = New System.Drawing.Point(432, 88)
        Me.frmSaveMsg2.Name = "frmSaveMsg2"
        Me.frmSaveMsg2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSaveMsg2.Size = New System.Drawing.Size(105, 24)
        Me.frmSaveMsg2.TabIndex = 39
        '
        '_opbSaveMsg_1
        '
        Me._opbSaveMsg_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbSaveMsg_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbSaveMsg_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbSaveMsg_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbSaveMsg_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbSaveMsg_1.Location = New System.Drawing.Point(57, 5)
        Me._opbSaveMsg_1.Name = "_opbSaveMsg_1"
        Me._opbSaveMsg_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbSaveMsg_1.Size = New System.Drawing.Size(43, 17)
        Me._opbSaveMsg_1.TabIndex = 41
        Me._opbSaveMsg_1.TabStop = True
        Me._opbSaveMsg_1.Text = "No"
        Me._opbSaveMsg_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbSaveMsg_1.UseVisualStyleBackColor = False
        '
        '_opbSaveMsg_0
        '
        Me._opbSaveMsg_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbSaveMsg_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbSaveMsg_0.Checked = True
        Me._opbSaveMsg_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbSaveMsg_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbSaveMsg_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbSaveMsg_0.Location = New System.Drawing.Point(6, 5)
        Me._opbSaveMsg_0.Name = "_opbSaveMsg_0"
        Me._opbSaveMsg_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbSaveMsg_0.Size = New System.Drawing.Size(49, 16)
        Me._opbSaveMsg_0.TabIndex = 40
        Me._opbSaveMsg_0.TabStop = True
        Me._opbSaveMsg_0.Text = "Yes"
        Me._opbSaveMsg_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbSaveMsg_0.UseVisualStyleBackColor = False
        '
        'frmConfirm2
        '
        Me.frmConfirm2.BackColor = System.Drawing.SystemColors.Control
        Me.frmConfirm2.Controls.Add(Me._opbConfirm_0)
        Me.frmConfirm2.Controls.Add(Me._opbConfirm_1)
        Me.frmConfirm2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmConfirm2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmConfirm2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmConfirm2.Location = New System.Drawing.Point(432, 40)
        Me.frmConfirm2.Name = "frmConfirm2"
        Me.frmConfirm2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmConfirm2.Size = New System.Drawing.Size(105, 24)
        Me.frmConfirm2.TabIndex = 36
        '
        '_opbConfirm_0
        '
        Me._opbConfirm_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbConfirm_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbConfirm_0.Checked = True
        Me._opbConfirm_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbConfirm_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbConfirm_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbConfirm_0.Location = New System.Drawing.Point(6, 5)
        Me._opbConfirm_0.Margin = New System.Windows.Forms.Padding(0)
        Me._opbConfirm_0.Name = "_opbConfirm_0"
        Me._opbConfirm_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbConfirm_0.Size = New System.Drawing.Size(48, 16)
        Me._opbConfirm_0.TabIndex = 38
        Me._opbConfirm_0.TabStop = True
        Me._opbConfirm_0.Text = "Yes"
        Me._opbConfirm_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbConfirm_0.UseVisualStyleBackColor = False
        '
        '_opbConfirm_1
        '
        Me._opbConfirm_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbConfirm_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbConfirm_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbConfirm_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbConfirm_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbConfirm_1.Location = New System.Drawing.Point(57, 5)
        Me._opbConfirm_1.Name = "_opbConfirm_1"
        Me._opbConfirm_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbConfirm_1.Size = New System.Drawing.Size(43, 17)
        Me._opbConfirm_1.TabIndex = 37
        Me._opbConfirm_1.TabStop = True
        Me._opbConfirm_1.Text = "No"
        Me._opbConfirm_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbConfirm_1.UseVisualStyleBackColor = False
        '
        'frmMatchEMail2
        '
        Me.frmMatchEMail2.BackColor = System.Drawing.SystemColors.Control
        Me.frmMatchEMail2.Controls.Add(Me._opbMatchEMail_1)
        Me.frmMatchEMail2.Controls.Add(Me._opbMatchEMail_0)
        Me.frmMatchEMail2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmMatchEMail2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmMatchEMail2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmMatchEMail2.Location = New System.Drawing.Point(171, 40)
        Me.frmMatchEMail2.Name = "frmMatchEMail2"
        Me.frmMatchEMail2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmMatchEMail2.Size = New System.Drawing.Size(105, 25)
        Me.frmMatchEMail2.TabIndex = 33
        '
        '_opbMatchEMail_1
        '
        Me._opbMatchEMail_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbMatchEMail_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbMatchEMail_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbMatchEMail_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbMatchEMail_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbMatchEMail_1.Location = New System.Drawing.Point(57, 6)
        Me._opbMatchEMail_1.Name = "_opbMatchEMail_1"
        Me._opbMatchEMail_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbMatchEMail_1.Size = New System.Drawing.Size(47, 16)
        Me._opbMatchEMail_1.TabIndex = 35
        Me._opbMatchEMail_1.TabStop = True
        Me._opbMatchEMail_1.Text = "No"
        Me._opbMatchEMail_1.UseVisualStyleBackColor = False
        '
        '_opbMatchEMail_0
        '
        Me._opbMatchEMail_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbMatchEMail_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbMatchEMail_0.Checked = True
        Me._opbMatchEMail_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbMatchEMail_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbMatchEMail_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbMatchEMail_0.Location = New System.Drawing.Point(6, 6)
        Me._opbMatchEMail_0.Name = "_opbMatchEMail_0"
        Me._opbMatchEMail_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbMatchEMail_0.Size = New System.Drawing.Size(44, 16)
        Me._opbMatchEMail_0.TabIndex = 34
        Me._opbMatchEMail_0.TabStop = True
        Me._opbMatchEMail_0.Text = "Yes"
        Me._opbMatchEMail_0.UseVisualStyleBackColor = False
        '
        'frmEditUpd2
        '
        Me.frmEditUpd2.BackColor = System.Drawing.SystemColors.Control
        Me.frmEditUpd2.Controls.Add(Me._opbEditUpd_1)
        Me.frmEditUpd2.Controls.Add(Me._opbEditUpd_0)
        Me.frmEditUpd2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmEditUpd2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEditUpd2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEditUpd2.Location = New System.Drawing.Point(432, 64)
        Me.frmEditUpd2.Name = "frmEditUpd2"
        Me.frmEditUpd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmEditUpd2.Size = New System.Drawing.Size(105, 24)
        Me.frmEditUpd2.TabIndex = 30
        '
        '_opbEditUpd_1
        '
        Me._opbEditUpd_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbEditUpd_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbEditUpd_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbEditUpd_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbEditUpd_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbEditUpd_1.Location = New System.Drawing.Point(57, 5)
        Me._opbEditUpd_1.Name = "_opbEditUpd_1"
        Me._opbEditUpd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbEditUpd_1.Size = New System.Drawing.Size(43, 17)
        Me._opbEditUpd_1.TabIndex = 32
        Me._opbEditUpd_1.TabStop = True
        Me._opbEditUpd_1.Text = "No"
        Me._opbEditUpd_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbEditUpd_1.UseVisualStyleBackColor = False
        '
        '_opbEditUpd_0
        '
        Me._opbEditUpd_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbEditUpd_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbEditUpd_0.Checked = True
        Me._opbEditUpd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbEditUpd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbEditUpd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbEditUpd_0.Location = New System.Drawing.Point(6, 7)
        Me._opbEditUpd_0.Name = "_opbEditUpd_0"
        Me._opbEditUpd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbEditUpd_0.Size = New System.Drawing.Size(44, 16)
        Me._opbEditUpd_0.TabIndex = 31
        Me._opbEditUpd_0.TabStop = True
        Me._opbEditUpd_0.Text = "Yes"
        Me._opbEditUpd_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._opbEditUpd_0.UseVisualStyleBackColor = False
        '
        'frmEditCal2
        '
        Me.frmEditCal2.BackColor = System.Drawing.SystemColors.Control
        Me.frmEditCal2.Controls.Add(Me._opbEditCal_0)
        Me.frmEditCal2.Controls.Add(Me._opbEditCal_1)
        Me.frmEditCal2.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmEditCal2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEditCal2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEditCal2.Location = New System.Drawing.Point(171, 64)
        Me.frmEditCal2.Name = "frmEditCal2"
        Me.frmEditCal2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmEditCal2.Size = New System.Drawing.Size(105, 25)
        Me.frmEditCal2.TabIndex = 27
        '
        '_opbEditCal_0
        '
        Me._opbEditCal_0.BackColor = System.Drawing.SystemColors.Control
        Me._opbEditCal_0.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbEditCal_0.Checked = True
        Me._opbEditCal_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbEditCal_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbEditCal_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbEditCal_0.Location = New System.Drawing.Point(6, 6)
        Me._opbEditCal_0.Name = "_opbEditCal_0"
        Me._opbEditCal_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbEditCal_0.Size = New System.Drawing.Size(44, 16)
        Me._opbEditCal_0.TabIndex = 29
        Me._opbEditCal_0.TabStop = True
        Me._opbEditCal_0.Text = "Yes"
        Me._opbEditCal_0.UseVisualStyleBackColor = False
        '
        '_opbEditCal_1
        '
        Me._opbEditCal_1.BackColor = System.Drawing.SystemColors.Control
        Me._opbEditCal_1.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._opbEditCal_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opbEditCal_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._opbEditCal_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opbEditCal_1.Location = New System.Drawing.Point(57, 6)
        Me._opbEditCal_1.Name = "_opbEditCal_1"
        Me._opbEditCal_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opbEditCal_1.Size = New System.Drawing.Size(41, 16)
        Me._opbEditCal_1.TabIndex = 28
        Me._opbEditCal_1.TabStop = True
        Me._opbEditCal_1.Text = "No"
        Me._opbEditCal_1.UseVisualStyleBackColor = False
        '
        'txtDfltContactType
        '
        Me.txtDfltContactType.AcceptsReturn = True
        Me.txtDfltContactType.BackColor = System.Drawing.SystemColors.Window
        Me.txtDfltContactType.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDfltContactType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDfltContactType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDfltContactType.Location = New System.Drawing.Point(279, 18)
        Me.txtDfltContactType.MaxLength = 5
        Me.txtDfltContactType.Name = "txtDfltContactType"
        Me.txtDfltContactType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDfltContactType.Size = New System.Drawing.Size(56, 20)
        Me.txtDfltContactType.TabIndex = 26
        Me.txtDfltContactType.Text = "c:\Program Files\Results\Results.Ini"
        '
        'txtDfltSource
        '
        Me.txtDfltSource.AcceptsReturn = True
        Me.txtDfltSource.BackColor = System.Drawing.SystemColors.Window
        Me.txtDfltSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDfltSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDfltSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDfltSource.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDfltSource.Location = New System.Drawing.Point(432, 20)
        Me.txtDfltSource.MaxLength = 10
        Me.txtDfltSource.Name = "txtDfltSource"
        Me.txtDfltSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDfltSource.Size = New System.Drawing.Size(86, 20)
        Me.txtDfltSource.TabIndex = 25
        Me.txtDfltSource.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(4, 167)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(429, 17)
        Me.Label20.TabIndex = 64
        Me.Label20.Text = "Place a QuickAdd Icon on the New Message form? (make sure to fill in the above bo" & _
    "x)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(7, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(244, 36)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "(These addresses are treated as Sent emails -- Contact search based on the first " & _
    "To address.)"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 204)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(241, 17)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Your EMail Addresses (one address per line.)"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(6, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(163, 17)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "Edit New items added to Results"
        '
        'lblEmailAsDocument
        '
        Me.lblEmailAsDocument.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmailAsDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmailAsDocument.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailAsDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmailAsDocument.Location = New System.Drawing.Point(7, 93)
        Me.lblEmailAsDocument.Name = "lblEmailAsDocument"
        Me.lblEmailAsDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmailAsDocument.Size = New System.Drawing.Size(420, 17)
        Me.lblEmailAsDocument.TabIndex = 48
        Me.lblEmailAsDocument.Text = "Save a copy of each EMail as a Document attached to the Contact && Activity Record"
        Me.lblEmailAsDocument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(287, 46)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(139, 17)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "Confirm each QuickAdd"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(6, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(161, 19)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Match EMails for new contacts"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(275, 70)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(152, 17)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Edit items that were Updated"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(267, 17)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "When an Outlook Contact is added, use Contact Type"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(341, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(85, 15)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Contact Source"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(17, 255)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(143, 17)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "QuickAdd Ini File Location"
        '
        'cmdExit2
        '
        Me.cmdExit2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit2.Location = New System.Drawing.Point(272, 365)
        Me.cmdExit2.Name = "cmdExit2"
        Me.cmdExit2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit2.Size = New System.Drawing.Size(67, 26)
        Me.cmdExit2.TabIndex = 72
        Me.cmdExit2.Text = "Exit"
        Me.cmdExit2.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(476, 364)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(67, 26)
        Me.cmdHelp.TabIndex = 71
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        Me.cmdHelp.Visible = False
        '
        'lblIniFile
        '
        Me.lblIniFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblIniFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIniFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIniFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIniFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIniFile.Location = New System.Drawing.Point(173, 251)
        Me.lblIniFile.Name = "lblIniFile"
        Me.lblIniFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIniFile.Size = New System.Drawing.Size(349, 27)
        Me.lblIniFile.TabIndex = 19
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.gbIniDefaultNo)
        Me.Frame3.Controls.Add(Me.tbcInis)
        Me.Frame3.Controls.Add(Me.chkPerNetworkID)
        Me.Frame3.Controls.Add(Me.cmdBrowseExe)
        Me.Frame3.Controls.Add(Me.txtResultsExe)
        Me.Frame3.Controls.Add(Me.Label19)
        Me.Frame3.Controls.Add(Me.Label5)
        Me.Frame3.Controls.Add(Me.lblIniFile)
        Me.Frame3.Controls.Add(Me.Label18)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame3.Location = New System.Drawing.Point(4, 3)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(552, 280)
        Me.Frame3.TabIndex = 10
        Me.Frame3.TabStop = False
        '
        'gbIniDefaultNo
        '
        Me.gbIniDefaultNo.Controls.Add(Me.opIni9)
        Me.gbIniDefaultNo.Controls.Add(Me.opIni5)
        Me.gbIniDefaultNo.Controls.Add(Me.opIni4)
        Me.gbIniDefaultNo.Controls.Add(Me.opIni3)
        Me.gbIniDefaultNo.Controls.Add(Me.opIni2)
        Me.gbIniDefaultNo.Controls.Add(Me.opIni1)
        Me.gbIniDefaultNo.ForeColor = System.Drawing.Color.Black
        Me.gbIniDefaultNo.Location = New System.Drawing.Point(13, 107)
        Me.gbIniDefaultNo.Name = "gbIniDefaultNo"
        Me.gbIniDefaultNo.Size = New System.Drawing.Size(529, 40)
        Me.gbIniDefaultNo.TabIndex = 65
        Me.gbIniDefaultNo.TabStop = False
        Me.gbIniDefaultNo.Text = "Ini Settings to Use for next QuickAdd"
        '
        'opIni9
        '
        Me.opIni9.AutoSize = True
        Me.opIni9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni9.ForeColor = System.Drawing.Color.Black
        Me.opIni9.Location = New System.Drawing.Point(296, 19)
        Me.opIni9.Name = "opIni9"
        Me.opIni9.Size = New System.Drawing.Size(178, 18)
        Me.opIni9.TabIndex = 5
        Me.opIni9.TabStop = True
        Me.opIni9.Text = "Prompt when QuickAdd initiated"
        Me.opIni9.UseVisualStyleBackColor = True
        '
        'opIni5
        '
        Me.opIni5.AutoSize = True
        Me.opIni5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni5.ForeColor = System.Drawing.Color.Black
        Me.opIni5.Location = New System.Drawing.Point(253, 19)
        Me.opIni5.Name = "opIni5"
        Me.opIni5.Size = New System.Drawing.Size(37, 18)
        Me.opIni5.TabIndex = 4
        Me.opIni5.TabStop = True
        Me.opIni5.Text = "#5"
        Me.opIni5.UseVisualStyleBackColor = True
        '
        'opIni4
        '
        Me.opIni4.AutoSize = True
        Me.opIni4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni4.ForeColor = System.Drawing.Color.Black
        Me.opIni4.Location = New System.Drawing.Point(210, 19)
        Me.opIni4.Name = "opIni4"
        Me.opIni4.Size = New System.Drawing.Size(37, 18)
        Me.opIni4.TabIndex = 3
        Me.opIni4.TabStop = True
        Me.opIni4.Text = "#4"
        Me.opIni4.UseVisualStyleBackColor = True
        '
        'opIni3
        '
        Me.opIni3.AutoSize = True
        Me.opIni3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni3.ForeColor = System.Drawing.Color.Black
        Me.opIni3.Location = New System.Drawing.Point(167, 19)
        Me.opIni3.Name = "opIni3"
        Me.opIni3.Size = New System.Drawing.Size(37, 18)
        Me.opIni3.TabIndex = 2
        Me.opIni3.TabStop = True
        Me.opIni3.Text = "#3"
        Me.opIni3.UseVisualStyleBackColor = True
        '
        'opIni2
        '
        Me.opIni2.AutoSize = True
        Me.opIni2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni2.ForeColor = System.Drawing.Color.Black
        Me.opIni2.Location = New System.Drawing.Point(122, 19)
        Me.opIni2.Name = "opIni2"
        Me.opIni2.Size = New System.Drawing.Size(37, 18)
        Me.opIni2.TabIndex = 1
        Me.opIni2.TabStop = True
        Me.opIni2.Text = "#2"
        Me.opIni2.UseVisualStyleBackColor = True
        '
        'opIni1
        '
        Me.opIni1.AutoSize = True
        Me.opIni1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIni1.ForeColor = System.Drawing.Color.Black
        Me.opIni1.Location = New System.Drawing.Point(16, 19)
        Me.opIni1.Name = "opIni1"
        Me.opIni1.Size = New System.Drawing.Size(88, 18)
        Me.opIni1.TabIndex = 0
        Me.opIni1.TabStop = True
        Me.opIni1.Text = "Main settings"
        Me.opIni1.UseVisualStyleBackColor = True
        '
        'tbcInis
        '
        Me.tbcInis.Controls.Add(Me.tpIni1)
        Me.tbcInis.Controls.Add(Me.tpIni2)
        Me.tbcInis.Controls.Add(Me.tpIni3)
        Me.tbcInis.Controls.Add(Me.tpIni4)
        Me.tbcInis.Controls.Add(Me.tpIni5)
        Me.tbcInis.Location = New System.Drawing.Point(11, 16)
        Me.tbcInis.Name = "tbcInis"
        Me.tbcInis.SelectedIndex = 0
        Me.tbcInis.Size = New System.Drawing.Size(535, 85)
        Me.tbcInis.TabIndex = 64
        '
        'tpIni1
        '
        Me.tpIni1.Controls.Add(Me.cmdBrowseIni)
        Me.tpIni1.Controls.Add(Me.txtResultsPW)
        Me.tpIni1.Controls.Add(Me.txtResultsUser)
        Me.tpIni1.Controls.Add(Me.txtResultsIni)
        Me.tpIni1.Controls.Add(Me.Label4)
        Me.tpIni1.Controls.Add(Me.Label3)
        Me.tpIni1.Controls.Add(Me.Label2)
        Me.tpIni1.Location = New System.Drawing.Point(4, 23)
        Me.tpIni1.Name = "tpIni1"
        Me.tpIni1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIni1.Size = New System.Drawing.Size(527, 58)
        Me.tpIni1.TabIndex = 0
        Me.tpIni1.Text = "Main Ini Settings"
        Me.tpIni1.UseVisualStyleBackColor = True
        '
        'cmdBrowseIni
        '
        Me.cmdBrowseIni.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIni.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseIni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIni.Location = New System.Drawing.Point(458, 6)
        Me.cmdBrowseIni.Name = "cmdBrowseIni"
        Me.cmdBrowseIni.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseIni.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseIni.TabIndex = 26
        Me.cmdBrowseIni.Text = "Browse"
        Me.cmdBrowseIni.UseVisualStyleBackColor = False
        '
        'txtResultsPW
        '
        Me.txtResultsPW.AcceptsReturn = True
        Me.txtResultsPW.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsPW.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsPW.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsPW.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsPW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtResultsPW.Location = New System.Drawing.Point(362, 32)
        Me.txtResultsPW.MaxLength = 0
        Me.txtResultsPW.Name = "txtResultsPW"
        Me.txtResultsPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtResultsPW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsPW.Size = New System.Drawing.Size(89, 20)
        Me.txtResultsPW.TabIndex = 25
        '
        'txtResultsUser
        '
        Me.txtResultsUser.AcceptsReturn = True
        Me.txtResultsUser.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsUser.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsUser.Location = New System.Drawing.Point(184, 32)
        Me.txtResultsUser.MaxLength = 0
        Me.txtResultsUser.Name = "txtResultsUser"
        Me.txtResultsUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsUser.Size = New System.Drawing.Size(103, 20)
        Me.txtResultsUser.TabIndex = 24
        '
        'txtResultsIni
        '
        Me.txtResultsIni.AcceptsReturn = True
        Me.txtResultsIni.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsIni.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsIni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsIni.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsIni.Location = New System.Drawing.Point(184, 6)
        Me.txtResultsIni.MaxLength = 0
        Me.txtResultsIni.Name = "txtResultsIni"
        Me.txtResultsIni.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsIni.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsIni.TabIndex = 23
        Me.txtResultsIni.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(293, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(62, 17)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Password"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(13, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(148, 17)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Results Login User Name"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(13, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(165, 17)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Results INI file for current user"
        '
        'tpIni2
        '
        Me.tpIni2.Controls.Add(Me.Label17)
        Me.tpIni2.Controls.Add(Me.cmdBrowseIni2)
        Me.tpIni2.Controls.Add(Me.txtResultsPW2)
        Me.tpIni2.Controls.Add(Me.txtResultsUser2)
        Me.tpIni2.Controls.Add(Me.txtResultsIni2)
        Me.tpIni2.Controls.Add(Me.Label23)
        Me.tpIni2.Controls.Add(Me.Label24)
        Me.tpIni2.Location = New System.Drawing.Point(4, 23)
        Me.tpIni2.Name = "tpIni2"
        Me.tpIni2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIni2.Size = New System.Drawing.Size(527, 58)
        Me.tpIni2.TabIndex = 1
        Me.tpIni2.Text = "Optional Ini #2"
        Me.tpIni2.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(293, 35)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(62, 17)
        Me.Label17.TabIndex = 35
        Me.Label17.Text = "Password"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBrowseIni2
        '
        Me.cmdBrowseIni2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIni2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseIni2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIni2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIni2.Location = New System.Drawing.Point(458, 6)
        Me.cmdBrowseIni2.Name = "cmdBrowseIni2"
        Me.cmdBrowseIni2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseIni2.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseIni2.TabIndex = 32
        Me.cmdBrowseIni2.Text = "Browse"
        Me.cmdBrowseIni2.UseVisualStyleBackColor = False
        '
        'txtResultsPW2
        '
        Me.txtResultsPW2.AcceptsReturn = True
        Me.txtResultsPW2.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsPW2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsPW2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsPW2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsPW2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtResultsPW2.Location = New System.Drawing.Point(362, 32)
        Me.txtResultsPW2.MaxLength = 0
        Me.txtResultsPW2.Name = "txtResultsPW2"
        Me.txtResultsPW2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtResultsPW2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsPW2.Size = New System.Drawing.Size(89, 20)
        Me.txtResultsPW2.TabIndex = 31
        '
        'txtResultsUser2
        '
        Me.txtResultsUser2.AcceptsReturn = True
        Me.txtResultsUser2.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsUser2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsUser2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsUser2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsUser2.Location = New System.Drawing.Point(184, 32)
        Me.txtResultsUser2.MaxLength = 0
        Me.txtResultsUser2.Name = "txtResultsUser2"
        Me.txtResultsUser2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsUser2.Size = New System.Drawing.Size(103, 20)
        Me.txtResultsUser2.TabIndex = 30
        '
        'txtResultsIni2
        '
        Me.txtResultsIni2.AcceptsReturn = True
        Me.txtResultsIni2.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsIni2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsIni2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsIni2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsIni2.Location = New System.Drawing.Point(184, 6)
        Me.txtResultsIni2.MaxLength = 0
        Me.txtResultsIni2.Name = "txtResultsIni2"
        Me.txtResultsIni2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsIni2.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsIni2.TabIndex = 29
        Me.txtResultsIni2.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(13, 34)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(148, 17)
        Me.Label23.TabIndex = 34
        Me.Label23.Text = "Results Login User Name"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(13, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(165, 17)
        Me.Label24.TabIndex = 33
        Me.Label24.Text = "Results INI file for current user"
        '
        'tpIni3
        '
        Me.tpIni3.Controls.Add(Me.Label22)
        Me.tpIni3.Controls.Add(Me.cmdBrowseIni3)
        Me.tpIni3.Controls.Add(Me.txtResultsPW3)
        Me.tpIni3.Controls.Add(Me.txtResultsUser3)
        Me.tpIni3.Controls.Add(Me.txtResultsIni3)
        Me.tpIni3.Controls.Add(Me.Label25)
        Me.tpIni3.Controls.Add(Me.Label26)
        Me.tpIni3.Location = New System.Drawing.Point(4, 23)
        Me.tpIni3.Name = "tpIni3"
        Me.tpIni3.Size = New System.Drawing.Size(527, 58)
        Me.tpIni3.TabIndex = 2
        Me.tpIni3.Text = "Option Ini #3"
        Me.tpIni3.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(293, 35)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(62, 17)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "Password"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBrowseIni3
        '
        Me.cmdBrowseIni3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIni3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseIni3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIni3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIni3.Location = New System.Drawing.Point(458, 6)
        Me.cmdBrowseIni3.Name = "cmdBrowseIni3"
        Me.cmdBrowseIni3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseIni3.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseIni3.TabIndex = 32
        Me.cmdBrowseIni3.Text = "Browse"
        Me.cmdBrowseIni3.UseVisualStyleBackColor = False
        '
        'txtResultsPW3
        '
        Me.txtResultsPW3.AcceptsReturn = True
        Me.txtResultsPW3.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsPW3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsPW3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsPW3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsPW3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtResultsPW3.Location = New System.Drawing.Point(362, 32)
        Me.txtResultsPW3.MaxLength = 0
        Me.txtResultsPW3.Name = "txtResultsPW3"
        Me.txtResultsPW3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtResultsPW3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsPW3.Size = New System.Drawing.Size(89, 20)
        Me.txtResultsPW3.TabIndex = 31
        '
        'txtResultsUser3
        '
        Me.txtResultsUser3.AcceptsReturn = True
        Me.txtResultsUser3.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsUser3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsUser3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsUser3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsUser3.Location = New System.Drawing.Point(184, 32)
        Me.txtResultsUser3.MaxLength = 0
        Me.txtResultsUser3.Name = "txtResultsUser3"
        Me.txtResultsUser3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsUser3.Size = New System.Drawing.Size(103, 20)
        Me.txtResultsUser3.TabIndex = 30
        '
        'txtResultsIni3
        '
        Me.txtResultsIni3.AcceptsReturn = True
        Me.txtResultsIni3.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsIni3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsIni3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsIni3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsIni3.Location = New System.Drawing.Point(184, 6)
        Me.txtResultsIni3.MaxLength = 0
        Me.txtResultsIni3.Name = "txtResultsIni3"
        Me.txtResultsIni3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsIni3.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsIni3.TabIndex = 29
        Me.txtResultsIni3.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(13, 34)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(148, 17)
        Me.Label25.TabIndex = 34
        Me.Label25.Text = "Results Login User Name"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(13, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(165, 17)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "Results INI file for current user"
        '
        'tpIni4
        '
        Me.tpIni4.Controls.Add(Me.Label36)
        Me.tpIni4.Controls.Add(Me.cmdBrowseIni4)
        Me.tpIni4.Controls.Add(Me.txtResultsPW4)
        Me.tpIni4.Controls.Add(Me.txtResultsUser4)
        Me.tpIni4.Controls.Add(Me.txtResultsIni4)
        Me.tpIni4.Controls.Add(Me.Label27)
        Me.tpIni4.Controls.Add(Me.Label28)
        Me.tpIni4.Location = New System.Drawing.Point(4, 23)
        Me.tpIni4.Name = "tpIni4"
        Me.tpIni4.Size = New System.Drawing.Size(527, 58)
        Me.tpIni4.TabIndex = 3
        Me.tpIni4.Text = "Optional Ini #4"
        Me.tpIni4.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(293, 35)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(62, 17)
        Me.Label36.TabIndex = 35
        Me.Label36.Text = "Password"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBrowseIni4
        '
        Me.cmdBrowseIni4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIni4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseIni4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIni4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIni4.Location = New System.Drawing.Point(458, 6)
        Me.cmdBrowseIni4.Name = "cmdBrowseIni4"
        Me.cmdBrowseIni4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseIni4.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseIni4.TabIndex = 32
        Me.cmdBrowseIni4.Text = "Browse"
        Me.cmdBrowseIni4.UseVisualStyleBackColor = False
        '
        'txtResultsPW4
        '
        Me.txtResultsPW4.AcceptsReturn = True
        Me.txtResultsPW4.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsPW4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsPW4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsPW4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsPW4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtResultsPW4.Location = New System.Drawing.Point(362, 32)
        Me.txtResultsPW4.MaxLength = 0
        Me.txtResultsPW4.Name = "txtResultsPW4"
        Me.txtResultsPW4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtResultsPW4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsPW4.Size = New System.Drawing.Size(89, 20)
        Me.txtResultsPW4.TabIndex = 31
        '
        'txtResultsUser4
        '
        Me.txtResultsUser4.AcceptsReturn = True
        Me.txtResultsUser4.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsUser4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsUser4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsUser4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsUser4.Location = New System.Drawing.Point(184, 32)
        Me.txtResultsUser4.MaxLength = 0
        Me.txtResultsUser4.Name = "txtResultsUser4"
        Me.txtResultsUser4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsUser4.Size = New System.Drawing.Size(103, 20)
        Me.txtResultsUser4.TabIndex = 30
        '
        'txtResultsIni4
        '
        Me.txtResultsIni4.AcceptsReturn = True
        Me.txtResultsIni4.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsIni4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsIni4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsIni4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsIni4.Location = New System.Drawing.Point(184, 6)
        Me.txtResultsIni4.MaxLength = 0
        Me.txtResultsIni4.Name = "txtResultsIni4"
        Me.txtResultsIni4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsIni4.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsIni4.TabIndex = 29
        Me.txtResultsIni4.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(13, 34)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(148, 17)
        Me.Label27.TabIndex = 34
        Me.Label27.Text = "Results Login User Name"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(13, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(165, 17)
        Me.Label28.TabIndex = 33
        Me.Label28.Text = "Results INI file for current user"
        '
        'tpIni5
        '
        Me.tpIni5.Controls.Add(Me.Label37)
        Me.tpIni5.Controls.Add(Me.cmdBrowseIni5)
        Me.tpIni5.Controls.Add(Me.txtResultsPW5)
        Me.tpIni5.Controls.Add(Me.txtResultsUser5)
        Me.tpIni5.Controls.Add(Me.txtResultsIni5)
        Me.tpIni5.Controls.Add(Me.Label29)
        Me.tpIni5.Controls.Add(Me.Label30)
        Me.tpIni5.Location = New System.Drawing.Point(4, 23)
        Me.tpIni5.Name = "tpIni5"
        Me.tpIni5.Size = New System.Drawing.Size(527, 58)
        Me.tpIni5.TabIndex = 4
        Me.tpIni5.Text = "Optional Ini #5"
        Me.tpIni5.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(293, 35)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(62, 17)
        Me.Label37.TabIndex = 35
        Me.Label37.Text = "Password"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBrowseIni5
        '
        Me.cmdBrowseIni5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIni5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseIni5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIni5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIni5.Location = New System.Drawing.Point(458, 6)
        Me.cmdBrowseIni5.Name = "cmdBrowseIni5"
        Me.cmdBrowseIni5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseIni5.Size = New System.Drawing.Size(55, 20)
        Me.cmdBrowseIni5.TabIndex = 32
        Me.cmdBrowseIni5.Text = "Browse"
        Me.cmdBrowseIni5.UseVisualStyleBackColor = False
        '
        'txtResultsPW5
        '
        Me.txtResultsPW5.AcceptsReturn = True
        Me.txtResultsPW5.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsPW5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsPW5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsPW5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsPW5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtResultsPW5.Location = New System.Drawing.Point(362, 32)
        Me.txtResultsPW5.MaxLength = 0
        Me.txtResultsPW5.Name = "txtResultsPW5"
        Me.txtResultsPW5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtResultsPW5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsPW5.Size = New System.Drawing.Size(89, 20)
        Me.txtResultsPW5.TabIndex = 31
        '
        'txtResultsUser5
        '
        Me.txtResultsUser5.AcceptsReturn = True
        Me.txtResultsUser5.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsUser5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsUser5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsUser5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsUser5.Location = New System.Drawing.Point(184, 32)
        Me.txtResultsUser5.MaxLength = 0
        Me.txtResultsUser5.Name = "txtResultsUser5"
        Me.txtResultsUser5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsUser5.Size = New System.Drawing.Size(103, 20)
        Me.txtResultsUser5.TabIndex = 30
        '
        'txtResultsIni5
        '
        Me.txtResultsIni5.AcceptsReturn = True
        Me.txtResultsIni5.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultsIni5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResultsIni5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultsIni5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResultsIni5.Location = New System.Drawing.Point(184, 6)
        Me.txtResultsIni5.MaxLength = 0
        Me.txtResultsIni5.Name = "txtResultsIni5"
        Me.txtResultsIni5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsIni5.Size = New System.Drawing.Size(267, 20)
        Me.txtResultsIni5.TabIndex = 29
        Me.txtResultsIni5.Text = "c:\Program Files\Results\Results.Ini"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(13, 34)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(148, 17)
        Me.Label29.TabIndex = 34
        Me.Label29.Text = "Results Login User Name"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(13, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(165, 17)
        Me.Label30.TabIndex = 33
        Me.Label30.Text = "Results INI file for current user"
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame3)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(559, 286)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Configuration && Login Info"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_ActivityOptions)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(4, 46)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(567, 312)
        Me.SSTab1.TabIndex = 70
        '
        '_SSTab1_ActivityOptions
        '
        Me._SSTab1_ActivityOptions.Controls.Add(Me.cbActivityCompleted)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.Label35)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.txtActivityStatus)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.Label34)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.Label33)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.txtActivityAssignTo)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.Label32)
        Me._SSTab1_ActivityOptions.Controls.Add(Me.Label31)
        Me._SSTab1_ActivityOptions.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_ActivityOptions.Name = "_SSTab1_ActivityOptions"
        Me._SSTab1_ActivityOptions.Size = New System.Drawing.Size(559, 286)
        Me._SSTab1_ActivityOptions.TabIndex = 3
        Me._SSTab1_ActivityOptions.Text = "Activity Options"
        Me._SSTab1_ActivityOptions.UseVisualStyleBackColor = True
        '
        'cbActivityCompleted
        '
        Me.cbActivityCompleted.AutoSize = True
        Me.cbActivityCompleted.Location = New System.Drawing.Point(129, 98)
        Me.cbActivityCompleted.Name = "cbActivityCompleted"
        Me.cbActivityCompleted.Size = New System.Drawing.Size(173, 18)
        Me.cbActivityCompleted.TabIndex = 35
        Me.cbActivityCompleted.Text = "Mark the Activity as Completed"
        Me.cbActivityCompleted.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(238, 72)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(266, 17)
        Me.Label35.TabIndex = 34
        Me.Label35.Text = "(Leave blank for the default email status)"
        '
        'txtActivityStatus
        '
        Me.txtActivityStatus.AcceptsReturn = True
        Me.txtActivityStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtActivityStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtActivityStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivityStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtActivityStatus.Location = New System.Drawing.Point(129, 72)
        Me.txtActivityStatus.MaxLength = 0
        Me.txtActivityStatus.Name = "txtActivityStatus"
        Me.txtActivityStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtActivityStatus.Size = New System.Drawing.Size(103, 20)
        Me.txtActivityStatus.TabIndex = 32
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(20, 72)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(103, 17)
        Me.Label34.TabIndex = 33
        Me.Label34.Text = "Activity/SO Status:"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(238, 46)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(266, 17)
        Me.Label33.TabIndex = 31
        Me.Label33.Text = "(Blank defaults to the UserID on the Login tab)"
        '
        'txtActivityAssignTo
        '
        Me.txtActivityAssignTo.AcceptsReturn = True
        Me.txtActivityAssignTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtActivityAssignTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtActivityAssignTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivityAssignTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtActivityAssignTo.Location = New System.Drawing.Point(129, 46)
        Me.txtActivityAssignTo.MaxLength = 0
        Me.txtActivityAssignTo.Name = "txtActivityAssignTo"
        Me.txtActivityAssignTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtActivityAssignTo.Size = New System.Drawing.Size(103, 20)
        Me.txtActivityAssignTo.TabIndex = 29
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(20, 46)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(103, 17)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Assigned To:"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(56, 12)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(421, 17)
        Me.Label31.TabIndex = 19
        Me.Label31.Text = "Activity Record Options when QuickAdd sends an EMail into Results"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmIniTab2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 398)
        Me.Controls.Add(Me.picAdd)
        Me.Controls.Add(Me.txtWTF)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.picR)
        Me.Controls.Add(Me.txtTestPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdExit2)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.SSTab1)
        Me.Name = "frmIniTab2"
        Me.Text = "QuickAdd configuration"
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.frmOutputTo2.ResumeLayout(False)
        CType(Me.picAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picR, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me.frmOptions.ResumeLayout(False)
        Me.frmOptions.PerformLayout()
        Me.frmNoActivity2.ResumeLayout(False)
        Me.frmSaveBody2.ResumeLayout(False)
        Me.frmQANewMsg2.ResumeLayout(False)
        Me.frmSaveMsg2.ResumeLayout(False)
        Me.frmConfirm2.ResumeLayout(False)
        Me.frmMatchEMail2.ResumeLayout(False)
        Me.frmEditUpd2.ResumeLayout(False)
        Me.frmEditCal2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.gbIniDefaultNo.ResumeLayout(False)
        Me.gbIniDefaultNo.PerformLayout()
        Me.tbcInis.ResumeLayout(False)
        Me.tpIni1.ResumeLayout(False)
        Me.tpIni1.PerformLayout()
        Me.tpIni2.ResumeLayout(False)
        Me.tpIni2.PerformLayout()
        Me.tpIni3.ResumeLayout(False)
        Me.tpIni3.PerformLayout()
        Me.tpIni4.ResumeLayout(False)
        Me.tpIni4.PerformLayout()
        Me.tpIni5.ResumeLayout(False)
        Me.tpIni5.PerformLayout()
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_ActivityOptions.ResumeLayout(False)
        Me._SSTab1_ActivityOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
