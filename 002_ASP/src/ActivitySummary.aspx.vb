Imports System.Web
Imports CommonSystem
Imports Solberix.Components.Web.pinToolbar

Partial Public Class ActivitySummary
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Public WAMActivities As clsWAM
    Dim Sys As clsSystem

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        'CODEGEN: This call is required by the ASP.NET Web Form Designer.
        '
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not ResultsCommon.SetSys(CType(Me, XForm), Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else

            Call SetLicensingValues(Sys)
            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

            XSession("NoMenu") = "TRUE"
            XSession("WAM") = "TRUE"
            WAMActivities = New clsWAM
            WAMActivities.Sys = Sys

            WAMActivities.Sys.objCommonDB.ContinuousConnection = False

            'The user is going back to the activity tab from one of the
            'activitites in the WAM module.  When we redisplay the list
            'we clean up the session so it is minimal.
            If Session.Count > (WAMActivities.GetProperties.Count) Then
                CleanUpSession()
            End If

            'initialize error flags
            lblErrors.Visible = False

            ltlHeader.Text = WAMActivities.Sys.BannerHTML

            WAMActivities.PrivateContact = False

            If Not (Page.IsPostBack) Then
                If CC(GetCgiValue(Sys, "TS")).Length = 0 Then
                    WAMActivities.WhereClause = HttpUtility.UrlDecode(CC(GetCgiValue(Sys, "WhereClause")))
                    WAMActivities.SortClause = CC(GetCgiValue(Sys, "SortClause")).Replace("%20", " ")
                End If

                LoadData(WAMActivities.SortClause, WAMActivities.WhereClause)
            End If

            lblSelect.Visible = Not Sys.objSecurity.LimitToAssigned

            If Not WAMActivities.Sys.objSecurity.ValidUser(210, False) Then
                dgWAMActivities.Enabled = False
            End If

            Call BuildToolbarEvents()
        End If

    End Sub

    Private Sub BuildToolbarEvents()
        Dim sScript As String
        Dim sBanner As String

        sScript = ""
        sBanner = ""

        sScript += " <script language='javascript'>  function onToolbarButtonClick(id) {"
        sScript += " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        sScript += "if(tag == 'REFRESH')    self.location.reload();"
        sScript += "if(tag == 'CLOSE')    top.close();"

        sScript += "} </script>"

        Me.ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", sScript)

    End Sub

    Private Sub LoadData(ByRef strSortClause As String, ByRef strWhereClause As String)

        Dim ds As New DataSet

        ds = WAMActivities.LoadData(strWhereClause, strSortClause, True)

        dgWAMActivities.DataSource = ds
        dgWAMActivities.DataBind()

        dgWAMActivities.Columns(0).Visible = Not Sys.objSecurity.LimitToAssigned

    End Sub

    Function GetValue(ByVal SrchField As String) As String

        GetValue = CStr(XSession(SrchField))
    End Function

    Private Sub dgWAMActivities_SortEventHandler(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgWAMActivities.SortCommand

        Page.Validate()
        If Not IsValid Then Exit Sub

        Dim strSortClause As String = ""
        Dim strWhereClause As String = WAMActivities.WhereClause
        Dim strOrder As String = ""

        If WAMActivities.Order = "DESC" Then
            WAMActivities.Order = "ASC"
            strOrder = " ASC"
        Else
            WAMActivities.Order = "DESC"
            strOrder = " DESC"
        End If

        strSortClause = " " & e.SortExpression & strOrder

        If InStr(strSortClause, "DisplayName") Then
            strSortClause = strSortClause & ", StartDateTime ASC"
        End If

        If InStr(strSortClause, "ActivityType") Then
            strSortClause = strSortClause & ", StartDateTime ASC"
        End If

        ' Arrange the data in order of priority
        If InStr(strSortClause, "Description") Then
            strSortClause = " Priority" & strOrder & ", " & strSortClause
        End If

        If InStr(strSortClause, "Completed") Then
            strSortClause = strSortClause & ", ActivityID" & strOrder
        End If

        If InStr(strSortClause, "AssignedTo") Then
            strSortClause = " Results_Activities.AssignedTo" & strOrder & ", StartDateTime ASC"
        End If

        If InStr(strSortClause, "ProjectCode") Then
            strSortClause = " Results_Activities.CategoryCode" & strOrder & ", StartDateTime ASC"
        End If

        If InStr(strSortClause, "Private") Then
            strSortClause = " Results_Activities.Private" & strOrder & ", StartDateTime ASC"
        End If

        WAMActivities.SortClause = strSortClause
        LoadData(strSortClause, strWhereClause)

    End Sub


    Function GetURL(ByRef fldval As String, Optional ByRef UrlType As String = "") As String

        Dim url As String

        url = WAMActivities.Sys.SWServerName

        WAMActivities.Sys.WebParent.XSession("HideSearch") = "Y"
        WAMActivities.Sys.WebParent.XSession("TS") = "Y"

        If Not WAMActivities.Sys.objSecurity.ValidUser(210, False) Then
            url = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
        Else
            url = url & WAMActivities.Sys.WebForm & "?TableNumber=" & 57 & "&HideSearch=Y&HideDelete=Y" & "&WhereClause=Results_Activities.ActivityID=" & fldval & "&FormOnly=Y&PrivateContact=" & WAMActivities.IsContactPrivate(fldval) & "&TS=Y"

            If WAMActivities.Sys.Value("CFG_DEFAULT2COMPLETED") = "Y" Then
                url = url & "&SEARCH4=N"
            End If

            If NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0 Then
                url = url & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
            End If

            url = url & "&UserString=" & CStr(WAMActivities.Sys.objSecurity.UserString) & XFormsParameters()

        End If

        Return url

    End Function

    Sub BindDataGrid()
        Dim strWhereClause As String = WAMActivities.WhereClause
        Dim strSortClause As String = WAMActivities.SortClause
        LoadData(strSortClause, strWhereClause)
    End Sub

    ''' <summary>
    ''' When we load the list of activities into the grid we
    ''' make the session objects minimal so that they grid
    ''' will return faster.  This is usually because the user
    ''' has come from one of the activities into the summary.
    ''' So we take out everything except the master ids.
    ''' That way it is usually better to refresh the page if
    ''' all of the information in the grid is needed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CleanUpSession()
        Dim iRunningCount As Integer = 1
        Dim bolRemove As Boolean = False
        Dim WAMProperties As Collection = WAMActivities.GetProperties
        Dim iWAMPropertiesCount As Integer = WAMProperties.Count
        Dim iSessionCount As Integer = Session.Count - 1
        Dim iSessionPointer As Integer = 0

        'This could be restructured to suit needs, but for now
        'it takes somewhat of a long time for it to remove
        Do While iSessionPointer <= iSessionCount
            bolRemove = False
            For iRunningCount = 1 To iWAMPropertiesCount
                ' Remove any from the cache that are not 
                ' in the properties list
                If WAMProperties.Item(iRunningCount) = Session.Keys.Item(iSessionPointer) Then
                    bolRemove = True
                    Exit For
                End If
            Next
            If bolRemove = False Then
                Session.Remove(Session.Keys.Item(iSessionPointer))
                If iSessionPointer < iSessionCount Then
                    iSessionPointer -= 1
                    iSessionCount -= 1
                Else
                    Exit Do
                End If
            End If
            iSessionPointer += 1
        Loop
        Sys.WebParent.XSession("NoMenu") = ""
    End Sub


    Protected Function IsVisible(ByVal Completed As String) As Boolean
        Return CBool(IIf(Completed = "Y", True, False))
    End Function

End Class
