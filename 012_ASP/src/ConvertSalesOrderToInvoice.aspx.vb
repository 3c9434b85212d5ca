' Converts one sales order into an invoice, either whole or for chosen quantities per line.
' Page_Load reads the order ID into XSession on every request, and on the first request it uses
' the order's OpenSalesOrder flag to decide whether conversion is offered. For a partial
' conversion, the page shows an editable grid of the order's lines, and btnAdd turns the entered
' quantities into a delimited string for CreateInvoice. CreateInvoice keeps the returned invoice
' ID in Session("InvoiceID") for btnGoToInvoice. Cancel returns to the URL in
' Session("requestString") at index Session("Counter").
#Region " Imports "
Imports CommonSystem.clsSystem
Imports Telerik.Web.UI
Imports Lib_SW_Results
Imports System.Drawing
Imports System.Web.UI
Imports CommonDBLayer.clsRecordset
Imports System.Web.UI.WebControls
Imports System.Configuration
#End Region

Public Class ConvertSalesOrderToInvoice
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load, which runs before any click or grid event, so
    ''' every handler below can use it.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strRet As String = String.Empty

        ' If the system object cannot be set up, or there is no security object, the user is
        ' redirected and nothing else on the page runs.
        If (Not (ResultsCommon.SetSys(Me, Sys)) OrElse (Sys.objSecurity Is Nothing)) Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            ResultsCommon.SetLicensingValues(Sys)

            ' This runs before the postback check so that button clicks and grid rebinds still see
            ' the current order ID.
            XSession.Value("SalesOrderID") = Utility.NC(UtilityWeb.GetCgiValue(Sys, "SalesOrderID"))

            ' On postbacks only the ID refresh above runs, and the button handlers take over from
            ' there.
            If IsPostBack Then Exit Sub

            'Check if Sales Order has any line items available for invoice.
            Dim ateLineLeft As String = GetSalesOrderStatus(CInt(XSession.Value("SalesOrderID")))
            ' Only the exact value "N" is treated as closed. GetSalesOrderStatus also returns "N"
            ' when the query fails or finds no row, so a missing order shows this message too.
            If ateLineLeft = "N" Then
                lblMsg.Text = "This Sales Order has been fully Invoiced -- there are no additional Line Items to Invoice."
                btnNo.Visible = False
                btnPartial.Visible = False
            Else
                lblMsg.Text = "Would you like to create a partial invoice from Sales Order ID " & XSession.Value("SalesOrderID") & "<br/>" & _
                    "Click 'No' to convert the entire Sales Order into an Invoice.<br/><br/>" & _
                    "(Note: Any documents linked to this Sales Order which are already linked to another invoice will remain with that invoice.)"
            End If
        End If
    End Sub

    Protected Sub btnCanelPartial_Click(sender As Object, e As System.EventArgs) Handles btnCanelPartial.Click
        CancelAndReturn()
    End Sub

    Protected Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        CancelAndReturn()
    End Sub

    Protected Sub btnNo_Click(sender As Object, e As System.EventArgs) Handles btnNo.Click
        CreateInvoice()
    End Sub

    Protected Sub btnPartial_Click(sender As Object, e As System.EventArgs) Handles btnPartial.Click
        divPrompt.Visible = False
        divPartialConvert.Visible = True
        PopulateGrid()
    End Sub

    Protected Sub btnAdd_Click(sender As Object, e As System.EventArgs) Handles btnAdd.Click
        Dim strDetailIDQty As String = ""
        lblPartialMessage.Text = ""
        ' Builds pairs of detail ID and quantity, each followed by Chr(255). For example, detail
        ' 12 with 3 and detail 15 with 1.5 give 12, Chr(255), 3, Chr(255), 15, Chr(255), 1.5,
        ' Chr(255), so the string ends with a separator.
        For Each item As GridDataItem In gridDetailItems.MasterTableView.Items
            Dim detailID As Integer = CInt(item.GetDataKeyValue("SalesOrdersDetailID").ToString())

            'Checking the quantities in grid
            If TypeOf (item("ToInv").Controls(0)) Is RadNumericTextBox Then
                Dim qtyTextBox = CType(item("ToInv").Controls(0), RadNumericTextBox)
                Dim qtyToInvoice As Double
                If qtyTextBox.Value.HasValue AndAlso Double.TryParse(CType(qtyTextBox.Value, String), qtyToInvoice) Then
                    If qtyToInvoice > 0 Then strDetailIDQty &= detailID & Chr(255) & qtyToInvoice & Chr(255)
                End If
            End If
        Next

        If Not String.IsNullOrEmpty(strDetailIDQty) Then
            CreateInvoice(strDetailIDQty)
        Else
            lblPartialMessage.Text = "No quantities selected for invoice."
        End If
    End Sub

    Protected Sub btnGoToInvoice_Click(sender As Object, e As System.EventArgs) Handles btnGoToInvoice.Click
        ' CreateInvoice stores the ID here. It is removed before the redirect, so a later visit
        ' starts without it.
        If Session("InvoiceID") > 0 Then
            Dim strURL As String = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Invoices").ToString() & "&WhereClause=(Results_Orders.InvoiceID='" & Session("InvoiceID").ToString() & "')&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
            Session.Remove("InvoiceID")
            Response.Redirect(strURL)
        Else
            Session.Remove("InvoiceID")
            Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)
        End If
    End Sub

    ''' <summary>
    ''' Every data row is put into edit mode so that the ToInv column shows the numeric box btnAdd
    ''' reads. Rebind then raises NeedDataSource, which reloads the lines from the database.
    ''' </summary>
    Protected Sub gridDetailItems_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles gridDetailItems.PreRender
        'Set quantities values as editable.  
        For Each item As Telerik.Web.UI.GridItem In gridDetailItems.MasterTableView.Items
            If (TypeOf item Is GridEditableItem) Then
                Dim editableItem As GridEditableItem = CType(item, GridDataItem)
                editableItem.Edit = True
            End If
        Next

        'Rebind grid.
        gridDetailItems.Rebind()
    End Sub

    ''' <summary>
    ''' Runs on each Rebind, and the query is rerun every time with the order ID kept in XSession.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles gridDetailItems.NeedDataSource
        gridDetailItems.DataSource = GetDataSource()
    End Sub

#Region " Helper methods "

    ''' <summary>
    ''' ToInv is the quantity ordered minus the quantity invoiced, with a floor of 0. Ordered 10 and
    ''' invoiced 4 gives 6, while ordered 5 and invoiced 7 gives 0. Because of the inner join, lines
    ''' whose product code has no product row are not listed.
    ''' </summary>
    Private Function GetDataSource() As DataTable
        Dim taleSOLines As New DataTable
        Dim strSQL As String = "SELECT  Results_SalesOrdersDetail.ProductCode, Results_SalesOrdersDetail.Description, QTYONHAND, QTYORDERED, QTYINVOICED, SalesOrdersDetailID," & _
                            " Case When (QtyOrdered - QtyInvoiced) < 0 Then 0 Else (QtyOrdered - QtyInvoiced) End as ToInv FROM Results_Products INNER JOIN Results_SalesOrdersDetail ON Results_Products.PRODUCTCODE = Results_SalesOrdersDetail.PRODUCTCODE" & _
                            " WHERE Results_SalesOrdersDetail.SalesOrderID = @SalesOrderID"
        Dim connection As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using cn = New SqlClient.SqlConnection(connection)
            cn.Open()
            Using da As New SqlClient.SqlDataAdapter(strSQL, cn)
                da.SelectCommand.Parameters.AddWithValue("@SalesOrderID", CInt(XSession.Value("SalesOrderID")))
                da.Fill(taleSOLines)
            End Using
        End Using

        Return taleSOLines
    End Function

    Private Sub PopulateGrid()
        gridDetailItems.DataSource = GetDataSource()
        gridDetailItems.DataBind()
    End Sub

    ''' <summary>
    ''' Passing False to Redirect lets the current request finish instead of ending the response at
    ''' once.
    ''' </summary>
    Private Sub CancelAndReturn()
        Session.Remove("InvoiceID")
        Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)
    End Sub

    ''' <summary>
    ''' The OpenSalesOrder value is returned as it stands. Any value other than "N" makes Page_Load
    ''' offer conversion.
    ''' </summary>
    Private Function GetSalesOrderStatus(ByVal salesOrderID As Integer) As String
        Dim select_clause As String = String.Format("SELECT OpenSalesOrder FROM Results_SalesOrders WHERE SalesOrderID = {0}", salesOrderID)
        Dim records As CommonDBLayer.Arrayset = Nothing
        Dim ateLinesLeft As String = "N"
        If Sys.objCommonDB.OpenArraySet(select_clause, records) = True AndAlso Not records.IsEmptySet Then
            ateLinesLeft = records.Fields("OpenSalesOrder").Value
        End If

        Return ateLinesLeft
    End Function

    ''' <summary>
    ''' An empty string means the whole order, and a non-empty string is the Chr(255) list built by
    ''' btnAdd. The Finally block hides No and Partial after success or failure alike, so the prompt
    ''' cannot start a second conversion. On failure InvoiceID is not set.
    ''' </summary>
    Private Sub CreateInvoice(Optional strDetailIDQty As String = "")
        Try
            divPartialConvert.Visible = False
            divPrompt.Visible = True
            Dim invoiceID As Integer = ConvertSalesOrder2Invoice(Sys, CInt(XSession.Value("SalesOrderID")), strDetailIDQty)
            Session("InvoiceID") = invoiceID
            lblMsg.Text = "Created Invoice ID " & invoiceID.ToString()

            lblMsg.ForeColor = Drawing.Color.DarkGreen
            btnGoToInvoice.Visible = True

            ' The button still calls CancelAndReturn, which clears InvoiceID before going back.
            btnCancel.Text = "Done"
        Catch ex As Exception
            lblMsg.ForeColor = Drawing.Color.Red
            lblMsg.Text = "Error creating Invoice.  " & ex.Message
        Finally
            btnNo.Visible = False
            btnPartial.Visible = False
        End Try

    End Sub

#End Region
End Class
