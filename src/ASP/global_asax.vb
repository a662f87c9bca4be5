Namespace ASP

    ''' <summary>
    ''' The application class that the pages' ApplicationInstance property names. It adds nothing
    ''' to HttpApplication.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

End Namespace
