Partial Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    Public WithEvents lblLoaded As System.Windows.Forms.Label
    Public WithEvents lblStarting As System.Windows.Forms.Label
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents fraGUI As System.Windows.Forms.GroupBox
    Public WithEvents lblTitle As System.Windows.Forms.Label
End Class
