' The class that the web site compiler makes of Global.asax, which the pages name
' (their ApplicationInstance property); the site's Global.asax inherits it.
Namespace ASP
    <Global.System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class global_asax
        Inherits Global.[Global]
    End Class
End Namespace
