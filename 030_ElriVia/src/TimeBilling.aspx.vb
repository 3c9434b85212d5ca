' Web page that lets a logged-in user pick billable activities for one contact and add them to an
' invoice. Each request builds a fresh clsTimeBilling from the system object that SetSys fills,
' then reads the contact, invoice, tax rate and discount rate from the request values. The date
' range and check boxes feed GetActivitiesToDisplay, and the first table it returns is bound to
' the grid. The invoice button is enabled only after a load that returns rows. Checked grid rows
' are then copied cell by cell into the module's TBDataSet and passed to AddActivitiesToInvoice
' along with the tax and discount rates.
Imports System.Web
Imports System.Web.UI
Imports System.Data.SqlClient

Imports ElriVia.WebGlobals

Imports CommonDBLayer.clsDBO
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Public Class TimeBilling
    Inherits System.Web.UI.Page

    Public TimeBillingModule As WebActivities.clsTimeBilling
    Dim Sys As clsSystem
    Dim title As HtmlGenericControl
    Dim m_strContactID As String = ""
    ''' <summary>
    ''' These defaults last only until Page_Load, which overwrites all four fields from the request
    ''' on every hit, postbacks included.
    ''' </summary>
    Dim m_lngInvoiceID As Long = CLng(NC(0))
    Dim m_decTaxRate As Decimal = CDec(DC(0))
    Dim m_decDiscountRate As Decimal = CDec(DC(0))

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

#Region " My Code "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here
        If SetSys(Me, Sys) = False OrElse Sys.objSecurity Is Nothing Then Response.Redirect("Results.aspx?activity=security") : Exit Sub
        SetLicensingValues(Sys)
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

        ' A new module is made on each request, so it carries no state from the grid-loading
        ' postback into the invoice postback.
        TimeBillingModule = New WebActivities.clsTimeBilling
        TimeBillingModule.Sys = Sys
        TimeBillingModule.Sys.objCommonDB.ContinuousConnection = False
        lblErrors.Visible = False

        ltlHeader.Text = TimeBillingModule.Sys.BannerHTML
        lblUser.Text = "Logged in user:  " & TimeBillingModule.Sys.objSecurity.UserID

        m_strContactID = CC(GetCgiValue(Sys, "ContactID"))
        m_lngInvoiceID = CLng(NC(GetCgiValue(Sys, "InvoiceID")))
        m_decTaxRate = CDec(DC(GetCgiValue(Sys, "TaxRate")))
        m_decDiscountRate = CDec(DC(GetCgiValue(Sys, "DiscountRate")))

        If Not Page.IsPostBack Then
            ' Defaults the range to the current month: in March the fields read 03/01/ and 03/31/
            ' followed by the year, and DaysInMonth gives 28 or 29 for February.
            txtbTBStartDate.Text = Now().Month.ToString.PadLeft(2, "0"c) & "/01/" & Now().Year.ToString
            txtbTBEndDate.Text = Now().Month.ToString.PadLeft(2, "0"c) & "/" & DateTime.DaysInMonth(Now().Year, Now().Month).ToString & "/" & Now().Year.ToString
            chkbPrevBilled.Checked = False
            chkbCompletedOnly.Checked = True
            ' Stays off until a search returns rows.
            btnLoadtoInvoice.Enabled = False
        End If

        BuildToolbarEvents()
    End Sub

    Private Sub BuildToolbarEvents()
        'builds toolbar events

        Dim strScript As String = ""

        strScript = strScript & " <script language='javascript'> " & _
                " function onToolbarButtonClick(id) {" & _
                " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        ' Only the CLOSE tag is handled: it submits the opener's first form, then closes this
        ' window.
        strScript = strScript & "if(tag == 'CLOSE') {window.opener.document.forms[0].submit();window.close();}"
        strScript = strScript & "} </script>"

        ClientScript.RegisterClientScriptBlock(Page.GetType(), "onToolbarEvents", strScript)

    End Sub

