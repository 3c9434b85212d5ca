' Shows contact category codes in a checkable tree grouped by project category, and records each
' checked code against the contact passed in the request. On load it checks security, stores
' ContactID, OrderBy and SortType in session, and builds the tree only on the first request so
' that checkbox state survives the postback. Add-and-exit walks that tree, inserts one row per
' checked code, then tells the browser to resubmit the opener's form and close this window. Exit
' only closes the window.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CommonDBLayer
Imports CommonSystem

Partial Public Class ContCatAdd : Inherits XForm : Implements System.Web.SessionState.IRequiresSessionState

    Private Sys As clsSystem

    Protected Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Load
        ' When system setup fails or no security object exists, the user is sent to the security
        ' results page and nothing else on the page runs.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then XRedirect("Results.aspx?activity=security", True) : Exit Sub

        'Get the licensing information for this
        SetLicensingValues(Sys)

        XSession("ContactID") = NC(GetCgiValue(Sys, "ContactID"))
        XSession("OrderBy") = CC(GetCgiValue(Sys, "OrderBy"))
        ' A blank or whitespace-only OrderBy falls back to "ProjectCategory", and a blank SortType
        ' falls back to "A" just below.
        If Len(Trim(XSession("OrderBy"))) = 0 Then XSession("OrderBy") = "ProjectCategory"
        XSession("SortType") = CC(GetCgiValue(Sys, "SortType"))
        If Len(Trim(XSession("SortType"))) = 0 Then XSession("SortType") = "A"

        'show tree only if it is first time page is loaded
        If Not Page.IsPostBack Then
            FillTree()
        End If

    End Sub

    Private Sub FillTree()
        Dim objArrayset As CommonDBLayer.Arrayset
        Dim sSQL As String
        Dim node As TreeNode
        Dim ParentNode As TreeNode
        Dim ProjectCategory As String = ""
        'Clear tree, set font
        treCategories.Nodes.Clear()
        treCategories.Font.Name = "Arial"
        treCategories.Font.Size = 9

        ' Sorting by ProjectCategory keeps the rows of one category together, and the loop below
        ' depends on that order to group them.
        sSQL = "SELECT Code, Description, ProjectCategory " & _
        "FROM Lookup_ContactCategoryCodes " & _
        "ORDER BY ProjectCategory, Code"


        ' If the query fails or returns no rows, the tree stays empty.
        If Sys.objCommonDB.OpenArraySet(sSQL, objArrayset) Then
            If Not objArrayset.IsEmptySet Then
                ParentNode = New TreeNode
                ProjectCategory = objArrayset.DefField("ProjectCategory").Value
                ParentNode.Text = ProjectCategory
                ParentNode.Expanded = False
                Do While Not objArrayset.EOF
                    node = New TreeNode()
                    node.Text = objArrayset.DefField("Description").Value
                    node.Value = objArrayset.DefField("Code").Value
                    ParentNode.ChildNodes.Add(node)
                    objArrayset.MoveNext()
                    ' After each move, a change of category stores the finished parent and starts
                    ' a new one, and reaching the end stores the last parent. For example, rows
                    ' (A,1),(A,2),(B,3) give parent A with two children, then parent B with one.
                    If Not objArrayset.EOF Then
                        If ProjectCategory <> objArrayset.DefField("ProjectCategory").Value Then
                            treCategories.Nodes.Add(ParentNode)
                            ParentNode = New TreeNode
                            ProjectCategory = objArrayset.DefField("ProjectCategory").Value
                            ParentNode.Text = ProjectCategory
                            ParentNode.Expanded = False
                        End If
                    Else
                        treCategories.Nodes.Add(ParentNode)
                    End If
                Loop
            End If
        End If
    End Sub

    Protected Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'on exit close window
        Dim style_str As String = "<script language=""javascript"">window.close();</script>"
        ClientScript.RegisterClientScriptBlock(Page.GetType(), "parentwindow", style_str)

    End Sub

    Protected Sub btnAddAndExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAndExit.Click
        'update and exit
        Dim style_str As String = "<script language=""javascript"">window.opener.document.forms[0].submit();window.close();</script>"
        ' The script runs in the browser only after this response is sent, so the opener resubmits
        ' after the inserts below have finished.
        ClientScript.RegisterClientScriptBlock(Page.GetType(), "parentwindow", style_str)
        Dim i As Integer
        Dim j As Integer
        Dim nNodes As Integer
        Dim nChildNodes As Integer
        Dim node As TreeNode
        Dim ParentNode As TreeNode
        Dim sSQL As String
        Dim NewID As Long

        ' Counts minus one are inclusive bounds. An empty tree gives -1, so no loop body runs.
        nNodes = treCategories.Nodes.Count - 1
        For i = 0 To nNodes
            ParentNode = treCategories.Nodes(i)
            nChildNodes = ParentNode.ChildNodes.Count - 1

            For j = 0 To nChildNodes
                node = ParentNode.ChildNodes(j)
                If node.Checked Then
                    ' Each checked code takes its own new CategoryID from the sequence before its
                    ' insert.
                    NewID = UtilityDB.NewSeqID(Sys.objCommonDB, "RESULTS_CONTACTCATEGORIES", "CATEGORYID", "SeqNumbers", "RESULTS_CONTACTCATEGORIES", True)

                    ' ContactID goes through NC, text values go through ApConv, and both
                    ' timestamps come from Now formatted by SQLDate for Sys.DBType. The current
                    ' user is written as both AddedBy and UpdatedBy.
                    sSQL = "INSERT INTO RESULTS_CONTACTCATEGORIES (CategoryID, ContactID, CategoryCode, AddedBy, UpdatedBy, AddedOn, UpdatedOn) VALUES (" & _
                        NewID & ", " & NC(XSession("ContactID")) & ", '" & ApConv(node.Value) & "', " & _
                        "'" & ApConv(Sys.objSecurity.ProperUserID) & "', " & _
                        "'" & ApConv(Sys.objSecurity.ProperUserID) & "', " & SQLDate(Sys.DBType, Now, Nothing) & ", " & _
                        SQLDate(Sys.DBType, Now, Nothing) & ")"

                    ' One insert runs per checked code, and nothing here looks for an existing row
                    ' with the same contact and code.
                    Sys.objCommonDB.ExecuteSQL(sSQL)
                End If
            Next
        Next

    End Sub
End Class
