' The code-behind of the contact basic-search form (screen 64's CMDSOUNDEX opens it): only its generated class
' (ASP/BasicSearch.aspx.designer.vb) was held, so this holds the controls that class fills. Apply Filter narrows the screen's
' search as NamedSearch does (QBWhere in the session, the opener sent to the screen's search), with the contacts data
' centre's basic-search conditions (a phonetic name matched on its Soundex column), joined by AND or OR as chosen.
Public Class BasicSearch
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents title As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblErrors As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtbContactID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rngtxtbContactID As Global.System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtbContactType As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ibtnLookupContactType As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents regtxtbContactType As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbFirstName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkbFirstNameSoundex As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents RegtxtbFirstName As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbLastName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkbLastNameSoundex As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents RegtxtbLastName As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbCompanyName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkbCompanyNameSoundex As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents RegtxtbCompanyName As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbAddressLine1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents regtxtbAddressLine1 As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbEmailAddress As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents regtxtbEmailAddress As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtbCategoryCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Img1 As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents rblSearchType As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents btnSearch As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnClear As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnClearFields As Global.System.Web.UI.WebControls.Button
    Protected WithEvents SQLString As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents vsFilters As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Dim Sys As CommonSystem.clsSystem
    Dim m_lngTableNumber As Integer = 0

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Return
        End If
        ResultsCommon.SetLicensingValues(Sys)
        m_lngTableNumber = CInt(Utility.NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")))
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim conditions As New List(Of String)
        Dim Add = Sub(column As String, value As String, soundex As Boolean)
                      If value.Trim.Length > 0 Then conditions.Add(IIf(soundex, "SOUNDEX" & column, column) & " Like '" & Replace(IIf(soundex, Utility.Soundex(value.Trim).Trim, value.Trim), "'", "''") & "%'")
                  End Sub
        If txtbContactID.Text.Trim.Length > 0 Then conditions.Add("Results_Contacts.CONTACTID = " & CLng(Utility.NC(txtbContactID.Text)))
        Add("CONTACTTYPE", txtbContactType.Text, False)
        Add("FIRSTNAME", txtbFirstName.Text, chkbFirstNameSoundex.Checked)
        Add("LASTNAME", txtbLastName.Text, chkbLastNameSoundex.Checked)
        Add("COMPANYNAME", txtbCompanyName.Text, chkbCompanyNameSoundex.Checked)
        Add("ADDRESSLINE1", txtbAddressLine1.Text, False)
        Add("EMAIL", txtbEmailAddress.Text, False)
        If txtbCategoryCode.Text.Trim.Length > 0 Then conditions.Add("Results_Contacts.ContactID IN (SELECT Results_ContactCategories.ContactID FROM Results_ContactCategories WHERE Results_ContactCategories.CategoryCode Like '" & Replace(txtbCategoryCode.Text.Trim, "'", "''") & "%')")
        Sys.WebParent.XSession.Value("QBWhere" & CStr(m_lngTableNumber)) = String.Join(" " & rblSearchType.SelectedValue & " ", conditions)
        Me.ClientScript.RegisterClientScriptBlock(Page.GetType, "parentwindow", OpenerScript(IIf(conditions.Count > 0, "&Activity=SEARCH", "")))
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Sys.WebParent.XSession.Value("QBWhere" & CStr(m_lngTableNumber)) = Nothing
        Me.ClientScript.RegisterClientScriptBlock(Page.GetType, "parentwindow", OpenerScript(""))
    End Sub

    Private Sub btnClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFields.Click
        For Each box As TextBox In {txtbContactID, txtbContactType, txtbFirstName, txtbLastName, txtbCompanyName, txtbAddressLine1, txtbEmailAddress, txtbCategoryCode}
            box.Text = ""
        Next
        chkbFirstNameSoundex.Checked = False : chkbLastNameSoundex.Checked = False : chkbCompanyNameSoundex.Checked = False
    End Sub

    ' Sends the opener back to the screen's list (its search with the stored filter when parm is Activity=SEARCH), as NamedSearch does.
    Private Function OpenerScript(ByVal parm As String) As String
        Dim strURL As String = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & m_lngTableNumber & "&UserString=" & Sys.objSecurity.UserString & parm & XFormsParameters()
        Return "<script language=""javascript"">window.opener.parent.location.href=""" & strURL & """;setTimeout('self.close()', 4000 );</script>"
    End Function
End Class
