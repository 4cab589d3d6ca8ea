Namespace ASP

    ' The site's application class: the page's ApplicationInstance, mapped to /global.asax by bin/global.asax.compiled.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

End Namespace
