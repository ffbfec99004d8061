'Talks to the site that start.sh serves, as a browser would. The tests share its database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Site
    Public Const Root As String = "http://127.0.0.1:8080/"
    Public ReadOnly TodayText As String = Date.Now.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)

    Public Function NewVisitor() As HttpClient
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer}) With {.BaseAddress = New Uri(Root)}
    End Function

    Public Function SignedIn() As HttpClient
        Dim client As HttpClient = NewVisitor()
        Dim form As New Dictionary(Of String, String) From {{"StaffID", "7"}}
        client.PostAsync("Logout.aspx", New FormUrlEncodedContent(form)).Result.EnsureSuccessStatusCode()
        Return client
    End Function

    Public Function GetPage(ByVal client As HttpClient, ByVal url As String) As HttpResponseMessage
        Return client.GetAsync(url).Result
    End Function

    Public Function Text(ByVal response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    'The fields that a browser would post for the first form in html, as the page shows them.
    Public Function Fields(ByVal html As String) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(html, "<input [^>]*>")
            Dim type As String = Attribute(m.Value, "type")
            If type = "hidden" OrElse type = "text" OrElse ((type = "checkbox" OrElse type = "radio") AndAlso m.Value.Contains("checked=")) Then
                form(Attribute(m.Value, "name")) = If(Attribute(m.Value, "value"), "")
            End If
        Next
        For Each m As Match In Regex.Matches(html, "<select name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(m.Groups(2).Value, "selected=""selected"" value=""([^""]*)""")
            If Not selected.Success Then selected = Regex.Match(m.Groups(2).Value, "value=""([^""]*)""")
            form(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(selected.Groups(1).Value)
        Next
        'Mono puts a line break and its indent before the text of a multi-line box.
        For Each m As Match In Regex.Matches(html, "<textarea [^>]*name=""([^""]+)""[^>]*>(?:\r?\n\t*)?(.*?)</textarea>", RegexOptions.Singleline)
            form(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Return form
    End Function

    Public Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(m.Success, Net.WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    'Picks a section as a browser does: ddlSection1 posts back at once and the page comes back with its categories.
    Public Function ChooseSection(ByVal client As HttpClient, ByVal url As String, ByVal form As Dictionary(Of String, String), ByVal sectionID As String) As String
        form("ddlSection1") = sectionID
        form("__EVENTTARGET") = "ddlSection1"
        Return Text(Post(client, url, form))
    End Function

    Public Function Post(ByVal client As HttpClient, ByVal url As String, ByVal form As Dictionary(Of String, String)) As HttpResponseMessage
        Return client.PostAsync(url, New FormUrlEncodedContent(form)).Result
    End Function
End Module
