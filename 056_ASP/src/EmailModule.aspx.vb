' Exports a Crystal report, chosen by the ReportID query string, to a timestamped PDF and lets the
' user email it, download it, or close the window. On the first request, Page_Load loads the
' report and points its tables at the configured database. It then applies the selection formula
' and header/footer text, writes the PDF to the email-out folder, and prefills recipient, sender,
' subject and body. Session carries ReportModule, ReportsSysRow and SelectionCriteria in from the
' calling page, and carries exportPath from that first pass to the later postbacks. The Email,
' Open and Cancel handlers each read exportPath, so they only work after a first pass that
' finished the export.
Imports Telerik.Web.UI
Imports System
Imports System.Data.OleDb
Imports System.IO
Imports CommonDBLayer
Imports CommonSystem
Imports CommonSystem.clsSystem
Imports System.Configuration
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Drawing.Color
Imports CrystalDecisions.Web
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing
Imports Parameters
Imports System.Data.SqlClient

''' <summary>
''' Implementing IRequiresSessionState marks this handler as needing read/write session access.
''' Every handler below reads Session, and Page_Load also writes exportPath into it.
''' </summary>
Public Class EmailModule
    Inherits XForm

    Implements System.Web.SessionState.IRequiresSessionState

#Region "Controls"

    Protected WithEvents title As Global.System.Web.UI.HtmlControls.HtmlTitle
    Protected WithEvents ltlHeader As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents lblUser As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblEmailTo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TxtTo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblFrom As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TxtFrom As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Txtbody As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtSubject As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblBody As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblAttachment As Global.System.Web.UI.WebControls.Label
    Protected WithEvents BtnEmail As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnCancel As Global.System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Shows only the exported file name. The full path lives in Session("exportPath"), and
    ''' btnOpen_Click takes the download's file name and extension from this box.
    ''' </summary>
    Protected WithEvents TxtAttachment As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Disabled by Page_Load's Catch when the export fails, so no download is offered for a file
    ''' that may not exist.
    ''' </summary>
    Protected WithEvents btnOpen As Global.System.Web.UI.WebControls.Button
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Typed view of the request's profile, cast from Context.Profile to DefaultProfile.
    ''' </summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the application instance, cast to the global_asax class.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

#End Region

#Region "Module Level Variable Declaration"

    ''' <summary>
    ''' Per-request system object filled by SetSys in Page_Load. The Load event fires before
    ''' postback click events, so every handler and helper below finds it set, provided SetSys
    ''' succeeded.
    ''' </summary>
    Dim Sys As clsSystem = Nothing

#End Region

