Imports System.Web

Namespace ASP
    ''' <summary>
    ''' The application class, as the precompiler emits it for the site's global.asax. The page's
    ''' ApplicationInstance property casts the request's application to it.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class global_asax
        Inherits Global.System.Web.HttpApplication
    End Class
End Namespace
