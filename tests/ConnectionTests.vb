Public Class ConnectionTests

    'Requests one after another can share one pooled connection when each gives its own back.
    <Fact>
    Public Sub PageGivesItsConnectionBack()
        Dim client As HttpClient = SignedIn()
        For i As Integer = 1 To 30
            GetPage(client, "News_Add.aspx?Action=0")
        Next
        Using cnn As New MySqlConnection("Server=localhost;Database=news;Uid=news;Pwd=news")
            cnn.Open()
            Dim sessions As New MySqlCommand("SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE USER = 'news'", cnn)
            Assert.InRange(CInt(sessions.ExecuteScalar()), 1, 2)
        End Using
    End Sub
End Class
