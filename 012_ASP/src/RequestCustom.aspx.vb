Partial Public Class RequestCustom
    Inherits System.Web.UI.Page

End Class
