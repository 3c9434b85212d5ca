Partial Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents picSplitter As System.Windows.Forms.PictureBox
    Friend WithEvents Frame1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents SWToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents picDetailStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEditStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabReference As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdAdd As System.Windows.Forms.ToolStripSplitButton

    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplicateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAddDup As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents fraReference As System.Windows.Forms.Panel
    Friend WithEvents grdReference As System.Windows.Forms.ListView
    Friend WithEvents cmdExitLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExit2 As System.Windows.Forms.Button
    Friend WithEvents picStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblDetailStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdMergeSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdRefreshSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdFindSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdQuery As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExitSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdSpace As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSpaceSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdFind As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetrieveAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldAttr As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FieldAttr_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldAttr_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldAttr_Lookup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FieldAttr_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldAttr_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldAttr_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FieldAttr_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GridAttr_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_Replicate As System.Windows.Forms.ToolStripMenuItem
End Class
