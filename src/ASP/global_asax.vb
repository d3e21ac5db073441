Namespace ASP
    ' The site's application class, which the designer's ApplicationInstance casts to.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
