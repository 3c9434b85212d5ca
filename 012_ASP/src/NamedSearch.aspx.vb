' Lists the saved named searches for one screen and lets the user apply or clear one from a popup
' window. Page_Load resolves Sys and the screen number on every request, and on the first request
' fills the dropdown. Apply and Clear then rewrite session values whose keys end in that screen
' number. Both end by registering a script that redirects the opener's parent window to the
' results URL from BuildURL and closes the popup. ASP.NET runs Load before postback handlers, so
' Sys and m_lngTableNumber are always set before the handlers use them.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports CommonSystem
Imports CommonDBLayer

Public Class NamedSearch
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
    Protected WithEvents ddlNamedSearch As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnApply As System.Web.UI.WebControls.Button
    Protected WithEvents btnClear As System.Web.UI.WebControls.Button
    Protected WithEvents SQLString As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    ''' <summary>
    ''' Set by ResultsCommon.SetSys on every load, and shared by all handlers and helpers on the
    ''' page.
    ''' </summary>
    Dim Sys As clsSystem
    Dim title As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents btnExit As System.Web.UI.WebControls.Button
    Protected WithEvents strURL As System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' Screen number that suffixes every session key this page touches, e.g. 5 gives "QBWhere5",
    ''' "QBID5".
    ''' </summary>
    Dim m_lngTableNumber As Integer = 0

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents btnNamedSearch As System.Web.UI.WebControls.Button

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
        Dim rsRequests As CommonDBLayer.Arrayset
        Dim multiTable As Boolean
        Dim dsSearches As DataSet
        Dim lngNamedSearchID As Integer
        Dim arrItem As String()
        Dim arrEmpty As String()
        Dim arrNoItems As String()
        Dim I As Integer
        Dim listEND As Integer

        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Return
        End If
        ResultsCommon.SetLicensingValues(Sys)
        Sys.objCommonDB.ContinuousConnection = False
        ' Read on every request, postbacks included, because the button handlers run after Load
        ' and key their session values by it.
        m_lngTableNumber = CInt(NC(GetCgiValue(Sys, "TableNumber")))

        ' A positive QBRedirect query value drops the stored redirect, so BuildURL falls back to
        ' the default form URL.
        If NC(Sys.WebParent.Request.QueryString("QBRedirect")) > 0 Then
            Sys.WebParent.XSession()("QBRedirect") = Nothing
        End If
        ' The list is built only on the first request; on postback the dropdown keeps its items
        ' through view state.
        If Not (Page.IsPostBack) Then
            Dim strEndString As String = ""

            rsRequests = Nothing
            dsSearches = New DataSet
            ' Because multiTable is set True here, the IIf below always produces "= 'S'".
            multiTable = True

            dsSearches.Tables.Add()
            dsSearches.Tables(0).Columns.Add("RowID")
            dsSearches.Tables(0).Columns.Add("QueryID")

            ' Both dialects keep rows where QBTemp is zero or the row belongs to the current user;
            ' SQL Server also treats a null QBTemp as zero and sorts QBTemp descending.
            If Sys.DBType = clsSystem.DBTypeType.DBSqlServer Then
                strEndString = "SELECT RowID, QueryID FROM QBProperties" & _
                    " WHERE ScreenNum = " & m_lngTableNumber.ToString & _
                    " AND QueryType " & IIf(multiTable, "=", "<>") & " 'S'" & _
                    " AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                    "ORDER BY QBTemp DESC, QueryID"
            Else
                strEndString = "SELECT RowID, QueryID FROM QBProperties" & _
                    " WHERE ScreenNum = " & m_lngTableNumber.ToString & _
                    " AND QueryType " & IIf(multiTable, "=", "<>") & " 'S'" & _
                    " AND (QBTemp = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                    "ORDER BY QBTemp, QueryID"
            End If

            ' A leading blank item with value 0 means nothing is chosen, and entries whose
            ' trimmed, upper-cased QueryID is "-NEW-" are skipped; with no rows, a single message
            ' item with value 0 is shown instead.
            If Sys.objCommonDB.OpenArraySet(strEndString, rsRequests) AndAlso Not rsRequests.IsEmptySet Then
                arrEmpty = New String() {CStr(0), ""}
                dsSearches.Tables(0).Rows.Add(arrEmpty)

                Do Until rsRequests.EOF
                    If rsRequests.DefField("QueryID").Value.ToUpper.Trim <> "-NEW-" Then
                        arrItem = New String() {CStr(rsRequests.DefField("RowID").Value), _
                            CStr(rsRequests.DefField("QueryID").Value)}
                        dsSearches.Tables(0).Rows.Add(arrItem)
                    End If
                    rsRequests.MoveNext()
                Loop
            Else
                arrNoItems = New String() {CStr(0), "No Named Searches are available for this module."}
                dsSearches.Tables(0).Rows.Add(arrNoItems)
            End If

            ddlNamedSearch.DataSource = dsSearches
            ddlNamedSearch.DataBind()

            rsRequests.CloseArraySet()

            ' QBID holds the search last applied for this screen: with QBID5 = 42 the item whose
            ' value is "42" is selected, Clear is enabled and Apply stays disabled until the
            ' selection changes.
            lngNamedSearchID = CInt(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If lngNamedSearchID > 0 Then
                listEND = ddlNamedSearch.Items.Count - 1
                For I = 0 To listEND
                    If (ddlNamedSearch.Items(I).Value = lngNamedSearchID) Then
                        ddlNamedSearch.Items(I).Selected = True
                    End If
                Next
                btnClear.Enabled = True
                btnApply.Enabled = False
            End If
        End If
    End Sub

    Private Sub ddlNamedSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlNamedSearch.SelectedIndexChanged
        ' Any new choice makes Apply available again after it was disabled by a load or a previous
        ' apply.
        btnApply.Enabled = True
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim strScript As String = ""

        ' Session results are cleared first, and the URL carries no Activity parameter, so the
        ' parent reloads without a search.
        ClearSessionResults(Sys)

        strScript = BuildURL(Sys)
        Me.ClientScript.RegisterClientScriptBlock(Page.GetType, "parentwindow", strScript)

        btnClear.Enabled = False
        btnApply.Enabled = False
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim strScript As String = ""
        ' Option Strict Off converts the selected string value to Integer; the blank and message
        ' items give 0.
        Dim lngNamedSearchID As Integer = ddlNamedSearch.SelectedValue
        Dim strWhere As String = ""
        Dim strFrom As String = ""

        ClearSessionResults(Sys)

        ' The strWhere and strFrom values left by this call become the plain QBWhere/QBFrom
        ' entries, and the chosen ID is kept in QBID so Page_Load can reselect it.
        CommonQuery.AdvancedFindAuto(Sys, lngNamedSearchID, m_lngTableNumber, True, False, strWhere, strFrom, True)
        Sys.WebParent.XSession.Value("QBWhere" & CStr(m_lngTableNumber)) = strWhere
        Sys.WebParent.XSession.Value("QBFrom" & CStr(m_lngTableNumber)) = strFrom
        Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)) = lngNamedSearchID

        ' Second call differs only in its fifth argument; its output goes to the Crystal keys and
        ' is also copied to QBWhereCrystalNamedSearch.
        CommonQuery.AdvancedFindAuto(Sys, lngNamedSearchID, m_lngTableNumber, True, True, strWhere, strFrom, True)
        Sys.WebParent.XSession.Value("QBWhereCrystal" & CStr(m_lngTableNumber)) = strWhere
        Sys.WebParent.XSession.Value("QBFromCrystal" & CStr(m_lngTableNumber)) = strFrom
        Sys.WebParent.XSession.Value("QBWhereCrystalNamedSearch" & CStr(m_lngTableNumber)) = Sys.WebParent.XSession.Value("QBWhereCrystal" & CStr(m_lngTableNumber))

        ' Activity=SEARCH tells the target page to run the search now stored in session.
        strScript = BuildURL(Sys, "&Activity=SEARCH")
        Me.ClientScript.RegisterClientScriptBlock(Page.GetType, "parentwindow", strScript)

        btnClear.Enabled = True
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' The screen number passes through ConvertToWeb before it appears in the URL or in the
    ''' record-restriction lookup.
    ''' </summary>
    Private Function BuildURL(ByRef Sys As CommonSystem.clsSystem, Optional ByVal parm As String = "") As String
        Dim returnString As String = ""
        Dim strQBResultsURL As String
        Dim strURL As String
        Dim lngTableNumber As Integer = Lib_SW_Results.ConvertToWeb(m_lngTableNumber)

        strURL = ""
        ' With no stored redirect the URL starts a query string with "?"; a stored redirect gets
        ' "&TableNumber", so it must already contain a query string.
        If Len(CC(Sys.WebParent.XSession()("QBRedirect"))) = 0 Then
            strURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & lngTableNumber.ToString & "&UserString=" & Sys.objSecurity.UserString
        Else
            strURL = Trim(Sys.WebParent.XSession()("QBRedirect")) & "&TableNumber=" & lngTableNumber.ToString & "&UserString=" & Sys.objSecurity.UserString
        End If

        ' Add record restrictions, if any:
        strQBResultsURL = SecurityHTML.GetRecordRestrictions(Sys, lngTableNumber, "", "")
        ' Restrictions are URL-encoded so their spaces and quotes survive inside the single
        ' WHERECLAUSE parameter.
        If strQBResultsURL.Length > 0 Then strURL &= "&WHERECLAUSE=" & Server.UrlEncode(strQBResultsURL)

        strURL &= parm & XFormsParameters()

        ' The script sends the opener's parent frame to strURL and closes this popup after 4000
        ' ms; both handlers register it under the same key, "parentwindow".
        returnString = "<script language=""javascript"">window.opener.parent.location.href=""" & strURL & """;setTimeout('self.close()', 4000 );</script>"
        Return returnString
    End Function

    ''' <summary>
    ''' Only four keys are reset; QBFromCrystal and QBWhereCrystalNamedSearch keep their values
    ''' until btnApply_Click overwrites them.
    ''' </summary>
    Private Sub ClearSessionResults(ByRef Sys As CommonSystem.clsSystem)
        Sys.WebParent.XSession.Value("QBWhere" & CStr(m_lngTableNumber)) = Nothing
        Sys.WebParent.XSession.Value("QBFrom" & CStr(m_lngTableNumber)) = Nothing
        Sys.WebParent.XSession.Value("QBWhereCrystal" & CStr(m_lngTableNumber)) = Nothing
        Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)) = Nothing
    End Sub
End Class
