Namespace POSMySQL
    Public Class News_SectionData
        Public Property SectionID As Integer
        Public Property SectionTitle As String
    End Class

    Public Class News_CategoryData
        Public Property CategoryID As Integer
        Public Property CategoryTitle As String
    End Class

    Public Class Shop_Data
        Public Property ShopID As Integer
        Public Property ShopName As String
    End Class

    ''' <summary>
    ''' Carries one NewsContent row; FinishPublished holds Date's default value when the row has no
    ''' end date, and Detail is empty unless it was asked for.
    ''' </summary>
    Public Class News_ContentData
        Public Property ContentID As Integer
        Public Property Title As String
        Public Property Description As String
        Public Property Detail As String
        Public Property SectionID As Integer
        Public Property CategoryID As Integer
        Public Property StartPublished As Date
        Public Property FinishPublished As Date
        Public Property Published As Integer
    End Class

    'An argument of -1 means "any".
    Public Class ManageBackOffice
        Public Shared Function News_ListSection(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal sectionID As Integer) As List(Of News_SectionData)
            Dim result As New List(Of News_SectionData)
            ' The same @p0 is tested twice: with -1 the first test is true for every row, so all
            ' sections come back; with 2 only SectionID 2 does.
            For Each r As DataRow In dbutil.List("SELECT * FROM NewsSection WHERE @p0 = -1 OR SectionID = @p0 ORDER BY SectionID", cnn, sectionID).Rows
                ' Each column is converted implicitly to the property's type, so a NULL
                ' SectionTitle would fail that conversion.
                result.Add(New News_SectionData With {.SectionID = r("SectionID"), .SectionTitle = r("SectionTitle")})
            Next
            Return result
        End Function

        Public Shared Function News_ListCategory(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal sectionID As Integer, ByVal categoryID As Integer) As List(Of News_CategoryData)
            Dim result As New List(Of News_CategoryData)
            ' Both filters must hold: (1, -1) gives every category of section 1, and (-1, 3) gives
            ' category 3 whatever its section.
            For Each r As DataRow In dbutil.List("SELECT * FROM NewsCategory WHERE (@p0 = -1 OR SectionID = @p0) AND (@p1 = -1 OR CategoryID = @p1) ORDER BY CategoryID", cnn, sectionID, categoryID).Rows
                result.Add(New News_CategoryData With {.CategoryID = r("CategoryID"), .CategoryTitle = r("CategoryTitle")})
            Next
            Return result
        End Function

        Public Shared Function ListShop(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection) As List(Of Shop_Data)
            Dim result As New List(Of Shop_Data)
            ' Every shop is listed, and the ShopID order of the rows becomes the order of the
            ' returned list.
            For Each r As DataRow In dbutil.List("SELECT * FROM Shop ORDER BY ShopID", cnn).Rows
                result.Add(New Shop_Data With {.ShopID = r("ShopID"), .ShopName = r("ShopName")})
            Next
            Return result
        End Function

        'withDetail = 1 also reads the HTML detail, which a list of items does not show.
        Public Shared Function News_ListContent(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal sectionID As Integer, ByVal categoryID As Integer, ByVal contentID As Integer, ByVal published As Integer, ByVal withDetail As Integer) As List(Of News_ContentData)
            Dim result As New List(Of News_ContentData)
            ' Four independent -1 filters on @p0 to @p3; ordering by ContentID descending puts the
            ' highest ID first.
            Dim sql As String = "SELECT * FROM NewsContent WHERE (@p0 = -1 OR SectionID = @p0) AND (@p1 = -1 OR CategoryID = @p1)" & _
                " AND (@p2 = -1 OR ContentID = @p2) AND (@p3 = -1 OR Published = @p3) ORDER BY ContentID DESC"
            For Each r As DataRow In dbutil.List(sql, cnn, sectionID, categoryID, contentID, published).Rows
                result.Add(New News_ContentData With {.ContentID = r("ContentID"), .Title = r("Title"), .Description = r("Description"),
                    .Detail = If(withDetail = 1, r("Detail"), ""), .SectionID = r("SectionID"), .CategoryID = r("CategoryID"),
                    .StartPublished = r("StartPublished"), .FinishPublished = If(IsDBNull(r("FinishPublished")), Nothing, r("FinishPublished")),
                    .Published = r("Published")})
            Next
            ' The list is empty when no row matches.
            Return result
        End Function
    End Class
End Namespace