#Region "Page Load"

    ''' <summary>
    ''' Runs on every request. Only the first, non-postback request builds the report and the PDF.
    ''' Postbacks reuse the file recorded in Session("exportPath").
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' SetSys fills Sys by reference and returns False when it cannot. The redirect and Return
        ' keep the rest of the page from touching an unset Sys.
        If Not SetSys(Me, Sys) Then
            XRedirect("Results.aspx?activity=security", True)
            Return
        End If

        Call SetLicensingValues(Sys)

        ' The banner is kept on Sys as well as rendered into the header literal.
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
        ltlHeader.Text = Sys.BannerHTML

        'Populate User ID
        lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
        ' The label is cleared on every request so that a message from an earlier postback does
        ' not linger beside the current one.
        lblError.Text = ""

        ' Export and prefill happen once. The Email, Open and Cancel postbacks must not export
        ' again, because the emailed or downloaded file is the one whose path was stored in
        ' Session on this pass.
        If Not Page.IsPostBack Then
            Dim crConnectionInfo As New ConnectionInfo()
            Dim crTableLogOnInfo As New TableLogOnInfo()
            Dim crCrystalReportViewer As New CrystalReportViewer()
            Dim strModule As String = ""
            Dim exportPath As String = ""
            Dim date_format As String = ""
            Dim arSet As Arrayset = Nothing
            Dim myTables As CrystalDecisions.CrystalReports.Engine.Tables
            Dim myTable As CrystalDecisions.CrystalReports.Engine.Table
            Dim reportFormat As String = ""
            Dim strEmailBody As String = ""
            Dim strEmailSubject As String = ""
            Dim rptDoc As ReportDocument
            Dim reportPath As String = ""
            Dim strReportDSN As String = ""

            ' This call sits outside the Try below. A missing ReportID converts to 0, which
            ' normally matches no row and yields an empty report name. A non-numeric ReportID
            ' makes Convert.ToInt32 throw before any error label handling.
            reportFormat = GetReportFormatNew(Convert.ToInt32(Request.QueryString("ReportID")))

            ' Uses the ReportDSN app setting as the server name for the report connection. When
            ' that setting reduces to an empty string through CC, the name "Results" is used
            ' instead.
            strReportDSN = IIf((CC(ConfigurationManager.AppSettings.Get("ReportDSN")).Length > 0), CC(ConfigurationManager.AppSettings.Get("ReportDSN")), "Results")

            'default - nothing is defined in properties
            'CFG INI file / Reg variable

            If Len(Trim(xx_uncryptHigh(Sys.Value("SQLConnectionString")))) > 0 Then
            Else
                ' Reached only when SQLConnectionString passed through xx_uncryptHigh is blank.
                ' When it is not blank, crConnectionInfo keeps its defaults, and those defaults
                ' are still applied to every table below. A non-blank SQLServerName selects the
                ' SQL Server branch; otherwise the Access branch is used.
                If Len(Trim(xx_uncrypt(Sys.Value("SQLServerName")))) > 0 Then
                    'SQL Server
                    crConnectionInfo.ServerName = strReportDSN
                    ' With DBEncryptValues set to "Y", the stored database name goes through
                    ' xx_uncrypt. Any other value uses the stored text as is. The same rule
                    ' applies to the user ID and password below.
                    crConnectionInfo.DatabaseName = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerDB")), Sys.Value("SQLServerDB"))

                    ' A non-blank DBUserID selects a SQL login. Without one, UserID and Password
                    ' on the connection stay unset.
                    If Len(Trim(xx_uncrypt(Sys.Value("DBUserID")))) > 0 Then
                        'SQL Server with user log in
                        crConnectionInfo.UserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBUserID")), Sys.Value("DBUserID"))
                        crConnectionInfo.Password = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBPassword")), Sys.Value("DBPassword"))
                    End If

                Else
                    'Access
                    crConnectionInfo.ServerName = strReportDSN
                    ' For Access, the main data file path serves as the database name, with the
                    ' fixed user "Admin" and the DB_Pass_MainData value as password.
                    crConnectionInfo.DatabaseName = Sys.Value("FileDir_DataMain")
                    crConnectionInfo.UserID = "Admin"
                    crConnectionInfo.Password = Sys.Value("DB_Pass_MainData")

                End If

            End If

            ' Any exception from loading, logon, export or the lookups lands in the Catch. There
            ' the stored export path is cleared and its message is shown.
            Try
                ' A missing ReportModule session value makes ToString throw here. The Catch then
                ' shows that exception's message.
                GetTitle(Session("ReportModule").ToString)
                rptDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
                ' Joins the folder and the report name, adding a backslash only when the folder
                ' lacks one. For example, "D:\Reports" and "QR01.rpt" give "D:\Reports\QR01.rpt".
                ' "D:\Reports\" gives the same result without doubling the backslash.
                reportPath = Sys.Value("DIR_REPORTS") & IIf(Microsoft.VisualBasic.Strings.Right(Sys.Value("DIR_REPORTS"), 1) = "\", "", "\") & reportFormat

                rptDoc.Load(reportPath)
                myTables = rptDoc.Database.Tables

                ' Every table of the loaded report receives the same connection, so all of them
                ' read from the database chosen above.
                For Each myTable In myTables
                    ' Starting from the table's own LogOnInfo keeps its other settings. Only
                    ' ConnectionInfo is replaced before the info is applied back.
                    crTableLogOnInfo = myTable.LogOnInfo
                    crTableLogOnInfo.ConnectionInfo = crConnectionInfo
                    myTable.ApplyLogOnInfo(crTableLogOnInfo)

                Next

                ' Without a selection formula in Session there is nothing to export. Exit Sub
                ' leaves the PDF unwritten and the address fields unfilled.
                If Session("SelectionCriteria") Is Nothing Then
                    lblError.Text = "Session is timed out.Please close this window."
                    Exit Sub
                Else
                    ' The Crystal record selection formula from the calling page limits which
                    ' records the exported report contains.
                    rptDoc.RecordSelectionFormula = Session("SelectionCriteria").ToString

                    ' Header and footer text is loaded only for report names starting with one of
                    ' the listed five-character OI codes or the two-letter prefixes QR, SO, SR or
                    ' PU. For example, "SO01.rpt" qualifies, while "CT01.rpt" exports without
                    ' them.
                    If Left(reportFormat, 5).Equals("OI100") OrElse Left(reportFormat, 5).Equals("OI110") OrElse Left(reportFormat, 5).Equals("OI200") OrElse _
                    Left(reportFormat, 5).Equals("OI210") OrElse Left(reportFormat, 5).Equals("OI500") OrElse Left(reportFormat, 5).Equals("OI600") OrElse _
                    Left(reportFormat, 5).Equals("OI700") OrElse Left(reportFormat, 2).Equals("QR") OrElse Left(reportFormat, 2).Equals("SO") OrElse Left(reportFormat, 2).Equals("SR") OrElse Left(reportFormat, 2).Equals("PU") Then
                        ' Dropping the last four characters removes the ".rpt" extension before
                        ' the suffix is added. For example, "D:\Reports\SO01.rpt" becomes
                        ' "D:\Reports\SO01_Header.TXT". The module passed on is the first two
                        ' letters, so the OI reports pass "OI".
                        LoadHeaderFooter(rptDoc, Left(reportPath, Len(reportPath) - 4) & "_Header.TXT", V_blnHeaderFile:=True, reportModule:=Left(reportFormat, 2))

                        LoadHeaderFooter(rptDoc, Left(reportPath, Len(reportPath) - 4) & "_Footer.TXT", V_blnHeaderFile:=False, reportModule:=Left(reportFormat, 2))

                    End If

                    crCrystalReportViewer.ReportSource = rptDoc

                    ' Builds the email-out folder path with a guaranteed trailing backslash. The
                    ' folder is created if absent, so the export below always has a directory to
                    ' write into.
                    exportPath = Sys.Value("DIR_EMAILOUT") + IIf(Microsoft.VisualBasic.Strings.Right(Sys.Value("DIR_EMAILOUT"), 1) = "\", "", "\")

                    ' See if Path exists, if not, create it.
                    If Not Directory.Exists(exportPath) Then
                        ' Create the directory it does not exist.
                        Directory.CreateDirectory(exportPath)
                    End If

                    'export file name 
                    reportFormat = reportFormat & Microsoft.VisualBasic.Strings.Format(Now(), "yyyyMMddHHmmss")
                    ' The file name is the report name followed by a 14-digit year-to-second
                    ' timestamp, so repeated exports do not overwrite one another unless they fall
                    ' in the same second. For example, "QR01.rpt" plus the timestamp plus
                    ' "PortableDoc.pdf" gives the final name.
                    exportPath = exportPath & reportFormat

                    Dim myDiskFileDestinationOptions As New DiskFileDestinationOptions()
                    Dim myExportOptions As ExportOptions = rptDoc.ExportOptions

                    ' The report is written to a file on disk rather than streamed, because the
                    ' email and download handlers later read it back by path.
                    myExportOptions.ExportDestinationType = ExportDestinationType.DiskFile

                    myExportOptions.ExportFormatType = ExportFormatType.PortableDocFormat
                    myDiskFileDestinationOptions.DiskFileName = exportPath & "PortableDoc.pdf"
                    exportPath = exportPath & "PortableDoc.pdf"
                    ' This full path is the value EmailReport attaches, btnOpen_Click streams, and
                    ' btnCancel_Click checks for session expiry.
                    Session("exportPath") = exportPath
                    myExportOptions.DestinationOptions = myDiskFileDestinationOptions
                    rptDoc.Export()

                    ' Only the name goes in the text box. btnOpen_Click reads the extension after
                    ' its last dot to choose the content type.
                    TxtAttachment.Text = reportFormat & "PortableDoc.pdf"
                End If

                ' The recipient lookup needs both the module and the selected row id. If either is
                ' missing, only the timeout message is shown, even though the PDF has already been
                ' written.
                If Session("ReportModule") Is Nothing Or Session("ReportsSysRow") Is Nothing Then
                    lblError.Text = "Session is timed out.Please close this window."
                Else

                    ' Returns an empty string for a blank row id, an unmatched module or a contact
                    ' without an address. BtnEmail_Click then refuses to send until an address is
                    ' typed.
                    TxtTo.Text = GetEmailAddress(Session("ReportModule").ToString, Session("ReportsSysRow").ToString)
                    TxtFrom.Text = RetrieveSenderEmail(Sys)
                    TxtAttachment.Enabled = False
                    ' The body and subject come back through the two ByRef strings. Both are empty
                    ' for modules without a configured template.
                    GetEmailBodyandSubject(Session("ReportModule").ToString, strEmailBody, strEmailSubject)
                    Txtbody.Text = strEmailBody
                    txtSubject.Text = strEmailSubject

                End If

            Catch ex As Exception
                ' Clearing the stored path and disabling Open keeps the failed export from being
                ' offered for download.
                Session("exportPath") = ""
                btnOpen.Enabled = False
                lblError.Text = ex.Message

            End Try

        End If
    End Sub

#End Region

#Region "Result and Modules"

    ''' <summary>
    ''' Looks up the report file name stored for a report id. The result is empty when the query
    ''' fails or no row matches. The id is an Integer, so only digits are concatenated into the
    ''' query.
    ''' </summary>
    Function GetReportFormatNew(ReportID As Integer) As String

        GetReportFormatNew = ""

        Dim arSet As New Arrayset
        Dim qry As String = ""

        qry = "SELECT ReportName FROM Results_Reports WHERE ReportID = " & ReportID

        If (Sys.objCommonDB.OpenArraySet(qry, arSet)) AndAlso (Not arSet.IsEmptySet) Then
            GetReportFormatNew = CStr(arSet.DefField("ReportName").Value(-1))
        End If

    End Function

