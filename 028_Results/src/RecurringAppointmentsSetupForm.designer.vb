<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RecurringAppointmentsSetupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdGenerate As System.Windows.Forms.Button
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkAllDay As System.Windows.Forms.CheckBox
    Public WithEvents _optEnd_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optEnd_0 As System.Windows.Forms.RadioButton
    Public WithEvents _lblfields_5 As System.Windows.Forms.Label
    Public WithEvents _lblfields_3 As System.Windows.Forms.Label
    Public WithEvents _lblfields_1 As System.Windows.Forms.Label
    Public WithEvents _lblfields_0 As System.Windows.Forms.Label
    Public WithEvents fraRange As System.Windows.Forms.GroupBox
    Public WithEvents _optPick_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optPick_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optPick_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optPick_0 As System.Windows.Forms.RadioButton
    Public WithEvents fraPatternPick As System.Windows.Forms.Panel
    Public WithEvents _chkWkDay_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkWkDay_1 As System.Windows.Forms.CheckBox
    Public WithEvents _lblfields_6 As System.Windows.Forms.Label
    Public WithEvents _lblfields_4 As System.Windows.Forms.Label
    Public WithEvents fraWeekly As System.Windows.Forms.Panel
    Public WithEvents cboYrOccMonth As System.Windows.Forms.ComboBox
    Public WithEvents cboYrMonth As System.Windows.Forms.ComboBox
    Public WithEvents cboYrOccOn As System.Windows.Forms.ComboBox
    Public WithEvents cboYrOcc As System.Windows.Forms.ComboBox
    Public WithEvents _optYearly_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optYearly_0 As System.Windows.Forms.RadioButton
    Public WithEvents _lblfields_7 As System.Windows.Forms.Label
    Public WithEvents fraYearly As System.Windows.Forms.Panel
    Public WithEvents cboMthOccOn As System.Windows.Forms.ComboBox
    Public WithEvents cboMthOcc As System.Windows.Forms.ComboBox
    Public WithEvents _optMonthly_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optMonthly_0 As System.Windows.Forms.RadioButton
    Public WithEvents _lblfields_11 As System.Windows.Forms.Label
    Public WithEvents _lblfields_10 As System.Windows.Forms.Label
    Public WithEvents _lblfields_9 As System.Windows.Forms.Label
    Public WithEvents _lblfields_8 As System.Windows.Forms.Label
    Public WithEvents fraMonthly As System.Windows.Forms.Panel
    Public WithEvents _optDaily_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optDaily_0 As System.Windows.Forms.RadioButton
    Public WithEvents fraDaily As System.Windows.Forms.Panel
    Public WithEvents _linSep_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents _linSep_0 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents fraPattern As System.Windows.Forms.GroupBox
    Public WithEvents chkWkDay As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents lblfields As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linSep As LineShapeArray
    Public WithEvents optDaily As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optEnd As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optMonthly As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optPick As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optYearly As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateTimeIncrement1 As Infragistics.Shared.DateTimeIncrement = New Infragistics.Shared.DateTimeIncrement()
        Dim DateButton3 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me._linSep_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me._linSep_0 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdGenerate = New System.Windows.Forms.Button()
        Me.fraRange = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartTimeUME = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.RangeOccurencesNUD = New System.Windows.Forms.NumericUpDown()
        Me.EndByUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DurationComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.StartDateUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.chkAllDay = New System.Windows.Forms.CheckBox()
        Me._optEnd_1 = New System.Windows.Forms.RadioButton()
        Me._optEnd_0 = New System.Windows.Forms.RadioButton()
        Me._lblfields_5 = New System.Windows.Forms.Label()
        Me._lblfields_3 = New System.Windows.Forms.Label()
        Me._lblfields_1 = New System.Windows.Forms.Label()
        Me._lblfields_0 = New System.Windows.Forms.Label()
        Me.fraPattern = New System.Windows.Forms.GroupBox()
        Me.fraDaily = New System.Windows.Forms.Panel()
        Me.DaysOfRecurrenceNUD = New System.Windows.Forms.NumericUpDown()
        Me._optDaily_1 = New System.Windows.Forms.RadioButton()
        Me._optDaily_0 = New System.Windows.Forms.RadioButton()
        Me.fraMonthly = New System.Windows.Forms.Panel()
        Me.MthMonths2NUD = New System.Windows.Forms.NumericUpDown()
        Me.MthMonthsNUD = New System.Windows.Forms.NumericUpDown()
        Me.MthDaysNUD = New System.Windows.Forms.NumericUpDown()
        Me.cboMthOccOn = New System.Windows.Forms.ComboBox()
        Me.cboMthOcc = New System.Windows.Forms.ComboBox()
        Me._optMonthly_1 = New System.Windows.Forms.RadioButton()
        Me._optMonthly_0 = New System.Windows.Forms.RadioButton()
        Me._lblfields_11 = New System.Windows.Forms.Label()
        Me._lblfields_10 = New System.Windows.Forms.Label()
        Me._lblfields_9 = New System.Windows.Forms.Label()
        Me._lblfields_8 = New System.Windows.Forms.Label()
        Me.fraYearly = New System.Windows.Forms.Panel()
        Me.YrDayNUD = New System.Windows.Forms.NumericUpDown()
        Me.cboYrOccMonth = New System.Windows.Forms.ComboBox()
        Me.cboYrMonth = New System.Windows.Forms.ComboBox()
        Me.cboYrOccOn = New System.Windows.Forms.ComboBox()
        Me.cboYrOcc = New System.Windows.Forms.ComboBox()
        Me._optYearly_1 = New System.Windows.Forms.RadioButton()
        Me._lblfields_7 = New System.Windows.Forms.Label()
        Me._optYearly_0 = New System.Windows.Forms.RadioButton()
        Me.fraWeekly = New System.Windows.Forms.Panel()
        Me.WkWeeksNUD = New System.Windows.Forms.NumericUpDown()
        Me._chkWkDay_7 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_6 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_5 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_4 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_3 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_2 = New System.Windows.Forms.CheckBox()
        Me._chkWkDay_1 = New System.Windows.Forms.CheckBox()
        Me._lblfields_6 = New System.Windows.Forms.Label()
        Me._lblfields_4 = New System.Windows.Forms.Label()
        Me.fraPatternPick = New System.Windows.Forms.Panel()
        Me._optPick_3 = New System.Windows.Forms.RadioButton()
        Me._optPick_2 = New System.Windows.Forms.RadioButton()
        Me._optPick_1 = New System.Windows.Forms.RadioButton()
        Me._optPick_0 = New System.Windows.Forms.RadioButton()
        Me.chkWkDay = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.lblfields = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optDaily = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optEnd = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optMonthly = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optPick = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optYearly = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fraRange.SuspendLayout()
        CType(Me.RangeOccurencesNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndByUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DurationComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartDateUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPattern.SuspendLayout()
        Me.fraDaily.SuspendLayout()
        CType(Me.DaysOfRecurrenceNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMonthly.SuspendLayout()
        CType(Me.MthMonths2NUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MthMonthsNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MthDaysNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraYearly.SuspendLayout()
        CType(Me.YrDayNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraWeekly.SuspendLayout()
        CType(Me.WkWeeksNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPatternPick.SuspendLayout()
        CType(Me.chkWkDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblfields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDaily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optMonthly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optYearly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 13)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me._linSep_1, Me._linSep_0})
        Me.ShapeContainer1.Size = New System.Drawing.Size(449, 107)
        Me.ShapeContainer1.TabIndex = 36
        Me.ShapeContainer1.TabStop = False
        '
        '_linSep_1
        '
        Me._linSep_1.BorderColor = System.Drawing.Color.White
        Me._linSep_1.Name = "_linSep_1"
        Me._linSep_1.X1 = 88
        Me._linSep_1.X2 = 88
        Me._linSep_1.Y1 = 11
        Me._linSep_1.Y2 = 95
        '
        '_linSep_0
        '
        Me._linSep_0.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linSep_0.Name = "_linSep_0"
        Me._linSep_0.X1 = 87
        Me._linSep_0.X2 = 87
        Me._linSep_0.Y1 = 11
        Me._linSep_0.Y2 = 94
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(375, 239)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 58
        Me.cmdExit.Text = "Exit"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(240, 239)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(126, 23)
        Me.cmdRemove.TabIndex = 56
        Me.cmdRemove.Text = "Remove Recurrences"
        '
        'cmdGenerate
        '
        Me.cmdGenerate.Location = New System.Drawing.Point(105, 239)
        Me.cmdGenerate.Name = "cmdGenerate"
        Me.cmdGenerate.Size = New System.Drawing.Size(126, 23)
        Me.cmdGenerate.TabIndex = 55
        Me.cmdGenerate.Text = "Generate Recurrences"
        '
        'fraRange
        '
        Me.fraRange.BackColor = System.Drawing.SystemColors.Control
        Me.fraRange.Controls.Add(Me.Label2)
        Me.fraRange.Controls.Add(Me.Label1)
        Me.fraRange.Controls.Add(Me.StartTimeUME)
        Me.fraRange.Controls.Add(Me.RangeOccurencesNUD)
        Me.fraRange.Controls.Add(Me.EndByUCC)
        Me.fraRange.Controls.Add(Me.DurationComboBox)
        Me.fraRange.Controls.Add(Me.StartDateUCC)
        Me.fraRange.Controls.Add(Me.chkAllDay)
        Me.fraRange.Controls.Add(Me._optEnd_1)
        Me.fraRange.Controls.Add(Me._optEnd_0)
        Me.fraRange.Controls.Add(Me._lblfields_5)
        Me.fraRange.Controls.Add(Me._lblfields_3)
        Me.fraRange.Controls.Add(Me._lblfields_1)
        Me.fraRange.Controls.Add(Me._lblfields_0)
        Me.fraRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRange.Location = New System.Drawing.Point(4, 5)
        Me.fraRange.Name = "fraRange"
        Me.fraRange.Padding = New System.Windows.Forms.Padding(0)
        Me.fraRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRange.Size = New System.Drawing.Size(449, 99)
        Me.fraRange.TabIndex = 0
        Me.fraRange.TabStop = False
        Me.fraRange.Text = "Range of Recurrence "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(234, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Last occurence on:"
        '
        'StartTimeUME
        '
        Me.StartTimeUME.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.Time
        Me.StartTimeUME.InputMask = "{time}"
        Me.StartTimeUME.Location = New System.Drawing.Point(243, 21)
        Me.StartTimeUME.Name = "StartTimeUME"
        Me.StartTimeUME.NullText = "12:00 AM"
        Me.StartTimeUME.Size = New System.Drawing.Size(75, 20)
        Me.StartTimeUME.SpinButtonDisplayStyle = Infragistics.Win.SpinButtonDisplayStyle.OnRight
        DateTimeIncrement1.Minutes = 15
        Me.StartTimeUME.SpinIncrement = DateTimeIncrement1
        Me.StartTimeUME.TabIndex = 66
        Me.StartTimeUME.Text = "UltraMaskedEdit1"
        '
        'RangeOccurencesNUD
        '
        Me.RangeOccurencesNUD.Location = New System.Drawing.Point(74, 68)
        Me.RangeOccurencesNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RangeOccurencesNUD.Name = "RangeOccurencesNUD"
        Me.RangeOccurencesNUD.Size = New System.Drawing.Size(46, 20)
        Me.RangeOccurencesNUD.TabIndex = 65
        Me.RangeOccurencesNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'EndByUCC
        '
        Me.EndByUCC.DateButtons.Add(DateButton3)
        Me.EndByUCC.Enabled = False
        Me.EndByUCC.Location = New System.Drawing.Point(333, 66)
        Me.EndByUCC.Name = "EndByUCC"
        Me.EndByUCC.NonAutoSizeHeight = 21
        Me.EndByUCC.Size = New System.Drawing.Size(97, 21)
        Me.EndByUCC.TabIndex = 64
        Me.EndByUCC.Value = New Date(2010, 9, 18, 0, 0, 0, 0)
        '
        'DurationComboBox
        '
        Me.DurationComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DurationComboBox.DisplayLayout.Appearance = Appearance2
        Me.DurationComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DurationComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.DurationComboBox.DisplayLayout.GroupByBox.Appearance = Appearance12
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DurationComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance13
        Me.DurationComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DurationComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance14
        Me.DurationComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.DurationComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DurationComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DurationComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.DurationComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DurationComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.DurationComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DurationComboBox.DisplayLayout.Override.CellAppearance = Appearance6
        Me.DurationComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DurationComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.DurationComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance8.TextHAlignAsString = "Left"
        Me.DurationComboBox.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.DurationComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DurationComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.DurationComboBox.DisplayLayout.Override.RowAppearance = Appearance9
        Me.DurationComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DurationComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.DurationComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DurationComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DurationComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DurationComboBox.Location = New System.Drawing.Point(371, 21)
        Me.DurationComboBox.Name = "DurationComboBox"
        Me.DurationComboBox.Size = New System.Drawing.Size(60, 22)
        Me.DurationComboBox.TabIndex = 63
        '
        'StartDateUCC
        '
        Me.StartDateUCC.DateButtons.Add(DateButton2)
        Me.StartDateUCC.Location = New System.Drawing.Point(77, 21)
        Me.StartDateUCC.Name = "StartDateUCC"
        Me.StartDateUCC.NonAutoSizeHeight = 21
        Me.StartDateUCC.Size = New System.Drawing.Size(98, 21)
        Me.StartDateUCC.TabIndex = 61
        Me.StartDateUCC.Value = New Date(2010, 9, 18, 0, 0, 0, 0)
        '
        'chkAllDay
        '
        Me.chkAllDay.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAllDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllDay.Location = New System.Drawing.Point(22, 45)
        Me.chkAllDay.Name = "chkAllDay"
        Me.chkAllDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllDay.Size = New System.Drawing.Size(173, 21)
        Me.chkAllDay.TabIndex = 60
        Me.chkAllDay.Text = "All Day Activity"
        Me.chkAllDay.UseVisualStyleBackColor = True
        '
        '_optEnd_1
        '
        Me._optEnd_1.BackColor = System.Drawing.SystemColors.Control
        Me._optEnd_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optEnd_1.Enabled = False
        Me._optEnd_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optEnd_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEnd.SetIndex(Me._optEnd_1, CType(1, Short))
        Me._optEnd_1.Location = New System.Drawing.Point(229, 68)
        Me._optEnd_1.Name = "_optEnd_1"
        Me._optEnd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optEnd_1.Size = New System.Drawing.Size(72, 17)
        Me._optEnd_1.TabIndex = 5
        Me._optEnd_1.TabStop = True
        Me._optEnd_1.Text = "End By:"
        Me._optEnd_1.UseVisualStyleBackColor = True
        Me._optEnd_1.Visible = False
        '
        '_optEnd_0
        '
        Me._optEnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optEnd_0.Checked = True
        Me._optEnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optEnd_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optEnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEnd.SetIndex(Me._optEnd_0, CType(0, Short))
        Me._optEnd_0.Location = New System.Drawing.Point(21, 68)
        Me._optEnd_0.Name = "_optEnd_0"
        Me._optEnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optEnd_0.Size = New System.Drawing.Size(78, 17)
        Me._optEnd_0.TabIndex = 4
        Me._optEnd_0.TabStop = True
        Me._optEnd_0.Text = "End After: "
        Me._optEnd_0.UseVisualStyleBackColor = True
        Me._optEnd_0.Visible = False
        '
        '_lblfields_5
        '
        Me._lblfields_5.AutoSize = True
        Me._lblfields_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_5, CType(5, Short))
        Me._lblfields_5.Location = New System.Drawing.Point(127, 71)
        Me._lblfields_5.Name = "_lblfields_5"
        Me._lblfields_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_5.Size = New System.Drawing.Size(68, 13)
        Me._lblfields_5.TabIndex = 45
        Me._lblfields_5.Text = "Occurrences"
        '
        '_lblfields_3
        '
        Me._lblfields_3.AutoSize = True
        Me._lblfields_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_3, CType(3, Short))
        Me._lblfields_3.Location = New System.Drawing.Point(324, 25)
        Me._lblfields_3.Name = "_lblfields_3"
        Me._lblfields_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_3.Size = New System.Drawing.Size(50, 13)
        Me._lblfields_3.TabIndex = 3
        Me._lblfields_3.Text = "Duration:"
        '
        '_lblfields_1
        '
        Me._lblfields_1.AutoSize = True
        Me._lblfields_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_1, CType(1, Short))
        Me._lblfields_1.Location = New System.Drawing.Point(185, 25)
        Me._lblfields_1.Name = "_lblfields_1"
        Me._lblfields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_1.Size = New System.Drawing.Size(58, 13)
        Me._lblfields_1.TabIndex = 2
        Me._lblfields_1.Text = "Start Time:"
        '
        '_lblfields_0
        '
        Me._lblfields_0.AutoSize = True
        Me._lblfields_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_0, CType(0, Short))
        Me._lblfields_0.Location = New System.Drawing.Point(21, 25)
        Me._lblfields_0.Name = "_lblfields_0"
        Me._lblfields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_0.Size = New System.Drawing.Size(58, 13)
        Me._lblfields_0.TabIndex = 1
        Me._lblfields_0.Text = "Start Date:"
        '
        'fraPattern
        '
        Me.fraPattern.BackColor = System.Drawing.SystemColors.Control
        Me.fraPattern.Controls.Add(Me.fraDaily)
        Me.fraPattern.Controls.Add(Me.fraMonthly)
        Me.fraPattern.Controls.Add(Me.fraYearly)
        Me.fraPattern.Controls.Add(Me.fraWeekly)
        Me.fraPattern.Controls.Add(Me.fraPatternPick)
        Me.fraPattern.Controls.Add(Me.ShapeContainer1)
        Me.fraPattern.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPattern.Location = New System.Drawing.Point(4, 113)
        Me.fraPattern.Name = "fraPattern"
        Me.fraPattern.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPattern.Size = New System.Drawing.Size(449, 120)
        Me.fraPattern.TabIndex = 8
        Me.fraPattern.TabStop = False
        Me.fraPattern.Text = "Recurrence Pattern "
        '
        'fraDaily
        '
        Me.fraDaily.BackColor = System.Drawing.SystemColors.Control
        Me.fraDaily.Controls.Add(Me.DaysOfRecurrenceNUD)
        Me.fraDaily.Controls.Add(Me._optDaily_1)
        Me.fraDaily.Controls.Add(Me._optDaily_0)
        Me.fraDaily.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraDaily.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDaily.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDaily.Location = New System.Drawing.Point(93, 13)
        Me.fraDaily.Name = "fraDaily"
        Me.fraDaily.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDaily.Size = New System.Drawing.Size(352, 90)
        Me.fraDaily.TabIndex = 14
        '
        'DaysOfRecurrenceNUD
        '
        Me.DaysOfRecurrenceNUD.Location = New System.Drawing.Point(75, 9)
        Me.DaysOfRecurrenceNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.DaysOfRecurrenceNUD.Name = "DaysOfRecurrenceNUD"
        Me.DaysOfRecurrenceNUD.Size = New System.Drawing.Size(40, 20)
        Me.DaysOfRecurrenceNUD.TabIndex = 18
        Me.DaysOfRecurrenceNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        '_optDaily_1
        '
        Me._optDaily_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDaily_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDaily_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDaily_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDaily.SetIndex(Me._optDaily_1, CType(1, Short))
        Me._optDaily_1.Location = New System.Drawing.Point(15, 40)
        Me._optDaily_1.Name = "_optDaily_1"
        Me._optDaily_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDaily_1.Size = New System.Drawing.Size(188, 18)
        Me._optDaily_1.TabIndex = 17
        Me._optDaily_1.TabStop = True
        Me._optDaily_1.Text = "Every Weekday"
        Me._optDaily_1.UseVisualStyleBackColor = True
        '
        '_optDaily_0
        '
        Me._optDaily_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDaily_0.Checked = True
        Me._optDaily_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDaily_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDaily_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDaily.SetIndex(Me._optDaily_0, CType(0, Short))
        Me._optDaily_0.Location = New System.Drawing.Point(15, 11)
        Me._optDaily_0.Name = "_optDaily_0"
        Me._optDaily_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDaily_0.Size = New System.Drawing.Size(188, 18)
        Me._optDaily_0.TabIndex = 15
        Me._optDaily_0.TabStop = True
        Me._optDaily_0.Text = "Every                     Day(s)"
        Me._optDaily_0.UseVisualStyleBackColor = True
        '
        'fraMonthly
        '
        Me.fraMonthly.BackColor = System.Drawing.SystemColors.Control
        Me.fraMonthly.Controls.Add(Me.MthMonths2NUD)
        Me.fraMonthly.Controls.Add(Me.MthMonthsNUD)
        Me.fraMonthly.Controls.Add(Me.MthDaysNUD)
        Me.fraMonthly.Controls.Add(Me.cboMthOccOn)
        Me.fraMonthly.Controls.Add(Me.cboMthOcc)
        Me.fraMonthly.Controls.Add(Me._optMonthly_1)
        Me.fraMonthly.Controls.Add(Me._optMonthly_0)
        Me.fraMonthly.Controls.Add(Me._lblfields_11)
        Me.fraMonthly.Controls.Add(Me._lblfields_10)
        Me.fraMonthly.Controls.Add(Me._lblfields_9)
        Me.fraMonthly.Controls.Add(Me._lblfields_8)
        Me.fraMonthly.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraMonthly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMonthly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMonthly.Location = New System.Drawing.Point(93, 13)
        Me.fraMonthly.Name = "fraMonthly"
        Me.fraMonthly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMonthly.Size = New System.Drawing.Size(352, 90)
        Me.fraMonthly.TabIndex = 27
        '
        'MthMonths2NUD
        '
        Me.MthMonths2NUD.Location = New System.Drawing.Point(258, 36)
        Me.MthMonths2NUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MthMonths2NUD.Name = "MthMonths2NUD"
        Me.MthMonths2NUD.Size = New System.Drawing.Size(39, 20)
        Me.MthMonths2NUD.TabIndex = 56
        Me.MthMonths2NUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MthMonthsNUD
        '
        Me.MthMonthsNUD.Location = New System.Drawing.Point(147, 9)
        Me.MthMonthsNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MthMonthsNUD.Name = "MthMonthsNUD"
        Me.MthMonthsNUD.Size = New System.Drawing.Size(38, 20)
        Me.MthMonthsNUD.TabIndex = 55
        Me.MthMonthsNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MthDaysNUD
        '
        Me.MthDaysNUD.Location = New System.Drawing.Point(56, 9)
        Me.MthDaysNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MthDaysNUD.Name = "MthDaysNUD"
        Me.MthDaysNUD.Size = New System.Drawing.Size(38, 20)
        Me.MthDaysNUD.TabIndex = 54
        Me.MthDaysNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboMthOccOn
        '
        Me.cboMthOccOn.BackColor = System.Drawing.SystemColors.Window
        Me.cboMthOccOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMthOccOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMthOccOn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMthOccOn.Items.AddRange(New Object() {"Day", "Weekday", "Weekend Day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cboMthOccOn.Location = New System.Drawing.Point(117, 36)
        Me.cboMthOccOn.Name = "cboMthOccOn"
        Me.cboMthOccOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMthOccOn.Size = New System.Drawing.Size(92, 21)
        Me.cboMthOccOn.TabIndex = 34
        Me.cboMthOccOn.Text = "Day"
        '
        'cboMthOcc
        '
        Me.cboMthOcc.BackColor = System.Drawing.SystemColors.Window
        Me.cboMthOcc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMthOcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMthOcc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMthOcc.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Last"})
        Me.cboMthOcc.Location = New System.Drawing.Point(56, 36)
        Me.cboMthOcc.Name = "cboMthOcc"
        Me.cboMthOcc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMthOcc.Size = New System.Drawing.Size(60, 21)
        Me.cboMthOcc.TabIndex = 33
        Me.cboMthOcc.Text = "First"
        '
        '_optMonthly_1
        '
        Me._optMonthly_1.BackColor = System.Drawing.SystemColors.Control
        Me._optMonthly_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMonthly_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMonthly_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMonthly.SetIndex(Me._optMonthly_1, CType(1, Short))
        Me._optMonthly_1.Location = New System.Drawing.Point(12, 38)
        Me._optMonthly_1.Name = "_optMonthly_1"
        Me._optMonthly_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMonthly_1.Size = New System.Drawing.Size(46, 18)
        Me._optMonthly_1.TabIndex = 31
        Me._optMonthly_1.TabStop = True
        Me._optMonthly_1.Text = "The"
        Me._optMonthly_1.UseVisualStyleBackColor = True
        '
        '_optMonthly_0
        '
        Me._optMonthly_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMonthly_0.Checked = True
        Me._optMonthly_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMonthly_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMonthly_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMonthly.SetIndex(Me._optMonthly_0, CType(0, Short))
        Me._optMonthly_0.Location = New System.Drawing.Point(12, 11)
        Me._optMonthly_0.Name = "_optMonthly_0"
        Me._optMonthly_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMonthly_0.Size = New System.Drawing.Size(44, 18)
        Me._optMonthly_0.TabIndex = 28
        Me._optMonthly_0.TabStop = True
        Me._optMonthly_0.Text = "Day"
        Me._optMonthly_0.UseVisualStyleBackColor = True
        '
        '_lblfields_11
        '
        Me._lblfields_11.AutoSize = True
        Me._lblfields_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_11, CType(11, Short))
        Me._lblfields_11.Location = New System.Drawing.Point(96, 11)
        Me._lblfields_11.Name = "_lblfields_11"
        Me._lblfields_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_11.Size = New System.Drawing.Size(52, 13)
        Me._lblfields_11.TabIndex = 51
        Me._lblfields_11.Text = " of Every "
        '
        '_lblfields_10
        '
        Me._lblfields_10.AutoSize = True
        Me._lblfields_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_10, CType(10, Short))
        Me._lblfields_10.Location = New System.Drawing.Point(188, 11)
        Me._lblfields_10.Name = "_lblfields_10"
        Me._lblfields_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_10.Size = New System.Drawing.Size(48, 13)
        Me._lblfields_10.TabIndex = 50
        Me._lblfields_10.Text = "Month(s)"
        '
        '_lblfields_9
        '
        Me._lblfields_9.AutoSize = True
        Me._lblfields_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_9, CType(9, Short))
        Me._lblfields_9.Location = New System.Drawing.Point(208, 40)
        Me._lblfields_9.Name = "_lblfields_9"
        Me._lblfields_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_9.Size = New System.Drawing.Size(52, 13)
        Me._lblfields_9.TabIndex = 49
        Me._lblfields_9.Text = " of Every "
        '
        '_lblfields_8
        '
        Me._lblfields_8.AutoSize = True
        Me._lblfields_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_8, CType(8, Short))
        Me._lblfields_8.Location = New System.Drawing.Point(300, 40)
        Me._lblfields_8.Name = "_lblfields_8"
        Me._lblfields_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_8.Size = New System.Drawing.Size(48, 13)
        Me._lblfields_8.TabIndex = 48
        Me._lblfields_8.Text = "Month(s)"
        '
        'fraYearly
        '
        Me.fraYearly.BackColor = System.Drawing.SystemColors.Control
        Me.fraYearly.Controls.Add(Me.YrDayNUD)
        Me.fraYearly.Controls.Add(Me.cboYrOccMonth)
        Me.fraYearly.Controls.Add(Me.cboYrMonth)
        Me.fraYearly.Controls.Add(Me.cboYrOccOn)
        Me.fraYearly.Controls.Add(Me.cboYrOcc)
        Me.fraYearly.Controls.Add(Me._optYearly_1)
        Me.fraYearly.Controls.Add(Me._lblfields_7)
        Me.fraYearly.Controls.Add(Me._optYearly_0)
        Me.fraYearly.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraYearly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraYearly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraYearly.Location = New System.Drawing.Point(93, 13)
        Me.fraYearly.Name = "fraYearly"
        Me.fraYearly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraYearly.Size = New System.Drawing.Size(352, 90)
        Me.fraYearly.TabIndex = 35
        '
        'YrDayNUD
        '
        Me.YrDayNUD.Location = New System.Drawing.Point(142, 9)
        Me.YrDayNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.YrDayNUD.Name = "YrDayNUD"
        Me.YrDayNUD.Size = New System.Drawing.Size(39, 20)
        Me.YrDayNUD.TabIndex = 48
        Me.YrDayNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboYrOccMonth
        '
        Me.cboYrOccMonth.BackColor = System.Drawing.SystemColors.Window
        Me.cboYrOccMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboYrOccMonth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYrOccMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYrOccMonth.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cboYrOccMonth.Location = New System.Drawing.Point(240, 36)
        Me.cboYrOccMonth.Name = "cboYrOccMonth"
        Me.cboYrOccMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboYrOccMonth.Size = New System.Drawing.Size(76, 21)
        Me.cboYrOccMonth.TabIndex = 42
        Me.cboYrOccMonth.Text = "January"
        '
        'cboYrMonth
        '
        Me.cboYrMonth.BackColor = System.Drawing.SystemColors.Window
        Me.cboYrMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboYrMonth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYrMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYrMonth.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cboYrMonth.Location = New System.Drawing.Point(64, 9)
        Me.cboYrMonth.Name = "cboYrMonth"
        Me.cboYrMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboYrMonth.Size = New System.Drawing.Size(76, 21)
        Me.cboYrMonth.TabIndex = 41
        Me.cboYrMonth.Text = "January"
        '
        'cboYrOccOn
        '
        Me.cboYrOccOn.BackColor = System.Drawing.SystemColors.Window
        Me.cboYrOccOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboYrOccOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYrOccOn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYrOccOn.Items.AddRange(New Object() {"Day", "Weekday", "Weekend Day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cboYrOccOn.Location = New System.Drawing.Point(125, 36)
        Me.cboYrOccOn.Name = "cboYrOccOn"
        Me.cboYrOccOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboYrOccOn.Size = New System.Drawing.Size(92, 21)
        Me.cboYrOccOn.TabIndex = 36
        Me.cboYrOccOn.Text = "Day"
        '
        'cboYrOcc
        '
        Me.cboYrOcc.BackColor = System.Drawing.SystemColors.Window
        Me.cboYrOcc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboYrOcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYrOcc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYrOcc.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Last"})
        Me.cboYrOcc.Location = New System.Drawing.Point(64, 36)
        Me.cboYrOcc.Name = "cboYrOcc"
        Me.cboYrOcc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboYrOcc.Size = New System.Drawing.Size(60, 21)
        Me.cboYrOcc.TabIndex = 37
        Me.cboYrOcc.Text = "First"
        '
        '_optYearly_1
        '
        Me._optYearly_1.BackColor = System.Drawing.SystemColors.Control
        Me._optYearly_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optYearly_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optYearly_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optYearly.SetIndex(Me._optYearly_1, CType(1, Short))
        Me._optYearly_1.Location = New System.Drawing.Point(15, 40)
        Me._optYearly_1.Name = "_optYearly_1"
        Me._optYearly_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optYearly_1.Size = New System.Drawing.Size(44, 18)
        Me._optYearly_1.TabIndex = 38
        Me._optYearly_1.TabStop = True
        Me._optYearly_1.Text = "The"
        Me._optYearly_1.UseVisualStyleBackColor = True
        '
        '_lblfields_7
        '
        Me._lblfields_7.AutoSize = True
        Me._lblfields_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_7, CType(7, Short))
        Me._lblfields_7.Location = New System.Drawing.Point(220, 40)
        Me._lblfields_7.Name = "_lblfields_7"
        Me._lblfields_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_7.Size = New System.Drawing.Size(22, 13)
        Me._lblfields_7.TabIndex = 47
        Me._lblfields_7.Text = " of "
        '
        '_optYearly_0
        '
        Me._optYearly_0.BackColor = System.Drawing.SystemColors.Control
        Me._optYearly_0.Checked = True
        Me._optYearly_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optYearly_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optYearly_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optYearly.SetIndex(Me._optYearly_0, CType(0, Short))
        Me._optYearly_0.Location = New System.Drawing.Point(15, 11)
        Me._optYearly_0.Name = "_optYearly_0"
        Me._optYearly_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optYearly_0.Size = New System.Drawing.Size(254, 18)
        Me._optYearly_0.TabIndex = 40
        Me._optYearly_0.TabStop = True
        Me._optYearly_0.Text = "Every"
        Me._optYearly_0.UseVisualStyleBackColor = True
        '
        'fraWeekly
        '
        Me.fraWeekly.BackColor = System.Drawing.SystemColors.Control
        Me.fraWeekly.Controls.Add(Me.WkWeeksNUD)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_7)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_6)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_5)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_4)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_3)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_2)
        Me.fraWeekly.Controls.Add(Me._chkWkDay_1)
        Me.fraWeekly.Controls.Add(Me._lblfields_6)
        Me.fraWeekly.Controls.Add(Me._lblfields_4)
        Me.fraWeekly.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraWeekly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraWeekly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraWeekly.Location = New System.Drawing.Point(93, 13)
        Me.fraWeekly.Name = "fraWeekly"
        Me.fraWeekly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraWeekly.Size = New System.Drawing.Size(352, 90)
        Me.fraWeekly.TabIndex = 18
        '
        'WkWeeksNUD
        '
        Me.WkWeeksNUD.Location = New System.Drawing.Point(83, 7)
        Me.WkWeeksNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.WkWeeksNUD.Name = "WkWeeksNUD"
        Me.WkWeeksNUD.Size = New System.Drawing.Size(38, 20)
        Me.WkWeeksNUD.TabIndex = 47
        Me.WkWeeksNUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        '_chkWkDay_7
        '
        Me._chkWkDay_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_7, CType(7, Short))
        Me._chkWkDay_7.Location = New System.Drawing.Point(172, 56)
        Me._chkWkDay_7.Name = "_chkWkDay_7"
        Me._chkWkDay_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_7.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_7.TabIndex = 26
        Me._chkWkDay_7.Text = "Sunday"
        Me._chkWkDay_7.UseVisualStyleBackColor = True
        '
        '_chkWkDay_6
        '
        Me._chkWkDay_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_6, CType(6, Short))
        Me._chkWkDay_6.Location = New System.Drawing.Point(94, 56)
        Me._chkWkDay_6.Name = "_chkWkDay_6"
        Me._chkWkDay_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_6.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_6.TabIndex = 25
        Me._chkWkDay_6.Text = "Saturday"
        Me._chkWkDay_6.UseVisualStyleBackColor = True
        '
        '_chkWkDay_5
        '
        Me._chkWkDay_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_5, CType(5, Short))
        Me._chkWkDay_5.Location = New System.Drawing.Point(15, 56)
        Me._chkWkDay_5.Name = "_chkWkDay_5"
        Me._chkWkDay_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_5.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_5.TabIndex = 24
        Me._chkWkDay_5.Text = "Friday"
        Me._chkWkDay_5.UseVisualStyleBackColor = True
        '
        '_chkWkDay_4
        '
        Me._chkWkDay_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_4, CType(4, Short))
        Me._chkWkDay_4.Location = New System.Drawing.Point(264, 35)
        Me._chkWkDay_4.Name = "_chkWkDay_4"
        Me._chkWkDay_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_4.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_4.TabIndex = 23
        Me._chkWkDay_4.Text = "Thursday"
        Me._chkWkDay_4.UseVisualStyleBackColor = True
        '
        '_chkWkDay_3
        '
        Me._chkWkDay_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_3, CType(3, Short))
        Me._chkWkDay_3.Location = New System.Drawing.Point(172, 35)
        Me._chkWkDay_3.Name = "_chkWkDay_3"
        Me._chkWkDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_3.Size = New System.Drawing.Size(84, 19)
        Me._chkWkDay_3.TabIndex = 22
        Me._chkWkDay_3.Text = "Wednesday"
        Me._chkWkDay_3.UseVisualStyleBackColor = True
        '
        '_chkWkDay_2
        '
        Me._chkWkDay_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_2, CType(2, Short))
        Me._chkWkDay_2.Location = New System.Drawing.Point(94, 35)
        Me._chkWkDay_2.Name = "_chkWkDay_2"
        Me._chkWkDay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_2.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_2.TabIndex = 21
        Me._chkWkDay_2.Text = "Tuesday"
        Me._chkWkDay_2.UseVisualStyleBackColor = True
        '
        '_chkWkDay_1
        '
        Me._chkWkDay_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkWkDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkWkDay_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkWkDay_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWkDay.SetIndex(Me._chkWkDay_1, CType(1, Short))
        Me._chkWkDay_1.Location = New System.Drawing.Point(15, 35)
        Me._chkWkDay_1.Name = "_chkWkDay_1"
        Me._chkWkDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkWkDay_1.Size = New System.Drawing.Size(80, 19)
        Me._chkWkDay_1.TabIndex = 20
        Me._chkWkDay_1.Text = "Monday"
        Me._chkWkDay_1.UseVisualStyleBackColor = True
        '
        '_lblfields_6
        '
        Me._lblfields_6.AutoSize = True
        Me._lblfields_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_6, CType(6, Short))
        Me._lblfields_6.Location = New System.Drawing.Point(124, 9)
        Me._lblfields_6.Name = "_lblfields_6"
        Me._lblfields_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_6.Size = New System.Drawing.Size(47, 13)
        Me._lblfields_6.TabIndex = 46
        Me._lblfields_6.Text = "Week(s)"
        '
        '_lblfields_4
        '
        Me._lblfields_4.AutoSize = True
        Me._lblfields_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblfields_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblfields_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblfields_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblfields.SetIndex(Me._lblfields_4, CType(4, Short))
        Me._lblfields_4.Location = New System.Drawing.Point(14, 9)
        Me._lblfields_4.Name = "_lblfields_4"
        Me._lblfields_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblfields_4.Size = New System.Drawing.Size(66, 13)
        Me._lblfields_4.TabIndex = 43
        Me._lblfields_4.Text = "Recur Every"
        '
        'fraPatternPick
        '
        Me.fraPatternPick.BackColor = System.Drawing.SystemColors.Control
        Me.fraPatternPick.Controls.Add(Me._optPick_3)
        Me.fraPatternPick.Controls.Add(Me._optPick_2)
        Me.fraPatternPick.Controls.Add(Me._optPick_1)
        Me.fraPatternPick.Controls.Add(Me._optPick_0)
        Me.fraPatternPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraPatternPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPatternPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPatternPick.Location = New System.Drawing.Point(8, 12)
        Me.fraPatternPick.Name = "fraPatternPick"
        Me.fraPatternPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPatternPick.Size = New System.Drawing.Size(73, 99)
        Me.fraPatternPick.TabIndex = 9
        '
        '_optPick_3
        '
        Me._optPick_3.BackColor = System.Drawing.SystemColors.Control
        Me._optPick_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPick_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPick_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPick.SetIndex(Me._optPick_3, CType(3, Short))
        Me._optPick_3.Location = New System.Drawing.Point(2, 74)
        Me._optPick_3.Name = "_optPick_3"
        Me._optPick_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPick_3.Size = New System.Drawing.Size(68, 23)
        Me._optPick_3.TabIndex = 13
        Me._optPick_3.TabStop = True
        Me._optPick_3.Text = "Yearly"
        Me._optPick_3.UseVisualStyleBackColor = True
        '
        '_optPick_2
        '
        Me._optPick_2.BackColor = System.Drawing.SystemColors.Control
        Me._optPick_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPick_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPick_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPick.SetIndex(Me._optPick_2, CType(2, Short))
        Me._optPick_2.Location = New System.Drawing.Point(2, 51)
        Me._optPick_2.Name = "_optPick_2"
        Me._optPick_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPick_2.Size = New System.Drawing.Size(68, 23)
        Me._optPick_2.TabIndex = 12
        Me._optPick_2.TabStop = True
        Me._optPick_2.Text = "Monthly"
        Me._optPick_2.UseVisualStyleBackColor = True
        '
        '_optPick_1
        '
        Me._optPick_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPick_1.Checked = True
        Me._optPick_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPick_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPick_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPick.SetIndex(Me._optPick_1, CType(1, Short))
        Me._optPick_1.Location = New System.Drawing.Point(2, 28)
        Me._optPick_1.Name = "_optPick_1"
        Me._optPick_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPick_1.Size = New System.Drawing.Size(68, 23)
        Me._optPick_1.TabIndex = 11
        Me._optPick_1.TabStop = True
        Me._optPick_1.Text = "Weekly"
        Me._optPick_1.UseVisualStyleBackColor = True
        '
        '_optPick_0
        '
        Me._optPick_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPick_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPick_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPick_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPick.SetIndex(Me._optPick_0, CType(0, Short))
        Me._optPick_0.Location = New System.Drawing.Point(2, 5)
        Me._optPick_0.Name = "_optPick_0"
        Me._optPick_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPick_0.Size = New System.Drawing.Size(68, 23)
        Me._optPick_0.TabIndex = 10
        Me._optPick_0.TabStop = True
        Me._optPick_0.Text = "Daily"
        Me._optPick_0.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "End After:"
        '
        'RecurringAppointmentsSetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(464, 278)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdGenerate)
        Me.Controls.Add(Me.fraRange)
        Me.Controls.Add(Me.fraPattern)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(105, 154)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RecurringAppointmentsSetupForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recurring Appointment Setup"
        Me.fraRange.ResumeLayout(False)
        Me.fraRange.PerformLayout()
        CType(Me.RangeOccurencesNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndByUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DurationComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartDateUCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPattern.ResumeLayout(False)
        Me.fraDaily.ResumeLayout(False)
        CType(Me.DaysOfRecurrenceNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMonthly.ResumeLayout(False)
        Me.fraMonthly.PerformLayout()
        CType(Me.MthMonths2NUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MthMonthsNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MthDaysNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraYearly.ResumeLayout(False)
        Me.fraYearly.PerformLayout()
        CType(Me.YrDayNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraWeekly.ResumeLayout(False)
        Me.fraWeekly.PerformLayout()
        CType(Me.WkWeeksNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPatternPick.ResumeLayout(False)
        CType(Me.chkWkDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblfields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDaily, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optMonthly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optYearly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StartDateUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DurationComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents EndByUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents RangeOccurencesNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents DaysOfRecurrenceNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents StartTimeUME As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents MthMonths2NUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents MthMonthsNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents MthDaysNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents WkWeeksNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents YrDayNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
