Partial Public Class Feed_News
    Inherits System.Web.UI.Page

    Protected WithEvents phNews As System.Web.UI.WebControls.PlaceHolder

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing StaffID compares as zero, so visitors who have not signed in are also
        ' redirected, and Redirect ends the request there.
        If Session("StaffID") <= 0 Then
            Response.Redirect("Logout.aspx")
        End If

        Dim dbutil As New POSControl.CDBUtil
        Using dbcnn As MySqlConnection = dbutil.EstablishConnection
            ' All -1 filters with withDetail 0 fetch every item, highest ID first, without its
            ' detail; each becomes an HTML-encoded link to its edit page.
            For Each news As POSMySQL.News_ContentData In POSMySQL.ManageBackOffice.News_ListContent(dbutil, dbcnn, -1, -1, -1, -1, 0)
                Dim link As New System.Web.UI.WebControls.HyperLink
                link.Text = Server.HtmlEncode(news.Title)
                link.NavigateUrl = "News_Add.aspx?Action=1&ContentID=" & news.ContentID
                phNews.Controls.Add(link)
                phNews.Controls.Add(New System.Web.UI.LiteralControl("<br />"))
            Next
        End Using
    End Sub
End Class
