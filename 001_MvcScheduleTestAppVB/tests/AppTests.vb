Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Requests the running Visual Basic app (port VB_PORT, 8081 by default) as a browser would.
''' </summary>
Public Class AppTests
    ''' <summary>
    ''' One client is shared by every test, and its base address makes the relative paths below
    ''' resolve against the local app.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient With {
        .BaseAddress = New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VB_PORT"), "8081"))}

    Private Shared Function GetPage(path As String) As String
        ' Blocks on the async call, so each request finishes before the test's next step reads the
        ' page.
        Return Client.GetStringAsync(path).Result
    End Function

    ''' <summary>
    ''' Posts the page's own form back as a browser would, with the named fields set to new values.
    ''' </summary>
    Private Shared Function PostForm(path As String, ParamArray changes As String()) As String
        ' Holds the values to post, keyed by field name. The first input found for a name is kept.
        Dim fields As New Dictionary(Of String, String)
        ' The pattern matches only inputs whose attributes come in the order name, type, value,
        ' with any checked attribute first. Inputs rendered another way are not posted.
        For Each input As Match In Regex.Matches(GetPage(path),
                "<input (?<checked>checked=""checked"" )?[^>]*name=""(?<name>[^""]+)"" type=""(?<type>\w+)"" value=""(?<value>[^""]*)""")
            Dim name = input.Groups("name").Value
            ' A checkbox counts only when it is checked. The first match for a name wins, so a
            ' checked box beats any later input of the same name, and an unchecked one leaves its
            ' name to a later input.
            If (input.Groups("type").Value <> "checkbox" OrElse input.Groups("checked").Success) AndAlso Not fields.ContainsKey(name) Then
                fields(name) = WebUtility.HtmlDecode(input.Groups("value").Value)
            End If
        Next
        ' Changes come as name/value pairs, so ("Layout", "HorizontalSchedule") sets
        ' "Options.Layout". An odd count makes changes(i + 1) run past the end and throw.
        For i = 0 To changes.Length - 1 Step 2
            fields("Options." & changes(i)) = changes(i + 1)
        Next
        Dim response = Client.PostAsync(path, New FormUrlEncodedContent(fields)).Result
        ' Throws on a non-success status, so a server error fails the test here rather than in a
        ' later Contains check.
        response.EnsureSuccessStatusCode()
        Return response.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub HomePageShowsTheWelcomeWithItsStylesheet()
        Dim page = GetPage("/")
        ' "&#39;" is the HTML-encoded apostrophe that the view produces.
        Assert.Contains("<h1>Welcome to the MvcSchedule demo&#39;s</h1>", page)
        Assert.Contains("<link href=""/Content/demo1.css""", page)
        Assert.Contains(".item", GetPage("/Content/demo1.css"))
    End Sub

    <Fact>
    Public Sub AboutPageRendersInsideTheLayout()
        Dim page = GetPage("/Home/About")
        Assert.Contains("<h2>About</h2>", page)
        Assert.Contains("<a href=""/Home/Demo4"">Demo 4</a>", page)
    End Sub

    <Fact>
    Public Sub Demo1DrawsTheCalendarAndRedrawsItWithThePostedLayout()
        Dim page = GetPage("/Home/Demo1")
        Assert.Contains("<td class=""rangeheader"">09:00</td><td class=""item"" rowspan=""2"">Team meeting</td>", page)
        ' Project review overlaps Dentist on Thursday, which gets a second column.
        Assert.Contains("<td class=""rangeheader"">10:00</td><td class=""bground""></td><td class=""bground""></td><td class=""item"" rowspan=""3"">Project review</td>", page)
        ' Reposts the form with only the layout changed, so the same items must now be drawn
        ' across instead of down.
        page = PostForm("/Home/Demo1", "Layout", "HorizontalSchedule")
        Assert.Contains("<td class=""title"">Tuesday 03/12/2013</td><td class=""bground""></td><td class=""bground""></td><td class=""item"" colspan=""2"">Team meeting</td>", page)
    End Sub

    <Fact>
    Public Sub Demo2DrawsTheScheduleAndRedrawsItOnTheFullTimeScale()
        Dim page = GetPage("/Home/Demo2")
        Assert.Contains("<td class=""heading"" rowspan=""2"">Alice</td><td class=""normal"" colspan=""2"">Planning</td>", page)
        Assert.Contains("<td class=""heading"">15:00 - 18:00</td>", page)
        ' The default scale's last heading covers 15:00 - 18:00. The full scale ends on its own
        ' 17:00 - 18:00 heading.
        page = PostForm("/Home/Demo2", "FullTimeScale", "true")
        Assert.Contains("<td class=""heading"">17:00 - 18:00</td></tr>", page)
        Assert.Contains("colspan=""4"">Release</td>", page)
    End Sub

    <Fact>
    Public Sub Demo3DrawsADateHeaderPerDateUnlessPostedOtherwise()
        Dim page = GetPage("/Home/Demo3")
        Assert.Contains("<td class=""heading"" colspan=""6"">03/12/2013</td>", page)
        Assert.Contains("<td class=""heading"">Radio One</td><td class=""normal"" colspan=""2"">Morning Show</td>", page)
        page = PostForm("/Home/Demo3", "SeparateDateHeader", "false")
        ' With no separate date header, the date no longer appears anywhere on the page.
        Assert.DoesNotContain("03/12/2013", page)
        Assert.Contains(">Repeat</td>", page)
    End Sub

    <Fact>
    Public Sub Demo4DrawsEachItemWithThePartialViewAndRedrawsItWithThePostedInterval()
        Dim page = GetPage("/Home/Demo4")
        Assert.Contains("<td class=""rangeheader"">08:00</td><td class=""bground""></td><td class=""bground""></td><td class=""bground""></td><td class=""item"" rowspan=""3""><b>Sprint planning</b><br />", page)
        Assert.Contains("08:00 - 09:30", page)
        ' The 08:00 - 09:30 item spans 3 rows by default. At 60 minutes it needs only 2 rows, and
        ' the 08:30 row header is gone.
        page = PostForm("/Home/Demo4", "TimeScaleInterval", "60")
        Assert.Contains("<td class=""item"" rowspan=""2""><b>Sprint planning</b>", page)
        Assert.DoesNotContain(">08:30</td>", page)
    End Sub

    <Theory>
    <InlineData("/Home/Demo1", "Call back later", "Team meeting")>
    <InlineData("/Home/Demo2", "On call", "Release")>
    <InlineData("/Home/Demo3", "Repeat", "Classics")>
    Public Sub ARowWithoutATimeOrADateIsLeftOutAndThePageStaysWhole(path As String, leftOut As String, drawn As String)
        Dim page = GetPage(path)
        Assert.DoesNotContain(leftOut, page)
        Assert.Contains(">" & drawn & "</td>", page)
        ' A page that ends in </html> was rendered to the end and not cut off partway.
        Assert.EndsWith("</html>", page.TrimEnd())
    End Sub

    <Fact>
    Public Sub AnOptionPostedEmptyShowsTheBindersMessageAndTheScheduleIsStillDrawn()
        ' Posts the interval empty, which the model binder rejects as required.
        Dim page = PostForm("/Home/Demo1", "TimeScaleInterval", "")
        Assert.Contains("The TimeScaleInterval field is required.", page)
        ' The item still renders, but without a rowspan.
        Assert.Contains("<td class=""item"">Team meeting</td>", page)
    End Sub

    <Fact>
    Public Sub ACalendarRowOutsideTheWeeksShownIsLeftOut()
        Assert.DoesNotContain("Quarter planning", GetPage("/Home/Demo1"))
        ' Posting four repetitions widens the range of weeks enough for this row to appear.
        Assert.Contains(">Quarter planning</td>", PostForm("/Home/Demo1", "NumberOfRepetitions", "4"))
    End Sub

    <Fact>
    Public Sub TheEndOfTheTimeScaleIsAMarkOnlyWithIncludeEndValue()
        Assert.DoesNotContain(">12:00</td>", GetPage("/Home/Demo1"))
        ' With the end value included and value marks off, the last row is labelled as a range
        ' ending at 12:30.
        Dim page = PostForm("/Home/Demo1", "IncludeEndValue", "true", "ShowValueMarks", "false")
        Assert.Contains("<td class=""rangeheader"">12:00 - 12:30</td>", page)
    End Sub

    <Fact>
    Public Sub AnIntervalOfZeroDoesNotHangTheServer()
        ' The request must still return. The last heading row holds only 08:00.
        Dim page = PostForm("/Home/Demo2", "FullTimeScale", "true", "TimeScaleInterval", "0")
        Assert.Contains("<td class=""heading"">08:00</td></tr>", page)
    End Sub
End Class
