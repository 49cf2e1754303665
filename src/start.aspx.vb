''' <summary>
''' Base page for start that requires session state and gives typed access to the request's profile
''' and application instance; the start_aspx class builds its controls on top of it.
''' </summary>
Public Class start
    Inherits System.Web.UI.Page
    Implements Global.System.Web.SessionState.IRequiresSessionState

    Protected ReadOnly Property Profile As Global.System.Web.Profile.DefaultProfile
        Get
            ' CType throws InvalidCastException if the context's profile isn't a DefaultProfile.
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Private Sub start_Init(sender As Object, e As EventArgs) Handles Me.Init

    End Sub
End Class
