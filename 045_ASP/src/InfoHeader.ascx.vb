' Exposes the request's profile and application instance to the header user control as strongly
' typed properties, each casting the matching member of the current HttpContext.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class Info_InfoHeader
    Inherits UserControl

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

End Class
