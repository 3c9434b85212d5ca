<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm

    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dlgMainOpen As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' The ribbon's buttons and groups, which the framework's menu API lists and shows or hides.
    ''' </summary>
    Friend ReadOnly legacyRibbonButtons As New List(Of Infragistics.Win.UltraWinToolbars.ToolBase)
    Friend ReadOnly legacyRibbonGroups As New List(Of Infragistics.Win.UltraWinToolbars.RibbonGroup)

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.TabbedView = New Telerik.WinControls.UI.Docking.RadDock()
        Me.DocumentContainer1 = New Telerik.WinControls.UI.Docking.DocumentContainer()
        Me.DocumentContainer2 = New Telerik.WinControls.UI.Docking.DocumentContainer()
        Me.InboxControlStyler1 = New Infragistics.Win.AppStyling.Runtime.InboxControlStyler(Me.components)
        Me.dlgMainOpen = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Panels.Add("Status")
        Me.UltraStatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.Tools.Add(New Infragistics.Win.UltraWinToolbars.TextBoxTool("Search For"))
        Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Time & Expenses Tab", "Time & Expenses").Groups.Add("TSheetsIntegrationGroup", "TSheets")
        Me._MainForm_Toolbars_Dock_Area_Left.Dock = System.Windows.Forms.DockStyle.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Right.Dock = System.Windows.Forms.DockStyle.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me._MainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'TabbedView
        '
        Me.TabbedView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedView.Name = "TabbedView"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(1024, 720)
        Me.Controls.Add(Me.TabbedView)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.IsMdiContainer = True
        Me.Name = "MainForm"
        Me.Text = "Results"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
