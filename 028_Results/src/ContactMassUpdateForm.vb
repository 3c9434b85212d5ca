' Declares the designer-generated part of a Windows Forms dialog. Its controls are Friend
' WithEvents fields, so the designer's initialization code can assign them and other parts of the
' partial class can attach handlers with Handles clauses. The fields at the end hold form state
' rather than controls. None of them is initialized here, so the arrays and the table start as
' Nothing, the integers at zero and the flags at False until other code assigns them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields detaches any
    ''' Handles-bound handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents txtAProprietorID As System.Windows.Forms.TextBox
    Friend WithEvents txtAVendorID As System.Windows.Forms.TextBox
    Friend WithEvents chkATrigger As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtAStage As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtASpecifications As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtANotes As System.Windows.Forms.TextBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtARemarks As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtANextSteps As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents dtmAExpirationDate As VBP_Controls.ctlDateBox
    Friend WithEvents dtmADueDate As VBP_Controls.ctlDateBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents dtmACompletedDate As VBP_Controls.ctlDateBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents dtmARequestDate As VBP_Controls.ctlDateBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents tbpACust2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These combo fields are Infragistics UltraCombo controls rather than standard ComboBoxes, so
    ''' code that reads or sets their values uses the UltraCombo API rather than
    ''' System.Windows.Forms.ComboBox members.
    ''' </summary>
    Friend WithEvents cboAIPType As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cboATakenBy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents cboATerritory As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cboASalesRep As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents txtAAddlInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtAClassification As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtARegistry As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtATitle As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboACountry As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cboAPrivate As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtAPropAssocID As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents lblDAddlInfo As System.Windows.Forms.Label
    Friend WithEvents txtDAddlInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtANotifyOfService As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents cboAPOClass As Infragistics.Win.UltraWinGrid.UltraCombo

    ''' <summary>
    ''' _dataTable, _ids and _AssociateIDs are reference types left as Nothing here, so any code
    ''' that reads them must handle the case where nothing has been assigned yet.
    ''' </summary>
    Private _dataTable As DataTable
    Private _eventID As Integer
    Private _ids() As String
    Private _AssociateIDs() As String
    Private _update As Boolean
    ''' <summary>
    ''' Unlike the other state fields, _intMassWhat is Public, so code outside the form can set it
    ''' directly; it stays zero until something assigns it.
    ''' </summary>
    Public _intMassWhat As Integer
    ''' <summary>
    ''' Both flags start False because Boolean fields default to False in Visual Basic.
    ''' </summary>
    Private m_blnProjAllSame As Boolean
    Private m_blnAsgnToAllSame As Boolean
End Class
