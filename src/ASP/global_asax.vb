Namespace ASP
    ''' <summary>
    ''' The site's application class, that /global.asax stands for in the precompiled site.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