#End Region

#Region " Button Click Events "

    Private Sub btnLoadGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadGrid.Click

        Dim dstTBData As New DataSet

        lblErrors.Text = ""
        lblErrors.Visible = False

        dstTBData = TimeBillingModule.GetActivitiesToDisplay(Sys, m_strContactID, txtbTBStartDate.Text, txtbTBEndDate.Text, _
                                        chkbPrevBilled.Checked, chkbCompletedOnly.Checked)

        ' Assumes the result holds at least one table. An empty table clears the grid and disables
        ' the invoice button, so stale rows cannot be sent.
        If dstTBData.Tables(0).Rows.Count > 0 Then
            btnLoadtoInvoice.Enabled = True
            dgBillableActivities.DataSource = dstTBData
            dgBillableActivities.DataBind()
        Else
            btnLoadtoInvoice.Enabled = False
            dgBillableActivities.DataSource = Nothing
            dgBillableActivities.DataBind()
            ' The contact ID comes from the request, which is why it is HTML-encoded before it is
            ' shown.
            lblErrors.Text = "No billable activities for Contact ID " & HttpUtility.HtmlEncode(m_strContactID) & " match this criteria."
            lblErrors.Visible = True
        End If

        dstTBData.Dispose()

    End Sub

    Private Sub btnLoadtoInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadtoInvoice.Click

        Dim dscTBData As New DataSet
        dscTBData = TimeBillingModule.TBDataSet

        Dim cntCurrentRow As Integer = 0
        Dim intEndCount As Integer
        Dim intRowCount As Integer = dgBillableActivities.Items.Count - 1
        Dim lngInsertedActivities As Integer
        Dim intCurrentPos As Integer = 1

        ' Column 0 is skipped, so data cells run from 1 to Columns.Count - 1. With 5 columns,
        ' cells 1 to 4 fill tempString slots 0 to 3.
        intEndCount = dgBillableActivities.Columns.Count - 1
        Dim tempString(intEndCount - 1) As String
        lngInsertedActivities = 0
        Dim chkbTimeBilled As New System.Web.UI.WebControls.CheckBox

        'checks each cell for controls

        For cntCurrentRow = 0 To intRowCount

            chkbTimeBilled = DirectCast(dgBillableActivities.Items(cntCurrentRow).FindControl("chkbAddtoInvoice"), CheckBox)

            If chkbTimeBilled.Checked Then
                For intCurrentPos = 1 To intEndCount
                    ' Only cells whose first control is a DataBoundLiteralControl are read; any
                    ' other slot keeps Nothing.
                    If TypeOf (dgBillableActivities.Items(cntCurrentRow).Cells(intCurrentPos).Controls(0)) Is DataBoundLiteralControl Then
                        Dim c As DataBoundLiteralControl = _
                        DirectCast(dgBillableActivities.Items(cntCurrentRow).Cells(intCurrentPos).Controls(0), DataBoundLiteralControl)
                        tempString(intCurrentPos - 1) = c.Text.Trim
                    End If
                Next

                ' The string array becomes one new row, with its slots taken as column values in
                ' order, so the grid's data columns must line up with the columns of TBDataSet's
                ' first table.
                dscTBData.Tables(0).Rows.Add(tempString)

                ' Clearing the slots keeps values from one checked row from leaking into the next.
                For intCurrentPos = 0 To intEndCount - 1
                    tempString(intCurrentPos) = Nothing
                Next
            End If

        Next

        ' CInt needs the ContactID request value to be numeric. Disabling the button afterwards
        ' stops the same selection from being added twice until the grid is loaded again.
        lngInsertedActivities = TimeBillingModule.AddActivitiesToInvoice(Sys, dscTBData, CInt(m_strContactID), m_lngInvoiceID, _
                                                                         m_decTaxRate, m_decDiscountRate)
        btnLoadtoInvoice.Enabled = False
    End Sub

#End Region

End Class
