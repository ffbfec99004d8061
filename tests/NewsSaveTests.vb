''' <summary>
''' Saves, edits and updates news items through the pages and reads the outcome back from News.aspx
''' and the edit form. SaveNews fills and posts the add form, EditUrl finds an item's edit link by
''' its title, and CheckedShops reads which shop boxes a form shows as checked. Each title carries a
''' new GUID, so items left in the shared database by earlier runs never match. The tests cover
''' saving, the values shown on edit, updating fields and shop links, and the refusals for no shop
''' and for an over-long title.
''' </summary>
Public Class NewsSaveTests
    Private Const Detail As String = "<p>Hello <b>shop</b></p>"

    'Fills the add form as a user would, checking only the shops at the given positions, and presses Save.
    Private Shared Function SaveNews(ByVal client As HttpClient, ByVal title As String, ByVal endDate As String, ByVal ParamArray shops() As Integer) As HttpResponseMessage
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, "News_Add.aspx?Action=0")))
        ' Picking section 1 posts back first, and the form is re-read from that page so category 2
        ' is posted with the matching list and view state.
        form = Fields(ChooseSection(client, "News_Add.aspx?Action=0", form, "1"))
        form("txtNewsName") = title
        form("txtNewsTitle") = "About " & title
        form("FCKeditor1") = Detail
        form("ddlCategory") = "2"
        form("txtEndDate") = endDate
        form("rdoActivate") = "0"
        ' Browsers post only checked boxes, so removing a key unchecks it: shops (0, 2) keep
        ' ckShop$0 and ckShop$2 and drop ckShop$1, and no positions unchecks all three.
        For i As Integer = 0 To 2
            If Array.IndexOf(shops, i) < 0 Then form.Remove("ckShop$" & i)
        Next
        form("btSaveNews") = "Save"
        Return Post(client, "News_Add.aspx?Action=0", form)
    End Function

    Private Shared Function EditUrl(ByVal client As HttpClient, ByVal title As String) As String
        ' The page writes the ampersand in the link as &amp;, so the pattern matches that form and
        ' the value is decoded before it is requested.
        Dim link As Match = Regex.Match(Text(GetPage(client, "News.aspx")), "href=""(News_Add\.aspx\?Action=1&amp;ContentID=\d+)"">" & Regex.Escape(title) & "<")
        Assert.True(link.Success, title & " is not listed on News.aspx")
        Return Net.WebUtility.HtmlDecode(link.Groups(1).Value)
    End Function

    Private Shared Function CheckedShops(ByVal form As Dictionary(Of String, String)) As String
        ' Joins the values of the checked boxes in page order; a form with none checked gives an
        ' empty string.
        Return String.Join(",", From f In form Where f.Key.StartsWith("ckShop$") Select f.Value)
    End Function

    <Fact>
    Public Sub SavingStoresItemWithCheckedShopsAndNoEndDate()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Saved " & Guid.NewGuid().ToString("N")
        Dim response As HttpResponseMessage = SaveNews(client, title, "", 0, 2)
        Assert.Equal("/News.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        Assert.Contains(">" & title & "<", Text(response))
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, EditUrl(client, title))))
        ' Positions 0 and 2 were checked, and the boxes there carry the values 1 and 3.
        Assert.Equal("1,3", CheckedShops(form))
        ' An empty end date is saved as no end date and shown again as an empty box.
        Assert.Equal("", form("txtEndDate"))
    End Sub

    <Fact>
    Public Sub EditPageShowsSavedValues()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Shown " & Guid.NewGuid().ToString("N")
        ' The end date is typed as dd/MM/yyyy, the same pattern as TodayText.
        SaveNews(client, title, "31/01/2099", 1)
        Dim html As String = Text(GetPage(client, EditUrl(client, title)))
        Assert.Contains(">แก้ไขข้อมูลข่าวสาร<", html)
        Assert.Contains("name=""btnUpdate""", html)
        Assert.DoesNotContain("name=""btSaveNews""", html)
        Dim form As Dictionary(Of String, String) = Fields(html)
        Assert.Equal(title, form("txtNewsName"))
        Assert.Equal("About " & title, form("txtNewsTitle"))
        Assert.Equal(Detail, form("FCKeditor1"))
        Assert.Equal("1", form("ddlSection1"))
        Assert.Equal("2", form("ddlCategory"))
        Assert.Equal(TodayText, form("txtStartDate"))
        Assert.Equal("31/01/2099", form("txtEndDate"))
        Assert.Equal("0", form("rdoActivate"))
        Assert.Equal("2", CheckedShops(form))
    End Sub

    <Fact>
    Public Sub UpdatingChangesFieldsAndReplacesShopLinks()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Before " & Guid.NewGuid().ToString("N")
        SaveNews(client, title, "31/01/2099", 0, 1)
        Dim url As String = EditUrl(client, title)
        ' Switching to section 2 posts back first, so the category list and view state match
        ' section 2 before category 3 is set.
        Dim form As Dictionary(Of String, String) = Fields(ChooseSection(client, url, Fields(Text(GetPage(client, url))), "2"))
        title = title.Replace("Before", "After")
        form("txtNewsName") = title
        form("FCKeditor1") = "<h1>Changed</h1>"
        form("ddlCategory") = "3"
        form("txtStartDate") = "05/02/2098"
        form("rdoActivate") = "1"
        form.Remove("ckShop$0")
        form.Remove("ckShop$1")
        ' Adding the third box's key with value 3 checks it, leaving that shop as the only link.
        form("ckShop$2") = "3"
        form("btnUpdate") = "Update"
        Dim response As HttpResponseMessage = Post(client, url, form)
        Assert.Equal("/News.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        ' The edit link found under the new title is the same URL, so the update kept the
        ' ContentID.
        Assert.Equal(url, EditUrl(client, title))
        form = Fields(Text(GetPage(client, url)))
        Assert.Equal("<h1>Changed</h1>", form("FCKeditor1"))
        Assert.Equal("2", form("ddlSection1"))
        Assert.Equal("3", form("ddlCategory"))
        Assert.Equal("05/02/2098", form("txtStartDate"))
        Assert.Equal("1", form("rdoActivate"))
        Assert.Equal("3", CheckedShops(form))
    End Sub

    <Fact>
    Public Sub UpdatingWithNoShopShowsMessageAndChangesNothing()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Kept " & Guid.NewGuid().ToString("N")
        SaveNews(client, title, "", 1)
        Dim url As String = EditUrl(client, title)
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, url)))
        form("txtNewsName") = "Lost " & title
        ' Removing the only checked shop leaves none, and the page then changes neither the title
        ' nor the links.
        form.Remove("ckShop$1")
        form("btnUpdate") = "Update"
        Dim html As String = Text(Post(client, url, form))
        Assert.Contains(">กรุณาเลือก สาขาที่ต้องการส่งข่าวสาร<", html)
        form = Fields(Text(GetPage(client, url)))
        Assert.Equal(title, form("txtNewsName"))
        Assert.Equal("2", CheckedShops(form))
    End Sub

    'A title longer than its column makes the database refuse the save and the update.
    <Fact>
    Public Sub RefusedSaveOrUpdateStaysOnFormWithMessage()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Refused " & Guid.NewGuid().ToString("N")
        ' 300 extra characters push the title past its column, so the insert fails and the add
        ' page stays shown with the database's message.
        Dim response As HttpResponseMessage = SaveNews(client, title & New String("x"c, 300), "", 0)
        Assert.Equal("/News_Add.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        Assert.Contains("Data too long for column", Text(response))
        SaveNews(client, title, "", 0)
        Dim url As String = EditUrl(client, title)
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, url)))
        form("txtNewsName") = title & New String("x"c, 300)
        form("btnUpdate") = "Update"
        response = Post(client, url, form)
        ' A refused update returns to the same edit URL, and the unchanged title is still listed
        ' under it.
        Assert.Equal(url, response.RequestMessage.RequestUri.PathAndQuery.TrimStart("/"c))
        Assert.Contains("Data too long for column", Text(response))
        Assert.Equal(url, EditUrl(client, title))
    End Sub

    <Fact>
    Public Sub SavingWithNoShopSavesNothing()
        Dim client As HttpClient = SignedIn()
        Dim title As String = "Unsaved " & Guid.NewGuid().ToString("N")
        ' With no shop checked the save ends on the add page and the title never reaches the list.
        Assert.Equal("/News_Add.aspx", SaveNews(client, title, "").RequestMessage.RequestUri.AbsolutePath)
        Assert.DoesNotContain(title, Text(GetPage(client, "News.aspx")))
    End Sub

    <Fact>
    Public Sub CancelGoesToNews()
        Dim client As HttpClient = SignedIn()
        Dim form As Dictionary(Of String, String) = Fields(Text(GetPage(client, "News_Add.aspx?Action=0")))
        ' Pressing Cancel on an untouched form goes straight to News.aspx.
        form("btCancel") = "Cancel"
        Assert.Equal("/News.aspx", Post(client, "News_Add.aspx?Action=0", form).RequestMessage.RequestUri.AbsolutePath)
    End Sub
End Class
