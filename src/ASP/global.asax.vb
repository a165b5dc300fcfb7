Namespace ASP
''' <summary>
''' Application class of the site, named by bin/App_global.asax.compiled, so that
''' Context.ApplicationInstance is of this type.
''' </summary>
Public Class global_asax
    Inherits System.Web.HttpApplication
End Class
End Namespace
