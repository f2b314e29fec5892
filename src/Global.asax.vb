Namespace ASP

    ' The application class of the site.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

End Namespace
