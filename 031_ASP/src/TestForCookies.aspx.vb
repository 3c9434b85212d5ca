''' <summary>
''' Reports whether the browser returned a test cookie by redirecting to a caller-supplied URL with
''' an AcceptsCookies value of true or false. Page_Load falls back to the site root when IsLocalUrl
''' rejects the target, and expires the test cookie when it is present.
''' </summary>
Public Class TestForCookies
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strAccept As String
        Dim strRedirect As String = Request.QueryString("redirect")
        ' An empty, missing or rejected target becomes "~/", which Response.Redirect resolves to
        ' the application root.
        If Not IsLocalUrl(strRedirect) Then
            strRedirect = "~/"
        End If
        If Request.Cookies("TestCookie") Is Nothing Then
            strAccept = "false"
        Else
            strAccept = "true"
            'Expire our temp cookie
            Response.Cookies("TestCookie").Expires = DateTime.Now.AddDays(-1)
        End If
        ' For example, "/page?x=1" becomes "/page?x=1&AcceptsCookies=true", while "/page" becomes
        ' "/page?AcceptsCookies=false".
        If strRedirect.Contains("?") Then
            Response.Redirect(strRedirect & "&AcceptsCookies=" & strAccept, True)
        Else
            Response.Redirect(strRedirect & "?AcceptsCookies=" & strAccept, True)
        End If
    End Sub

    Private Function IsLocalUrl(ByVal url As String) As Boolean
        If String.IsNullOrEmpty(url) Then Return False
        For Each c As Char In url
            If Char.IsControl(c) Then Return False
        Next
        Dim target As Uri = Nothing
        If Uri.TryCreate(url, UriKind.Absolute, target) Then
            Return (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) AndAlso _
                String.Equals(target.Authority, Request.Url.Authority, StringComparison.OrdinalIgnoreCase)
        End If
        ' Protocol-relative and backslash forms such as "//otherhost/path" are refused; any other
        ' relative path is accepted.
        If url.StartsWith("//") OrElse url.StartsWith("/\") OrElse url.StartsWith("\") Then Return False
        Return True
    End Function

End Class
