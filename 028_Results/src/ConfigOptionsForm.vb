' Declares part of a Windows Forms options dialog: designer-held controls for purchase order price
' or cost, word search mode, calendar updating, service order email text, and an integration tab
' with an access token box and action buttons. It also holds named tab positions and Boolean flags
' that the form's other members can read and set.
Imports ResultsBusinessLogic
Imports ResultsServer.WorkMasterApi

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class ConfigOptionsForm

    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets this form's methods attach to these controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents Label58 As Label
    Friend WithEvents rbPOPrice As RadioButton
    Friend WithEvents rbPOCost As RadioButton
    Friend WithEvents frmWordSearch As GroupBox
    Friend WithEvents optWSNone As RadioButton
    Friend WithEvents optWSAllWords As RadioButton
    Friend WithEvents optWSContains As RadioButton
    Friend WithEvents chkUpdateCalendarAfterActivitySave As CheckBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents txtServiceOrderEmailSubject As TextBox
    Friend WithEvents txtServiceOrderEmailBody As TextBox
    Friend WithEvents Label59 As Label
    Friend WithEvents Label60 As Label
    ''' <summary>
    ''' This field is Private and has no WithEvents, so Handles clauses cannot bind to its events.
    ''' </summary>
    Private chkUseResultsREFinMainDB As CheckBox
    Friend WithEvents tbIntegTSheets As TabPage
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents txtIntegTSInstructions As TextBox
    Friend WithEvents cmdSignupForTSheets As Button
    Friend WithEvents cmdGetTsheetsInfo As Button
    Friend WithEvents cmdIntegTSheetsVerify As Button
    Friend WithEvents txtIntegTSAccessToken As TextBox
    Friend WithEvents Label61 As Label
    Friend WithEvents lblIntegTSWhenPrompted As Label
    Friend WithEvents cmdIntegTSheetsAuth As Button

    ''' <summary>
    ''' The eleven consecutive values 0 through 10 match zero-based tab numbering, such as a
    ''' TabControl's SelectedIndex.
    ''' </summary>
    Private Const OPTIONS_TAB_GENERAL As Integer = 0
    Private Const OPTIONS_TAB_CONTACTS As Integer = 1
    Private Const OPTIONS_TAB_ACTIVITIES As Integer = 2
    Private Const OPTIONS_TAB_CALENDAR As Integer = 3
    Private Const OPTIONS_TAB_EMAIL As Integer = 4
    Private Const OPTIONS_TAB_EMAIL2 As Integer = 5
    Private Const OPTIONS_TAB_PROJECTS As Integer = 6
    Private Const OPTIONS_TAB_FINANCES As Integer = 7
    Private Const OPTIONS_TAB_INTEGRATE As Integer = 8
    Private Const OPTIONS_TAB_DBCONNECT As Integer = 9
    Private Const OPTIONS_TAB_FILES As Integer = 10


    ''' <summary>
    ''' Dim at class level makes these fields Private, and each Boolean starts as False.
    ''' </summary>
    Dim _loadedOutlookDBNames As Boolean
    Dim _promptToSave As Boolean
    Dim _skipDueToReset As Boolean

    Dim m_blnHTMLSigChanged As Boolean
    Dim m_blnTextSigChanged As Boolean

End Class
