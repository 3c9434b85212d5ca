' Lets a user list a contact's billable activities for a date range and filters, then send the
' checked rows to the time-billing module with the invoice, tax and discount values. Each load
' checks the session's security object, resets the session request trail, builds the module and
' rereads contact, invoice and rate values from the request. Loading the grid enables the invoice
' button only when rows come back. The invoice button copies the checked rows' cell text into the
' module's dataset and passes it on. A client script handles the toolbar's close button.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem

Partial Public Class TimeBilling
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Public TimeBillingModule As clsTimeBilling
    Private Sys As clsSystem

    ''' <summary>
    ''' These defaults hold only until Page_Load, which overwrites all four from the request on
    ''' every hit, postbacks included.
    ''' </summary>
    Private m_strContactID As String = ""
    Private m_lngInvoiceID As Long = NC(0)
    Private m_decTaxRate As Decimal = DC(0)
    Private m_decDiscountRate As Decimal = DC(0)

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub
    Protected WithEvents MainMenu As System.Web.UI.WebControls.Literal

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
        ' Everything below uses Sys, so the page stops here unless SetSys succeeds and a security
        ' object exists.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

        ' The request trail is replaced by a one-entry list, keyed by the counter value 0, holding
        ' the host plus this request's raw URL.
        Session("Counter") = 0

        If Not Session("requestString") Is Nothing Then
            Session.Contents("requestString") = Nothing
        End If

        Dim list As New SortedList
        list.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)

        Session.Contents("requestString") = list

        TimeBillingModule = New clsTimeBilling
        Me.TimeBillingModule.Sys = Me.Sys
        Me.TimeBillingModule.Sys.objCommonDB.ContinuousConnection = False
        lblErrors.Visible = False

        ltlHeader.Text = TimeBillingModule.Sys.BannerHTML
        lblUser.Text = "Logged in user:  " & TimeBillingModule.Sys.objSecurity.UserID
        m_strContactID = CC(GetCgiValue(Sys, "ContactID"))
        m_lngInvoiceID = NC(GetCgiValue(Sys, "InvoiceID"))
        m_decTaxRate = DC(GetCgiValue(Sys, "TaxRate"))
        m_decDiscountRate = DC(GetCgiValue(Sys, "DiscountRate"))

        ' The defaults are set only on the first load, so postbacks keep the user's dates and
        ' checkbox choices.
        If Not Page.IsPostBack Then

            txtbTBEndDate.Text = Now.ToShortDateString
            txtbTBStartDate.Text = Now.ToShortDateString
            chkbPrevBilled.Checked = False
            chkbCompletedOnly.Checked = True
            btnLoadtoInvoice.Enabled = False

        End If
        ' The script is registered again on every request because a registered block is emitted
        ' only in the current response.
        BuildToolbarEvents()
    End Sub

    Private Sub BuildToolbarEvents()
        Dim strScript As String = ""
        strScript = strScript & " <script language='javascript'>  function onToolbarButtonClick(id) {"
        strScript = strScript & " var tag = __objToolbars_" & Me.ToolbarTop.ClientID & ".getElementById(id).tag;"
        ' Clicking CLOSE submits the opener's first form before closing, which makes the parent
        ' page post back.
        strScript = strScript & "if(tag == 'CLOSE') {window.opener.document.forms[0].submit();window.close();}"
        strScript = strScript & "} </script>"

        ' Register the JS methods with the page.

        Page.ClientScript.RegisterClientScriptBlock(Page.GetType(), "onToolbarEvents", strScript)
    End Sub


    Private Sub btnLoadGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadGrid.Click
        Dim ds As New DataSet
        lblErrors.Text = ""
        lblErrors.Visible = False

        ds = TimeBillingModule.GetActivitiesToDisplay(Sys, m_strContactID, txtbTBStartDate.Text, txtbTBEndDate.Text, chkbPrevBilled.Checked, chkbCompletedOnly.Checked)
        If ds.Tables(0).Rows.Count > 0 Then
            btnLoadtoInvoice.Enabled = True
            dgBillableActivities.DataSource = ds
            dgBillableActivities.DataBind()
        Else
            btnLoadtoInvoice.Enabled = False
            dgBillableActivities.DataSource = Nothing
            dgBillableActivities.DataBind()
            ' The contact ID comes from the request, so it is HTML-encoded before it is shown.
            lblErrors.Text = "No billable activities for Contact ID " & System.Web.HttpUtility.HtmlEncode(m_strContactID) & " match this criteria."
            lblErrors.Visible = True
        End If
        ds.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the checked rows back from the rendered grid, not from a database query.
    ''' </summary>
    Private Sub btnLoadtoInvoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadtoInvoice.Click
        Dim arItemValues(), strItem As String
        Dim i, ff, iRowCount, iColCount, iResult As Integer
        Dim chkbox As CheckBox
        Dim obj As DataBoundLiteralControl
        Dim dsBilling As New DataSet

        dsBilling = TimeBillingModule.TBDataSet()

        i = 0
        iRowCount = dgBillableActivities.Items.Count - 1
        ff = 1
        ' Column 0 holds the checkbox, so values come from columns 1 onward. For example, 6
        ' columns give iColCount 5 and array slots 0 to 4, filled from cells 1 to 5.
        iColCount = dgBillableActivities.Columns.Count - 1
        ReDim arItemValues(iColCount - 1)
        iResult = 0

        chkbox = New CheckBox
        For i = 0 To iRowCount
            chkbox = CType(dgBillableActivities.Items(i).FindControl("chkbAddtoInvoice"), CheckBox)
            If chkbox.Checked Then  ' Add these records - set variables to the values from the checked rows, then add the row to the dataset.  These will be added to the invoice.
                For ff = 1 To iColCount
                    ' Only cells whose first control is a data-bound literal are copied, and other
                    ' slots stay Nothing.
                    If TypeOf dgBillableActivities.Items(i).Cells(ff).Controls(0) Is DataBoundLiteralControl Then
                        obj = CType(dgBillableActivities.Items(i).Cells(ff).Controls(0), DataBoundLiteralControl)
                        arItemValues(ff - 1) = obj.Text.Trim
                    End If
                Next

                ' Rows.Add with an object array fills the table's columns by position, so the
                ' grid's column order must match the dataset's.
                dsBilling.Tables(0).Rows.Add(arItemValues)
                ' Clearing stops a skipped cell from carrying the previous checked row's value.
                For ff = 0 To iColCount - 1
                    arItemValues(ff) = Nothing
                Next
            End If
        Next
        ' CInt throws if the contact ID in the request is empty or not numeric.
        iResult = TimeBillingModule.AddActivitiesToInvoice(Sys, dsBilling, CInt(m_strContactID), m_lngInvoiceID, m_decTaxRate, m_decDiscountRate)
        btnLoadtoInvoice.Enabled = False
    End Sub


    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreRender
        ' The bounds use the current culture's short date format, the same format the date boxes
        ' get from ToShortDateString.
        rngtxtbStartDate.MinimumValue = New DateTime(1900, 1, 1).ToShortDateString()
        rngtxtbStartDate.MaximumValue = New DateTime(2100, 12, 31).ToShortDateString()
        rngtxtbEndDate.MinimumValue = New DateTime(1900, 1, 1).ToShortDateString()
        rngtxtbEndDate.MaximumValue = New DateTime(2100, 12, 31).ToShortDateString()
    End Sub

End Class
