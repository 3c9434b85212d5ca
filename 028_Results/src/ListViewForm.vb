<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ListViewForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label

    ''' <summary>
    ''' The public strings start as Nothing, not as an empty string. VB's = operator treats Nothing
    ''' as equal to "", but calling a member such as .Length on an unset field throws
    ''' NullReferenceException.
    ''' </summary>
    Public m_strDoWhat As String

    Public m_strProductCode As String
    Public m_strProductDescr As String

    ''' <summary>
    ''' Integer fields start at 0, so a contact ID of 0 looks the same as one that was never set.
    ''' </summary>
    Public m_intContactID As Integer
    Public m_strContactName As String

    ''' <summary>
    ''' Dim at class level gives Private access, the same as the Private fields below, so only this
    ''' class can set it.
    ''' </summary>
    Dim m_intOnlyTab As Integer = -1

    'Parms for Split Commission Grid
    Public m_strSVType As String
    Public m_strSVSubType As String
    ''' <summary>
    ''' Double is binary floating point, so amounts like 0.1 are not stored exactly. For example,
    ''' 0.1 + 0.2 gives 0.30000000000000004, so an equality test on a summed amount can fail by a
    ''' tiny margin.
    ''' </summary>
    Public m_dblSVAmount As Double
    Public m_strSVFirstClass As String

    'Parms for Payment Remits Grid
    Public m_intRemitID As Integer
    Public m_intRemitLine As Integer
    Public m_strTransType As String

    ''' <summary>
    ''' Any caller can read or overwrite this public field at any time. It stays Nothing until it is
    ''' assigned.
    ''' </summary>
    Public m_strOutput As String

    ''' <summary>
    ''' Short holds -32768 to 32767. Like the fields above, these start at 0, so an unassigned one
    ''' also addresses the first column.
    ''' </summary>
    Private svClassCol As Short
    Private svBankCol As Short

    ''' <summary>
    ''' This starts as False.
    ''' </summary>
    Private m_blnNoEvents As Boolean

    ''' <summary>
    ''' These five column indexes all start at 0. Since 0 is also the index of the first column, a
    ''' column field that is never assigned reads or writes the first column rather than failing.
    ''' </summary>
    Private m_TSUserIDcol As Integer
    Private m_TSFirstNameCol As Integer
    Private m_TSLastNameCol As Integer
    Private m_TSheetsIDCol As Integer
    Private m_TSheetsDeptCol As Integer
    ''' <summary>
    ''' Rows sent to TSheets in one request (the batch arrays hold rows 1 to 50, as TSExportUsersEdit's).
    ''' </summary>
    Private m_TSheetsMaxBatch As Integer = 50

End Class
