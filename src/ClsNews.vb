Namespace ClsBackOffice
    'Dates come as DbUtils.FormatDate text; an end date of "NULL" is stored as no end date.
    Public Class ClsNews
        Public Shared Function GetMaxIDNews(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection) As Integer
            ' IFNULL turns the NULL that MAX gives on an empty table into 0, and the single cell
            ' is converted to Integer on return.
            Return dbutil.List("SELECT IFNULL(MAX(ContentID), 0) FROM NewsContent", cnn).Rows(0)(0)
        End Function

        Public Shared Function GetNewsLink(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal contentID As Integer) As DataTable
            ' Returns one row per shop linked to the item, or an empty table when it has none.
            Return dbutil.List("SELECT ShopID FROM NewsLink WHERE ContentID = @p0", cnn, contentID)
        End Function

        Public Shared Sub DeletedNewsLink(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal contentID As Integer)
            ' Removes every shop link of the item inside the caller's transaction, so the removal
            ' is undone if that transaction rolls back.
            dbutil.sqlExecute("DELETE FROM NewsLink WHERE ContentID = @p0", cnn, tx, contentID)
        End Sub

        Public Shared Sub InsertNewsLink(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal contentID As Integer, ByVal shopID As Integer)
            ' Adds one item-to-shop row per call, so linking several shops needs one call each.
            dbutil.sqlExecute("INSERT INTO NewsLink (ContentID, ShopID) VALUES (@p0, @p1)", cnn, tx, contentID, shopID)
        End Sub

        Public Shared Sub InsertNews(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal contentID As Integer, ByVal title As String, ByVal description As String, ByVal detail As String, ByVal sectionID As Integer, ByVal categoryID As Integer, ByVal startPublished As String, ByVal finishPublished As String, ByVal published As Integer, ByVal staffID As Integer, ByVal deleted As Integer)
            ' ContentID is bound last, as @p10, so InsertNews and UpdateNews take the same
            ' arguments in the same order; the end date goes through DateOrNull.
            dbutil.sqlExecute("INSERT INTO NewsContent (Title, Description, Detail, SectionID, CategoryID, StartPublished, FinishPublished, Published, UpdateStaffID, Deleted, ContentID)" & _
                " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)", cnn, tx, title, description, detail, sectionID, categoryID, startPublished, DateOrNull(finishPublished), published, staffID, deleted, contentID)
        End Sub

        Public Shared Sub UpdateNews(ByVal dbutil As POSControl.CDBUtil, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal contentID As Integer, ByVal title As String, ByVal description As String, ByVal detail As String, ByVal sectionID As Integer, ByVal categoryID As Integer, ByVal startPublished As String, ByVal finishPublished As String, ByVal published As Integer, ByVal staffID As Integer, ByVal deleted As Integer)
            ' Rewrites every column of the row whose ContentID is contentID; an unknown ID changes
            ' no row and raises no error, since the row count is ignored.
            dbutil.sqlExecute("UPDATE NewsContent SET Title = @p0, Description = @p1, Detail = @p2, SectionID = @p3, CategoryID = @p4, StartPublished = @p5, FinishPublished = @p6," & _
                " Published = @p7, UpdateStaffID = @p8, Deleted = @p9 WHERE ContentID = @p10", cnn, tx, title, description, detail, sectionID, categoryID, startPublished, DateOrNull(finishPublished), published, staffID, deleted, contentID)
        End Sub

        Private Shared Function DateOrNull(ByVal text As String) As Object
            ' Only the exact text "NULL" becomes a database NULL; "2099-01-31" is passed on as
            ' text, and an empty string is also passed unchanged.
            If text = "NULL" Then Return DBNull.Value
            Return text
        End Function
    End Class
End Namespace
