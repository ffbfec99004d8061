''' <summary>
''' Drives the add page over HTTP as a browser would and checks what it renders. A visitor without a
''' session is followed through the redirect to the sign-in form. A signed-in visitor gets the form
''' with its section and category options, three shop boxes all checked and today's start date, with
''' or without Action=0. Choosing a section posts the form back, and the category list is checked to
''' hold only that section's entries.
''' </summary>
Public Class NewsAddTests

    <Fact>
    Public Sub VisitorWhoHasNotSignedInIsSentToLogout()
        Dim response As HttpResponseMessage = GetPage(NewVisitor(), "News_Add.aspx")
        ' HttpClient follows the redirect, so the request URI is that of the final page.
        Assert.Equal("/Logout.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        Assert.Contains("name=""StaffID""", Text(response))
    End Sub

    <Fact>
    Public Sub NewsFormListsSectionsCategoriesAndShops()
        Dim client As HttpClient = SignedIn()
        For Each url As String In {"News_Add.aspx", "News_Add.aspx?Action=0"}
            Dim response As HttpResponseMessage = GetPage(client, url)
            Assert.Equal("/News_Add.aspx", response.RequestMessage.RequestUri.AbsolutePath)
            Dim html As String = Text(response)
            Assert.Contains(">News Setting<", html)
            For Each item As String In {"Promotions", "Staff", "New menu", "Discounts", "Training"}
                Assert.Contains(""">" & item & "</option>", html)
            Next
            Dim shops As MatchCollection = Regex.Matches(html, "<input [^>]*type=""checkbox""[^>]*>")
            Assert.Equal(3, shops.Count)
            For Each shop As Match In shops
                Assert.Contains("checked=""checked""", shop.Value)
            Next
            Assert.Equal(TodayText, Fields(html)("txtStartDate"))
        Next
    End Sub

    <Fact>
    Public Sub ChoosingSectionListsOnlyItsCategories()
        Dim client As HttpClient = SignedIn()
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, "News_Add.aspx?Action=0")))
        Dim html As String = ChooseSection(client, "News_Add.aspx?Action=0", form, "2")
        Dim categories As String = Regex.Match(html, "<select name=""ddlCategory"".*?</select>", RegexOptions.Singleline).Value
        Assert.Contains(">Training<", categories)
        Assert.DoesNotContain(">New menu<", categories)
        Assert.DoesNotContain(">Discounts<", categories)
    End Sub
End Class
