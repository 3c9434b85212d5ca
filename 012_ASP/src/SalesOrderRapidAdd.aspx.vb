' Lets a user pick products from a category tree and add each checked one to a sales order as a
' line item. On load it checks security, copies SalesOrderID, OrderBy and SortType from the
' request into the session (with defaults), and builds the tree only on the first request.
' FillTree finds the order's contact, then lists products that are not discontinued and are either
' shared or belong to that contact, grouped under one node per category. Both buttons return to
' the URL stored in the session's requestString entry at index Counter.
Imports System.Web.SessionState
Imports System.Web.UI.WebControls
Imports CommonDBLayer
Imports CommonSystem

Public Class SalesOrderRapidAdd
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by SetSys in Form1_Load; FillTree and the add handler depend on it, so the load checks
    ''' must pass first.
    ''' </summary>
    Dim Sys As clsSystem

    Protected Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Load
        ' A failed SetSys or a missing security object sends the user to the security page and
        ' stops all further processing.
        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            Me.XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        XSession.Value("SalesOrderID") = Utility.NC(UtilityWeb.GetCgiValue(Sys, "SalesOrderID"))
        XSession.Value("OrderBy") = Utility.CC(UtilityWeb.GetCgiValue(Sys, "OrderBy"))
        ' An empty or whitespace OrderBy falls back to "ProjectCategory", and SortType falls back
        ' to "A" below.
        If Len(Trim(XSession.Value("OrderBy"))) = 0 Then XSession.Value("OrderBy") = "ProjectCategory"
        XSession.Value("SortType") = Utility.CC(UtilityWeb.GetCgiValue(Sys, "SortType"))
        If Len(Trim(XSession.Value("SortType"))) = 0 Then XSession.Value("SortType") = "A"

        ' On postback the tree is not rebuilt, so the checked boxes that btnAddAndExit_Click reads
        ' are kept.
        If Not IsPostBack Then
            FillTree(XSession.Value("SalesOrderID").ToString())
        End If
    End Sub

    Private Sub FillTree(ByVal SalesOrderID As String)
        Dim l As Long
        Dim nodePAC As TreeNode
        Dim nodeP As TreeNode
        Dim objArraySet As Arrayset = Nothing
        Dim sSql As String
        Dim CurrentCategory As String = ""

        treCategories.Nodes.Clear()
        treCategories.Font.Name = "Arial"
        treCategories.Font.Size = 9

        ' Val then CLng forces a number: "12abc" gives 12. An empty ID gives 0, which is expected
        ' to match no order and leaves the tree empty.
        sSql = "select contactID from Results_SalesOrders where SalesOrderID=" & CStr(CLng(Val(SalesOrderID)))

        If Sys.objCommonDB.OpenArraySet(sSql, objArraySet) AndAlso Not objArraySet.IsEmptySet() Then
            l = Convert.ToInt64(objArraySet.DefField(1).Value(-1).ToString())
            sSql = "SELECT Results_Products.ProductCode, results_Products.ProductDescription, Results_Products.productCategory FROM Results_Products inner join lookup_ProductCategories on Results_Products.productCategory=Lookup_ProductCategories.code  where ((Results_Products.ContactID=0) or (Results_Products.ContactID is null) or (Results_products.ContactID=*9999*)) and  ((Results_products.Discontinued<>'Y') or (Results_products.discontinued is null) or (results_products.discontinued='')) " & _
                   "  ORDER BY lookup_productCategories.Description,results_products.ProductCode"

            ' The placeholder becomes the order's contact ID, so products with no contact, a null
            ' contact or this contact are all listed.
            sSql = Replace(sSql, "*9999*", CStr(l))

            ' Grouping assumes rows of one category are adjacent. A category split by the sort
            ' order would appear as two nodes.
            If Sys.objCommonDB.OpenArraySet(sSql, objArraySet) AndAlso Not objArraySet.IsEmptySet() Then
                nodePAC = New TreeNode()
                CurrentCategory = CType(objArraySet.DefField("productCategory").Value(-1), String)
                nodePAC.Text = CurrentCategory
                nodePAC.Expanded = False
                Do While Not objArraySet.EOF
                    nodeP = New TreeNode()
                    nodeP.Text = CType(objArraySet.DefField("ProductDescription").Value(-1), String)
                    nodeP.Value = CType(objArraySet.DefField("ProductCode").Value(-1), String)
                    nodePAC.ChildNodes.Add(nodeP)
                    objArraySet.MoveNext()
                    ' Rows A, A, B give this result: node A gets two children and is added when B
                    ' is read, and node B is added at EOF.
                    If Not objArraySet.EOF Then
                        If CurrentCategory <> objArraySet.DefField("productCategory").Value(-1) Then
                            treCategories.Nodes.Add(nodePAC)
                            nodePAC = New TreeNode()
                            CurrentCategory = CType(objArraySet.DefField("productCategory").Value(-1), String)
                            nodePAC.Text = CurrentCategory
                            nodePAC.Expanded = False
                        End If
                    Else
                        treCategories.Nodes.Add(nodePAC)
                    End If
                Loop
            End If
        End If
    End Sub

    Protected Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Response.Redirect(Session("requestString")(Session("Counter")).ToString(), False)
    End Sub

    Protected Sub btnAddAndExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddAndExit.Click
        For i As Integer = 0 To treCategories.Nodes.Count - 1
            Dim nodePAC As TreeNode
            Dim nodeP As TreeNode
            nodePAC = treCategories.Nodes(i)
            For nodeP_idx As Integer = 0 To nodePAC.ChildNodes.Count - 1
                nodeP = nodePAC.ChildNodes(nodeP_idx)
                If nodeP.Checked Then
                    ' Each checked product node adds a quantity of 1, using the node value (the
                    ' product code) as the line item's product.
                    Lib_SW_Results.AddDetailLineItemToSalesOrder(Sys, nodeP.Value, CLng(XSession.Value("SalesOrderID")), 1)
                End If
            Next

        Next

        Response.Redirect(Session("requestString")(Session("Counter")).ToString(), False)
    End Sub
End Class
