Partial Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblStarting As System.Windows.Forms.Label
    Friend WithEvents lblContacttype As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdUpdateFields As System.Windows.Forms.Button
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtTaxRate As System.Windows.Forms.TextBox
    Friend WithEvents txtZipCode As System.Windows.Forms.TextBox
    Friend WithEvents chkProcess As System.Windows.Forms.CheckBox
    Friend WithEvents txtAddr1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents _SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents dtmEffectiveDate As VBP_Controls.ctlDateBox
    Friend WithEvents dtmExpirationDate As VBP_Controls.ctlDateBox
    Friend WithEvents cmdGroupAdd As System.Windows.Forms.Button
    Friend WithEvents cmdGroupDelete As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblStartDay As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents _SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdAddActivity As System.Windows.Forms.Button
    Friend WithEvents ibxDurMinutes As VBP_Controls.ctlDoubleBox
    Friend WithEvents ibxDurHours As VBP_Controls.ctlDoubleBox
    Friend WithEvents ibxDurDays As VBP_Controls.ctlDoubleBox
    Friend WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Friend WithEvents txtActDescr As System.Windows.Forms.TextBox
    Friend WithEvents chkCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllDay As System.Windows.Forms.CheckBox
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents chkShowCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTaskPad As System.Windows.Forms.CheckBox
    Friend WithEvents _SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SSTab2 As System.Windows.Forms.TabControl
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblNamedSearch As System.Windows.Forms.Label
End Class
