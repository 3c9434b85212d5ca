Imports System.Data.SqlClient
Imports CommonSystem
Imports Telerik.Web.UI

Partial Public Class RENVAREL_ContactAssociates
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents RadAjaxLoadingPane1 As RadAjaxLoadingPanel
    Protected WithEvents RadAjaxManager1 As RadAjaxManager
    Protected WithEvents RadGrid1 As RadGrid
    Protected WithEvents RadPane1 As RadPane
    Protected WithEvents RadPane2 As RadPane
    Protected WithEvents RadPersistenceManager1 As RadPersistenceManager
    Protected WithEvents RadSlidingPane1 As RadSlidingPane
    Protected WithEvents RadSlidingPane2 As RadSlidingPane
    Protected WithEvents RadSlidingZone1 As RadSlidingZone
    Protected WithEvents RadSplitter1 As RadSplitter
    Protected WithEvents SqlContactType As SqlDataSource
    Protected WithEvents SqlNamedSearch As SqlDataSource
    Protected WithEvents TxtAllPhoneNumber As TextBox
    Protected WithEvents TxtDisplayName As TextBox
    Protected WithEvents TxtNotes As TextBox
    Protected WithEvents TxtRemarks As TextBox
    Protected WithEvents TxtState As TextBox
    Protected WithEvents TxtZip As TextBox
    Protected WithEvents chkbCompanyNameSoundex As CheckBox
    Protected WithEvents chkbFirstNameSoundex As CheckBox
    Protected WithEvents chkbLastNameSoundex As CheckBox
    Protected WithEvents cmdResetBasic As Button
    Protected WithEvents cmdSearchBasic As Button
    Protected WithEvents cmdSearchNamed As Button
    Protected WithEvents ddAssociateType As DropDownList
    Protected WithEvents ddlNamedSearch As DropDownList
    Protected WithEvents lblErrors As Label
    Protected WithEvents lblInfo As Label
    Protected WithEvents pnlBasicSearch As Panel
    Protected WithEvents pnlNamedSearch As Panel
    Protected WithEvents txtbAddressLine1 As TextBox
    Protected WithEvents txtbAssociateID As TextBox
    Protected WithEvents txtbCompanyName As TextBox
    Protected WithEvents txtbContactID As TextBox
    Protected WithEvents txtbEmailAddress As TextBox
    Protected WithEvents txtbFirstName As TextBox
    Protected WithEvents txtbLastName As TextBox

    ' The associates data center (~/RENVAREL_ContactAssociates.aspx): its markup is only the generated class; this
    ' code-behind is written from that class's controls and from the contacts center (019) it mirrors.
    Private Sys As clsSystem
    Private m_lngTableNumber As Integer = TblNum.Associates
    Private m_bViewOnly As Boolean = True
    Private m_DatabaseStorageProvider As DatabaseStorageProvider
    Private m_SearchParameters As New List(Of SqlParameter)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)
        If Not Sys.objSecurity.ValidUser(1020, m_bViewOnly) Then
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If
        ' The record screen (Results.aspx) goes on from the request list that each data center starts with its own URL.
        Session("Counter") = 0
        Dim requestList As New System.Collections.SortedList
        requestList.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = requestList

        Dim sConnectionString As String = BuildRENVARELConnectionString(Sys)
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_ContactAssociates")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

        If Not IsPostBack Then
            SqlNamedSearch.ConnectionString = sConnectionString
            SqlNamedSearch.SelectCommand = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION " & _
                "SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber & _
                " AND QueryType = 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") ORDER BY QBTemp DESC, QueryID"
            ddlNamedSearch.DataBind()
            SqlContactType.ConnectionString = sConnectionString
            ddAssociateType.DataBind()
            If m_DatabaseStorageProvider.HasDefinedSetting Then RadPersistenceManager1.LoadState()
        End If
    End Sub

    Public Function getNavForQuickView(ByVal AssociateID As String) As String
        Return "Results.aspx?TableNumber=" & TblNum.Associates & "&WhereClause=(Results_ContactAssociates.AssociateID=" & AssociateID & ")&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
    End Function

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Public Function GetDataSource() As DataTable
        Dim dt As New DataTable
        Dim sWhere As String = ""
        Dim sFrom As String = "Results_ContactAssociates"
        Dim sRestrict As String = SecurityHTML.GetRecordRestrictions(Sys, TblNum.Associates, "", "")
        m_SearchParameters.Clear()
        If Session("AssociatesNamedSearch") IsNot Nothing Then
            If CLng(Session("AssociatesNamedSearch")) > 0 Then AdvancedFindAuto(Sys, CLng(Session("AssociatesNamedSearch")), m_lngTableNumber, False, False, sWhere, sFrom, True)
        Else
            sWhere = GetBasicSearchWhere()
        End If
        If sRestrict.Length > 0 Then sWhere = If(sWhere.Length > 0, sWhere & " AND ", "") & sRestrict
        Dim sSql As String = "SELECT DISTINCT Results_ContactAssociates.*, (SELECT c.DisplayName FROM Results_Contacts c WHERE c.ContactID = Results_ContactAssociates.ContactID) AS ContactName, (SELECT c.ContactType FROM Results_Contacts c WHERE c.ContactID = Results_ContactAssociates.ContactID) AS ContactType FROM " & sFrom & If(sWhere.Length > 0, " WHERE " & sWhere, "")
        Using cn As New SqlConnection(BuildRENVARELConnectionString(Sys)), adp As New SqlDataAdapter(sSql, cn)
            adp.SelectCommand.Parameters.AddRange(m_SearchParameters.ToArray())
            adp.Fill(dt)
        End Using
        Return dt
    End Function

    ' Each filled box adds "column LIKE value%" (the Soundex column when its box is checked), joined with AND.
    Private Function GetBasicSearchWhere() As String
        Dim sFilter As New List(Of String)
        AddLike(sFilter, "FirstName", txtbFirstName.Text, chkbFirstNameSoundex.Checked)
        AddLike(sFilter, "LastName", txtbLastName.Text, chkbLastNameSoundex.Checked)
        AddLike(sFilter, "CompanyName", txtbCompanyName.Text, chkbCompanyNameSoundex.Checked)
        AddLike(sFilter, "DisplayName", TxtDisplayName.Text, False, "%")
        AddLike(sFilter, "AllPhoneNumbers", TxtAllPhoneNumber.Text, False, "%")
        AddLike(sFilter, "AssociateType", ddAssociateType.SelectedValue, False)
        AddLike(sFilter, "Email", txtbEmailAddress.Text, False)
        AddLike(sFilter, "AddressLine1", txtbAddressLine1.Text, False)
        AddLike(sFilter, "State", TxtState.Text, False)
        AddLike(sFilter, "ZipCode", TxtZip.Text, False)
        AddLike(sFilter, "Remarks", TxtRemarks.Text, False, "%")
        AddLike(sFilter, "Notes", TxtNotes.Text, False, "%")
        If IsNumeric(txtbContactID.Text) Then sFilter.Add("Results_ContactAssociates.ContactID = " & AddSearchParameter(CLng(txtbContactID.Text).ToString()))
        If IsNumeric(txtbAssociateID.Text) Then sFilter.Add("Results_ContactAssociates.AssociateID = " & AddSearchParameter(CLng(txtbAssociateID.Text).ToString()))
        Return String.Join(" AND ", sFilter)
    End Function

    Private Sub AddLike(ByVal sFilter As List(Of String), ByVal sColumn As String, ByVal sValue As String, ByVal bSoundex As Boolean, Optional ByVal sPrefix As String = "")
        sValue = Utility.CC(sValue).Trim
        If sValue.Length = 0 Then Exit Sub
        If bSoundex Then
            sFilter.Add("Results_ContactAssociates.Soundex" & sColumn & " Like " & AddSearchParameter(Utility.Soundex(sValue).Trim & "%"))
        Else
            sFilter.Add("Results_ContactAssociates." & sColumn & " Like " & AddSearchParameter(sPrefix & sValue & "%"))
        End If
    End Sub

    Private Function AddSearchParameter(ByVal sValue As String) As String
        Dim prm As New SqlParameter("@p" & m_SearchParameters.Count.ToString(), sValue)
        m_SearchParameters.Add(prm)
        Return prm.ParameterName
    End Function

    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Select Case e.CommandName
            Case "New"
                Response.Redirect("~/Results.aspx?TableNumber=" & TblNum.Associates & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y")
            Case "OpenColumn"
                Response.Redirect(getNavForQuickView(CStr(e.CommandArgument)))
        End Select
    End Sub

    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            Response.Redirect(getNavForQuickView(Integer.Parse(eventArgument.Split(":"c)(1)).ToString()))
        End If
    End Sub

    Protected Sub cmdSearchNamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchNamed.Click
        Session("AssociatesNamedSearch") = Utility.NC(ddlNamedSearch.SelectedValue)
        RadGrid1.Rebind()
    End Sub

    Protected Sub cmdSearchBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchBasic.Click
        Session.Remove("AssociatesNamedSearch")
        lblErrors.Visible = (txtbContactID.Text.Trim.Length > 0 And Not IsNumeric(txtbContactID.Text))
        lblErrors.Text = "Invalid ContactID"
        If Not lblErrors.Visible Then RadGrid1.Rebind()
    End Sub

    Protected Sub cmdResetBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdResetBasic.Click
        For Each t As TextBox In {txtbFirstName, txtbLastName, txtbCompanyName, TxtDisplayName, TxtAllPhoneNumber, txtbEmailAddress, txtbAddressLine1, TxtState, TxtZip, TxtRemarks, TxtNotes, txtbContactID, txtbAssociateID}
            t.Text = ""
        Next
        chkbFirstNameSoundex.Checked = False
        chkbLastNameSoundex.Checked = False
        chkbCompanyNameSoundex.Checked = False
        ddAssociateType.ClearSelection()
        Session.Remove("AssociatesNamedSearch")
        RadGrid1.Rebind()
    End Sub
End Class
