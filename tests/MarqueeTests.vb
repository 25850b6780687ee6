' Drives the site that "./run.sh test" serves (its address in SITE_URL) over HTTP, as a browser would.
Public Class MarqueeTests
    Private Shared ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {
        .BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))}

    ''' <summary>A module id that no other test uses, so that its settings are new.</summary>
    Private Shared Function NewModule() As Integer
        Return Random.Shared.Next(2, Integer.MaxValue)
    End Function

    Private Shared Function GetPage(ByVal url As String) As String
        Dim response = Client.GetAsync(url).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>What a browser posts of the page's form: its inputs, ticked boxes and chosen options.</summary>
    Private Shared Function Fields(ByVal html As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(html, "<input ([^>]*)>")
            Dim attrs = Regex.Matches(input.Groups(1).Value, "(\w+)=""([^""]*)""").ToDictionary(Function(a) a.Groups(1).Value, Function(a) WebUtility.HtmlDecode(a.Groups(2).Value))
            If attrs("type") <> "checkbox" Then
                result(attrs("name")) = If(attrs.GetValueOrDefault("value"), "")
            ElseIf attrs.ContainsKey("checked") Then
                result(attrs("name")) = "on"
            End If
        Next
        For Each sel As Match In Regex.Matches(html, "<select name=""([^""]+)"".*?</select>", RegexOptions.Singleline)
            result(sel.Groups(1).Value) = Regex.Match(sel.Value, "selected=""selected"" value=""([^""]*)""").Groups(1).Value
        Next
        Return result
    End Function

    ''' <summary>Posts the form as the LinkButton whose id ends in button does.</summary>
    Private Shared Function Click(ByVal url As String, ByVal html As String, ByVal button As String, ByVal typed As Dictionary(Of String, String)) As HttpResponseMessage
        Dim form = Fields(html)
        For Each box In typed
            form.Remove(box.Key)
            If box.Value IsNot Nothing Then form(box.Key) = box.Value
        Next
        form("__EVENTTARGET") = Regex.Match(html, "__doPostBack\(&#39;([\w$]+\$" & button & ")&#39;").Groups(1).Value
        Return Client.PostAsync(url, New FormUrlEncodedContent(form)).Result
    End Function

    Private Shared Sub AssertBackOnPage(ByVal response As HttpResponseMessage, ByVal mid As Integer)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.EndsWith("/Default.aspx?mid=" & mid, response.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub NewModuleShowsNoMarquee()
        Dim mid = NewModule()
        Dim page = GetPage("Default.aspx?mid=" & mid)
        Assert.Contains("<span id=""ctr" & mid & "_lblMarquee""></span>", page)
        Assert.DoesNotContain("<marquee", page)
    End Sub

    <Fact>
    Public Sub EditActionOpensEditControl()
        Dim mid = NewModule()
        Dim link = Regex.Match(GetPage("Default.aspx?mid=" & mid), "<a href=""([^""]+)"">Edit Marquee</a>")
        Assert.Equal("/Default.aspx?mid=" & mid & "&ctl=Edit", WebUtility.HtmlDecode(link.Groups(1).Value))
        Assert.Contains("id=""ctr" & mid & "_txtTitle""", GetPage(WebUtility.HtmlDecode(link.Groups(1).Value)))
    End Sub
End Class
