' A page for adding products to an invoice quickly. It reads the invoice ID, sort field and sort
' type from the request into session state. On the first request it builds a two-level tree: each
' category node holds the products available to the invoice's contact. Those products are shared
' ones, with ContactID 0 or null, plus that contact's own, and discontinued products are excluded.
' Adding walks that tree and adds each checked product to the invoice with quantity 1. Both
' buttons then redirect to the URL stored in session under requestString at position Counter.
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports CommonDBLayer

Public Class InvoiceRapidAdd
    Inherits XForm

    Protected WithEvents title As Global.System.Web.UI.HtmlControls.HtmlTitle
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents tblCategories As Global.System.Web.UI.WebControls.Table
    Protected WithEvents treCategories As Global.System.Web.UI.WebControls.TreeView
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents btnAddAndExit As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnExit As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblErrors As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Private Sys As clsSystem

    Protected Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Load
        ' If the system object cannot be set up or has no security object, the user is sent to the
        ' security results page and loading stops.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)

        ' These values are read on every request, postbacks included, and a blank OrderBy or
        ' SortType falls back to "ProjectCategory" or "A".
        XSession("InvoiceID") = NC(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))
        XSession("OrderBy") = CC(UtilityWeb.GetCgiValue(Sys, "OrderBy"))
        If Len(Trim(XSession("OrderBy"))) = 0 Then XSession("OrderBy") = "ProjectCategory"

        XSession("SortType") = CC(UtilityWeb.GetCgiValue(Sys, "SortType"))
        If Len(Trim(XSession("SortType"))) = 0 Then XSession("SortType") = "A"

        ' The tree is built only on the first request, because on postback the TreeView keeps its
        ' nodes and check states through view state for btnAddAndExit_Click to read.
        If Not IsPostBack Then
            FillTree(XSession("InvoiceID").ToString())
        End If
    End Sub
    Private Sub FillTree(ByVal InvoiceID As String)
        Dim rst As Arrayset = Nothing
        Dim ContactID As Long
        Dim tnNewCategory As TreeNode
        Dim tnNewProduct As TreeNode


        Dim tmp As String = ""
        treCategories.Nodes.Clear()
        treCategories.Font.Name = "Arial"
        treCategories.Font.Size = 9


        Dim lngInvoiceID As Long
        ' A non-numeric invoice ID leaves the tree empty, and parsing to Long keeps only a number
        ' in the SQL text.
        If Not Long.TryParse(InvoiceID, lngInvoiceID) Then
            Exit Sub
        End If

        Dim SQL As String = "select contactID from results_Orders where InvoiceID=" & lngInvoiceID.ToString(System.Globalization.CultureInfo.InvariantCulture)
        If Not (Sys.objCommonDB.OpenArraySet(SQL, rst) = True) Then
            Exit Sub
        End If
        If rst.IsEmptySet Then Exit Sub
        ' Only the contact ID of the first returned order row is used.
        ContactID = Convert.ToInt64(rst.DefField(1).Value.ToString())
        ' Rows are ordered by category description and then product code, so each category's
        ' products arrive together, which the grouping loop below depends on.
        SQL = "SELECT Results_Products.ProductCode, results_Products.ProductDescription, Results_Products.productCategory FROM Results_Products inner join lookup_ProductCategories on Results_Products.productCategory=Lookup_ProductCategories.code  where ((Results_Products.ContactID=0) or (Results_Products.ContactID is null) or (Results_products.ContactID=*9999*)) and  ((Results_products.Discontinued<>'Y') or (Results_products.discontinued is null) or (results_products.discontinued=''))   ORDER BY lookup_productCategories.Description,results_products.ProductCode"

        SQL = Replace(SQL, "*9999*", ContactID)

        If Not (Sys.objCommonDB.OpenArraySet(SQL, rst) = True) Then
            Exit Sub
        End If
        If rst.IsEmptySet Then Exit Sub
        ' Here tnNewProduct is the category-level node and tnNewCategory is a product child, with
        ' tmp holding the current category code.
        tnNewProduct = New TreeNode
        tmp = rst.DefField("productCategory").Value
        tnNewProduct.Text = tmp
        tnNewProduct.Expanded = False

        ' Each row adds a product child under the current category. When the next row's category
        ' differs, the finished node goes into the tree and a new one starts, and at EOF the last
        ' node is added. Rows A, A, B give node A with two children and node B with one.
        Do While Not rst.EOF
            tnNewCategory = New TreeNode
            tnNewCategory.Text = rst.DefField("ProductDescription").Value
            tnNewCategory.Value = rst.DefField("ProductCode").Value
            tnNewProduct.ChildNodes.Add(tnNewCategory)
            rst.MoveNext()
            If Not rst.EOF Then
                If tmp <> rst.DefField("productCategory").Value Then
                    treCategories.Nodes.Add(tnNewProduct)
                    tnNewProduct = New TreeNode
                    tmp = rst.DefField("productCategory").Value
                    tnNewProduct.Text = tmp
                    tnNewProduct.Expanded = False

                End If
            Else
                treCategories.Nodes.Add(tnNewProduct)
            End If
        Loop

    End Sub
    Protected Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Passing False lets the rest of the page lifecycle finish instead of ending the response
        ' at once.
        Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)
    End Sub

    Protected Sub btnAddAndExit_Click(sender As Object, e As EventArgs) Handles btnAddAndExit.Click
        Dim i As Integer
        Dim ii As Integer
        Dim tnCategory, tnProduct As TreeNode
        ' Only the two tree levels are walked. Each checked product node's Value, its product
        ' code, is added to the session's invoice with quantity 1.
        For ii = 0 To treCategories.Nodes.Count - 1
            tnProduct = treCategories.Nodes(ii)
            For i = 0 To tnProduct.ChildNodes.Count - 1
                tnCategory = tnProduct.ChildNodes(i)
                If tnCategory.Checked Then
                    AddDetailLineItemToInvoice(Sys, tnCategory.Value, CLng(XSession("InvoiceID")), 1)
                End If
            Next

        Next

        Response.Redirect(Session("requestString")(Session("Counter")).ToString, False)

    End Sub
End Class
