' Confirms with the user and converts a quote into an invoice. On load it checks security and
' stores the request's QuoteID in session. On first display it reads the quote's remarks,
' converted invoice ID and project opportunity flag to pick the prompt and client confirm script.
' Converting keeps the new invoice ID in Session("InvoiceID"), which the go-to-invoice button
' reads and removes before redirecting.
Imports System.Web.UI
Imports Telerik.Web.UI
Imports System.Configuration
Partial Public Class ConvertToInvoice
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    Private Sys As CommonSystem.clsSystem
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sql As String = String.Empty
        Dim arrData As New CommonDBLayer.Arrayset

        'load standard settings
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            Me.XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        ResultsCommon.SetLicensingValues(Sys)

        ' This is set on postbacks too, so the convert handler uses the quote from the current
        ' request.
        XSession.Value("QuoteID") = NC(GetCgiValue(Sys, "QuoteID"))

        If Not IsPostBack Then
            Dim quoteId As Long = 0
            ' Parsing to Long puts only a number into the SQL text, and a missing or non-numeric
            ' QuoteID becomes 0.
            Long.TryParse(XSession.Value("QuoteID").ToString, quoteId)
            sql = "Select ConvertedToInvoiceID, Remarks, IsOpportunity from Results_Quotes LEFT OUTER JOIN Results_Projects ON Results_Quotes.CategoryCode = Results_Projects.Code where quoteID=" + quoteId.ToString

            Sys.objCommonDB.OpenArraySet(sql, arrData)

            If arrData.DefField("IsOpportunity").Value(-1).ToString = "Y" Then
                btnConvert.OnClientClick = "ConvertSalesOppPrompt()"
            End If

            ' Padding to 20 characters lets short or empty remarks compare without error, so
            ' "Converted to Invoice 12" counts as already converted.
            If Left(arrData.DefField("Remarks").Value(-1) & Space(20), 20) = "Converted to Invoice" Or arrData.DefField("ConvertedToInvoiceID").Value(-1) > 0 Then
                lblMsg.Text = "This Quote has already been converted to an Invoice,<br/>Do you wish to Convert this Quote into an additional Invoice?"
            Else
                lblMsg.Text = "Do you want to Convert this Quote to an Invoice?"
            End If

        End If


    End Sub
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)
    End Sub
    Protected Sub btnConvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConvert.Click

        Try

            ' CBool throws on a non-boolean hidden field value, which ends in the Catch block.
            Dim bolConvertSalesOpp As Boolean = CBool(hfConvertSalesOpp.Value)
            Dim invId As Integer = CInt(Lib_SW_Results.Convert2Invoice(Sys, CInt(XSession.Value("QuoteID").ToString), bolConvertSalesOpp))

            Session("InvoiceID") = invId
            lblMsg.Text = "Created Invoice ID " + invId.ToString
            lblMsg.ForeColor = Drawing.Color.DarkGreen
            btnGoToInvoice.Visible = True
            btnCancel.Text = "Done"

        Catch ex As Exception

            lblMsg.ForeColor = Drawing.Color.Red
            lblMsg.Text = "Error creating Invoice.  " + ex.Message

        Finally

            ' The button is hidden after success or failure, so this page cannot submit a second
            ' conversion.
            btnConvert.Visible = False

        End Try


    End Sub
    Protected Sub btnGoToInvoice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGoToInvoice.Click
        Dim strWhereClause As String

        ' A failed or missing conversion leaves no positive ID, so control returns to the previous
        ' page.
        If Session("InvoiceID") > 0 Then
            strWhereClause = "~/Results.aspx?TableNumber=" + ConfigurationManager.AppSettings("Invoices").ToString + "&WhereClause=(Results_Orders.InvoiceID='" + Session("InvoiceID").ToString + "')&UserString=" + Sys.objSecurity.UserString + "&ActType=Edit&FormOnly=Y"
            Session.Remove("InvoiceID")
            Response.Redirect(strWhereClause)
        Else
            Session.Remove("InvoiceID")
            Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)
        End If

    End Sub
End Class
