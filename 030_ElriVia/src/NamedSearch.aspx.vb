Imports CommonDBLayer
Imports CommonSystem

Public Class NamedSearch
    Inherits System.Web.UI.Page
    Private Sys As clsSystem
    Private title As System.Web.UI.HtmlControls.HtmlGenericControl
    Private m_lngTableNumber As Integer = 0
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim RS As CommonDBLayer.Arrayset
        Dim bActivities As Boolean

        Dim lngQBID As Integer
        Dim strList As String
        Dim NewTable As System.Data.DataTable
        Dim Row1 As System.Data.DataRow
        Dim NewCol As System.Data.DataColumn
        Dim TempDataSet As DataSet

        ' Any failure to set up the system object or its security sends the user to the security
        ' page, and Exit Sub stops the rest of the load.
        If Not ResultsCommon.SetSys(Me, Sys) Or (Sys.objSecurity Is Nothing) Then
            Response.Redirect("Results.aspx?activity=security")
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        'v.2.0.5.0 Removed connection pooling for stability.
        Sys.objCommonDB.ContinuousConnection = False

        ' The table number is read again on every request, and all session keys for this page end
        ' with it, so each module keeps its own saved search.
        m_lngTableNumber = CInt(NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")))

        ' A positive QBRedirect value in the query string drops the stored redirect, so BuildURL
        ' falls back to the default web form.
        If NC(Sys.WebParent.Request.QueryString("QBRedirect")) > 0 Then
            Sys.WebParent.Session("QBRedirect") = Nothing
        End If

        'Only virgin pages need initialisation
        If (Not Page.IsPostBack) Then
            strList = ""
            RS = Nothing
            TempDataSet = New DataSet
            ' This is always True, so only queries of type 'S' are listed.
            bActivities = True

            'NewTable = First DataSet Table containing all the named searches found
            NewTable = TempDataSet.Tables.Add
            NewCol = NewTable.Columns.Add("RowID")
            NewCol = NewTable.Columns.Add("QueryID")

            ' Lists searches for this screen that are either shared (QBTemp zero or null) or owned
            ' by the current user.
            If Sys.DBType = clsSystem.DBTypeType.dbSQL Then
                strList = "SELECT RowID, QueryID" _
                        & " FROM QBProperties" _
                        & " WHERE ScreenNum = " & m_lngTableNumber.ToString _
                        & " AND QueryType " & IIf((bActivities), "=", "<>") & " 'S'" _
                        & " AND (IsNull(QBTemp,0) = 0" _
                        & " OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " _
                        & "ORDER BY QBTemp DESC, QueryID"
            Else
                strList = "SELECT RowID, QueryID" _
                        & " FROM QBProperties" _
                        & " WHERE ScreenNum = " & m_lngTableNumber.ToString _
                        & " AND QueryType " & IIf((bActivities), "=", "<>") & " 'S'" _
                        & " AND (QBTemp = 0" _
                        & " OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " _
                        & "ORDER BY QBTemp, QueryID"
            End If

            If (Sys.objCommonDB.OpenArraySet(strList, RS)) AndAlso (Not RS.IsEmptySet()) Then
                '  Read the ArraySet, loading data into ComboBox
                Row1 = NewTable.Rows.Add(New String() {0, ""})

                While Not RS.EOF
                    ' Entries named -NEW-, in any case and with surrounding spaces, are never
                    ' listed.
                    If RS.DefField("QueryID").Value(0).ToUpper().Trim <> "-NEW-" Then
                        Row1 = NewTable.Rows.Add(New String() {RS.DefField("RowID").Value(0), RS.DefField("QueryID").Value(0)})
                    End If

                    RS.MoveNext()
                End While
            Else
                ' The message row also has value 0, so it can never match a stored search ID.
                Row1 = NewTable.Rows.Add(New String() {0, "No Named Searches are available for this module."})
            End If

            'Set the DropDown list's datasource as the created dataset 
            ddlNamedSearch.DataSource = TempDataSet
            ddlNamedSearch.DataBind()

            RS.CloseArraySet()

            'Go through the Sessions created for the Named Search and loop through the
            'DropDown list and select it (if it exists)
            lngQBID = CInt(Sys.WebParent.Session("QBID" & m_lngTableNumber))
            ' A missing session value converts to 0, which means no search is active for this
            ' module.
            If lngQBID > 0 Then
                Dim i As Integer
                For i = 0 To ddlNamedSearch.Items.Count - 1
                    If CDbl(ddlNamedSearch.Items.Item(i).Value) = lngQBID Then
                        ddlNamedSearch.Items.Item(i).Selected = True
                    End If
                Next

                ' A search is already active, so Clear is offered and Apply waits for a new
                ' selection.
                btnClear.Enabled = True
                btnApply.Enabled = False
            End If

        End If
    End Sub

    Private Sub ddlNamedSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlNamedSearch.SelectedIndexChanged
        btnApply.Enabled = True
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim strURL As String = ""

        ClearSession(Sys)

        strURL = BuildURL(Sys)

        'Perform all activity through the parent window.
        ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "parentwindow", strURL)

        btnClear.Enabled = False
        btnApply.Enabled = False
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim strURL As String = ""
        Dim lngQBID As Integer = CInt(ddlNamedSearch.SelectedValue)
        Dim strSQLString As String = ""
        Dim strErrMsg As String = ""

        ' Session values from the previous search are cleared before the chosen one is applied.
        ClearSession(Sys)

        CommonQuery.AdvancedFindAuto(Sys, lngQBID, m_lngTableNumber, True, True, strSQLString, strErrMsg)

        strURL = BuildURL(Sys, "&Activity=SEARCH")

        'Perform all activity through the parent window.
        ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "parentwindow", strURL)

        btnClear.Enabled = True
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns a script block, not a bare URL: it sends the opener's parent frame to the module
    ''' list and closes this popup after 4000 ms.
    ''' </summary>
    Private Function BuildURL(ByRef Sys As clsSystem, Optional ByVal parm As String = "") As String
        Dim IntTable As Integer
        Dim strURL As String
        Dim strWhere As String = ""

        'Convert table number from SW99/SW2000 to SW Web
        'standard
        IntTable = ConvertToWeb(m_lngTableNumber)

        strURL = ""
        If Len(CC(Sys.WebParent.Session("QBRedirect"))) = 0 Then
            strURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & IntTable.ToString & "&UserString=" & Sys.objSecurity.UserString
        Else
            ' The stored redirect must already hold a query string, because parameters are added
            ' with "&".
            strURL = Trim(Sys.WebParent.Session("QBRedirect")) & "&TableNumber=" & IntTable.ToString & "&UserString=" & Sys.objSecurity.UserString
        End If

        'Ticket #1041 v.2.7
        strWhere = SecurityHTML.GetRecordRestrictions(Sys, IntTable, "", "", "")

        If (strWhere.Length > 0) Then
            ' The where clause is URL-encoded so it stays intact as one query parameter.
            strURL = strURL & "&WHERECLAUSE=" & Server.UrlEncode(strWhere)
        End If

        ' Extra parameters must begin with "&".
        strURL += parm

        'Here we redirect the window via java script
        BuildURL = "<script language=""javascript"">" _
                & "window.opener.parent.location.href=""" & strURL & """;" _
                & "setTimeout('self.close()', 4000 );" _
                & "</script>"
    End Function

    Private Sub ClearSession(ByRef Sys As clsSystem)
        'Clears all named search session variables
        Sys.WebParent.Session("QBWhere" & m_lngTableNumber) = Nothing
        Sys.WebParent.Session("QBFrom" & m_lngTableNumber) = Nothing

        Sys.WebParent.Session("QBWhereCrystal" & m_lngTableNumber) = Nothing
        Sys.WebParent.Session("QBID" & m_lngTableNumber) = Nothing
    End Sub

End Class
