' Shows a tree of products grouped by category and adds the ones the user checks to a quote. On
' load it requires a working system object, stores the quote ID, order and sort values in
' XSession, filling in defaults when they are blank, and builds the tree only on the first
' request. The tree holds products that are not discontinued and are either shared by all contacts
' or belong to the quote's contact. The add-and-exit button walks the checked child nodes and adds
' each one to the stored quote. Both buttons then return to the address held in the session's
' request list at the current counter.
Imports CommonSystem.clsSystem
Imports CommonDBLayer
Imports System.Web.HttpContext
Imports System.Web.Profile.DefaultProfile
Imports System.Web.UI.Page


Public Class QuoteRapidAdd
    Inherits XForm
    ''' <summary>
    ''' Filled by SetSys during load, and then used by FillTree and by the add handler.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem

    Protected Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Load
        ' If setup fails or there is no security object, the user is sent to the security results
        ' page and nothing else runs.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)
        XSession.Value("QuoteID") = NC(GetCgiValue(Sys, "QuoteID"))
        XSession.Value("OrderBy") = CC(GetCgiValue(Sys, "OrderBy"))
        If Len(Trim(XSession.Value("OrderBy"))) = 0 Then XSession.Value("OrderBy") = "ProjectCategory"
        XSession.Value("SortType") = CC(GetCgiValue(Sys, "SortType"))
        If Len(Trim(XSession.Value("SortType"))) = 0 Then XSession.Value("SortType") = "A"
        ' The tree is built only on the first request, so a postback keeps the checked states the
        ' user just set.
        If Not IsPostBack Then
            FillTree(XSession.Value("QuoteID").ToString)
        End If

    End Sub

    Private Sub FillTree(ByVal QuoteID As String)
        Dim MyArraySet As CommonDBLayer.ArraySet = Nothing
        Dim ContactID As Long
        Dim MyNode As System.Web.UI.WebControls.TreeNode
        Dim MainNode As System.Web.UI.WebControls.TreeNode
        Dim Related = ""
        treCategories.Nodes.Clear()
        treCategories.Font.Name = "Arial"
        treCategories.Font.Size = 9
        ' Looks up the quote's contact first; if the quote is not found, the tree stays empty.
        Dim sql As String = "select contactID from results_Quotes where quoteID=" & QuoteID
        If Sys.objCommonDB.OpenArraySet(sql, MyArraySet) AndAlso Not MyArraySet.IsEmptySet Then
            ContactID = Convert.ToInt64(MyArraySet.DefField(1).Value.ToString)
            ' The sort by category description keeps each category's rows together, which the
            ' grouping loop below relies on.
            sql = "SELECT Results_Products.ProductCode, results_Products.ProductDescription, Results_Products.productCategory" & _
                  " FROM Results_Products inner join lookup_ProductCategories on Results_Products.productCategory=Lookup_ProductCategories.code" & _
                  "  where ((Results_Products.ContactID=0) or (Results_Products.ContactID is null) or (Results_products.ContactID=*9999*)) and " & _
                  " ((Results_products.Discontinued<>'Y') or (Results_products.discontinued is null) or (results_products.discontinued='')) " & _
                  "  ORDER BY lookup_productCategories.Description,results_products.ProductCode"
            sql = Replace(sql, "*9999*", ContactID)
            If Sys.objCommonDB.OpenArraySet(sql, MyArraySet) AndAlso Not MyArraySet.IsEmptySet Then
                MainNode = New System.Web.UI.WebControls.TreeNode
                Related = MyArraySet.DefField("productCategory").Value
                MainNode.Text = Related
                MainNode.Expanded = False
                ' Each row becomes a child of the current category node, and that node is added
                ' when the category changes or the rows run out. For example, rows in categories
                ' A, A and B give node A with two children, added when the B row is reached, and
                ' node B, added at the end.
                Do While Not MyArraySet.EOF
                    MyNode = New System.Web.UI.WebControls.TreeNode
                    MyNode.Text = MyArraySet.DefField("ProductDescription").Value
                    MyNode.Value = MyArraySet.DefField("ProductCode").Value
                    MainNode.ChildNodes.Add(MyNode)
                    MyArraySet.MoveNext()
                    If Not MyArraySet.EOF Then
                        If Related <> MyArraySet.DefField("productCategory").Value Then
                            treCategories.Nodes.Add(MainNode)
                            MainNode = New System.Web.UI.WebControls.TreeNode
                            Related = MyArraySet.DefField("productCategory").Value
                            MainNode.Text = Related
                            MainNode.Expanded = False
                        End If
                    Else
                        treCategories.Nodes.Add(MainNode)
                    End If
                Loop
            End If
        End If
    End Sub

    Protected Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Response.Redirect(Me.Session("requestString")(Me.Session("Counter")).ToString, False)
    End Sub

    Protected Sub btnAddAndExit_Click(sender As Object, e As EventArgs) Handles btnAddAndExit.Click
        ' Only category nodes and their direct children are checked, which matches the two levels
        ' FillTree builds.
        For i = 0 To treCategories.Nodes.Count - 1
            Dim mainNode As System.Web.UI.WebControls.TreeNode
            mainNode = treCategories.Nodes(i)
            For j = 0 To mainNode.ChildNodes.Count - 1
                Dim myNode As System.Web.UI.WebControls.TreeNode
                myNode = mainNode.ChildNodes(j)
                If myNode.Checked Then
                    AddDetailLineItemToQuote(Sys, myNode.Value, XSession.Value("QuoteID"), 1, "Quote")
                End If
            Next
        Next
        Me.Response.Redirect(Me.Session("requestString")(Me.Session("Counter")).ToString, False)
    End Sub
End Class
