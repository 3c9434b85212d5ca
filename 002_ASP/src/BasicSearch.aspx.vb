' The code-behind of the contact basic-search form: only its generated class (ASP/BasicSearch.aspx.designer.vb) was held,
' so this holds the controls that class fills. No part names what the form's buttons do, so no search is added.
Public Class BasicSearch
    Inherits System.Web.UI.Page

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
End Class
