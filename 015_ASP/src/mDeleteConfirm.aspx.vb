''' <summary>
''' Gives the mobile delete-confirmation page typed access to the current request's profile and
''' application instance, by casting the Context objects to DefaultProfile and ASP.global_asax.
''' </summary>
Public Class Mobile_mDeleteConfirm
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Overloads ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property


    Protected Overloads ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

End Class
