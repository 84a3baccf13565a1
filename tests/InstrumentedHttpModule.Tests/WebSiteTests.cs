/*
 * Drives WebForm1.aspx over HTTP and posts its buttons as a browser would, copying __VIEWSTATE and
 * __EVENTVALIDATION from a fresh GET. The tests check that a postback changes the server time,
 * that only the longer of two slow requests raises an excessively-long-request event, and that
 * errors give a 500 page and an error event. Console-based tests start TestingConsole first and
 * wait a second before clicking. WebSiteCounterTests waits up to about 70 s for the counters.
 */
using System;
using System.Collections.Specialized;
using System.Diagnostics;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

/// <summary>WebApplicationA served by ./web.sh, with the instrumented module, watched by TestingConsole.</summary>
public class WebSiteTests
{
    internal static readonly string Page = (Environment.GetEnvironmentVariable("SAMPLES_SITE") ?? "http://127.0.0.1:8080") + "/WebApplicationA/WebForm1.aspx";

    private static string Field(string page, string name)
    {
        // The pattern needs id before value in the same tag. When nothing matches, Groups[1].Value
        // is "", and the post then carries an empty field.
        return Regex.Match(page, "id=\"" + name + "\" value=\"([^\"]*)\"").Groups[1].Value;
    }

    internal static string ServerTime(string page)
    {
        // Takes the text up to the next '<'. When it is absent this gives "", which the StartsWith
        // asserts catch.
        return Regex.Match(page, "Server time: [^<]+").Value;
    }

    /// <summary>Clicks a button of the page as a browser posts it; gives the status and the answer.</summary>
    internal static HttpStatusCode Click(string button, out string answer, out TimeSpan took)
    {
        using (WebClient client = new WebClient())
        {
            // The GET comes first so the hidden fields posted back belong to a current page.
            string page = client.DownloadString(Page);
            // Posting the button's name with any value marks that button as the clicked one in
            // ASP.NET Web Forms.
            NameValueCollection form = new NameValueCollection
            {
                { "__VIEWSTATE", Field(page, "__VIEWSTATE") },
                { "__EVENTVALIDATION", Field(page, "__EVENTVALIDATION") },
                { button, "x" },
            };
            // The watch starts after the GET, so took measures only the postback.
            Stopwatch watch = Stopwatch.StartNew();
            try
            {
                // UploadValues sends the form URL-encoded and returns the body bytes, which are
                // decoded as UTF-8.
                answer = Encoding.UTF8.GetString(client.UploadValues(Page, form));
                return HttpStatusCode.OK;
            }
            catch (WebException e)
            {
                // WebClient throws WebException on a non-success status, so the error page is read
                // from the exception's response.
                answer = new System.IO.StreamReader(e.Response.GetResponseStream()).ReadToEnd();
                return ((HttpWebResponse)e.Response).StatusCode;
            }
            finally
            {
                // Assigning took in finally sets it on both the success and the error path.
                took = watch.Elapsed;
            }
        }
    }

    [Fact]
    public void PostbackRefreshesTheServerTime()
    {
        string first = ServerTime(new WebClient().DownloadString(Page));
        Assert.StartsWith("Server time: ", first);
        // Sleeps more than a second so the refreshed time text differs from the first.
        Thread.Sleep(1100);
        Assert.Equal(HttpStatusCode.OK, Click("btnPostBack", out string answer, out _));
        Assert.StartsWith("Server time: ", ServerTime(answer));
        Assert.NotEqual(first, ServerTime(answer));
    }

    [Fact]
    public void OnlyTheRequestPastTheThresholdFiresAnEvent()
    {
        StringBuilder output = new StringBuilder();
        using (Process console = TestingConsoleTests.StartConsole(output))
        {
            // Gives the console a second to start before the request can fire events.
            Thread.Sleep(1000);
            Assert.Equal(HttpStatusCode.OK, Click("btnLongRequest", out string answer, out TimeSpan took));
            Assert.InRange(took.TotalSeconds, 3, 3.9);
            Assert.StartsWith("Server time: ", ServerTime(answer));
            Assert.Equal(HttpStatusCode.OK, Click("btnEvenLongerRequest", out answer, out took));
            Assert.InRange(took.TotalSeconds, 4, 5);
            TestingConsoleTests.WaitFor(console, output, "=====ASPNET_ExcessivelyLongRequestEvent=====\nApplicationName=WebApplicationA, Duration=4");
            // Duration is in milliseconds: 4 followed by three digits covers 4000 to 4999.
            Assert.Matches(@"Duration=4\d\d\d, RequestPath=/WebApplicationA/WebForm1.aspx", output.ToString());
            Assert.DoesNotMatch(@"Duration=3\d\d\d", output.ToString());
            console.StandardInput.WriteLine("q");
        }
    }

    [Theory]
    [InlineData("btnDivideByZero", "System.DivideByZeroException", "Attempted to divide by zero.")]
    [InlineData("btnFormat", "System.FormatException", "Input string was not in a correct format.")]
    public void ErrorsEndInTheErrorPageAndReportTheInnerException(string button, string type, string message)
    {
        StringBuilder output = new StringBuilder();
        using (Process console = TestingConsoleTests.StartConsole(output))
        {
            Thread.Sleep(1000);
            // A failing button must give 500, with the exception type in the error page.
            Assert.Equal(HttpStatusCode.InternalServerError, Click(button, out string answer, out _));
            Assert.Contains(type, answer);
            // Details is expected to begin with the exception type name.
            TestingConsoleTests.WaitFor(console, output, "=====ASPNET_ErrorEvent=====\nApplicationName=WebApplicationA, TypeName=" + type +
                ", Message=" + message + ", RequestPath=/WebApplicationA/WebForm1.aspx, Details=" + type);
            console.StandardInput.WriteLine("q");
        }
    }
}

/// <summary>The module refreshes ASPNET_Counters once a minute, so this waits up to that long.</summary>
public class WebSiteCounterTests
{
    [Fact]
    public void TheClientCountsAsAnAnonymousUser()
    {
        // The click comes before the console starts, so the module has one anonymous client to
        // count. 700 tenths gives about 70 s for the next refresh.
        WebSiteTests.Click("btnPostBack", out _, out _);
        StringBuilder output = new StringBuilder();
        using (Process console = TestingConsoleTests.StartConsole(output))
        {
            TestingConsoleTests.WaitFor(console, output, 700, "ApplicationName=WebApplicationA, LastUpdated=", "UniqueAuthenticatedUsers=0, UniqueAnonymousUsers=1, ");
            console.StandardInput.WriteLine("q");
        }
    }
}
