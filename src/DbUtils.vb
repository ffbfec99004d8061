Namespace DbUtilsModule
    Public Class DbUtils
        ''' <summary>
        ''' Invariant culture keeps the digits and separators fixed whatever the server culture: 31
        ''' January 2099 gives "2099-01-31".
        ''' </summary>
        Public Shared Function FormatDate(ByVal value As Date) As String
            Return value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
