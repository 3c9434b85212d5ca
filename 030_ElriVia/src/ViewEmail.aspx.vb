' Shows one e-mail message read-only in a web page. On load the page checks the session system
' object, builds the banner and reads SysRowID, TableNumber, MsgID and Folder from the request.
' When MsgID is non-empty, GetEmail fetches the mail server settings and then the message. Header
' fields go into labels and the plain-text body into a text area, and every failure path writes
' its text to lblErrors. A registered client script lets the toolbar's CLOSE button close the
' browser window.
Imports devBiz.Net.Mail

Public Class ViewEmail
    Inherits XForm

    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ltlHeader As System.Web.UI.WebControls.Literal
    Protected WithEvents MainMenu As System.Web.UI.WebControls.Literal
    Protected WithEvents ToolbarTop As Solberix.Components.Web.pinToolbar.pinToolbar
    Protected WithEvents tboClose As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
    Protected WithEvents pnlMessage As System.Web.UI.WebControls.Panel
    Protected WithEvents lblFrom As System.Web.UI.WebControls.Label
    Protected WithEvents lblFrom1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDate As System.Web.UI.WebControls.Label
    Protected WithEvents lblDate1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTo As System.Web.UI.WebControls.Label
    Protected WithEvents lblTo1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblCC As System.Web.UI.WebControls.Label
    Protected WithEvents lblCC1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblAttachment As System.Web.UI.WebControls.Label
    Protected WithEvents lblAttachment1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblSubject As System.Web.UI.WebControls.Label
    Protected WithEvents lblSubject1 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbBody As System.Web.UI.HtmlControls.HtmlTextArea

    ''' <summary>
    ''' Filled by SetSys in Page_Load and then used by GetEmail, which also reads Sys.m_strErrors to
    ''' explain a failure.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem
    Dim title As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblUser As System.Web.UI.WebControls.Label

    Private m_strSysRowID As String
    Private m_lngTableNumber As Long
    Private m_strMsgID As String
    Protected WithEvents btnAddActivity As System.Web.UI.WebControls.Button
    Private m_strFolder As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
    Protected WithEvents cmdReturn As System.Web.UI.WebControls.Button

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If SetSys fails or no security object is attached, the user is sent to the security
        ' results page and the rest of the load is skipped.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            Response.Redirect("Results.aspx?activity=security")
            Exit Sub
        End If

        SetLicensingValues(Sys)

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
        Sys.objCommonDB.ContinuousConnection = False
        ltlHeader.Text = Sys.BannerHTML

        m_strSysRowID = CC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))
        ' CLng raises an exception if the converted request value is not numeric text.
        m_lngTableNumber = CLng(NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")))
        m_strMsgID = CC(UtilityWeb.GetCgiValue(Sys, "MsgID"))
        m_strFolder = CC(UtilityWeb.GetCgiValue(Sys, "Folder"))

        ' With no MsgID the mail server is never contacted and only the error is shown. The
        ' toolbar script is still registered afterwards in both cases.
        If m_strMsgID.Length > 0 Then
            GetEmail(m_strMsgID, m_strFolder)
        Else
            lblErrors.Text = "Message not found."
            lblErrors.Visible = True
        End If

        ' Build Toolbar
        BuildToolbarEvents()

    End Sub

    ''' <summary>
    ''' The script finds the clicked button through the toolbar's client object, whose name is built
    ''' from ToolbarTop.ClientID, and acts only on the tag CLOSE. Registering under the key
    ''' onToolbarEvents means the block is emitted once per page.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim strScript As String = ""

        strScript &= " <script language='javascript'>  function onToolbarButtonClick(id) {"
        strScript = strScript & " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        strScript &= "if(tag == 'CLOSE')    window.close();"
        strScript &= "} </script>"

        ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "onToolbarEvents", strScript)
    End Sub

    ''' <summary>
    ''' Configuration is read first and the message is loaded only if that succeeds. objMsg starts
    ''' as Nothing and is treated as not found unless LoadEmail sets it.
    ''' </summary>
    Private Sub GetEmail(ByVal MsgID As String, ByVal Folder As String)
        Dim strMailServer As String = ""
        Dim strUsername As String = ""
        Dim strPassword As String = ""
        Dim strFormat As String = ""
        Dim objMsg As MailMessage = Nothing
        Dim strOption1 As String = ""
        Dim strOption2 As String = ""
        Dim strOption3 As String = ""

        ' A False result goes to the Else branch, which reports an invalid configuration together
        ' with the detail in Sys.m_strErrors.
        If Lib_SOLROTIA_Email_Support.GetConfigValues(Sys, strMailServer, strUsername, strPassword, strFormat, strOption1, strOption2, strOption3) Then

            Lib_SOLROTIA_Email_Support.LoadEmail(Sys, Folder, strUsername, strPassword, strMailServer, strFormat, MsgID, objMsg)


            If objMsg Is Nothing Then
                lblErrors.Text = "Message not found: " & Sys.m_strErrors
                lblErrors.Visible = True
                Exit Sub
            End If

            ' Header values are HTML-encoded so that text from the message is not rendered as page
            ' markup.
            lblFrom1.Text = Server.HtmlEncode(objMsg.From.EMail)
            lblTo1.Text = Server.HtmlEncode(Lib_SOLROTIA_Email_Support.GetAddresses(objMsg.To))
            lblCC1.Text = Server.HtmlEncode(Lib_SOLROTIA_Email_Support.GetAddresses(objMsg.Cc))
            lblSubject1.Text = Server.HtmlEncode(objMsg.Subject)
            txtbBody.Value = objMsg.PlainMessage.Body
            lblDate1.Text = objMsg.MessageDateTime.ToString

            ' Regular attachments are listed in the attachment label. The inline attachment list
            ' is appended to the end of the body text instead, and both happen only when
            ' HasAttachments is true.
            If objMsg.HasAttachments Then
                lblAttachment1.Text = Server.HtmlEncode(Lib_SOLROTIA_Email_Support.GetAttach(objMsg.Attachments))
                ' Add the Inlines
                txtbBody.Value = txtbBody.Value & Lib_SOLROTIA_Email_Support.GetAttach(objMsg.InlineAttachments)
            End If

        Else
            lblErrors.Text = "Invalid mail server configuration: " & Sys.m_strErrors
            lblErrors.Visible = True
        End If
    End Sub

End Class
