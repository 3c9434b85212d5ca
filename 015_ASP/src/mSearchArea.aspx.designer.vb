Partial Public Class Mobile_mSearchArea

    '''<summary>
    '''btnUseCurrentLocation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUseCurrentLocation As Global.System.Web.UI.HtmlControls.HtmlAnchor

End Class
