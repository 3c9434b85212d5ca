Option Strict On
Option Explicit On


Partial Public Class Mobile_mActivity

    '''<summary>
    '''btnStartTime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnStartTime As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''divbtnStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divbtnStart As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnStopTime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnStopTime As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''divbtnStop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divbtnStop As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnSelectSalesRep control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectSalesRep As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnSelectContactLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectContactLink As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnSelectAssociateLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectAssociateLink As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnSelectProjectLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectProjectLink As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnAddProduct control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddProduct As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''btnUpdateProducts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUpdateProducts As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''divProducts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divProducts As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divAttachments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divAttachments As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divSVDocs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divSVDocs As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnSignatureAccept control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSignatureAccept As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''btnSignatureClear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSignatureClear As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''divSignature control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divSignature As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnSaveActivity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSaveActivity As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''divFooter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divFooter As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnAddFollowupActivity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddFollowupActivity As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''liFollowUp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liFollowUp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liAssociateActivities control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liAssociateActivities As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liContactActivities control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liContactActivities As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liVendorActivities control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liVendorActivities As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liProjectActivities control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liProjectActivities As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''activitiesMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents activitiesMenu As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnAddQuote control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddQuote As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnViewAssociateQuotes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewAssociateQuotes As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnViewContactQuotes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewContactQuotes As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnViewProjectQuotes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewProjectQuotes As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''quotesMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents quotesMenu As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
