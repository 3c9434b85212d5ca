Option Strict Off
Option Explicit On

Partial Public Class Reports
    
    '''<summary>
    '''Form1 control.
    '''</summary>
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    
    '''<summary>
    '''ltlHeader control.
    '''</summary>
    Protected WithEvents ltlHeader As Global.System.Web.UI.WebControls.Literal
    
    '''<summary>
    '''MainMenu control.
    '''</summary>
    Protected WithEvents MainMenu As Global.System.Web.UI.WebControls.Literal
    
    '''<summary>
    '''ToolbarTop control.
    '''</summary>
    Protected WithEvents ToolbarTop As Global.Solberix.Components.Web.pinToolbar.pinToolbar
    
    '''<summary>
    '''tboAdvSearch control.
    '''</summary>
    Protected WithEvents tboAdvSearch As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboFilter control.
    '''</summary>
    Protected WithEvents tboFilter As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnContact control.
    '''</summary>
    Protected WithEvents tboReturnContact As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnActivity control.
    '''</summary>
    Protected WithEvents tboReturnActivity As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnOrder control.
    '''</summary>
    Protected WithEvents tboReturnOrder As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnOrddet control.
    '''</summary>
    Protected WithEvents tboReturnOrddet As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnPayment control.
    '''</summary>
    Protected WithEvents tboReturnPayment As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnProduct control.
    '''</summary>
    Protected WithEvents tboReturnProduct As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnExpense control.
    '''</summary>
    Protected WithEvents tboReturnExpense As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''tboReturnProject control.
    '''</summary>
    Protected WithEvents tboReturnProject As Global.Solberix.Components.Web.pinToolbar.Button
    
    '''<summary>
    '''lblTitle control.
    '''</summary>
    Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblUser control.
    '''</summary>
    Protected WithEvents lblUser As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblErrors control.
    '''</summary>
    Protected WithEvents lblErrors As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblSelection control.
    '''</summary>
    Protected WithEvents lblSelection As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblSelectionCriteria control.
    '''</summary>
    Protected WithEvents lblSelectionCriteria As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPageSize control.
    '''</summary>
    Protected WithEvents lblPageSize As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtbPageSize control.
    '''</summary>
    Protected WithEvents txtbPageSize As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''reqtxtbPageSize control.
    '''</summary>
    Protected WithEvents reqtxtbPageSize As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''rngtxtbPageSize control.
    '''</summary>
    Protected WithEvents rngtxtbPageSize As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''lblSelect control.
    '''</summary>
    Protected WithEvents lblSelect As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblCount control.
    '''</summary>
    Protected WithEvents lblCount As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''dgReportList control.
    '''</summary>
    Protected WithEvents dgReportList As Global.System.Web.UI.WebControls.DataGrid
    
    '''<summary>
    '''dgPager control.
    '''</summary>
    Protected WithEvents dgPager As Global.ElriVia.clsDataGridPager
    
    '''<summary>
    '''lblPage control.
    '''</summary>
    Protected WithEvents lblPage As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''vsFilters control.
    '''</summary>
    Protected WithEvents vsFilters As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''ltlRes control.
    '''</summary>
    Protected WithEvents ltlRes As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    
    '''<summary>
    '''Hidden1 control.
    '''</summary>
    Protected WithEvents Hidden1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    
    '''<summary>
    '''cmdRefresh control.
    '''</summary>
    Protected WithEvents cmdRefresh As Global.System.Web.UI.HtmlControls.HtmlButton
End Class
