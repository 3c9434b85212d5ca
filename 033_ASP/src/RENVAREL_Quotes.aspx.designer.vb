Option Strict On
Option Explicit On


Partial Public Class RENVAREL_Quotes

    '''<summary>
    '''RadCodeBlock1 control.
    '''</summary>
    Protected WithEvents RadCodeBlock1 As Telerik.Web.UI.RadCodeBlock

    '''<summary>
    '''RadPersistenceManager1 control.
    '''</summary>
    Protected WithEvents RadPersistenceManager1 As Telerik.Web.UI.RadPersistenceManager

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    Protected WithEvents RadAjaxManager1 As Telerik.Web.UI.RadAjaxManager

    '''<summary>
    '''RadAjaxLoadingPane1 control.
    '''</summary>
    Protected WithEvents RadAjaxLoadingPane1 As Telerik.Web.UI.RadAjaxLoadingPanel

    '''<summary>
    '''Label2 control.
    '''</summary>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblErrors control.
    '''</summary>
    Protected WithEvents lblErrors As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtQuoteID control.
    '''</summary>
    Protected WithEvents txtQuoteID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dpDateStart control.
    '''</summary>
    Protected WithEvents dpDateStart As Telerik.Web.UI.RadDatePicker

    '''<summary>
    '''dpDateEnd control.
    '''</summary>
    Protected WithEvents dpDateEnd As Telerik.Web.UI.RadDatePicker

    '''<summary>
    '''txtDispName control.
    '''</summary>
    Protected WithEvents txtDispName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''chkDispNameSoundex control.
    '''</summary>
    Protected WithEvents chkDispNameSoundex As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''ddlAssignedTo control.
    '''</summary>
    Protected WithEvents ddlAssignedTo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cmdSearchBasic control.
    '''</summary>
    Protected WithEvents cmdSearchBasic As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdResetBasic control.
    '''</summary>
    Protected WithEvents cmdResetBasic As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''SqlAssignedTo control.
    '''</summary>
    Protected WithEvents SqlAssignedTo As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''pnlBasicSearch control.
    '''</summary>
    Protected WithEvents pnlBasicSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''RadSlidingPane1 control.
    '''</summary>
    Protected WithEvents RadSlidingPane1 As Telerik.Web.UI.RadSlidingPane

    '''<summary>
    '''ddlNamedSearch control.
    '''</summary>
    Protected WithEvents ddlNamedSearch As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cmdSearchNamed control.
    '''</summary>
    Protected WithEvents cmdSearchNamed As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''SqlNamedSearch control.
    '''</summary>
    Protected WithEvents SqlNamedSearch As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''pnlNamedSearch control.
    '''</summary>
    Protected WithEvents pnlNamedSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''RadSlidingPane2 control.
    '''</summary>
    Protected WithEvents RadSlidingPane2 As Telerik.Web.UI.RadSlidingPane

    '''<summary>
    '''RadSlidingZone1 control.
    '''</summary>
    Protected WithEvents RadSlidingZone1 As Telerik.Web.UI.RadSlidingZone

    '''<summary>
    '''RadPane1 control.
    '''</summary>
    Protected WithEvents RadPane1 As Telerik.Web.UI.RadPane

    '''<summary>
    '''RadGrid1 control.
    '''</summary>
    Protected WithEvents RadGrid1 As Telerik.Web.UI.RadGrid

    '''<summary>
    '''RadPane2 control.
    '''</summary>
    Protected WithEvents RadPane2 As Telerik.Web.UI.RadPane

    '''<summary>
    '''RadSplitter1 control.
    '''</summary>
    Protected WithEvents RadSplitter1 As Telerik.Web.UI.RadSplitter

    '''<summary>
    '''Profile property.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile,Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance,Global.ASP.global_asax)
        End Get
    End Property
End Class
