<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeBillingForm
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
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdProcess As System.Windows.Forms.Button
    Public WithEvents Images As System.Windows.Forms.ImageList
    Public WithEvents chkRollDups As System.Windows.Forms.CheckBox
    Public WithEvents chkOnlyComplete As System.Windows.Forms.CheckBox
    Public WithEvents cmdLoadActivities As System.Windows.Forms.Button
    Public WithEvents chkIncBilled As System.Windows.Forms.CheckBox
    Public WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents LblInstructions As System.Windows.Forms.Label
    Public WithEvents lblStarting As System.Windows.Forms.Label
    Public WithEvents lblEnding As System.Windows.Forms.Label
    Public WithEvents lblDescribeBillingProcess As System.Windows.Forms.Label
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents imgPics As System.Windows.Forms.ImageList
#End Region
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TimeBillingForm))
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.cmdProcess = New System.Windows.Forms.Button()
		Me.Images = New System.Windows.Forms.ImageList(Me.components)
		Me.FraImportInfo = New System.Windows.Forms.GroupBox()
		Me.chkRollDups = New System.Windows.Forms.CheckBox()
		Me.chkOnlyComplete = New System.Windows.Forms.CheckBox()
		Me.cmdLoadActivities = New System.Windows.Forms.Button()
		Me.chkIncBilled = New System.Windows.Forms.CheckBox()
		Me.dtmStartDate = New VBP_Controls.ctlDateBox()
		Me.dtmEndDate = New VBP_Controls.ctlDateBox()
		Me.LblInstructions = New System.Windows.Forms.Label()
		Me.lblStarting = New System.Windows.Forms.Label()
		Me.lblEnding = New System.Windows.Forms.Label()
		Me.lblDescribeBillingProcess = New System.Windows.Forms.Label()
		Me.imgPics = New System.Windows.Forms.ImageList(Me.components)
		Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.FraImportInfo.SuspendLayout()
		CType(Me.ug2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ToolTip1
		'
		'
		'cmdExit
		'
		Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Location = New System.Drawing.Point(750, 444)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.Size = New System.Drawing.Size(75, 23)
		Me.cmdExit.TabIndex = 10
		Me.cmdExit.Text = "Cancel"
		'
		'cmdProcess
		'
		Me.cmdProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdProcess.Location = New System.Drawing.Point(666, 444)
		Me.cmdProcess.Name = "cmdProcess"
		Me.cmdProcess.Size = New System.Drawing.Size(75, 23)
		Me.cmdProcess.TabIndex = 8
		Me.cmdProcess.Text = "OK"
		'
		'Images
		'
		Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Images.Images.SetKeyName(0, "UnChecked")
		Me.Images.Images.SetKeyName(1, "Checked")
		'
		'FraImportInfo
		'
		Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FraImportInfo.Controls.Add(Me.chkRollDups)
		Me.FraImportInfo.Controls.Add(Me.chkOnlyComplete)
		Me.FraImportInfo.Controls.Add(Me.cmdLoadActivities)
		Me.FraImportInfo.Controls.Add(Me.chkIncBilled)
		Me.FraImportInfo.Controls.Add(Me.dtmStartDate)
		Me.FraImportInfo.Controls.Add(Me.dtmEndDate)
		Me.FraImportInfo.Controls.Add(Me.LblInstructions)
		Me.FraImportInfo.Controls.Add(Me.lblStarting)
		Me.FraImportInfo.Controls.Add(Me.lblEnding)
		Me.FraImportInfo.Controls.Add(Me.lblDescribeBillingProcess)
		Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraImportInfo.Location = New System.Drawing.Point(9, 4)
		Me.FraImportInfo.Name = "FraImportInfo"
		Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
		Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImportInfo.Size = New System.Drawing.Size(511, 133)
		Me.FraImportInfo.TabIndex = 2
		Me.FraImportInfo.TabStop = False
		Me.FraImportInfo.Text = " Activities && Time Billing "
		'
		'chkRollDups
		'
		Me.chkRollDups.BackColor = System.Drawing.SystemColors.Control
		Me.chkRollDups.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRollDups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRollDups.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRollDups.Location = New System.Drawing.Point(12, 92)
		Me.chkRollDups.Name = "chkRollDups"
		Me.chkRollDups.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRollDups.Size = New System.Drawing.Size(344, 23)
		Me.chkRollDups.TabIndex = 16
		Me.chkRollDups.Text = "Summarize on Invoice identical Bill/Product Code and Assigned To"
		Me.chkRollDups.UseVisualStyleBackColor = True
		'
		'chkOnlyComplete
		'
		Me.chkOnlyComplete.BackColor = System.Drawing.SystemColors.Control
		Me.chkOnlyComplete.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkOnlyComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkOnlyComplete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkOnlyComplete.Location = New System.Drawing.Point(358, 69)
		Me.chkOnlyComplete.Name = "chkOnlyComplete"
		Me.chkOnlyComplete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkOnlyComplete.Size = New System.Drawing.Size(152, 20)
		Me.chkOnlyComplete.TabIndex = 15
		Me.chkOnlyComplete.Text = "Only Completed Activities"
		Me.chkOnlyComplete.UseVisualStyleBackColor = True
		'
		'cmdLoadActivities
		'
		Me.cmdLoadActivities.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdLoadActivities.Location = New System.Drawing.Point(364, 96)
		Me.cmdLoadActivities.Name = "cmdLoadActivities"
		Me.cmdLoadActivities.Size = New System.Drawing.Size(129, 23)
		Me.cmdLoadActivities.TabIndex = 6
		Me.cmdLoadActivities.Text = "Load Billable Activities"
		'
		'chkIncBilled
		'
		Me.chkIncBilled.BackColor = System.Drawing.SystemColors.Control
		Me.chkIncBilled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkIncBilled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkIncBilled.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkIncBilled.Location = New System.Drawing.Point(12, 69)
		Me.chkIncBilled.Name = "chkIncBilled"
		Me.chkIncBilled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkIncBilled.Size = New System.Drawing.Size(294, 20)
		Me.chkIncBilled.TabIndex = 5
		Me.chkIncBilled.Text = "Include previously billed activities within this date range"
		Me.chkIncBilled.UseVisualStyleBackColor = True
		'
		'dtmStartDate
		'
		Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmStartDate.Location = New System.Drawing.Point(152, 46)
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
		Me.dtmStartDate.TabIndex = 3
		Me.dtmStartDate.ToolTip = ""
		Me.dtmStartDate.UseAMPM = False
		Me.dtmStartDate.Value = New Date(0)
		'
		'dtmEndDate
		'
		Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmEndDate.Location = New System.Drawing.Point(327, 46)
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
		Me.dtmEndDate.TabIndex = 4
		Me.dtmEndDate.ToolTip = ""
		Me.dtmEndDate.UseAMPM = False
		Me.dtmEndDate.Value = New Date(0)
		'
		'LblInstructions
		'
		Me.LblInstructions.BackColor = System.Drawing.SystemColors.Control
		Me.LblInstructions.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblInstructions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblInstructions.Location = New System.Drawing.Point(8, 27)
		Me.LblInstructions.Name = "LblInstructions"
		Me.LblInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblInstructions.Size = New System.Drawing.Size(517, 17)
		Me.LblInstructions.TabIndex = 13
		Me.LblInstructions.Text = "Enter the Starting && Ending date range of the Billable Activities to be Loaded i" & _
			"n the Grid."
		'
		'lblStarting
		'
		Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
		Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStarting.Location = New System.Drawing.Point(4, 47)
		Me.lblStarting.Name = "lblStarting"
		Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStarting.Size = New System.Drawing.Size(145, 17)
		Me.lblStarting.TabIndex = 11
		Me.lblStarting.Text = "Starting Date (inclusive): "
		Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblEnding
		'
		Me.lblEnding.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnding.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnding.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnding.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnding.Location = New System.Drawing.Point(255, 47)
		Me.lblEnding.Name = "lblEnding"
		Me.lblEnding.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnding.Size = New System.Drawing.Size(70, 17)
		Me.lblEnding.TabIndex = 0
		Me.lblEnding.Text = "Ending Date (inclusive): "
		Me.lblEnding.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDescribeBillingProcess
		'
		Me.lblDescribeBillingProcess.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescribeBillingProcess.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescribeBillingProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescribeBillingProcess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescribeBillingProcess.Location = New System.Drawing.Point(12, 32)
		Me.lblDescribeBillingProcess.Name = "lblDescribeBillingProcess"
		Me.lblDescribeBillingProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescribeBillingProcess.Size = New System.Drawing.Size(509, 62)
		Me.lblDescribeBillingProcess.TabIndex = 12
		Me.lblDescribeBillingProcess.Visible = False
		'
		'imgPics
		'
		Me.imgPics.ImageStream = CType(resources.GetObject("imgPics.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgPics.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.imgPics.Images.SetKeyName(0, "ArrowUp")
		Me.imgPics.Images.SetKeyName(1, "ArrowDn")
		Me.imgPics.Images.SetKeyName(2, "PriorityHigh")
		Me.imgPics.Images.SetKeyName(3, "PriorityLow")
		Me.imgPics.Images.SetKeyName(4, "TaskDone")
		Me.imgPics.Images.SetKeyName(5, "TaskUnDone")
		Me.imgPics.Images.SetKeyName(6, "TaskHead")
		Me.imgPics.Images.SetKeyName(7, "PriorityHead")
		'
		'ug2
		'
		Me.ug2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Appearance1.BackColor = System.Drawing.SystemColors.Window
		Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.ug2.DisplayLayout.Appearance = Appearance1
		Me.ug2.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
		Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance2.BorderColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance2
		Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
		Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
		Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance4.BackColor2 = System.Drawing.SystemColors.Control
		Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
		Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
		Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
		Me.ug2.DisplayLayout.MaxColScrollRegions = 1
		Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
		Appearance5.BackColor = System.Drawing.SystemColors.Window
		Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance5
		Appearance6.BackColor = System.Drawing.SystemColors.Highlight
		Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.ug2.DisplayLayout.Override.ActiveRowAppearance = Appearance6
		Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance7.BackColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance7
		Appearance8.BorderColor = System.Drawing.Color.Silver
		Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.ug2.DisplayLayout.Override.CellAppearance = Appearance8
		Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
		Me.ug2.DisplayLayout.Override.CellPadding = 0
		Appearance9.BackColor = System.Drawing.SystemColors.Control
		Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
		Appearance9.BorderColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance9
		Appearance10.TextHAlignAsString = "Left"
		Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance10
		Me.ug2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
		Appearance11.BackColor = System.Drawing.SystemColors.Window
		Appearance11.BorderColor = System.Drawing.Color.Silver
		Me.ug2.DisplayLayout.Override.RowAppearance = Appearance11
		Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
		Me.ug2.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
		Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.ug2.Location = New System.Drawing.Point(9, 152)
		Me.ug2.Name = "ug2"
		Me.ug2.Size = New System.Drawing.Size(815, 284)
		Me.ug2.TabIndex = 44
		'
		'TimeBillingForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(836, 476)
		Me.Controls.Add(Me.ug2)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdProcess)
		Me.Controls.Add(Me.FraImportInfo)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(918, 464)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "TimeBillingForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Activities & Time Billing"
		Me.FraImportInfo.ResumeLayout(False)
		CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
