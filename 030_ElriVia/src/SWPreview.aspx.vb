' Shows a merged letter preview and lets the user print it or e-mail it, optionally logging an
' activity against the related contact. Page_Load copies the table, letter and row values and the
' text filters from the request into fields and the mail merge object. On first load it also sets
' the button layout from the Action query value and fills the document area from GetText. The
' click handlers reuse those fields: SendEMail and AddMergeActivity read the rendered document and
' title, and GetURL builds the link back to the letters page. A failed contact lookup registers a
' "NoContact" script, which each handler checks before redirecting.
Imports CommonSystem
Imports Microsoft.VisualBasic
Imports CommonDBLayer

Public Class SWPreview
    Inherits XForm
    ''' <summary>
    ''' Built anew on each Load with the page's Sys, and every later call for document text, e-mail
    ''' lists and the parent ID goes through it.
    ''' </summary>
    Public MailMerge As clsMailMerge
    Private Sys As clsSystem

    Private m_strEMailTo As String = ""
    ''' <summary>
    ''' Holds the table number as text. It stays empty unless the request supplies a positive value,
    ''' and Val turns empty text into 0 where a number is needed.
    ''' </summary>
    Private m_lngTableNumber As String = ""
    Private m_lngLetterID As String = ""
    ''' <summary>
    ''' Row value of the record the letter is for. AddMergeActivity reads it as a RowID, associate
    ''' ID, activity ID or payment ID, depending on the table number.
    ''' </summary>
    Private m_strSysRow As String = ""
    Private m_strLettersWhereClause As String = ""

    ''' <summary>
    ''' Its inner HTML serves as both the e-mail subject and the activity title.
    ''' </summary>
    Protected title As System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bMerge As Boolean = False
        ' When SetSys fails, the user is sent to the login page and nothing else in Load runs.
        If Not SetSys(Me, Sys) Then
            Response.Redirect("Login.aspx?activity=security")
        Else

            MailMerge = New clsMailMerge
            MailMerge.Sys = Sys
            MailMerge.Sys.objCommonDB.ContinuousConnection = False

            ' Without this permission Load stops here, so the document area is never filled.
            If Not MailMerge.Sys.objSecurity.ValidUser(361, False) Then
                Exit Sub
            End If

            bMerge = GetCgiValue(Sys, "Merge") = "Y"

            ' Each ID is taken only when it converts above zero; otherwise the field keeps its
            ' empty default.
            If NC(GetCgiValue(Sys, "TableNumber")) > 0 Then
                m_lngTableNumber = NC(GetCgiValue(Sys, "TableNumber"))
            End If
            If NC(GetCgiValue(Sys, "LetterID")) > 0 Then
                m_lngLetterID = NC(GetCgiValue(Sys, "LetterID"))
            End If
            If NC(GetCgiValue(Sys, "SysRowID")) > 0 Then
                m_strSysRow = NC(GetCgiValue(Sys, "SysRowID"))
            End If

            ' Text filters are trimmed and copied only when non-blank, so blank values leave the
            ' mail merge object's own values untouched.
            If Len(Trim$(GetCgiValue(Sys, "ProjectCode"))) > 0 Then
                MailMerge.LettersProjectCode = Trim$(GetCgiValue(Sys, "ProjectCode"))
            End If
            If Len(Trim$(GetCgiValue(Sys, "ContactID"))) > 0 Then
                MailMerge.LettersContactID = Trim$(GetCgiValue(Sys, "ContactID"))
            End If
            If Len(Trim$(GetCgiValue(Sys, "AssociateID"))) > 0 Then
                MailMerge.LettersAssociateID = Trim$(GetCgiValue(Sys, "AssociateID"))
            End If
            If Len(Trim$(GetCgiValue(Sys, "InvoiceID"))) > 0 Then
                MailMerge.LettersInvoiceID = Trim$(GetCgiValue(Sys, "InvoiceID"))
            End If
            If Len(Trim$(GetCgiValue(Sys, "FormOnly"))) > 0 Then
                MailMerge.LettersFormOnly = Trim$(GetCgiValue(Sys, "FormOnly"))
            End If

            lblSentMessage.Visible = False
            ' Layout and document text are set only on first load; postbacks from the buttons do
            ' not rebuild them.
            If Not IsPostBack Then
                Select Case Request.QueryString("Action")
                    Case "OPEN"
                        print.Visible = False
                        email.Visible = False
                        cbBCC.Visible = False
                        lblBCC.Visible = False
                    ' E-mail mode fills the recipient list and the sender's address, and either
                    ' step can disable the send button.
                    Case "EMAIL"
                        emailhtml.Visible = True
                        cblEmailAddresses.Visible = True
                        print.Visible = False
                        RetrieveEmailAddresses()
                        RetrieveUsersEmail()
                        cbBCC.Visible = True
                        lblBCC.Visible = True
                        lblText.Visible = True

                    Case "PRINT"
                        emailhtml.Visible = False
                        print.Visible = True
                        cblEmailAddresses.Visible = False
                        lblText.Visible = False
                        cbBCC.Visible = False
                        lblBCC.Visible = False
                    Case Else

                End Select

                document.InnerHtml = GetText()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the merge fields for the current table, then merges the chosen letter's text against
    ''' the session filter.
    ''' </summary>
    Private Function GetText() As String
        Dim MergeText As String
        Dim RecordSet As New Arrayset
        SWDocumentsCode.LoadMergeFields(Sys, Sys.objRefCommonDB, Val(m_lngTableNumber), RecordSet, True, Nothing)
        ' The merge filter comes from session state. When it is empty, the page shows a plain
        ' notice instead of a document.
        If CC(XSession("LettersWhereClause")).Length > 0 Then
            MergeText = SWDocumentsCode.MergeDocument(Sys, m_lngTableNumber, RecordSet, XSession("LettersWhereClause"), MailMerge.GetDocumentText(m_lngLetterID), "", 0, "", "", "", "", "", False, "")

            ' The merged text is wrapped in a full HTML page that declares windows-1252, and this
            ' markup later becomes the e-mail body and activity text.
            GetText = "<html>"
            GetText = GetText & "<head>"
            GetText = GetText & "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">"
            GetText = GetText & "<title>Mail Merge</title>"
            GetText = GetText & "</head>"
            GetText = GetText & "<body>"
            GetText = GetText & MergeText
            GetText = GetText & "</body>"
            GetText = GetText & "</html>"
        Else
            GetText = "Filter is empty!"
        End If
    End Function

    ''' <summary>
    ''' Finds the contact for the current row and records an activity of the given type, or raises
    ''' an alert when no contact is found.
    ''' </summary>
    Private Sub AddMergeActivity(ByVal v_strActivityType As String)
        Dim lngContactID As Int64 = 0
        Dim lngAssociateID As Int64 = 0
        Dim strSQLstatement As String = ""
        Dim activitiesRst As New Arrayset


        ' Each known table number maps the row value to a contact through a different results
        ' table. Any other number leaves the contact at 0.
        Select Case ConvertToWeb(m_lngTableNumber)
            Case 64
                lngContactID = 0
                lngAssociateID = 0


                strSQLstatement = "SELECT ContactID FROM Results_Contacts WHERE RowID = " & m_strSysRow
                If Sys.objCommonDB.OpenArraySet(strSQLstatement, activitiesRst) Then
                    If Not activitiesRst.IsEmptySet() Then
                        ' Only the first returned row's ContactID is used.
                        lngContactID = activitiesRst.DefField("ContactID").Value(0)
                    End If
                End If

            Case 65
                lngContactID = 0
                ' For table 65 the row value is itself the associate ID, which is also passed on
                ' to the activity.
                lngAssociateID = Val(m_strSysRow)

                strSQLstatement = "SELECT ContactID FROM Results_ContactAssociates WHERE AssociateID = " & lngAssociateID
                If Sys.objCommonDB.OpenArraySet(strSQLstatement, activitiesRst) Then
                    If Not activitiesRst.IsEmptySet() Then
                        lngContactID = activitiesRst.DefField("ContactID").Value(0)
                    End If
                End If

            Case 57
                lngContactID = 0
                strSQLstatement = "SELECT ContactID FROM Results_Activities WHERE ActivityID = " & Val(m_strSysRow)
                If Sys.objCommonDB.OpenArraySet(strSQLstatement, activitiesRst) Then
                    If Not activitiesRst.IsEmptySet() Then
                        lngContactID = activitiesRst.DefField("ContactID").Value(0)
                    End If
                End If

            Case 61
                lngContactID = 0
                strSQLstatement = "SELECT ContactID FROM Results_Payments WHERE PaymentID = " & Val(m_strSysRow)
                If Sys.objCommonDB.OpenArraySet(strSQLstatement, activitiesRst) Then
                    If Not activitiesRst.IsEmptySet() Then
                        lngContactID = activitiesRst.DefField("ContactID").Value(0)
                    End If
                End If
        End Select

        ' Registering the script under the key "NoContact" shows the alert and also tells the
        ' click handlers to skip their redirect, so the user stays on the page to see it.
        If lngContactID = 0 Then
            ClientScript.RegisterStartupScript(Me.GetType(), "NoContact", "alert('No contact is assigned!');", True)
        Else
            ResultsCommon.AddActivity(MailMerge.Sys, v_strActivityType, 0, "", "", Now().ToString, lngContactID, Me.title.InnerHtml, Me.document.InnerHtml, m_lngTableNumber, lngAssociateID, "", "", "", 0, "", 0, 0, 0D, "")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a recipient and a sender address exist and SMTP delivery raises no
    ''' error. r_strErrors carries the message to show in either case.
    ''' </summary>
    Private Function SendEMail(ByRef Sys As CommonSystem.clsSystem,
                ByVal v_strEMailTo As String, ByRef v_strMsg As String, ByRef r_strErrors As String) As Boolean

        Dim retVal As Boolean = True
        Dim strReplyTo As String = ""

        r_strErrors = ""
        If Len(Trim(v_strEMailTo)) = 0 Then
            r_strErrors = "No E-Mail address was specified. <br>"
            r_strErrors = r_strErrors & _
                    "Either select a listed e-mail address or configure an e-mail address <br>"
            r_strErrors = r_strErrors & _
                    "in the Contact or Associate records or for the Assigned staff member."
            retVal = False
        End If

        ' This checkbox text is the logged-in user's address from RetrieveUsersEmail. It is used
        ' as the sender and, when the box is ticked, as the BCC.
        Dim strEmailFrom As String = cbBCC.Text

        ' If both checks fail, this message replaces the missing-recipient text, so only one error
        ' is returned.
        If strEmailFrom.Length() = 0 Then
            r_strErrors = "Senders E-Mail does not exist. Configure an e-mail address for the logged in user in Security Maintenance."
            retVal = False
        End If

        If retVal Then
            Dim sSmtpServer As String = ""

            ' Only the server name is taken from the SMTP settings; the other outputs are passed
            ' as empty strings.
            ResultsCommon.RetrieveSMTPValues(Sys, sSmtpServer, "", "", "")

            Dim objMail As New Net.Mail.MailMessage
            Dim objAddressFrom As New Net.Mail.MailAddress(strEmailFrom)
            Dim objAddressBCC As Net.Mail.MailAddress

            objMail.From = objAddressFrom
            ' The recipients arrive semicolon-separated from SelectedEmailAddresses. The address
            ' collection splits on commas, so "a@x;b@y" becomes "a@x,b@y".
            objMail.To.Add(Replace(v_strEMailTo, ";", ","))

            If cbBCC.Checked = True Then
                objAddressBCC = New Net.Mail.MailAddress(cbBCC.Text)
                objMail.Bcc.Add(objAddressBCC)
            End If

            objMail.IsBodyHtml = True
            objMail.Subject = v_strMsg
            objMail.Body = document.InnerHtml

            Dim client As New Net.Mail.SmtpClient(sSmtpServer)

            ' With Resume Next, a failed Send sets Err instead of throwing. The check below then
            ' decides the result and logs the exception details.
            On Error Resume Next
            client.Send(objMail)
            If (Err.Number) Then
                r_strErrors = Err.Description
                retVal = False

                Dim log As New ErrorLog
                log.WriteEvent(Request.Path, Err.GetException.Message, Err.GetException.StackTrace, Err.GetException.GetBaseException.ToString())
            Else
                ' On success r_strErrors carries a confirmation rather than staying empty.
                r_strErrors = "Email was successfully sent."
            End If
            On Error GoTo 0

        End If

        SendEMail = retVal

    End Function

    ''' <summary>
    ''' Sends the preview, then adds an "EMAIL_OUT" activity if the box is ticked and returns to the
    ''' letters page.
    ''' </summary>
    Private Sub emailhtml_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles emailhtml.ServerClick
        lblSentMessage.Visible = False
        Dim strError As String = ""

        ' Response.Redirect ends the response, so the lines after this If run only when sending
        ' fails or no activity could be added. Quotes are stripped from the error text.
        If Me.SendEMail(Me.Sys, Me.SelectedEmailAddresses(), Me.title.InnerHtml, strError) = True Then
            If Me.cbAddActivity.Checked Then
                Me.AddMergeActivity("EMAIL_OUT")
            End If
            If Not ClientScript.IsStartupScriptRegistered(Me.GetType(), "NoContact") Then
                Response.Redirect(GetURL())
            End If
        Else
            strError = "Email was not sent and no activity was added:  " & strError.Replace("'", "")
        End If

        lblSentMessage.Text = strError
        lblSentMessage.Visible = True
    End Sub

    ''' <summary>
    ''' Handles the print button and also the return button. When the activity box is ticked, it
    ''' logs a "DOC_LTR_OUT" activity before redirecting.
    ''' </summary>
    Private Sub print_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles print.ServerClick, returntoletters.ServerClick
        If Me.cbAddActivity.Checked Then
            Me.AddMergeActivity("DOC_LTR_OUT")
        End If

        If Not ClientScript.IsStartupScriptRegistered(Me.GetType(), "NoContact") Then
            Response.Redirect(GetURL())
        End If
    End Sub
    ''' <summary>
    ''' Example: table "64" and row "12" give
    ''' "...SWLetters.aspx?TableNumber=64&amp;SysRowID=12&amp;UserString=...&amp;Return=Y", followed
    ''' by whatever GetParentID appends.
    ''' </summary>
    Private Function GetURL() As String
        GetURL = Sys.SWServerName & _
                  "SWLetters.aspx?" & _
                  "TableNumber=" & m_lngTableNumber & _
                  "&SysRowID=" & m_strSysRow & _
                  "&UserString=" & Sys.objSecurity.UserString & _
                  "&Return=Y" & _
                  MailMerge.GetParentID(ConvertToWeb(m_lngTableNumber))
        ' Every space in the built URL, including any in the server name or user string, is
        ' encoded as %20.
        GetURL = Replace(GetURL, " ", "%20")
    End Function

    ''' <summary>
    ''' With no address on file, the checkbox shows a hint instead, and sending and activity logging
    ''' are disabled, so the hint never reaches SendEMail as a sender.
    ''' </summary>
    Private Sub RetrieveUsersEmail()
        Me.cbBCC.Text = MailMerge.GetUserEmail(Sys.objSecurity.UserID)

        If Me.cbBCC.Text.Length = 0 Then
            Me.cbBCC.Enabled = False
            Me.cbBCC.Text = "To send an e-mail, add an e-mail address to your user record."
            Me.emailhtml.Disabled = True
            Me.cbAddActivity.Enabled = False
        End If
    End Sub

    Private Sub RetrieveEmailAddresses()

        ' Each list item shows where the address came from and carries the address itself as its
        ' value.
        cblEmailAddresses.DataSource = MailMerge.GetEmailAddresses(m_lngTableNumber, m_strSysRow)
        cblEmailAddresses.DataTextField = "Origin"
        cblEmailAddresses.DataValueField = "Email"

        cblEmailAddresses.DataBind()

        ' A first item whose value is "None" means there is no address to choose, so sending is
        ' turned off.
        If cblEmailAddresses.Items(0).Value = "None" Then
            cblEmailAddresses.Enabled = False
            Me.emailhtml.Disabled = True
            Me.cbAddActivity.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Joins the ticked addresses with ";" and drops the trailing separator. For example, two
    ''' ticked items give "a@x;b@y;", which becomes "a@x;b@y"; with nothing ticked the result is
    ''' empty.
    ''' </summary>
    Private Function SelectedEmailAddresses() As String
        Dim i As Integer
        Dim sCbSelect As String = ""

        For i = 0 To cblEmailAddresses.Items.Count - 1
            If cblEmailAddresses.Items(i).Selected Then
                sCbSelect = sCbSelect & cblEmailAddresses.Items(i).Value & ";"
            End If
        Next

        If sCbSelect.Length > 0 Then
            SelectedEmailAddresses = sCbSelect.Substring(0, sCbSelect.Length - 1)
        Else
            SelectedEmailAddresses = ""
        End If

    End Function

    
    ''' <summary>
    ''' Returns to the letters page unless a missing-contact alert was registered during this
    ''' request.
    ''' </summary>
    Private Sub returntoletters_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles returntoletters.ServerClick
        If Not ClientScript.IsStartupScriptRegistered(Me.GetType(), "NoContact") Then
            Response.Redirect(Me.GetURL())
        End If
    End Sub
End Class
