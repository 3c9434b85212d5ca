Partial Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents _SSTab_Options_TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents SSTab_Options As System.Windows.Forms.TabControl
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
