<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimesheetAdvancedForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.txtAllDayHours = New System.Windows.Forms.TextBox()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.chkOnlyCompleted = New System.Windows.Forms.CheckBox()
        Me.chkOnlyPublic = New System.Windows.Forms.CheckBox()
        Me.txtOnlyContact = New System.Windows.Forms.TextBox()
        Me.txtOnlyProject = New System.Windows.Forms.TextBox()
        Me.chkOnlyNon0 = New System.Windows.Forms.CheckBox()
        Me.cmdViewIncomplete = New System.Windows.Forms.Button()
        Me.cmdViewPrivate = New System.Windows.Forms.Button()
        Me.cmdOnlyContactFind = New System.Windows.Forms.Button()
        Me.cmdOnlyProjectFind = New System.Windows.Forms.Button()
        Me.cmdView0Hours = New System.Windows.Forms.Button()
        Me.dtmStartDate = New VBP_Controls.ctlDateBox()
        Me.dtmEndDate = New VBP_Controls.ctlDateBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStartDay = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboEmployeeName = New Infragistics.Win.UltraWinGrid.UltraCombo()
        CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(428, 184)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(347, 184)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 17
        Me.cmdOk.TabStop = False
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'txtAllDayHours
        '
        Me.txtAllDayHours.AcceptsReturn = True
        Me.txtAllDayHours.BackColor = System.Drawing.SystemColors.Window
        Me.txtAllDayHours.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAllDayHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAllDayHours.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAllDayHours.Location = New System.Drawing.Point(320, 151)
        Me.txtAllDayHours.MaxLength = 0
        Me.txtAllDayHours.Name = "txtAllDayHours"
        Me.txtAllDayHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAllDayHours.Size = New System.Drawing.Size(29, 20)
        Me.txtAllDayHours.TabIndex = 14
        Me.txtAllDayHours.TabStop = False
        Me.txtAllDayHours.Text = "8"
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Location = New System.Drawing.Point(401, 117)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(125, 21)
        Me.cboSort.TabIndex = 5
        Me.cboSort.TabStop = False
        '
        'chkOnlyCompleted
        '
        Me.chkOnlyCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyCompleted.Checked = True
        Me.chkOnlyCompleted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyCompleted.Location = New System.Drawing.Point(10, 61)
        Me.chkOnlyCompleted.Name = "chkOnlyCompleted"
        Me.chkOnlyCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyCompleted.Size = New System.Drawing.Size(159, 20)
        Me.chkOnlyCompleted.TabIndex = 4
        Me.chkOnlyCompleted.TabStop = False
        Me.chkOnlyCompleted.Text = "Exclude Pending Activities"
        Me.chkOnlyCompleted.UseVisualStyleBackColor = True
        '
        'chkOnlyPublic
        '
        Me.chkOnlyPublic.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyPublic.Checked = True
        Me.chkOnlyPublic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyPublic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyPublic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyPublic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyPublic.Location = New System.Drawing.Point(10, 92)
        Me.chkOnlyPublic.Name = "chkOnlyPublic"
        Me.chkOnlyPublic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyPublic.Size = New System.Drawing.Size(159, 15)
        Me.chkOnlyPublic.TabIndex = 3
        Me.chkOnlyPublic.TabStop = False
        Me.chkOnlyPublic.Text = "Exclude Private Activities"
        Me.chkOnlyPublic.UseVisualStyleBackColor = True
        '
        'txtOnlyContact
        '
        Me.txtOnlyContact.AcceptsReturn = True
        Me.txtOnlyContact.BackColor = System.Drawing.SystemColors.Window
        Me.txtOnlyContact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOnlyContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOnlyContact.ForeColor = System.Drawing.Color.Black
        Me.txtOnlyContact.Location = New System.Drawing.Point(405, 61)
        Me.txtOnlyContact.MaxLength = 0
        Me.txtOnlyContact.Name = "txtOnlyContact"
        Me.txtOnlyContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOnlyContact.Size = New System.Drawing.Size(81, 20)
        Me.txtOnlyContact.TabIndex = 2
        Me.txtOnlyContact.TabStop = False
        '
        'txtOnlyProject
        '
        Me.txtOnlyProject.AcceptsReturn = True
        Me.txtOnlyProject.BackColor = System.Drawing.SystemColors.Window
        Me.txtOnlyProject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOnlyProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOnlyProject.ForeColor = System.Drawing.Color.Black
        Me.txtOnlyProject.Location = New System.Drawing.Point(405, 89)
        Me.txtOnlyProject.MaxLength = 0
        Me.txtOnlyProject.Name = "txtOnlyProject"
        Me.txtOnlyProject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOnlyProject.Size = New System.Drawing.Size(81, 20)
        Me.txtOnlyProject.TabIndex = 1
        Me.txtOnlyProject.TabStop = False
        '
        'chkOnlyNon0
        '
        Me.chkOnlyNon0.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyNon0.Checked = True
        Me.chkOnlyNon0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyNon0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyNon0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyNon0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyNon0.Location = New System.Drawing.Point(10, 120)
        Me.chkOnlyNon0.Name = "chkOnlyNon0"
        Me.chkOnlyNon0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyNon0.Size = New System.Drawing.Size(159, 15)
        Me.chkOnlyNon0.TabIndex = 0
        Me.chkOnlyNon0.TabStop = False
        Me.chkOnlyNon0.Text = "Exclude 0 duration activities"
        Me.chkOnlyNon0.UseVisualStyleBackColor = True
        '
        'cmdViewIncomplete
        '
        Me.cmdViewIncomplete.Location = New System.Drawing.Point(170, 60)
        Me.cmdViewIncomplete.Name = "cmdViewIncomplete"
        Me.cmdViewIncomplete.Size = New System.Drawing.Size(85, 23)
        Me.cmdViewIncomplete.TabIndex = 6
        Me.cmdViewIncomplete.Text = "View Excluded"
        '
        'cmdViewPrivate
        '
        Me.cmdViewPrivate.Location = New System.Drawing.Point(170, 88)
        Me.cmdViewPrivate.Name = "cmdViewPrivate"
        Me.cmdViewPrivate.Size = New System.Drawing.Size(85, 23)
        Me.cmdViewPrivate.TabIndex = 7
        Me.cmdViewPrivate.Text = "View Excluded"
        '
        'cmdOnlyContactFind
        '
        Me.cmdOnlyContactFind.Location = New System.Drawing.Point(489, 60)
        Me.cmdOnlyContactFind.Name = "cmdOnlyContactFind"
        Me.cmdOnlyContactFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdOnlyContactFind.TabIndex = 8
        Me.cmdOnlyContactFind.Text = "..."
        '
        'cmdOnlyProjectFind
        '
        Me.cmdOnlyProjectFind.Location = New System.Drawing.Point(489, 88)
        Me.cmdOnlyProjectFind.Name = "cmdOnlyProjectFind"
        Me.cmdOnlyProjectFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdOnlyProjectFind.TabIndex = 9
        Me.cmdOnlyProjectFind.Text = "..."
        '
        'cmdView0Hours
        '
        Me.cmdView0Hours.Location = New System.Drawing.Point(170, 116)
        Me.cmdView0Hours.Name = "cmdView0Hours"
        Me.cmdView0Hours.Size = New System.Drawing.Size(85, 23)
        Me.cmdView0Hours.TabIndex = 10
        Me.cmdView0Hours.Text = "View Excluded"
        '
        'dtmStartDate
        '
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(79, 9)
        Me.dtmStartDate.MinuteChange = 0
        Me.dtmStartDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmStartDate.Name = "dtmStartDate"
        Me.dtmStartDate.SelLength = 0
        Me.dtmStartDate.SelStart = 0
        Me.dtmStartDate.SelText = ""
        Me.dtmStartDate.ShowCentury = True
        Me.dtmStartDate.ShowDateDrop = True
        Me.dtmStartDate.ShowSpinner = True
        Me.dtmStartDate.ShowTime = False
        Me.dtmStartDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmStartDate.TabIndex = 19
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(CType(0, Long))
        Me.dtmStartDate.Visible = False
        '
        'dtmEndDate
        '
        Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmEndDate.Location = New System.Drawing.Point(239, 9)
        Me.dtmEndDate.MinuteChange = 0
        Me.dtmEndDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.SelLength = 0
        Me.dtmEndDate.SelStart = 0
        Me.dtmEndDate.SelText = ""
        Me.dtmEndDate.ShowCentury = True
        Me.dtmEndDate.ShowDateDrop = True
        Me.dtmEndDate.ShowSpinner = True
        Me.dtmEndDate.ShowTime = False
        Me.dtmEndDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmEndDate.TabIndex = 20
        Me.dtmEndDate.ToolTip = ""
        Me.dtmEndDate.UseAMPM = False
        Me.dtmEndDate.Value = New Date(CType(0, Long))
        Me.dtmEndDate.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(-1, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(77, 17)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "User Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(346, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(68, 17)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "<--- for calcs"
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(-1, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(77, 17)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Period Starting"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.Visible = False
        '
        'lblStartDay
        '
        Me.lblStartDay.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDay.Location = New System.Drawing.Point(183, 11)
        Me.lblStartDay.Name = "lblStartDay"
        Me.lblStartDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDay.Size = New System.Drawing.Size(53, 17)
        Me.lblStartDay.TabIndex = 22
        Me.lblStartDay.Text = "Ending "
        Me.lblStartDay.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblStartDay.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(353, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(28, 17)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "hours"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(315, 17)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "An activity record flagged as ""All Day Activity"" is loaded as taking"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(274, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(128, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Load Order"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(274, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(128, 17)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Only Load Contact ID"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(274, 91)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(128, 17)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Only Load Project Code"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboEmployeeName
        '
        Me.cboEmployeeName.CheckedListSettings.CheckStateMember = ""
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboEmployeeName.DisplayLayout.Appearance = Appearance2
        Me.cboEmployeeName.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboEmployeeName.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.cboEmployeeName.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboEmployeeName.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.cboEmployeeName.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboEmployeeName.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.cboEmployeeName.DisplayLayout.MaxColScrollRegions = 1
        Me.cboEmployeeName.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboEmployeeName.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboEmployeeName.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        Me.cboEmployeeName.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboEmployeeName.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.cboEmployeeName.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboEmployeeName.DisplayLayout.Override.CellAppearance = Appearance10
        Me.cboEmployeeName.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboEmployeeName.DisplayLayout.Override.CellPadding = 0
        Appearance14.BackColor = System.Drawing.SystemColors.Control
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.cboEmployeeName.DisplayLayout.Override.GroupByRowAppearance = Appearance14
        Appearance12.TextHAlignAsString = "Left"
        Me.cboEmployeeName.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.cboEmployeeName.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboEmployeeName.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.cboEmployeeName.DisplayLayout.Override.RowAppearance = Appearance15
        Me.cboEmployeeName.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboEmployeeName.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.cboEmployeeName.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboEmployeeName.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboEmployeeName.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboEmployeeName.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboEmployeeName.LimitToList = True
        Me.cboEmployeeName.Location = New System.Drawing.Point(79, 33)
        Me.cboEmployeeName.Name = "cboEmployeeName"
        Me.cboEmployeeName.Size = New System.Drawing.Size(157, 22)
        Me.cboEmployeeName.TabIndex = 89
        '
        'TimesheetAdvancedForm
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(542, 222)
        Me.Controls.Add(Me.cboEmployeeName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.txtAllDayHours)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.chkOnlyCompleted)
        Me.Controls.Add(Me.chkOnlyPublic)
        Me.Controls.Add(Me.txtOnlyContact)
        Me.Controls.Add(Me.txtOnlyProject)
        Me.Controls.Add(Me.chkOnlyNon0)
        Me.Controls.Add(Me.cmdViewIncomplete)
        Me.Controls.Add(Me.cmdViewPrivate)
        Me.Controls.Add(Me.cmdOnlyContactFind)
        Me.Controls.Add(Me.cmdOnlyProjectFind)
        Me.Controls.Add(Me.cmdView0Hours)
        Me.Controls.Add(Me.dtmStartDate)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblStartDay)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label10)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimesheetAdvancedForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Timesheet -- Advanced Options"
        CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents txtAllDayHours As System.Windows.Forms.TextBox
    Public WithEvents cboSort As System.Windows.Forms.ComboBox
    Public WithEvents chkOnlyCompleted As System.Windows.Forms.CheckBox
    Public WithEvents chkOnlyPublic As System.Windows.Forms.CheckBox
    Public WithEvents txtOnlyContact As System.Windows.Forms.TextBox
    Public WithEvents txtOnlyProject As System.Windows.Forms.TextBox
    Public WithEvents chkOnlyNon0 As System.Windows.Forms.CheckBox
    Public WithEvents cmdViewIncomplete As System.Windows.Forms.Button
    Public WithEvents cmdViewPrivate As System.Windows.Forms.Button
    Public WithEvents cmdOnlyContactFind As System.Windows.Forms.Button
    Public WithEvents cmdOnlyProjectFind As System.Windows.Forms.Button
    Public WithEvents cmdView0Hours As System.Windows.Forms.Button
    Public WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblStartDay As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboEmployeeName As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
