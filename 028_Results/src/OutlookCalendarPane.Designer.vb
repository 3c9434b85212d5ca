<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutlookCalendarPane
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.MyCalendarsLabel = New Infragistics.Win.Misc.UltraLabel
        Me.PnlOwners = New System.Windows.Forms.Panel
        Me.PnlMyCalendar = New System.Windows.Forms.Panel
        Me.CalendarCheckDefault = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.PnlOwners.SuspendLayout()
        Me.PnlMyCalendar.SuspendLayout()
        CType(Me.CalendarCheckDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(162, 144)
        Me.Panel1.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 144)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(162, 2)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'MyCalendarsLabel
        '
        Me.MyCalendarsLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyCalendarsLabel.Location = New System.Drawing.Point(0, 146)
        Me.MyCalendarsLabel.Name = "MyCalendarsLabel"
        Me.MyCalendarsLabel.Padding = New System.Drawing.Size(6, 0)
        Me.MyCalendarsLabel.Size = New System.Drawing.Size(162, 18)
        Me.MyCalendarsLabel.TabIndex = 5
        Me.MyCalendarsLabel.Text = "Calendars for"
        '
        'PnlOwners
        '
        Me.PnlOwners.AutoScroll = True
        Me.PnlOwners.Controls.Add(Me.PnlMyCalendar)
        Me.PnlOwners.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlOwners.Location = New System.Drawing.Point(0, 164)
        Me.PnlOwners.Name = "PnlOwners"
        Me.PnlOwners.Size = New System.Drawing.Size(162, 100)
        Me.PnlOwners.TabIndex = 6
        '
        'PnlMyCalendar
        '
        Me.PnlMyCalendar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.PnlMyCalendar.Controls.Add(Me.CalendarCheckDefault)
        Me.PnlMyCalendar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlMyCalendar.Location = New System.Drawing.Point(0, 0)
        Me.PnlMyCalendar.Name = "PnlMyCalendar"
        Me.PnlMyCalendar.Size = New System.Drawing.Size(162, 18)
        Me.PnlMyCalendar.TabIndex = 8
        '
        'CalendarCheckDefault
        '
        Me.CalendarCheckDefault.BackColor = System.Drawing.Color.Transparent
        Me.CalendarCheckDefault.BackColorInternal = System.Drawing.Color.Transparent
        Me.CalendarCheckDefault.Checked = True
        Me.CalendarCheckDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CalendarCheckDefault.Location = New System.Drawing.Point(16, 1)
        Me.CalendarCheckDefault.Name = "CalendarCheckDefault"
        Me.CalendarCheckDefault.Size = New System.Drawing.Size(144, 16)
        Me.CalendarCheckDefault.TabIndex = 6
        Me.CalendarCheckDefault.Text = "Unassigned"
        '
        'OutlookCalendarPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.PnlOwners)
        Me.Controls.Add(Me.MyCalendarsLabel)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "OutlookCalendarPane"
        Me.Size = New System.Drawing.Size(162, 264)
        Me.PnlOwners.ResumeLayout(False)
        Me.PnlMyCalendar.ResumeLayout(False)
        CType(Me.CalendarCheckDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Splitter1 As System.Windows.Forms.Splitter
    Public WithEvents MyCalendarsLabel As Infragistics.Win.Misc.UltraLabel
    Public WithEvents PnlOwners As System.Windows.Forms.Panel
    Public WithEvents PnlMyCalendar As System.Windows.Forms.Panel
    Public WithEvents CalendarCheckDefault As Infragistics.Win.UltraWinEditors.UltraCheckEditor


End Class
