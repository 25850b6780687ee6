' Drives the site that "./run.sh test" serves (its address in SITE_URL) over HTTP, as a browser would.
Public Class MarqueeTests
    ''' <summary>
    ''' Redirects are not followed, so AssertBackOnPage can check the 302 and its Location header
    ''' itself. BaseAddress lets the helpers pass relative URLs such as Default.aspx?mid=7.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {
        .BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))}

    ''' <summary>A module id that no other test uses, so that its settings are new.</summary>
    Private Shared Function NewModule() As Integer
        ' Draws an id from 2 through Integer.MaxValue - 1, so a clash with another test's module
        ' is unlikely. The portal keeps settings per module id for as long as the site runs.
        Return Random.Shared.Next(2, Integer.MaxValue)
    End Function

    Private Shared Function PageUrl(ByVal mid As Integer) As String
        Return "Default.aspx?mid=" & mid
    End Function

    Private Shared Function EditUrl(ByVal mid As Integer) As String
        ' For mid 7 this gives Default.aspx?mid=7&ctl=Edit, the same query the portal's EditUrl
        ' builds. The portal page loads the control that the manifest registers under the key
        ' Edit.
        Return PageUrl(mid) & "&ctl=Edit"
    End Function

    Private Shared Function GetPage(ByVal url As String) As String
        ' Blocks on .Result, so each request finishes before the test goes on. Any status other
        ' than 200 fails the test before the body is read.
        Dim response = Client.GetAsync(url).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>What a browser posts of the page's form: its inputs, ticked boxes and chosen options.</summary>
    Private Shared Function Fields(ByVal html As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        ' The pattern steps over quoted attribute values, so a > inside quotes does not end the
        ' tag. Each name="value" pair is then HTML-decoded. An input without a type or name
        ' attribute would throw on the dictionary lookup.
        For Each input As Match In Regex.Matches(html, "<input ((?:[^>""]|""[^""]*"")*)>")
            Dim attrs = Regex.Matches(input.Groups(1).Value, "(\w+)=""([^""]*)""").ToDictionary(Function(a) a.Groups(1).Value, Function(a) WebUtility.HtmlDecode(a.Groups(2).Value))
            ' A non-checkbox input, including hidden ones such as __VIEWSTATE, posts its value, or
            ' "" when it has none. A checkbox posts "on" only when ticked and is left out
            ' otherwise, as in a browser.
            If attrs("type") <> "checkbox" Then
                result(attrs("name")) = If(attrs.GetValueOrDefault("value"), "")
            ElseIf attrs.ContainsKey("checked") Then
                result(attrs("name")) = "on"
            End If
        Next
        For Each sel As Match In Regex.Matches(html, "<select name=""([^""]+)"".*?</select>", RegexOptions.Singleline)
            ' Takes the value of the option marked selected. If no option is marked,
            ' Groups(1).Value is "", so the select posts an empty value.
            result(sel.Groups(1).Value) = Regex.Match(sel.Value, "selected=""selected"" value=""([^""]*)""").Groups(1).Value
        Next
        Return result
    End Function

    ''' <summary>Posts the form as the LinkButton whose id ends in button does.</summary>
    Private Shared Function Click(ByVal url As String, ByVal html As String, ByVal button As String, ByVal typed As Dictionary(Of String, String)) As HttpResponseMessage
        Dim form = Fields(html)
        For Each box In typed
            ' A Nothing value drops the field altogether, which is how a test unticks a checkbox.
            ' Any other value replaces or adds the field.
            form.Remove(box.Key)
            If box.Value IsNot Nothing Then form(box.Key) = box.Value
        Next
        ' Finds the full control name ending in $button inside the page's __doPostBack call, e.g.
        ' ctr7$cmdUpdate. Posting it as __EVENTTARGET makes the server raise that LinkButton's
        ' Click.
        form("__EVENTTARGET") = Regex.Match(html, "__doPostBack\(&#39;([\w$]+\$" & button & ")&#39;").Groups(1).Value
        Return Client.PostAsync(url, New FormUrlEncodedContent(form)).Result
    End Function

    Private Shared Sub AssertBackOnPage(ByVal response As HttpResponseMessage, ByVal mid As Integer)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.EndsWith("/" & PageUrl(mid), response.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub NewModuleShowsNoMarquee()
        Dim mid = NewModule()
        Dim page = GetPage(PageUrl(mid))
        ' The portal page sets the container id to ctr plus mid, so the label renders as
        ' ctr7_lblMarquee. With no saved settings, the label is empty.
        Assert.Contains("<span id=""ctr" & mid & "_lblMarquee""></span>", page)
        Assert.DoesNotContain("<marquee", page)
    End Sub

    <Fact>
    Public Sub EditActionOpensEditControl()
        Dim mid = NewModule()
        Dim link = Regex.Match(GetPage(PageUrl(mid)), "<a href=""([^""]+)"">Edit Marquee</a>")
        ' The href is HTML-encoded (& appears as &amp;), so it is decoded before comparing it and
        ' before following it.
        Assert.Equal("/" & EditUrl(mid), WebUtility.HtmlDecode(link.Groups(1).Value))
        Assert.Contains("id=""ctr" & mid & "_txtTitle""", GetPage(WebUtility.HtmlDecode(link.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub EditScreenOpensWithDefaults()
        Dim mid = NewModule()
        Dim html = GetPage(EditUrl(mid))
        Dim form = Fields(html)
        ' Posted field names join the container and control ids with $, while rendered element ids
        ' join them with _.
        Dim ctr = "ctr" & mid & "$"
        Assert.Equal("left", form(ctr & "cboDirect"))
        Assert.Equal("scroll", form(ctr & "cboBehavior"))
        Assert.Equal("80", form(ctr & "txtSpeed"))
        Assert.Equal("Arial", form(ctr & "txtFont"))
        Assert.Equal("", form(ctr & "txtTitle"))
        Assert.Contains("Fenlatec Marquee Light Module", html)
    End Sub

    <Fact>
    Public Sub UpdateSavesSettingsAndShowsMarquee()
        Dim mid = NewModule()
        Dim url = EditUrl(mid)
        Dim ctr = "ctr" & mid & "$"
        Dim typed As New Dictionary(Of String, String) From {
            {ctr & "txtTitle", "Fish & Chips <b>"}, {ctr & "cboDirect", "up"}, {ctr & "cboBehavior", "alternate"},
            {ctr & "txtSpeed", "5"}, {ctr & "txtHeight", "40"}, {ctr & "txtWidth", "50%"}, {ctr & "txtFont", "Verdana"},
            {ctr & "txtFontSize", "12px"}, {ctr & "txtFontColor", "red"}, {ctr & "txtbgColor1", "yellow"},
            {ctr & "ChkItalic", "on"}, {ctr & "ChkBold", Nothing}}
        ' The title comes out HTML-encoded. Ticking ChkItalic gives font-style:Italic, and setting
        ' ChkBold to Nothing leaves font-weight empty.
        Dim marquee = "<marquee = """" Direction=""up"" Behavior=""alternate"" scrolldelay=""5"" height=""40"" width=""50%"" Style="" font-family:Verdana; font-size:12px; Color:red; font-style:Italic; font-weight:"" bgColor=""yellow"" scrolldelay=""5"">Fish &amp; Chips &lt;b&gt;</marquee>"
        AssertBackOnPage(Click(url, GetPage(url), "cmdUpdate", typed), mid)
        Assert.Contains(marquee, GetPage(PageUrl(mid)))

        ' The reopened form shows what was typed; Update without a change keeps the same marquee.
        Dim html = GetPage(url)
        Dim form = Fields(html)
        For Each box In typed
            ' ChkBold expects Nothing here because Fields leaves an unticked box out.
            Assert.Equal(box.Value, form.GetValueOrDefault(box.Key))
        Next
        AssertBackOnPage(Click(url, html, "cmdUpdate", New Dictionary(Of String, String)), mid)
        Assert.Contains(marquee, GetPage(PageUrl(mid)))
    End Sub

    <Fact>
    Public Sub InvalidHeightOrWidthSavesNothing()
        Dim mid = NewModule()
        Dim url = EditUrl(mid)
        Dim ctr = "ctr" & mid & "$"
        ' Each case is a height, a width and the expected message. A failed validation re-renders
        ' the page with 200 instead of redirecting, and the typed title survives the postback.
        For Each bad In {({"abc", "", "Height must be a whole number."}), ({"0", "", "Height must be greater than 0."}), ({"", "12px", "Width must be a whole number, or a whole number followed by %."})}
            Dim response = Click(url, GetPage(url), "cmdUpdate", New Dictionary(Of String, String) From {
                {ctr & "txtTitle", "Kept"}, {ctr & "txtHeight", bad(0)}, {ctr & "txtWidth", bad(1)}})
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Dim html = response.Content.ReadAsStringAsync().Result
            Assert.Contains(bad(2), html)
            Assert.Equal("Kept", Fields(html)(ctr & "txtTitle"))
        Next
        Assert.DoesNotContain("<marquee", GetPage(PageUrl(mid)))
    End Sub

    <Fact>
    Public Sub CancelSavesNothing()
        Dim mid = NewModule()
        Dim url = EditUrl(mid)
        ' Cancel redirects even when the height is invalid, so validation does not block it, and
        ' the typed title is discarded.
        AssertBackOnPage(Click(url, GetPage(url), "cmdCancel", New Dictionary(Of String, String) From {
            {"ctr" & mid & "$txtTitle", "Not saved"}, {"ctr" & mid & "$txtHeight", "abc"}}), mid)
        Assert.DoesNotContain("<marquee", GetPage(PageUrl(mid)))
    End Sub
End Class
