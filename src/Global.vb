Namespace ASP
    ''' <summary>
    ''' The application class that the page's ApplicationInstance property is typed as. The site has
    ''' no Global.asax, so the runtime does not generate a class of this name beside it.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
