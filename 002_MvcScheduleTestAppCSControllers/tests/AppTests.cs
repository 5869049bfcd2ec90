/*
 * Black-box tests that request pages from the already running app over HTTP and assert on
 * fragments of the returned HTML. All tests share one static client whose port comes from CS_PORT.
 * Each demo test checks the page drawn with the controller's own options, then posts Options.*
 * form fields and checks the redrawn table.
 */
using System;
using System.Net.Http;
using System.Text;
using Xunit;

/// <summary>
/// Requests the running C# app (port CS_PORT, 8082 by default) as a browser would. Its controller
/// sets its own options: the layout names VerticalCalendar and HorizontalSchedule, and StartDate 2013-03-11.
/// </summary>
public class AppTests
{
    private static readonly HttpClient Client = new HttpClient
    {
        BaseAddress = new Uri("http://127.0.0.1:" + (Environment.GetEnvironmentVariable("CS_PORT") ?? "8082"))
    };

    /// <summary>
    /// GetStringAsync throws on a non-success status, so a missing page fails the test.
    /// </summary>
    private static string GetPage(string path) => Client.GetStringAsync(path).Result;

    /// <summary>Posts the demo's form with these fields; the others keep a new option instance's values.</summary>
    private static string Post(string path, string form)
    {
        var content = new StringContent(form, Encoding.UTF8, "application/x-www-form-urlencoded");
        var response = Client.PostAsync(path, content).Result;
        response.EnsureSuccessStatusCode();
        return response.Content.ReadAsStringAsync().Result;
    }

    [Fact]
    public void HomePageShowsTheWelcomeWithItsStylesheet()
    {
        var page = GetPage("/");
        // The apostrophe arrives HTML-encoded as &#39;, so the match is on the encoded markup.
        Assert.Contains("<h1>Welcome to the MvcSchedule demo&#39;s</h1>", page);
        Assert.Contains(".item", GetPage("/Content/demo1.css"));
    }

    [Fact]
    public void AboutPageRendersInsideTheLayout()
    {
        var page = GetPage("/Home/About");
        Assert.Contains("<h2>About</h2>", page);
        Assert.Contains("<a href=\"/Home/Demo1\">Demo 1</a>", page);
    }

    [Fact]
    public void Demo1DrawsTheCalendarFromMondayAndRedrawsItWithThePostedLayout()
    {
        var page = GetPage("/Home/Demo1");
        // The first day is StartDate itself, 2013-03-11, a Monday; the invariant short date prints
        // it as 03/11/2013.
        Assert.Contains("<tr><td></td><td class=\"title\">Monday 03/11/2013</td>", page);
        Assert.Contains("<td class=\"rangeheader\">09:00</td><td class=\"bground\"></td><td class=\"item\" rowspan=\"2\">Team meeting</td>", page);
        // Options that are not posted keep a new instance's values and so have no css classes,
        // which is why the expected cells below have no class attribute.
        page = Post("/Home/Demo1", "Options.Layout=HorizontalSchedule&Options.StartDate=2013-03-11&Options.EndOfTimeScale=12:00");
        Assert.Contains("<td>Tuesday 03/12/2013</td><td></td><td>Team meeting</td>", page);
    }

    [Fact]
    public void Demo2DrawsTheScheduleAndRedrawsItVertically()
    {
        var page = GetPage("/Home/Demo2");
        Assert.Contains("<td class=\"heading\" rowspan=\"2\">Alice</td><td class=\"normal\" colspan=\"2\">Planning</td>", page);
        // ShowValueMarks is not posted and stays false, so time headers show spans such as 08:00 -
        // 09:00.
        Assert.Contains("<td>08:00 - 09:00</td><td rowspan=\"2\">Planning</td>", Post("/Home/Demo2", "Options.Layout=VerticalCalendar"));
    }

    [Fact]
    public void Demo3DrawsADateHeaderPerDateAndRedrawsItOnThePostedScale()
    {
        var page = GetPage("/Home/Demo3");
        // The title row spans one column plus one per mark, so 6 means five marks.
        Assert.Contains("<td class=\"heading\" colspan=\"6\">03/12/2013</td>", page);
        Assert.Contains("<td class=\"heading\">Radio Two</td><td class=\"empty\"></td><td class=\"normal\" colspan=\"2\">Classics</td>", page);
        page = Post("/Home/Demo3", "Options.SeparateDateHeader=true&Options.FullTimeScale=true");
        // The full default scale runs from 08:00 to 18:00 in 60-minute steps without the end
        // value: 10 marks, so colspan is 11.
        Assert.Contains("<td colspan=\"11\">03/12/2013</td>", page);
    }

    [Fact]
    public void Demo4DrawsEachItemWithThePartialViewAndRedrawsItForThePostedWeeks()
    {
        var page = GetPage("/Home/Demo4");
        Assert.Contains("<td class=\"rangeheader\">09:00</td><td class=\"bground\"></td><td class=\"bground\"></td><td class=\"item\" rowspan=\"3\"><b>Code review</b><br />", page);
        // A single week is drawn by default, so Board meeting must be absent until the posted
        // options change the range.
        Assert.DoesNotContain("Board meeting", page);
        page = Post("/Home/Demo4", "Options.NumberOfRepetitions=4&Options.StartDate=2013-03-11&Options.TimeExpressionsContainDate=true");
        Assert.Contains("<b>Board meeting</b>", page);
    }
}
