' Partial Windows Forms class declaring designer-created controls (text boxes, list views with
' column headers, a tab page, a standard combo box and an Infragistics UltraCombo) plus private
' and public state fields. Controls are declared WithEvents, so methods with Handles clauses can
' bind to their events. Reassigning one of these fields moves those handlers from the old control
' to the new one.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class ConstantContactForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtECSent As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboEvent As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike cboEvent, this is an Infragistics UltraCombo, so its items, selection and events
    ''' follow that library's grid-combo API rather than the standard ComboBox members.
    ''' </summary>
    Friend WithEvents cboCampaign As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtECClicked As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtECDate As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents lvwEvent As System.Windows.Forms.ListView
    Friend WithEvents SVID As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVContactID As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVAssocID As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVType As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVDisplayName As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVEMail As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVFirstName As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVLastName As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVCompany As System.Windows.Forms.ColumnHeader
    Friend WithEvents SVUrlNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents lvwURLs As System.Windows.Forms.ListView
    Friend WithEvents urNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents urUrl As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lvwLists As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtCEResultsID As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lvwCECampEvents As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lvwCEClicks As System.Windows.Forms.ListView
    Friend WithEvents urlName As System.Windows.Forms.ColumnHeader
    Friend WithEvents urlClicks As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblDupsAndBlanks As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared with the short type name ColumnHeader, which compiles only because
    ''' System.Windows.Forms is imported for this project.
    ''' </summary>
    Friend WithEvents SVResState As ColumnHeader
    Friend WithEvents SVResTerritory As ColumnHeader

#Region " Declarations "

    ''' <summary>
    ''' Public field, so any code holding a reference to the form can read or change it; it starts
    ''' as False.
    ''' </summary>
    Public UsingConstCont As Boolean
    ''' <summary>
    ''' Being a Const, this exact text, angle brackets included, is fixed at compile time and must
    ''' match character for character wherever it is compared.
    ''' </summary>
    Private Const _allRecordText As String = "<<Include All Records>>"
    ''' <summary>
    ''' These expression strings start as Nothing until assigned, so code that reads them must allow
    ''' for Nothing as well as an empty string.
    ''' </summary>
    Private _associateSearchExpression As String
    Private _associateTempExpression As String
    Private _contactSearchExpression As String
    Private _contactTempExpression As String

    Private _isLoading As Boolean
    ''' <summary>
    ''' A class-level Dim is Private, the same access as the fields declared with Private.
    ''' </summary>
    Dim m_blnCancel As Boolean
    ''' <summary>
    ''' Starts at 0 until assigned; being Public, callers can set it from outside the form.
    ''' </summary>
    Public m_intInfoForContactAssociateID As Integer
    Public m_strInfoForType As String
    Private m_intConstContactID As Integer
    ''' <summary>
    ''' Starts as Nothing, so a DataTable must be assigned before its rows or columns are used.
    ''' </summary>
    Dim m_dtContactClicks As DataTable

#End Region

End Class
