Namespace ASP
    ' The site's application class, created by the runtime through the /global.asax mapping.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
