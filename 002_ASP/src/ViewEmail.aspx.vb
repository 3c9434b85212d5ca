' Shows one mail message on a read-only page. Page_Load first checks security through SetSys and
' sets up the banner. It then reads SysRowID, TableNumber, MsgID and Folder from the request and
' passes MsgID and Folder to GetEmail. GetEmail loads the mail settings with GetConfigValues,
' fetches the message with LoadEmail and fills the labels. After a successful security check,
' BuildToolbarEvents registers a client script that closes the window when the CLOSE toolbar
' button is clicked.
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports devBiz.Net.Mail

Partial Public Class ViewEmail
    Inherits XForm

    ''' <summary>
    ''' Session context filled in by SetSys and passed to every shared helper this page calls.
    ''' </summary>
    Dim Sys As clsSystem

    Dim m_strSysRowID As String
    Dim m_lngTableNumber As Long
    Dim m_strMsgID As String
    Dim m_strFolder As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents cmdReturn As System.Web.UI.WebControls.Button


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If SetSys fails or there is no security object, the user is redirected and none of the
        ' page setup below runs.
        If SetSys(Me, Sys) = False Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            SetLicensingValues(Sys)
            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
            Sys.objCommonDB.ContinuousConnection = False

            '************** Create the header and common toolbar **************
            ltlHeader.Text = Sys.BannerHTML
            '*******************************************************************************

            m_strSysRowID = CC(GetCgiValue(Sys, "SysRowID"))
            m_lngTableNumber = CLng(NC(GetCgiValue(Sys, "TableNumber")))
            m_strMsgID = CC(GetCgiValue(Sys, "MsgID"))
            m_strFolder = CC(GetCgiValue(Sys, "Folder"))

            ' An empty MsgID never contacts the mail server and shows a fixed message instead.
            If m_strMsgID.Length > 0 Then
                GetEmail(m_strMsgID, m_strFolder)
            Else
                lblErrors.Text = "Message not found."
                lblErrors.Visible = True
            End If

            BuildToolbarEvents()
        End If 'Setsys()
    End Sub

    Private Sub BuildToolbarEvents()
        Dim strTemp As String = ""
        strTemp &= " <script language='javascript'> " & _
                    " function onToolbarButtonClick(id) {"
        ' The generated script finds the clicked button through a client toolbar object whose name
        ' includes ToolbarTop.ClientID, then reads that button's tag.
        strTemp &= " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        strTemp &= "if(tag == 'CLOSE')    window.close();"
        strTemp &= "} </script>"
        ' The key "onToolbarEvents" on the page type means a second registration in the same
        ' request does not add the script twice.
        ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", strTemp)
    End Sub

    Private Sub GetEmail(ByVal MsgID As String, ByVal Folder As String)
        Dim strRecFrom As String = ""
        Dim strSendTo As String = ""
        Dim strMailPWD As String = ""
        Dim strMailLogin As String = ""
        Dim objEmail As devBiz.Net.Mail.MailMessage = Nothing
        Dim strMailServer As String = ""
        Dim strMailSetting1 As String = ""
        Dim strMailSetting2 As String = ""

        If GetConfigValues(Sys, strRecFrom, strSendTo, strMailPWD, strMailLogin, strMailServer, strMailSetting1, strMailSetting2) Then
            ' objEmail starts as Nothing and is checked only after this call, so a message
            ' LoadEmail cannot find is reported as not found.
            LoadEmail(Sys, Folder, strSendTo, strMailPWD, strRecFrom, strMailLogin, MsgID, objEmail)
            If objEmail Is Nothing Then
                lblErrors.Text = "Message not found: " & Sys.m_strErrors
                lblErrors.Visible = True
            Else
                ' Sender and subject are HTML-encoded before going into labels, while To and Cc
                ' are formatted by GetAddresses.
                lblFrom1.Text = Server.HtmlEncode(objEmail.From.EMail)
                lblTo1.Text = GetAddresses(objEmail.To)
                lblCC1.Text = GetAddresses(objEmail.Cc)
                lblSubject1.Text = Server.HtmlEncode(objEmail.Subject)
                txtbBody.Value = objEmail.PlainMessage.Body
                lblDate1.Text = objEmail.MessageDateTime.ToString
                If objEmail.HasAttachments Then
                    lblAttachment1.Text = GetAttach(objEmail.Attachments)
                    ' Inline attachment text from GetAttach is appended to the plain body, but
                    ' only when HasAttachments is true.
                    txtbBody.Value = txtbBody.Value & GetAttach(objEmail.InlineAttachments)
                End If
            End If

        Else
            lblErrors.Text = "Invalid mail server configuration: " & Sys.m_strErrors
            lblErrors.Visible = True
        End If
    End Sub

End Class
