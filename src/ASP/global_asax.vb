Namespace ASP
    ''' <summary>
    ''' Application class for the site; it adds nothing, so HttpApplication's own behavior applies
    ''' unchanged.
    ''' </summary>
    Public Class global_asax
        Inherits Global.System.Web.HttpApplication
    End Class
End Namespace