#End Region

#Region "BtnEmail_Click"

    ''' <summary>
    ''' Checks the SMTP configuration, builds a message from the form fields, attaches the exported
    ''' PDF and sends it. Every failure is rethrown with a prefix for BtnEmail_Click to display.
    ''' </summary>
    Private Sub EmailReport(ByVal strReportName As String)

        Dim objSMTP As Arrayset = Nothing

        Try

            'Check Email Server Configuration
            If Not RetrieveSMTPValuesNew(Sys, objSMTP) Then
                ' RetrieveSMTPValuesNew returns False when no SMTP settings could be read into
                ' objSMTP.
                lblError.Text = "Please set up SMTP Server configuration."
                Exit Sub
            End If

            ' Server, from address and user id must all be non-empty. The password is not checked
            ' and may be blank. SMTPFrom is required here even though the message's sender comes
            ' from the From text box.
            If Len(objSMTP.DefField("SMTPServer").Value(-1)) = 0 _
                Or Len(objSMTP.DefField("SMTPFrom").Value(-1)) = 0 _
                Or Len(objSMTP.DefField("SMTPUserID").Value(-1)) = 0 Then

                ' Shown when any one of the three required SMTP fields is empty.
                lblError.Text = "Email Configuration is imcomplete, please check it."

                Exit Sub
            End If

            ' The Using block disposes the message, and with it its attachments, on every exit
            ' path, including the Exit Sub below.
            Using mail As New System.Net.Mail.MailMessage

            ' The MailAddress constructor throws FormatException for a malformed address. Each box
            ' is expected to hold a single address, and such errors reach the user through the
            ' rethrow below.
            Dim SenderEmailAddress As New System.Net.Mail.MailAddress(TxtFrom.Text)
            Dim EmailAdress As New System.Net.Mail.MailAddress(TxtTo.Text)
            ' The export path is checked only after the addresses are parsed, so an invalid
            ' address is reported before a session timeout would be.
            If Session("exportPath") Is Nothing Then
                lblError.Text = "Session is timed out."
                Exit Sub
            End If

            ' Opens the exported file by its stored path. If that file has been removed, this
            ' throws, and the message is shown with the action prefix.
            Dim attachfiles As New System.Net.Mail.Attachment(Session("exportPath").ToString())
            mail.From = SenderEmailAddress

            mail.To.Add(EmailAdress)
            mail.Attachments.Add(attachfiles)
            mail.Subject = txtSubject.Text

            mail.Body = Txtbody.Text

            ' The host name comes from the SMTP configuration. Using disposes the client once
            ' sending ends or fails.
            Using smtp As New System.Net.Mail.SmtpClient(CStr(objSMTP.DefField("SMTPServer").Value(-1)))

            smtp.UseDefaultCredentials = False
            ' Authenticates with the configured SMTP account, not the logged-in user. CC is
            ' applied to both values before they are used.
            smtp.Credentials = New System.Net.NetworkCredential(CC(objSMTP.DefField("SMTPUserID").Value(-1)), CC(objSMTP.DefField("SMTPPassword").Value(-1)))

            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
            ' The port is fixed at 25 rather than read from the configuration.
            smtp.Port = 25
            smtp.Send(mail)
            ' Disposing the attachments right after Send releases the handle on the PDF. This lets
            ' btnCancel_Click's cleanup delete the file later.
            mail.Attachments.Dispose()
            lblError.Text = "Email Sent Successfully."
            ' Disabling the button after success stops a second click from sending the same
            ' message again.
            BtnEmail.Enabled = False
            End Using
            End Using

        Catch ex As Exception
            ' For example, an unreachable server surfaces as "The action was not successful: "
            ' followed by the original message.
            Throw New Exception("The action was not successful: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Module to get Senders Email Address"

    ''' <summary>
    ''' Returns the stored email address of the logged-in user from SECUSERS, or an empty string
    ''' when the query fails, no row matches or the value is Nothing. The parameter sys shadows the
    ''' Sys field because VB names ignore case, so only the passed object is used here.
    ''' </summary>
    Public Function RetrieveSenderEmail(ByRef sys As clsSystem) As String
        Dim veureSql As String = ""
        Dim objResults As Arrayset = Nothing
        Dim EmailAddress As String = ""

        ' SqlText doubles single quotes so the user id stays inside the quoted literal. For
        ' example, ab'c is sent as 'ab''c'.
        veureSql = "select EmailAddress from SECUSERS where userID='" & SqlText(sys.objSecurity.ProperUserID) & "'"

        If sys.objCommonDB.OpenArraySet(veureSql, objResults) Then
            If (Not objResults.IsEmptySet) Then
                If objResults.DefField("EmailAddress").Value(-1) Is Nothing Then
                    EmailAddress = ""
                Else
                    EmailAddress = CType(objResults.DefField("EmailAddress").Value(-1), String)
                End If

            End If
        End If
        Return EmailAddress
    End Function

#End Region

#Region "Getting Email body and Subject  "

    ''' <summary>
    ''' Fills the email body and subject for a module through the ByRef arguments. Only invoice and
    ''' quote modules read stored templates. Every other module, listed or not, gets empty strings.
    ''' </summary>
    Public Sub GetEmailBodyandSubject(ByVal ReportModule As String, ByRef Emailbody As String, ByRef EmailSubject As String)
        Dim veureSql As String = ""
        Dim objResults As Arrayset = Nothing

        Select Case ReportModule

            ' These modules explicitly get no template. Their behaviour matches the Case Else
            ' below.
            Case "CONTACTS", "CONTACTS-LABELS", "CONTACTS-DUPLICATES", "ACTIVITIES", "ORDERSDETAIL", "PAYMENTS", "PRODUCTS", "EXPENSES", "PROJECTS", "SALES-OPPORTUNITIES", "SERVICE-ORDERS"
                Emailbody = ""
                EmailSubject = ""

            Case "ORDERS-INVOICES", "ORDERS", "QUOTES"
                ' A single configuration row holds both the invoice and quote templates, so one
                ' query serves all three modules in this case.
                veureSql = "Select INVOICEEMAILSUBJECT,INVOICEEMAILBODY,QuoteEmailSubject,QuoteEmailBody from RESULTS_SYSTEMCONFIGURATION"
                Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                ' An empty result leaves both outputs as the caller passed them. Page_Load passes
                ' empty strings.
                If (Not objResults.IsEmptySet) Then
                    ' ORDERS and ORDERS-INVOICES share the invoice template. QUOTES takes the
                    ' quote columns. QUOTES_PRINT is not in this case and falls to Case Else.
                    If ReportModule.Equals("ORDERS-INVOICES") Or ReportModule.Equals("ORDERS") Then
                        If objResults.DefField("INVOICEEMAILSUBJECT").Value(-1) Is Nothing Then
                            EmailSubject = ""
                        Else
                            EmailSubject = objResults.DefField("INVOICEEMAILSUBJECT").Value(-1).ToString
                        End If
                        If objResults.DefField("INVOICEEMAILBODY").Value(-1) Is Nothing Then
                            Emailbody = ""
                        Else
                            Emailbody = objResults.DefField("INVOICEEMAILBODY").Value(-1).ToString
                        End If

                    ElseIf ReportModule.Equals("QUOTES") Then
                        If objResults.DefField("QuoteEmailSubject").Value(-1) Is Nothing Then
                            EmailSubject = ""
                        Else
                            EmailSubject = objResults.DefField("QuoteEmailSubject").Value(-1).ToString
                        End If
                        If objResults.DefField("QuoteEmailBody").Value(-1) Is Nothing Then
                            Emailbody = ""
                        Else
                            Emailbody = objResults.DefField("QuoteEmailBody").Value(-1).ToString
                        End If

                    End If

                End If

            Case Else
                Emailbody = ""
                EmailSubject = ""

        End Select

    End Sub

#End Region

#Region "Getting Title Information"

    ''' <summary>
    ''' Sets the page heading from the report module. A module not listed here, or a missing one,
    ''' leaves the heading text from the markup untouched.
    ''' </summary>
    Public Sub GetTitle(ByVal ReportModule As String)

        Select Case ReportModule
            Case "CONTACTS", "CONTACTS-LABELS", "CONTACTS-DUPLICATES", "ACTIVITIES", "ORDERSDETAIL", "PAYMENTS", "PRODUCTS", "EXPENSES", "PROJECTS", "SALES-OPPORTUNITIES", "SERVICE-ORDERS"
                lblTitle.Text = "Email Report"

            Case "ORDERS-INVOICES", "ORDERS"
                lblTitle.Text = "Email Invoices"

            ' QUOTES_PRINT gets the quotes heading here, though GetEmailBodyandSubject gives it no
            ' template.
            Case "QUOTES", "QUOTES_PRINT"
                lblTitle.Text = "Email Quotes"

        End Select

    End Sub

#End Region

#Region "Module to get Email Address"

    ''' <summary>
    ''' Makes a numeric SQL literal from text. The value is trimmed and parsed as a Long and written
    ''' back in canonical form; anything unparsable becomes NULL. For example, " 42 " gives "42" and
    ''' "12a" gives "NULL". A comparison with NULL matches no row, so the lookup then returns an
    ''' empty address.
    ''' </summary>
    Private Function SqlNumber(ByVal value As String) As String
        Dim number As Long
        If Long.TryParse(Trim(value), number) Then
            Return number.ToString()
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal. For example, a'b
    ''' becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Finds the email address of the contact linked to the selected record. The module decides
    ''' which table and key column the row id is matched against. A blank row id, an unmatched
    ''' module, no row or a Nothing value each yield an empty string.
    ''' </summary>
    Public Function GetEmailAddress(ByVal ReportModule As String, ByVal SysRowID As String) As String
        Dim veureSql As String = ""
        Dim objResults As Arrayset = Nothing
        Dim EmailAddress As String = ""

        If Trim(SysRowID).Length = 0 Then

            EmailAddress = ""

        Else
            Select Case ReportModule

                ' Contact modules match the row id directly against ContactID. CONTACTS-LABELS and
                ' CONTACTS-DUPLICATES below use the same query.
                Case "CONTACTS" 'to list contacts detail reports for selected contacts
                    veureSql = "Select Email from Results_Contacts where ContactID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "CONTACTS-LABELS"  'to list contacts labels for selected contacts (without contact list sort)
                    veureSql = "Select Email from Results_Contacts where ContactID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "CONTACTS-DUPLICATES"
                    veureSql = "Select Email from Results_Contacts where ContactID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                ' Activities join to their contact through ContactID and match on ACTIVITYID.
                Case "ACTIVITIES"
                    veureSql = "Select Email from Results_Activities inner join  results_contacts on Results_Activities.ContactID=results_contacts.ContactID where results_Activities.ACTIVITYID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                ' Both ORDERS-INVOICES and ORDERS match the row id against InvoiceID, whatever the
                ' inline labels say.
                Case "ORDERS-INVOICES" '*** Invoice Numbers
                    veureSql = "Select Email from Results_Orders inner join results_contacts on Results_Orders.ContactID=results_contacts.ContactID where results_Orders.InvoiceID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "ORDERS" '*** OrdersID
                    veureSql = "Select Email from Results_Orders inner join results_contacts on Results_Orders.ContactID=results_contacts.ContactID where results_Orders.InvoiceID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                ' Order detail rows are matched by OrdersDetailID and joined to their contact.
                Case "ORDERSDETAIL"
                    veureSql = "Select Email from Results_OrdersDetail inner join results_contacts on Results_OrdersDetail.ContactID=results_contacts.ContactID where Results_OrdersDetail.OrdersDetailID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "PAYMENTS"
                    veureSql = "Select Email from RESULTS_PAYMENTS inner join results_contacts on RESULTS_PAYMENTS.ContactID=results_contacts.ContactID where RESULTS_PAYMENTS.PaymentID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                ' Product codes are text, so the id is quoted with SqlText instead of parsed by
                ' SqlNumber. For example, code A'1 is sent as 'A''1'.
                Case "PRODUCTS"
                    veureSql = "Select Email from RESULTS_PRODUCTS inner join results_contacts on RESULTS_PRODUCTS.ContactID=results_contacts.ContactID where RESULTS_PRODUCTS.PRODUCTCODE='" & SqlText(SysRowID) & "'"
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "EXPENSES"
                    veureSql = "Select Email from RESULTS_EXPENSES inner join results_contacts on RESULTS_EXPENSES.ContactID=results_contacts.ContactID where RESULTS_EXPENSES.EXPENSEID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "PROJECTS"
                    ' Projects and sales opportunities share RESULTS_PROJECTS. Here only rows
                    ' whose IsOpportunity is 'N' or NULL qualify, so an opportunity code finds no
                    ' address under PROJECTS.
                    veureSql = "Select Email from RESULTS_PROJECTS inner join results_contacts on RESULTS_PROJECTS.ContactID=results_contacts.ContactID where (Results_Projects.IsOpportunity='N' OR Results_Projects.IsOpportunity IS NULL) and RESULTS_PROJECTS.CODE='" & SqlText(SysRowID) & "'"
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "SALES-OPPORTUNITIES"
                    ' The counterpart of the PROJECTS query: only rows with ISOPPORTUNITY 'Y'
                    ' match this code.
                    veureSql = "Select Email from RESULTS_PROJECTS inner join results_contacts on RESULTS_PROJECTS.ContactID=results_contacts.ContactID where Results_Projects.ISOPPORTUNITY='Y' and  RESULTS_PROJECTS.CODE='" & SqlText(SysRowID) & "'"
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                ' QUOTES and QUOTES_PRINT run the same QuoteID query.
                Case "QUOTES"
                    veureSql = "Select Email from Results_Quotes inner join results_contacts on Results_Quotes.ContactID=results_contacts.ContactID where Results_Quotes.QuoteID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "QUOTES_PRINT"
                    veureSql = "Select Email from Results_Quotes inner join results_contacts on Results_Quotes.ContactID=results_contacts.ContactID where Results_Quotes.QuoteID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

                Case "SERVICE-ORDERS"

                    ' Service orders are activities whose ActivityGroup is 'Services'. An activity
                    ' in any other group returns no address here.
                    veureSql = "Select Email from Results_Activities inner join  results_contacts on Results_Activities.ContactID=results_contacts.ContactID where  Results_Activities.ActivityGroup='Services' and results_Activities.ACTIVITYID=" & SqlNumber(SysRowID)
                    Sys.objCommonDB.OpenArraySet(veureSql, objResults)
                    If (Not objResults.IsEmptySet) Then
                        If objResults.DefField("Email").Value(-1) Is Nothing Then
                            EmailAddress = ""
                        Else
                            EmailAddress = CType(objResults.DefField("Email").Value(-1), String)
                        End If
                    Else
                        EmailAddress = ""
                    End If

            End Select
        End If

        Return EmailAddress
    End Function

#End Region

#Region "Config Export"

    ''' <summary>
    ''' Each helper sets a format on the passed ExportOptions and a file name on the destination
    ''' options. Both are reference types, so the caller's objects change even though they are
    ''' passed ByVal. For example, an exportPath ending in the timestamp gains "Report.rpt", and the
    ''' ByRef exportPath is updated to that full name.
    ''' </summary>
    Public Sub ConfigureExportToRpt(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = ExportFormatType.CrystalReport
        myDiskFileDestinationOptions.DiskFileName = exportPath & "Report.rpt"
        exportPath = exportPath & "Report.rpt"
        myExportOptions.DestinationOptions = myDiskFileDestinationOptions
    End Sub

    ''' <summary>
    ''' Same pattern for rich text, appending "RichTextFormat.rtf" to the file name and to
    ''' exportPath.
    ''' </summary>
    Public Sub ConfigureExportToRtf(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = ExportFormatType.RichText
        myDiskFileDestinationOptions.DiskFileName = exportPath & "RichTextFormat.rtf"
        exportPath = exportPath & "RichTextFormat.rtf"
        myExportOptions.DestinationOptions = myDiskFileDestinationOptions
    End Sub

    ''' <summary>
    ''' Configures Word output under the name exportPath plus "Word.doc".
    ''' </summary>
    Public Sub ConfigureExportToDoc(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = ExportFormatType.WordForWindows
        myDiskFileDestinationOptions.DiskFileName = exportPath & "Word.doc"
        myExportOptions.DestinationOptions = myDiskFileDestinationOptions
    End Sub

    ''' <summary>
    ''' Same pattern for Excel, appending "Excel.xls" to the file name and to exportPath.
    ''' </summary>
    Public Sub ConfigureExportToXls(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = ExportFormatType.Excel
        myDiskFileDestinationOptions.DiskFileName = exportPath & "Excel.xls"
        exportPath = exportPath & "Excel.xls"
        myExportOptions.DestinationOptions = myDiskFileDestinationOptions

    End Sub

    Public Sub ConfigureExportToPdf(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)

    End Sub

    ''' <summary>
    ''' HTML 3.2 output goes into a folder named from exportPath plus "Html32Folder", as a single
    ''' html32.html with no page splitting or page navigator.
    ''' </summary>
    Public Sub ConfigureExportToHtml32(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.HTML32
        Dim myHtmlFormatOptions As New CrystalDecisions.[Shared].HTMLFormatOptions()
        myHtmlFormatOptions.HTMLBaseFolderName = exportPath & "Html32Folder"
        myHtmlFormatOptions.HTMLFileName = "html32.html"
        myHtmlFormatOptions.HTMLEnableSeparatedPages = False
        myHtmlFormatOptions.HTMLHasPageNavigator = False
        myExportOptions.FormatOptions = myHtmlFormatOptions
    End Sub

    ''' <summary>
    ''' HTML 4.0 output is split into separate pages, limited to pages 1 through 3, inside a folder
    ''' named from exportPath plus "Html40Folder".
    ''' </summary>
    Public Sub ConfigureExportToHtml40(ByVal myDiskFileDestinationOptions As DiskFileDestinationOptions, ByVal myExportOptions As ExportOptions, ByRef exportPath As String)
        myExportOptions.ExportFormatType = ExportFormatType.HTML40

        Dim myHtmlFormatOptions As New CrystalDecisions.[Shared].HTMLFormatOptions()
        myHtmlFormatOptions.HTMLBaseFolderName = exportPath & "Html40Folder"
        myHtmlFormatOptions.HTMLFileName = "html40.html"
        myHtmlFormatOptions.HTMLEnableSeparatedPages = True
        myHtmlFormatOptions.FirstPageNumber = 1
        myHtmlFormatOptions.LastPageNumber = 3
        myExportOptions.FormatOptions = myHtmlFormatOptions
    End Sub

#End Region

#Region "Header and Footer"
    ''' <summary>
    ''' Builds header or footer text and passes it to the report as parameters named
    ''' InvoiceHeaderLine01..15 or InvoiceFooterLine01..02. Header mode fills 15 slots and footer
    ''' mode 2. The text comes either from system values, when CFG_UseFormHeaderInINIfile is "Y", or
    ''' from the given text file. The function always returns True.
    ''' </summary>
    Function LoadHeaderFooter( _
          ByRef crReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument, _
          ByVal V_strLoadFile As String, _
          ByVal V_blnHeaderFile As Boolean, ByVal reportModule As String) As Boolean
        '---------------------------------------------------------------------------------------------------------
        '- load invoice text from INI file or text file 
        Dim arDetailLines(14) As String
        Dim filSource As StreamReader
        Dim intLine As Integer
        Dim iFileNumber As Integer
        Dim strLine As String

        LoadHeaderFooter = True

        ' Every slot starts as a single space, so any slot left unfilled still passes a space to
        ' its report parameter.
        For intLine = 0 To 14
            arDetailLines(intLine) = " "
        Next intLine

        ' "Y" takes the lines from the CFG_ system values. Any other value reads V_strLoadFile
        ' instead.
        If Sys.Value("CFG_UseFormHeaderInINIfile") = "Y" Then

            If V_blnHeaderFile Then
                ' A positive blank-line count N shifts the header down: slots 0 to N-1 hold spaces
                ' and CFG_FormHeaderLine01 onward fill the rest. The last N configured lines are
                ' dropped. For example, N=3 puts Line01..Line12 into slots 3..14. A value above 15
                ' or a fraction such as 2.5 matches no Case and leaves every slot a space.
                If Val(Sys.Value("CFG_UseFormHeaderBlankLines")) > 0 Then

                    Select Case Val(Sys.Value("CFG_UseFormHeaderBlankLines"))
                        Case 1
                            arDetailLines(0) = " "
                            arDetailLines(1) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(2) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(3) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(4) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(5) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine09")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine10")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine11")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine12")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine13")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine14")
                        Case 2
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(3) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(4) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(5) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine09")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine10")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine11")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine12")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine13")
                        Case 3
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(4) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(5) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine09")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine10")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine11")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine12")
                        Case 4
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(5) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine09")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine10")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine11")

                        Case 5
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine09")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine10")
                        Case 6
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine08")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine09")

                        Case 7
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine07")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine08")

                        Case 8
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = " "
                            arDetailLines(8) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine06")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine07")
                        Case 9
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            ' From here some blank slots hold two or more spaces instead of one.
                            ' They still render as blank lines.
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine05")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine06")
                        Case 10
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine04")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine05")
                        Case 11
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = " "
                            arDetailLines(11) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine03")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine04")
                        Case 12
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = " "
                            arDetailLines(11) = "  "
                            arDetailLines(12) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine02")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine03")
                        Case 13
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = " "
                            arDetailLines(11) = "  "
                            arDetailLines(12) = "  "
                            arDetailLines(13) = Sys.Value("CFG_FormHeaderLine01")
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine02")
                        Case 14
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = " "
                            arDetailLines(11) = "  "
                            arDetailLines(12) = "  "
                            arDetailLines(13) = "   "
                            arDetailLines(14) = Sys.Value("CFG_FormHeaderLine01")
                        ' With 15 blank lines every slot is blank and no configured header line is
                        ' used.
                        Case 15
                            arDetailLines(0) = " "
                            arDetailLines(1) = " "
                            arDetailLines(2) = " "
                            arDetailLines(3) = " "
                            arDetailLines(4) = " "
                            arDetailLines(5) = " "
                            arDetailLines(6) = " "
                            arDetailLines(7) = "  "
                            arDetailLines(8) = "  "
                            arDetailLines(9) = "  "
                            arDetailLines(10) = " "
                            arDetailLines(11) = "  "
                            arDetailLines(12) = "  "
                            arDetailLines(13) = "   "
                            arDetailLines(14) = "    "

                    End Select
                Else
                    ' A blank-line count of zero or non-numeric text maps CFG_FormHeaderLine01..15
                    ' straight onto slots 0..14.
                    arDetailLines(0) = Sys.Value("CFG_FormHeaderLine01")
                    arDetailLines(1) = Sys.Value("CFG_FormHeaderLine02")
                    arDetailLines(2) = Sys.Value("CFG_FormHeaderLine03")
                    arDetailLines(3) = Sys.Value("CFG_FormHeaderLine04")
                    arDetailLines(4) = Sys.Value("CFG_FormHeaderLine05")
                    arDetailLines(5) = Sys.Value("CFG_FormHeaderLine06")
                    arDetailLines(6) = Sys.Value("CFG_FormHeaderLine07")
                    arDetailLines(7) = Sys.Value("CFG_FormHeaderLine08")
                    arDetailLines(8) = Sys.Value("CFG_FormHeaderLine09")
                    arDetailLines(9) = Sys.Value("CFG_FormHeaderLine10")
                    arDetailLines(10) = Sys.Value("CFG_FormHeaderLine11")
                    arDetailLines(11) = Sys.Value("CFG_FormHeaderLine12")
                    arDetailLines(12) = Sys.Value("CFG_FormHeaderLine13")
                    arDetailLines(13) = Sys.Value("CFG_FormHeaderLine14")
                    arDetailLines(14) = Sys.Value("CFG_FormHeaderLine15")
                End If
            Else
                ' Footer mode uses only the first two configured footer lines, matching the two
                ' footer parameters.
                arDetailLines(0) = Sys.Value("CFG_FormFooterLine01")
                arDetailLines(1) = Sys.Value("CFG_FormFooterLine02")
            End If
        Else
            ' intLine counts accepted, non-comment lines from 1, so line n goes into slot n-1.
            intLine = 1
            ' Dir$ returns an empty string for a missing file. In that case the slots keep their
            ' single spaces.
            If Len(Dir$(Trim$(V_strLoadFile))) > 0 Then
                'open the file 
                iFileNumber = FreeFile
                filSource = File.OpenText(V_strLoadFile)
                strLine = filSource.ReadLine
                Do Until IsNothing(strLine)
                    ' Lines beginning with an apostrophe are comments. They are skipped without
                    ' using a slot, because the counter is raised only inside this If.
                    If Left(strLine, 1) <> "'" Then
                        If V_blnHeaderFile Then
                            If intLine <= 15 Then
                                ' A line that is empty or only one character after trimming
                                ' becomes a single space; longer lines are kept untrimmed. For
                                ' example, "-" becomes " " and "  ab" stays as written. Reading
                                ' stops at the 16th accepted header line or the 3rd footer line.
                                arDetailLines(intLine - 1) = IIf(Len(Trim(strLine)) <= 1, " ", strLine)
                            Else
                                Exit Do
                            End If
                        Else
                            If intLine <= 2 Then
                                arDetailLines(intLine - 1) = IIf(Len(Trim(strLine)) <= 1, " ", strLine)
                            Else
                                Exit Do

                            End If

                        End If
                        intLine = intLine + 1
                    End If
                    strLine = filSource.ReadLine
                Loop
                filSource.Close()
            End If
        End If

        'put info into the document.
        If V_blnHeaderFile Then
            ' SO reports receive only the first five header slots. The other reports receive all
            ' fifteen. Format(intLine + 1, "00") makes the two-digit suffix, so slot 0 feeds
            ' InvoiceHeaderLine01 and slot 14 feeds InvoiceHeaderLine15.
            If reportModule.Equals("SO") Then
                For intLine = 0 To 4
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(intLine + 1, "00"), arDetailLines(intLine))
                Next intLine
            Else
                For intLine = 0 To 14
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(intLine + 1, "00"), arDetailLines(intLine))
                Next intLine
            End If

        Else
            ' The two footer slots feed InvoiceFooterLine01 and InvoiceFooterLine02.
            For intLine = 0 To 1
                crReportDocument.SetParameterValue("InvoiceFooterLine" & Format(intLine + 1, "00"), arDetailLines(intLine))

            Next intLine
        End If

    End Function
#End Region

    ''' <summary>
    ''' Refuses to send when the To or From box is blank or whitespace. Any exception from
    ''' EmailReport, already prefixed there, is shown in the error label instead of reaching the
    ''' page.
    ''' </summary>
    Protected Sub BtnEmail_Click(sender As Object, e As EventArgs) Handles BtnEmail.Click
        lblError.Text = ""
        If Trim(TxtTo.Text).Length = 0 Then
            lblError.Text = "No Receiver Email Address"
            Exit Sub
        End If
        If Trim(TxtFrom.Text).Length = 0 Then
            lblError.Text = "No Sender Email Address"
            Exit Sub
        End If

        Try

            EmailReport(TxtAttachment.Text)

        Catch ex As Exception
            lblError.Text = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' When the session is still live, deletes every file in the email-out folder that is at least
    ''' a day old, from any user, and then closes the window. The file just exported is newer than
    ''' that, so it survives.
    ''' </summary>
    Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If Session("exportPath") Is Nothing Then
            lblError.Text = "Session is timed out."

        Else
            Dim exportPath As String = Sys.Value("DIR_EMAILOUT") + IIf(Microsoft.VisualBasic.Strings.Right(Sys.Value("DIR_EMAILOUT"), 1) = "\", "", "\")

            If Directory.Exists(exportPath) Then
                Dim fle As FileInfo()
                Dim dir As New DirectoryInfo(exportPath)
                Dim f As FileInfo

                fle = dir.GetFiles()

                For Each f In fle
                    ' Age is measured from creation time. A file created 25 hours ago is deleted;
                    ' one created 23 hours ago is kept.
                    If f.CreationTime.AddDays(1) <= Date.Now Then
                        f.Delete()
                    End If

                Next

            End If

            ' The script is written straight into the response. It sets window.opener and reopens
            ' the page into _parent before calling window.close, so the browser closes the window
            ' without asking the user.
            Response.Write("<script language='javascript'> {window.opener='X'; window.open('','_parent',''); window.close(); }</script>")

        End If

    End Sub

#Region "Open Attachment"

    ''' <summary>
    ''' Sends the exported file to the browser as a download. Its name comes from the attachment box
    ''' and its content type from that name's extension.
    ''' </summary>
    Protected Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim ContentType As String = ""
        Dim strType As String = ""
        ' Reversing the name, taking the text before the first dot and reversing it back yields
        ' the text after the last dot. For example, "QR01.rpt…PortableDoc.pdf" gives "pdf".
        strType = StrReverse(Left(StrReverse(TxtAttachment.Text), InStr(StrReverse(TxtAttachment.Text), ".") - 1))
        lblError.Text = ""
        ' The comparison is case-insensitive. An extension not listed leaves ContentType as an
        ' empty string.
        Select Case strType.ToLower()
            Case "html"
                ContentType = "text/HTML"
            Case "txt"
                ContentType = "text/plain"
            Case "rtf"
                ' RTF files are sent with the Word content type.
                ContentType = "Application/msword"
            Case "xls"
                ContentType = "Application/x-msexcel"
            Case "pdf"
                ContentType = "Application/pdf"
        End Select

        Response.AppendHeader("content-disposition", "attachment; filename=" + TxtAttachment.Text)
        Response.ContentType = ContentType

        If Session("exportPath") Is Nothing Then
            lblError.Text = "Session is timed out.Please close this window."
        Else
            ' WriteFile sends the whole stored file. Response.End stops the page there, so no page
            ' markup is appended after the file bytes.
            Response.WriteFile(Session("exportPath").ToString())
            Response.End()
        End If

    End Sub

#End Region
End Class
