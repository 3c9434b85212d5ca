' Shows an event-specific login page and signs the user in. On init it makes sure the session has
' an event code and builds a clsSystem with its common database connection and security object. It
' then reads the event's row to set the stylesheet, the login image and an optional welcome text
' and text block, and places them on page controls. On submit the credentials go to
' SecurityHTML.ValidUser. On success the session is marked logged in, the user number is stored as
' ContactID and the browser is sent to the contact page.
Imports CommonSystem
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class Events_Events_Login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by SetStyleSheetAndImage from the stylesheet's custom text. Page_Init writes these two
    ''' values to controls only when they are nonempty, so the markup's own text stays otherwise.
    ''' </summary>
    Public EVENT_LOGIN_WELCOME As String = String.Empty
    Public EVENT_LOGIN_TEXTBLOCK As String = ""

    Public sys As CommonSystem.clsSystem = Nothing

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' A missing session item is Nothing, which compares equal to "" in Visual Basic, so an
        ' absent or empty code falls back to a fixed default and the event lookup always has a
        ' key.
        If Session.Item("EventCode") = "" Then
            Session.Item("EventCode") = "DMA-0001"
        End If
        ' Order matters: sys must exist and be connected before SetStyleSheetAndImage queries it,
        ' and the welcome fields are only filled once that call has run.
        sys = New clsSystem
        InitializeCommonDB()
        SetStyleSheetAndImage()
        LoadMyControls()


        If EVENT_LOGIN_WELCOME <> "" Then
            Dim lblWelcome As Label = CType(Me.FindControl("lblWelcome"), Label)
            lblWelcome.Text = EVENT_LOGIN_WELCOME
        End If

        If EVENT_LOGIN_TEXTBLOCK <> "" Then
            Dim LoginTextBlock As HtmlTableCell = CType(Me.FindControl("LoginTextblock"), HtmlTableCell)
            LoginTextBlock.InnerHtml = EVENT_LOGIN_TEXTBLOCK
        End If

    End Sub

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Focus goes to the password box when a user name is already present, as after a postback
        ' that failed validation.
        If String.IsNullOrEmpty(txtUserName.Text) Then txtUserName.Focus() Else txtPassword.Focus()
    End Sub

    Protected Sub cmdGo_Click(sender As Object, e As EventArgs) Handles cmdGo.Click
        Dim strErrorCode As String = ""
        Dim strNewtdssO As String = ""
        Dim strErrorMsg As String = ""
        Dim strLicenseKey As String = ""
        Dim strEmail As String = ""
        Dim strUserName As String = ""
        Dim objSWC As New clsSWCustom
        Dim strFinalURL As String = ""
        Dim lngUserNumber As Long = 0
        Dim strTicketID As String = ""
        Dim blnSSO As Boolean = False

        ' Only the user name is tested here; the password goes to validation as entered.
        If Len(Trim(txtUserName.Text)) = 0 Then
            lblMsg.Text = "Please enter your UserID/Password."
            lblMsg.ForeColor = System.Drawing.Color.Red
            lblMsg.Visible = True
            Exit Sub
        End If

        ' Runs the setup again so validation uses a freshly created security object on the common
        ' connection.
        InitializeCommonDB()
        Session("InfoPortal") = "true"

        If SecurityHTML.ValidUser(sys, txtUserName.Text, txtPassword.Text, txtPassword.Text, strEmail) Then
            Session("LoggedIn") = "true"

            ' The user number is read from the security object after ValidUser has returned true.
            Session("ContactID") = CType(sys.objSecurity.UserNbr, String)

            strFinalURL = "Events_Contact.aspx"
            ' Response.Redirect with one argument ends the response, so no code after it runs.
            Response.Redirect(strFinalURL)

        Else
            SecurityHTML.GetUserID(sys, strEmail, False, "", "")

        End If

    End Sub

    Public Sub InitializeCommonDB()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        sys.objSecurity = New clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False
    End Sub

    Public Sub LoadMyControls()

    End Sub

    Public Sub SetStyleSheetAndImage()
        Dim strSQL As String
        Dim strCSSName As String
        Dim dsImages As DataSet = Nothing
        Dim strCustomText As String
        Dim strLoginImageFileName As String


        ' Single quotes in the event code are doubled so the value stays inside the SQL literal,
        ' for example O'Neil becomes O''Neil.
        strSQL = "Select * from Results_ERP_Events where EventCode = '" & Replace(CStr(Session.Item("EventCode")), "'", "''") & "'"
        sys.objCommonDB.OpenDataSet(strSQL, dsImages, "hi")
        ' When no event matches, the stylesheet link is cleared, and the image and texts keep
        ' their defaults.
        If dsImages.Tables(0).Rows.Count = 0 Then
            CType(Me.FindControl("FinalStyle"), HtmlLink).Href = ""
        Else
            strCSSName = Events_Utility.NullB(dsImages.Tables(0).Rows(0).Item("CSSFileName"))

            If strCSSName <> "" Then
                ' A bare name is taken as a file in the event stylesheet folder. For example
                ' "blue.css" becomes "../Events/StyleSheets/blue.css". A name holding a backslash or slash
                ' is used as it stands.
                If InStr(strCSSName, "\") = 0 And InStr(strCSSName, "/") = 0 Then
                    strCSSName = "../Events/StyleSheets/" + strCSSName
                End If
            End If

            CType(Me.FindControl("FinalStyle"), HtmlLink).Href = strCSSName

            strLoginImageFileName = Trim(Events_Utility.NullB(dsImages.Tables(0).Rows(0).Item("LoginImageFileName")))

            If strLoginImageFileName <> "" Then
                ' Only a backslash marks a full path here, so "a/b.png" still becomes
                ' "~/Events/Images/a/b.png".
                If InStr(strLoginImageFileName, "\") = 0 Then
                    strLoginImageFileName = "~/Events/Images/" + strLoginImageFileName
                End If
            End If

            If strLoginImageFileName <> "" Then
                CType(Me.FindControl("imgEvent"), Image).ImageUrl = strLoginImageFileName
            End If

            ' This code will grab the welcome message
            strCustomText = Events_Utility.GetCustomTextFromCSS(strCSSName, ".LoginCustomText")
            If strCustomText <> "" Then
                ' The value is the text after the label up to the next CRLF, trimmed, so a line
                ' "lblWelcome: Hello" yields "Hello". The custom text is read from the resolved
                ' stylesheet path.
                Dim strWork As String = Trim(Events_Utility.TextBetween(strCustomText, "lblWelcome:", vbCrLf, False))
                If strWork <> "" Then
                    EVENT_LOGIN_WELCOME = strWork
                End If

                strWork = Trim(Events_Utility.TextBetween(strCustomText, "TextBlock:", vbCrLf, False))
                If strWork <> "" Then
                    EVENT_LOGIN_TEXTBLOCK = strWork
                End If
            End If
        End If
    End Sub

End Class
