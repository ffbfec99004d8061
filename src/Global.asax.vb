Namespace ASP
    ''' <summary>
    ''' No members are declared, so application events keep the HttpApplication defaults.
    ''' </summary>
    Public Class GlobalParam
        Inherits HttpApplication
    End Class
End Namespace
