' An ASP.NET page shown once an invoice payment has gone through. Page_Init opens the shared
' database object and reads the mail and portal settings. Then, on the first pass per session
' state, it shows the card authorization codes and applies each payment to its invoice's order
' rows. It also raises the contact's paid total and mails a summary to the payer and to a
' notification list. The session keys "PaymentID" and "InvoicesToPay" are parallel comma lists,
' paired by position. Last, the page either refreshes to the portal after 15 seconds or hides the
' Go button.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Net.Mail

Partial Public Class InvPmt_Completed
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' When given a non-empty value, replaces the text of lblWelcome during Page_Init.
    ''' </summary>
    Public EVENT_WELCOME As String = String.Empty
    Public sys As CommonSystem.clsSystem = Nothing

    ''' <summary>
    ''' User string from the session, set to "x" when blank, and appended as the UserString query
    ''' value of every portal URL this page builds.
    ''' </summary>
    Private m_strUserString As String
    Private m_ContactType_Main As String
    Private m_ContactType_Secondary As String
    Private m_blnSecondaryAreAssociates As Boolean
    Private m_Remarks_Main As String
    Private m_Remarks_Secondary As String
    Private m_ClassCode As String
    Private m_blnAppendGuestToDescription As Boolean
    ''' <summary>
    ''' Notification settings, filled from the first Results_SystemConfiguration row by
    ''' SetStyleSheetAndImage and read by SendMailConfirmation and the refresh and Go steps.
    ''' </summary>
    Private m_strSendNotificationEMailsTo As String
    Private m_strEMailSubject As String
    Private m_strEMailPreamble As String
    Private m_strEMailPostscript As String
    Private m_strEMailFrom As String
    Private m_strPortalHomePageURL As String

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return DirectCast(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return DirectCast(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' Step order matters: the database object must exist before any query, and the configuration
    ''' fields must be loaded before mail is sent or the portal URL is used.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        Dim intLastPaymentID As Integer = 0
        Dim sngPaidAmount As Single

        sys = New CommonSystem.clsSystem
        InitializeCommonDB()

        Dim strStyleSheet As String
        ' Besides styling the page, this loads the notification fields and m_strPortalHomePageURL
        ' used further down.
        strStyleSheet = SetStyleSheetAndImage()

        ' State is set to "PmtCreate" before any work, so a repeat Init in the same session skips
        ' the updates and mails instead of applying the payments twice. The confirmation label is
        ' filled only on that first pass.
        If Session("State") <> "PmtCreate" Then

            Session("State") = "PmtCreate"

            lblConfirmationNumber.Text = "Confirmation number: " & StringOfConfirmationNumbers()

            'update orders and payment tables

            sngPaidAmount = UpdatePaymentAndInvoiceRecords(intLastPaymentID)

            'Update Contact record
            Events_Utility.IncreaseContactAmountPaid(Session("ContactID"), sngPaidAmount, intLastPaymentID, sys)

            Dim strEMailAddress As String
            strEMailAddress = Session("ContactEMail")
            ' The payer is mailed only when the session holds an address. The list below receives
            ' the same message body.
            If strEMailAddress <> "" Then
                SendMailConfirmation(strEMailAddress)
            End If

            'Send notification to list
            strEMailAddress = m_strSendNotificationEMailsTo

            If strEMailAddress <> "" Then
                SendMailConfirmation(strEMailAddress)
            End If
        End If

        If EVENT_WELCOME <> "" Then
            lblWelcome.Text = EVENT_WELCOME
        End If

        m_strUserString = Events_Utility.NullB(Session("UserString"))

        ' The fallback keeps the query string from ending in an empty UserString value.
        If m_strUserString = "" Then
            m_strUserString = "x"
        End If

        If m_strPortalHomePageURL <> "" Then
            ' With portal URL "home.aspx" and user string "abc", the header is
            ' "15;URL=home.aspx?UserString=abc". Without a URL there is nowhere to go, so the
            ' button is hidden.
            Response.AddHeader("REFRESH", "15;URL=" & m_strPortalHomePageURL & "?UserString=" & m_strUserString)
        Else
            CmdGo.Visible = False
        End If
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub CmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGo.Click
        Dim strURL As String
        ' Builds the same target as the refresh header above.
        strURL = m_strPortalHomePageURL & "?UserString=" & m_strUserString
        Response.Redirect(strURL)
    End Sub

    ''' <summary>
    ''' Binds sys to the common database, gives it a security object sharing that connection, and
    ''' turns off the continuous connection. Every query on this page goes through sys.objCommonDB.
    ''' </summary>
    Public Sub InitializeCommonDB()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New CommonSystem.clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False
    End Sub

    ''' <summary>
    ''' Pairs invoices and payment IDs by position. For example, "101,102" with "7,8" applies
    ''' payment 7 to invoice 101 and payment 8 to invoice 102, returns the sum of both amounts and
    ''' sets r_intLastPaymentID to 8. The payment list needs at least as many entries as the invoice
    ''' list, or indexing fails.
    ''' </summary>
    Public Function UpdatePaymentAndInvoiceRecords(ByRef r_intLastPaymentID As Integer) As Single
        'Update the Orders tables, and also the Payment tables
        Dim i As Integer
        Dim intContactID As Integer = Val(Session("ContactID"))
        Dim sngPaidAmount As Single

        Dim arrInvoices() As String = Split(Session("InvoicesToPay"), ",")
        Dim arrPaymentID() As String = Split(Session("PaymentID"), ",")

        sngPaidAmount = 0
        For i = 0 To arrInvoices.Count - 1

            sngPaidAmount = sngPaidAmount + UpdatePmtAndInv(arrPaymentID(i), arrInvoices(i))

        Next
        ' The last element is converted to Integer implicitly through the ByRef argument.
        r_intLastPaymentID = arrPaymentID(arrInvoices.Count - 1)

        UpdatePaymentAndInvoiceRecords = sngPaidAmount
    End Function

    ''' <summary>
    ''' The stylesheet and image are fixed names. The return value is the custom text the stylesheet
    ''' defines under .PaymentCompletedCustomText.
    ''' </summary>
    Public Function SetStyleSheetAndImage() As String
        Dim objContactTypesDS As DataSet = Nothing
        Dim objSystemConfigurationDS As DataSet = Nothing
        Dim strSQL As String
        Dim strCustomText As String
        Dim strStyleSheet As String = ""

        'Get StyleSheet name
        strStyleSheet = "InvoicePmt.css"
        strStyleSheet = "../InvoicePmt/StyleSheets/" & strStyleSheet
        CType(Page.FindControl("FinalStyle"), System.Web.UI.HtmlControls.HtmlLink).Href = strStyleSheet

        Dim strPicture As String
        strPicture = "Invoices.gif"

        If strPicture <> "" Then
            ' Only a bare file name gets the application's Images folder prefix. A name containing
            ' a backslash is used as given.
            If InStr(strPicture, "\") = 0 Then
                strPicture = "~/InvoicePmt/Images/" & strPicture
            End If
        End If
        If strPicture <> "" Then
            CType(Page.FindControl("imgEvent"), System.Web.UI.WebControls.Image).ImageUrl = strPicture
        End If

        strCustomText = Events_Utility.GetCustomTextFromCSS(strStyleSheet, ".PaymentCompletedCustomText")
        SetStyleSheetAndImage = strCustomText

        'Set configuration parameters for notifications that the transaction has completed.
        strSQL = "Select * from Results_SystemConfiguration"

        ' Only the first row is read, so the table must hold at least one row.
        sys.objCommonDB.OpenDataSet(strSQL, objSystemConfigurationDS, "hi")

        With objSystemConfigurationDS.Tables(0).Rows(0)
            m_strSendNotificationEMailsTo = Events_Utility.NullB(.Item("CCInvPmt_SendNotificationEMailsTo"))
            m_strEMailSubject = Events_Utility.NullB(.Item("CCInvPmt_EMailSubject"))
            m_strEMailPreamble = Events_Utility.NullB(.Item("CCInvPmt_EMailPreambleHTML"))
            m_strEMailPostscript = Events_Utility.NullB(.Item("CCInvPmt_EMailPostscriptHTML"))
            m_strEMailFrom = Events_Utility.NullB(.Item("CCInvPmt_EMailFrom"))
            m_strPortalHomePageURL = Events_Utility.NullB(.Item("InvPmt_PortalHomePageURL"))
        End With
    End Function

    ''' <summary>
    ''' Returns the amount of the given payment. It moves that amount from balance due to paid on
    ''' every order row of the invoice, and copies the category and class codes of the invoice's
    ''' first order row onto the payment. For example, a 40.00 payment against a 100.00 balance
    ''' leaves 60.00 due.
    ''' </summary>
    Public Function UpdatePmtAndInv(v_intPaymentID As Integer, v_intInvoiceID As Integer) As Single
        Dim objRSOrders As DataSet = Nothing
        Dim objRSPayment As DataSet = Nothing
        Dim sngPmtAmount As Single
        Dim strSQL As String

        strSQL = "Select PaymentAmount from Results_Payments where PaymentID = " & v_intPaymentID
        sys.objCommonDB.OpenDataSet(strSQL, objRSPayment, "hi")
        sngPmtAmount = objRSPayment.Tables(0).Rows(0)("PaymentAmount")

        UpdatePmtAndInv = sngPmtAmount

        ' The codes are read here so the payment update below can copy them. Rows(0) means the
        ' invoice needs at least one order row.
        strSQL = "Select CategoryCode, ClassCode from Results_Orders "
        strSQL = strSQL & " Where InvoiceID = " & v_intInvoiceID
        sys.objCommonDB.OpenDataSet(strSQL, objRSOrders, "hi")

        strSQL = "Update Results_Orders SET BalanceDueAmount = BalanceDueAmount - " & sngPmtAmount & ","
        strSQL = strSQL & " PaymentAmount = PaymentAmount + " & sngPmtAmount
        strSQL = strSQL & " Where InvoiceID = " & v_intInvoiceID
        sys.objCommonDB.ExecuteSQL(strSQL)

        strSQL = "Update Results_Payments SET "
        strSQL = strSQL & "CategoryCode = " & Events_Utility.SQLString(Events_Utility.NullB(objRSOrders.Tables(0).Rows(0)("CategoryCode"))) & ","
        strSQL = strSQL & "ClassCode = " & Events_Utility.SQLString(Events_Utility.NullB(objRSOrders.Tables(0).Rows(0)("ClassCode")))
        strSQL = strSQL & " Where PaymentID = " & v_intPaymentID
        sys.objCommonDB.ExecuteSQL(strSQL)
    End Function

    ''' <summary>
    ''' Mails one HTML message to the given address: the configured preamble, then a table of every
    ''' payment in the session's PaymentID list, then the postscript.
    ''' </summary>
    Public Sub SendMailConfirmation(v_strEMailTo As String)
        Dim strFrom As String
        Dim strTo As String
        Dim strSubject As String
        Dim strBody As String
        Dim strInvoiceTable As String
        Dim i As Integer
        Dim j As Integer
        Dim objRS As DataSet
        Dim intLastPmtID As Integer

        ' Both the message and the SMTP client are disposed when the Using blocks end, after the
        ' send.
        Using NotificationMail As New System.Net.Mail.MailMessage
        'The SMTP server settings are read from the web.config file.
        Using NotificationMailClient As New System.Net.Mail.SmtpClient

        intLastPmtID = 0

        objRS = Nothing
        j = 0


        Dim strSQL As String
        strSQL = "Select InvoiceID, PaymentAmount, ccAuthorizationCode, Results_Payments.ContactID, DisplayName "
        strSQL = strSQL & " from Results_Payments "
        ' The left join keeps payments that have no matching contact. Their display name cell is
        ' then empty.
        strSQL = strSQL & " Left join Results_Contacts on Results_Payments.ContactID = Results_Contacts.ContactID "
        strSQL = strSQL & " Where PaymentID in (" & SQLIntegerList(Session("PaymentID")) & ")"

        sys.objCommonDB.OpenDataSet(strSQL, objRS, "hi")

        strInvoiceTable = "<table class=""PTable"" runat=""server"" id=""tblInvoiceList"" border=""1"">" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<tr class=""PHeader"">" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<td class=""PHI"">Invoice</td>" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<td class=""PHA"">Amount</td>" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<td class=""PHC"">Confirmation</td>" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<td class=""PHID"">Contact ID</td>" & vbCrLf
        strInvoiceTable = strInvoiceTable & "<td class=""PHDisp"">Display Name</td>" & vbCrLf
        strInvoiceTable = strInvoiceTable & "</tr>" & vbCrLf


        For i = 0 To objRS.Tables(0).Rows.Count - 1
            strInvoiceTable = strInvoiceTable & "<tr>" & vbCrLf
            With objRS.Tables(0).Rows(i)
                strInvoiceTable = strInvoiceTable & "<td class=""PCI"">" & .Item("InvoiceID") & "</td>" & vbCrLf    'Output invoice number
                ' An amount of 1234.5 is shown as "1,234.50".
                strInvoiceTable = strInvoiceTable & "<td class=""PCA"">" & Format(.Item("PaymentAmount"), "#,##0.00") & "</td>" & vbCrLf
                strInvoiceTable = strInvoiceTable & "<td class=""PCC"">" & .Item("ccAuthorizationCode") & "</td>" & vbCrLf
                strInvoiceTable = strInvoiceTable & "<td class=""PCID"">" & .Item("ContactID") & "</td>" & vbCrLf
                strInvoiceTable = strInvoiceTable & "<td class=""PCDisp"">" & .Item("Displayname") & "</td>" & vbCrLf
            End With
            strInvoiceTable = strInvoiceTable & "</tr>" & vbCrLf
        Next
        strInvoiceTable = strInvoiceTable & "</table>" & vbCrLf

        strFrom = m_strEMailFrom
        strTo = v_strEMailTo
        strSubject = m_strEMailSubject
        strBody = m_strEMailPreamble & strInvoiceTable & m_strEMailPostscript

        ' Sender, recipient and subject are URL-decoded and trimmed. The HTML body is used as
        ' built.
        strFrom = System.Web.HttpUtility.UrlDecode(strFrom).Trim()
        strTo = System.Web.HttpUtility.UrlDecode(strTo).Trim()
        strSubject = System.Web.HttpUtility.UrlDecode(strSubject).Trim()

        Dim FromAddress As System.Net.Mail.MailAddress
        Dim ToAddress As System.Net.Mail.MailAddress
        ' The From and To addresses are set only when non-empty. A malformed address makes the
        ' MailAddress constructor throw before anything is sent.
        If Not String.IsNullOrEmpty(strFrom) Then
            FromAddress = New System.Net.Mail.MailAddress(strFrom)
            NotificationMail.From = FromAddress
        End If

        If Not String.IsNullOrEmpty(strTo) Then
            ToAddress = New System.Net.Mail.MailAddress(strTo)
            NotificationMail.To.Add(ToAddress)
        End If

        NotificationMail.Subject = strSubject
        NotificationMail.Body = strBody
        NotificationMail.IsBodyHtml = True

        NotificationMailClient.Send(NotificationMail)

        End Using
        End Using
    End Sub

    ''' <summary>
    ''' Joins the authorization codes of the session's payments with ", ". For example, codes A1 and
    ''' B2 give "A1, B2", and no rows give an empty string. The query has no ORDER BY, so the order
    ''' follows what the database returns.
    ''' </summary>
    Public Function StringOfConfirmationNumbers() As String
        Dim i As Integer

        Dim objRS As DataSet = Nothing

        Dim strSQL As String
        strSQL = "Select InvoiceID, PaymentAmount, ccAuthorizationCode from Results_Payments "
        strSQL = strSQL & " Where PaymentID in (" & SQLIntegerList(Session("PaymentID")) & ")"

        sys.objCommonDB.OpenDataSet(strSQL, objRS, "hi")

        StringOfConfirmationNumbers = ""

        For i = 0 To objRS.Tables(0).Rows.Count - 1
            With objRS.Tables(0).Rows(i)
                StringOfConfirmationNumbers = StringOfConfirmationNumbers & .Item("ccAuthorizationCode") & ", "
            End With
        Next
        ' Strips the trailing separator left by the loop. The length check avoids cutting into an
        ' empty result.
        If Len(StringOfConfirmationNumbers) > 0 Then
            StringOfConfirmationNumbers = Left(StringOfConfirmationNumbers, Len(StringOfConfirmationNumbers) - 2)
        End If
    End Function

    'Rebuild a comma separated list of IDs from its whole numbers only, so that it can be used in an IN clause
    Private Function SQLIntegerList(ByVal v_objList As Object) As String
        Dim strResult As String = ""
        Dim intID As Integer
        Dim strID As String

        ' Entries that do not parse are dropped. Surrounding spaces are allowed by TryParse, so "
        ' 7, x,8" becomes "7,8", and an input with no whole numbers gives an empty string.
        For Each strID In Split(CStr(v_objList), ",")
            If Integer.TryParse(strID, intID) Then
                If strResult <> "" Then
                    strResult = strResult & ","
                End If
                strResult = strResult & CStr(intID)
            End If
        Next

        SQLIntegerList = strResult
    End Function

End Class
