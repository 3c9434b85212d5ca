' Builds a checkable tree of a table's selectable fields and sends the checked ones back to
' results.aspx. On first load Page_Load stores the query-string context in Session. It then calls
' populateTree for the requested table and for each child table listed in RefGrids. Each call adds
' one root whose children are the table's fields, and a combo field's lookup table is nested one
' level deeper. btnAdd_Click joins the checked leaf values into a semicolon list and redirects
' with it, while btnCancel_Click redirects without it; both rely on the Session keys set on first
' load.
Imports System.Data
Imports CommonSystem
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class NameSearchTestNew
    Inherits XForm

#Region " Variables "

    ''' <summary>
    ''' Set by SetSys at the start of every Page_Load, which runs before the button click handlers,
    ''' so the handlers can read Sys.SWServerName and Sys.objSecurity.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem

#End Region

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strConn As String
        Dim tblGrid As DataSet = New DataSet
        Dim strSQL As String
        Dim tblLink As Long
        Dim daGrids As SqlDataAdapter
        Dim cnnParent As SqlConnection = Nothing


        ' OrElse short-circuits, so Sys.objSecurity is read only after SetSys has succeeded.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            ' throw user back to logon.
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        'COMMON CALL
        SetLicensingValues(Sys)

        ' Built on every request, but only the first-load branch below opens connections with it.
        strConn = BuildRENVARELConnectionString(Sys)

        ' The tree is built once; on postback the button handlers read the nodes and checked
        ' states the TreeView already holds instead of rebuilding them.
        If Not Page.IsPostBack Then
            Try
                ' A missing tableNumber converts to 0, and a non-numeric one throws and is
                ' rethrown by the Catch below.
                tblLink = Convert.ToInt64(Me.Request.QueryString("tableNumber"))
                ' These Session values must be stored before populateTree runs, because
                ' populateTree compares lookup tables against TblNamesearch and OrgTable, and both
                ' buttons build their redirect from the others.
                Session("TblNamesearch") = Request.QueryString("tableNumber")
                Session("QueryID") = Request.QueryString("QueryID")
                Session("reportAct") = Request.QueryString("Activity")
                Session("OrgTable") = Request.QueryString("oTableNumber")
                Session("NameSysRowID") = Request.QueryString("SysRowID")
                populateTree(tblLink, 0, strConn)

                ' GROUP BY gives each child link once. Each child link becomes a root after the
                ' main table's root.
                strSQL = "SELECT Child_Tab_LinkID FROM RefGrids WHERE (flags is null or flags='full') and Tab_LinkID = " & tblLink & " GROUP BY Child_Tab_LinkID"

                ' One connection serves only the RefGrids read; each populateTree call opens and
                ' closes its own.
                cnnParent = New SqlConnection(strConn)
                cnnParent.Open()
                daGrids = New SqlDataAdapter(strSQL, cnnParent)
                daGrids.Fill(tblGrid)

                ' No child links means the page shows only the main table's root, if it has
                ' eligible fields.
                If tblGrid.Tables.Count = 0 Then
                    Exit Sub
                End If

                If tblGrid.Tables(0).Rows.Count = 0 Then
                    Exit Sub
                End If

                For intCount As Integer = 0 To tblGrid.Tables(0).Rows.Count - 1
                    ' Child roots are appended in query order after the main root, and
                    ' populateTree skips any child whose root Value already exists.
                    populateTree(Convert.ToInt64(tblGrid.Tables(0).Rows(intCount)("Child_Tab_LinkID").ToString), intCount + 1, strConn)
                Next
            Catch Ex As Exception
                Throw New Exception(Ex.Message)
            Finally
                ' Runs on the early Exit Sub paths as well, so the connection is closed whenever
                ' it was created.
                If cnnParent IsNot Nothing Then cnnParent.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' index is set to the position of the root node added for tabLinkID in TreeView1.Nodes. A
    ''' table whose root is already present is not built again.
    ''' </summary>
    Private Sub populateTree(ByVal tabLinkID As Long, ByVal index As Integer, ByVal strConn As String)
        Dim strSQL As String
        Dim daTest As SqlDataAdapter
        Dim tblTree As DataSet = New DataSet
        Dim cmdCheck As SqlCommand
        Dim cnnDb As SqlConnection = Nothing
        Dim intCounter As Integer
        Dim clName As System.Web.UI.WebControls.TreeNode
        Dim intCtr As Integer
        Dim tblGrid As DataSet
        Dim daGrid As SqlDataAdapter
        Dim intCheck As Integer
        Dim tblChild As DataSet
        Dim daChild As SqlDataAdapter
        Dim tblParent As DataSet
        Dim daParent As SqlDataAdapter
        Dim cpntCtr As Integer
        Dim CpntNode As System.Web.UI.WebControls.TreeNode

        Try
            ' Only checks that the table has at least one eligible field (CType not U/T/F, not a
            ' reference, QBField 'N') and fetches its Category; DISTINCT leaves one row per table.
            strSQL = "Select distinct RefParent.Tab_LinkID, RefParent.User_Reference As Category " & _
                            "from Refparent, RefColumn " & _
                            "Where RefParent.Tab_LinkID=" & tabLinkID.ToString & " " & _
                            "And RefColumn.Tab_LinkID=RefParent.Tab_LinkID " & _
                            "and Not RefColumn.Ctype in ('U','T','F') and  RefColumn.Reference <> 'Y' " & _
                            "And refColumn.QBField='N'"

            cnnDb = New SqlConnection(strConn)
            cnnDb.Open()
            daTest = New SqlDataAdapter(strSQL, cnnDb)
            daTest.Fill(tblTree)

            If tblTree.Tables(0).Rows.Count > 0 Then
                ' The new root will land at position Nodes.Count, so index is taken before
                ' PopulateNodes adds it.
                index = TreeView1.Nodes.Count
                PopulateNodes(tblTree.Tables(0).Rows(0)("Tab_LinkID").ToString, tblTree.Tables(0).Rows(0)("Category").ToString)
                ' An unchanged count means PopulateNodes found a root with this Tab_LinkID and
                ' added nothing, so the table is not listed twice.
                If TreeView1.Nodes.Count = index Then Exit Sub
                ' Same eligibility filter as the first query, now one row per field ordered by
                ' RefColumn.Tab; the constant columns are not read below.
                strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, " & _
                                 "RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, " & _
                                 "RefColumn.CType as FieldType, 'P' As ScreenType, 0 As Parent_Tab_LinkID, " & _
                                 "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, " & _
                                 "RefColumn.CheckType " & _
                                 "FROM RefParent, RefColumn " & _
                                 "WHERE RefParent.Tab_LinkID = " & tabLinkID.ToString & " " & _
                                 "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                 "AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' ORDER BY RefColumn.Tab"

                tblGrid = New DataSet
                daGrid = New SqlDataAdapter(strSQL, cnnDb)
                daGrid.Fill(tblGrid)
                ' intCounter counts children added under the new root, so it is always the
                ' position of the child added in the current pass; each branch below adds one
                ' child and raises it once.
                intCounter = 0
                For intCtr = 0 To tblGrid.Tables(0).Rows.Count - 1
                    clName = New System.Web.UI.WebControls.TreeNode

                    ' A field with CCombo 'N' is a plain leaf with Value "0,Tab_LinkID,Col_ID";
                    ' the leading 0 marks a field of the root's own table.
                    If tblGrid.Tables(0).Rows(intCtr)("CCombo").ToString.Equals("N") Then
                        clName.Text = tblGrid.Tables(0).Rows(intCtr)("Description").ToString

                        clName.Value = "0" & "," & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                        TreeView1.Nodes(index).ChildNodes.Add(clName)
                        intCounter = intCounter + 1
                    Else
                        ' Counts RefUDFCombo entries for this field; a nonzero count keeps it a
                        ' plain leaf (the Else branch at the end).
                        strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & _
                                 tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & " AND Col_ID = " & _
                                 tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                        cmdCheck = New SqlCommand(strSQL, cnnDb)
                        intCheck = CType(cmdCheck.ExecuteScalar(), Integer)

                        If intCheck = 0 Then
                            ' Finds the visible fields of the table that RefCombo names as this
                            ' field's lookup; GROUP BY removes duplicate rows from the three-table
                            ' join.
                            strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, " & _
                                     "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & _
                                     "RefColumn.CType as FieldType, RefColumn.CheckType " & _
                                     "FROM RefCombo, RefParent, RefColumn " & _
                                     "WHERE RefCombo.Tab_LinkID = " & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & " AND " & _
                                     "RefCombo.Col_ID = " & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString & " AND " & _
                                     "RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & _
                                     "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND Not RefColumn.CType In ('U','T','F') " & _
                                     "AND RefColumn.Reference <> 'Y' AND RefColumn.Visible = 'Y' AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) " & _
                                     "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, " & _
                                     "RefColumn.Tab, RefColumn.SLabel, RefColumn.Description, " & _
                                     "RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex ORDER BY RefColumn.Tab"

                            daChild = New SqlDataAdapter(strSQL, cnnDb)
                            tblChild = New DataSet
                            daChild.Fill(tblChild)

                            ' With no lookup table found, the field falls back to a plain leaf.
                            If tblChild.Tables.Count = 0 Then
                                clName.Text = tblGrid.Tables(0).Rows(intCtr)("Description").ToString
                                clName.Value = "0" & "," & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                                TreeView1.Nodes(index).ChildNodes.Add(clName)
                                intCounter = intCounter + 1
                            Else
                                If tblChild.Tables(0).Rows.Count = 0 Then
                                    clName.Text = tblGrid.Tables(0).Rows(intCtr)("Description").ToString
                                    clName.Value = "0" & "," & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                                    TreeView1.Nodes(index).ChildNodes.Add(clName)
                                    intCounter = intCounter + 1
                                Else
                                    ' Only the first row's Tab_LinkID is checked: a lookup into
                                    ' the searched table or the original table stays a plain leaf
                                    ' rather than nesting that table under itself.
                                    If tblChild.Tables(0).Rows(0)("Tab_LinkID").ToString.Equals(Session("TblNamesearch").ToString) Or tblChild.Tables(0).Rows(0)("Tab_LinkID").ToString.Equals(Session("OrgTable").ToString) Then
                                        clName.Text = tblGrid.Tables(0).Rows(intCtr)("Description").ToString
                                        clName.Value = "0" & "," & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                                        TreeView1.Nodes(index).ChildNodes.Add(clName)
                                        intCounter = intCounter + 1
                                    Else

                                        ' The field is replaced by a category node named after the
                                        ' lookup table, with the two-part Value
                                        ' "0,lookupTab_LinkID".
                                        clName.Text = tblChild.Tables(0).Rows(0)("Category").ToString

                                        clName.Value = "0" & "," & tblChild.Tables(0).Rows(0)("Tab_LinkID").ToString
                                        TreeView1.Nodes(index).ChildNodes.Add(clName)

                                        ' Fields of the lookup table use the same filter as the
                                        ' root's own fields (QBField 'N'), not the Visible/QBField
                                        ' test of the RefCombo query.
                                        strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, " & _
                                                         "RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, " & _
                                                         "RefColumn.CType as FieldType, 'P' As ScreenType, 0 As Parent_Tab_LinkID, " & _
                                                         "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, " & _
                                                         "RefColumn.CheckType " & _
                                                         "FROM RefParent, RefColumn " & _
                                                         "WHERE RefParent.Tab_LinkID = " & tblChild.Tables(0).Rows(0)("Tab_LinkID").ToString & " " & _
                                                         "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                                         "AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' ORDER BY RefColumn.Tab"
                                        daParent = New SqlDataAdapter(strSQL, cnnDb)
                                        tblParent = New DataSet
                                        daParent.Fill(tblParent)

                                        If tblParent.Tables.Count = 0 Then
                                            ' The category node stays in place without children;
                                            ' btnAdd_Click then treats it as a leaf and would send
                                            ' its two-part Value if checked.
                                            intCounter = intCounter + 1
                                        Else
                                            If tblParent.Tables(0).Rows.Count = 0 Then
                                                intCounter = intCounter + 1
                                            Else
                                                For cpntCtr = 0 To tblParent.Tables(0).Rows.Count - 1

                                                    CpntNode = New System.Web.UI.WebControls.TreeNode
                                                    CpntNode.Text = tblParent.Tables(0).Rows(cpntCtr)("Description").ToString
                                                    ' Nested values read "ownerTab,lookupTab,Col_ID",
                                                    ' e.g. "12,42,7" for column 7 of lookup table 42
                                                    ' reached from table 12, distinguishing them from
                                                    ' the "0,..." values of direct fields.
                                                    CpntNode.Value = tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblParent.Tables(0).Rows(cpntCtr)("Tab_LinkID").ToString & "," & tblParent.Tables(0).Rows(cpntCtr)("Col_ID").ToString
                                                    ' Example: fields A (plain) and B (lookup) give A at
                                                    ' child 0 and intCounter 1, then B's category at
                                                    ' child 1, so ChildNodes(1) receives B's lookup
                                                    ' fields.
                                                    TreeView1.Nodes(index).ChildNodes(intCounter).ChildNodes.Add(CpntNode)
                                                Next
                                                intCounter = intCounter + 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' A field with RefUDFCombo entries stays a plain leaf even though
                            ' CCombo is not 'N'.
                            clName.Text = tblGrid.Tables(0).Rows(intCtr)("Description").ToString
                            clName.Value = "0" & "," & tblGrid.Tables(0).Rows(intCtr)("Tab_LinkID").ToString & "," & tblGrid.Tables(0).Rows(intCtr)("Col_ID").ToString

                            TreeView1.Nodes(index).ChildNodes.Add(clName)
                            intCounter = intCounter + 1

                        End If
                    End If
                Next
            End If

        Catch Ex As Exception
            Throw New Exception(Ex.Message)
        Finally
            ' Closes the connection also when a query throws or the duplicate-root Exit Sub is
            ' taken.
            If cnnDb IsNot Nothing Then cnnDb.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a root node with the given Value and Text unless a root with the same Value exists;
    ''' populateTree detects that case by the unchanged node count.
    ''' </summary>
    Private Sub PopulateNodes(ByVal strValue As String, ByVal strText As String)
        Dim clName As System.Web.UI.WebControls.TreeNode
        Dim clNode As System.Web.UI.WebControls.TreeNode

        ' Only roots are compared, so a table already present as a nested lookup still gets its
        ' own root.
        For Each clNode In TreeView1.Nodes
            If clNode.Value.Equals(strValue) Then
                Exit Sub
            End If
        Next

        clName = New System.Web.UI.WebControls.TreeNode
        clName.Text = strText
        clName.Value = strValue
        TreeView1.Nodes.Add(clName)

        clName.PopulateOnDemand = False
    End Sub

    Protected Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        lblError.Text = ""
        Dim intCtr As Integer
        Dim intCounter As Integer
        Dim intNode As Integer
        Dim clParent As System.Web.UI.WebControls.TreeNode
        Dim clChild As System.Web.UI.WebControls.TreeNode
        Dim clSubChild As System.Web.UI.WebControls.TreeNode

        Dim IDNames As StringBuilder = New StringBuilder
        Dim strLoc As String

        ' Walks exactly two levels below each root; root nodes themselves are never collected.
        For intNode = 0 To TreeView1.Nodes.Count - 1
            clParent = TreeView1.Nodes(intNode)

            For intCtr = 0 To clParent.ChildNodes.Count - 1
                clChild = clParent.ChildNodes(intCtr)
                ' A childless child is a leaf, and its own Value is taken when checked.
                If clChild.ChildNodes.Count = 0 Then
                    If clChild.Checked = True Then
                        If IDNames.Length = 0 Then
                            IDNames.Append(clChild.Value)
                        Else
                            IDNames.Append(";")
                            IDNames.Append(clChild.Value)
                        End If
                    End If
                Else
                    ' For a child with children, only the checked grandchildren count; the
                    ' category node's own check is ignored.
                    For intCounter = 0 To clChild.ChildNodes.Count - 1
                        clSubChild = clChild.ChildNodes(intCounter)
                        If clSubChild.Checked Then
                            If IDNames.Length = 0 Then
                                IDNames.Append(clSubChild.Value)
                            Else
                                IDNames.Append(";")
                                IDNames.Append(clSubChild.Value)
                            End If
                        End If
                    Next
                End If
            Next
        Next

        ' Example of a filled list: "0,12,3;12,42,7"; an empty list stops here with a message and
        ' no redirect.
        If IDNames.Length = 0 Then
            lblError.Text = "Please choose at least one of fields"
            Exit Sub
        End If

        ' TblNamesearch is not tested here because the redirect does not use it.
        If (Session("reportAct") Is Nothing) Or (Session("QueryID") Is Nothing) Or (Session("NameSysRowID") Is Nothing) Or (Session("OrgTable") Is Nothing) Then
            SecurityHTML.GetUserID(Sys, "Your session has timed out!  Please enter your UserID/Password.", False, "", "")
        Else
            ' The checked values go in colWhere unencoded, with OrgTable, not the searched table,
            ' sent as TableNumber; Redirect with False lets the request finish instead of aborting
            ' the thread.
            strLoc = Sys.SWServerName & "results.aspx?Activity=" & Session("reportAct").ToString & "&ActType=SAVETREE&QueryID=" & Session("QueryID").ToString & "&TableNumber=" & Session("OrgTable").ToString & "&UserString=" & Sys.objSecurity.UserString & "&SaveType=WHERE&colWhere=" & IDNames.ToString & "&SysRowID=" & Session("NameSysRowID").ToString
            Response.Redirect(strLoc, False)
        End If

    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Dim strLoc As String

        ' Exits after prompting, so the redirect below is never built from a missing Session
        ' value.
        If (Session("reportAct") Is Nothing) Or (Session("QueryID") Is Nothing) Or (Session("NameSysRowID") Is Nothing) Or (Session("OrgTable") Is Nothing) Then
            SecurityHTML.GetUserID(Sys, "Your session has timed out!  Please enter your UserID/Password.", False, "", "")
            Exit Sub
        End If

        ' Same redirect as btnAdd_Click without the colWhere parameter.
        strLoc = Sys.SWServerName & "results.aspx?Activity=" & Session("reportAct").ToString & "&ActType=SAVETREE&QueryID=" & Session("QueryID").ToString & "&TableNumber=" & Session("OrgTable").ToString & "&UserString=" & Sys.objSecurity.UserString & "&SaveType=WHERE&SysRowID=" & Session("NameSysRowID").ToString
        Response.Redirect(strLoc, False)
    End Sub

    ''' <summary>
    ''' Rebuilds a SqlClient connection string from OLEDBConnect, which must start with three
    ''' key=value pairs each ending in ';'; only the values are used, in order database, server and
    ''' trusted-connection flag, while the keys are ignored.
    ''' </summary>
    Public Function BuildRENVARELConnectionString(ByRef Sys As CommonSystem.clsSystem) As String
        Dim iStartingPosDB As Integer
        Dim iEndingPosDB As Integer

        Dim iStartingPosSERVER As Integer
        Dim iEndingPosSERVER As Integer

        Dim iStartingPosTRUST As Integer
        Dim iEndingPosTRUST As Integer

        Dim sDB As String
        Dim sServer As String
        Dim sAuthentication As String

        ' The first '=' and first ';' bound the first value, e.g. "A=x;B=y;C=z;" gives x as the
        ' database.
        iStartingPosSERVER = Sys.objCommonDB.OLEDBConnect.IndexOf("=")
        iEndingPosSERVER = Sys.objCommonDB.OLEDBConnect.IndexOf(";")

        ' Each later search starts at the previous ';', so "B=y" yields the server y and "C=z" the
        ' Trusted_Connection value z.
        iStartingPosDB = Sys.objCommonDB.OLEDBConnect.IndexOf("=", iEndingPosSERVER)
        iEndingPosDB = Sys.objCommonDB.OLEDBConnect.IndexOf(";", iStartingPosDB)

        ' Extract the auth
        iStartingPosTRUST = Sys.objCommonDB.OLEDBConnect.IndexOf("=", iEndingPosDB)
        ' Without a ';' after the third value IndexOf returns -1 and the Substring below throws
        ' ArgumentOutOfRangeException.
        iEndingPosTRUST = Sys.objCommonDB.OLEDBConnect.IndexOf(";", iStartingPosTRUST)

        ' DB
        sDB = Sys.objCommonDB.OLEDBConnect.Substring(iStartingPosSERVER + 1, iEndingPosSERVER - iStartingPosSERVER - 1)

        ' Server
        sServer = Sys.objCommonDB.OLEDBConnect.Substring(iStartingPosDB + 1, iEndingPosDB - iStartingPosDB - 1)

        ' Auth
        sAuthentication = Sys.objCommonDB.OLEDBConnect.Substring(iStartingPosTRUST + 1, iEndingPosTRUST - iStartingPosTRUST - 1)

        ' Put it all back together
        BuildRENVARELConnectionString = "Server=" + sServer + ";Database=" + sDB + ";User ID=" + Sys.objCommonDB.OLEDBUserID + ";Password=" + Sys.objCommonDB.OLEDBPassword + ";Trusted_Connection=" + sAuthentication + ";"

        ' Returns the value just assigned to the function name: "Server=y;Database=x;User
        ' ID=...;Password=...;Trusted_Connection=z;" for the example above.
        Return BuildRENVARELConnectionString

    End Function

End Class
