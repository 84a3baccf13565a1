/*
 * Starts TestingConsole.exe under mono as a child process, copies each line it writes into a
 * shared StringBuilder, and polls that buffer until the expected texts appear. WebSiteTests reuses
 * StartConsole and WaitFor for the same purpose. The buffer is locked both by the output handler,
 * which runs on another thread, and by WaitFor. The fact publishes counters and fires two events
 * from this process, checks that the console prints them, then sends "q" and expects the console
 * to exit.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;
using RenreBex.InstrumentedHttpModule;
using Xunit;

public class TestingConsoleTests
{
    /// <summary>Waits until the output so far holds every text, pressing Enter now and then.</summary>
    internal static void WaitFor(Process console, StringBuilder output, params string[] texts)
    {
        // The default of 100 tenths gives a wait of about ten seconds.
        WaitFor(console, output, 100, texts);
    }

    internal static void WaitFor(Process console, StringBuilder output, int tenthsOfSeconds, params string[] texts)
    {
        // Each pass sleeps 100 ms, so the wait is roughly tenthsOfSeconds / 10 seconds; for
        // example, 700 gives about 70 s.
        for (int i = 0; i < tenthsOfSeconds; i++)
        {
            // The lock pairs with the one in the output handler, so a line is never read while it
            // is half appended.
            lock (output)
                if (Array.TrueForAll(texts, t => output.ToString().Contains(t)))
                    return;
            // When i is 9, 19, 29 and so on, an empty line goes to the console's input, which is
            // about once a second.
            if (i % 10 == 9)
                console.StandardInput.WriteLine();
            Thread.Sleep(100);
        }
        // The failure message carries the whole output, so a timeout shows what the console did
        // print.
        Assert.Fail("Not seen: " + string.Join(", ", texts) + "\n" + output);
    }

    internal static Process StartConsole(StringBuilder output)
    {
        ProcessStartInfo start = new ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestingConsole.exe"))
        {
            UseShellExecute = false,
            RedirectStandardInput = true,
            RedirectStandardOutput = true,
        };
        Process console = Process.Start(start);
        // Lines are joined with Environment.NewLine. The fact's expected texts put "\n" between a
        // header and its fields, so they match only where that newline is "\n".
        console.OutputDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
        // Asynchronous reading starts only after the handler is attached, so no early line is
        // lost.
        console.BeginOutputReadLine();
        return console;
    }

    [Fact]
    public void ConsoleShowsFreshCountersAndEventsFromAnotherProcess()
    {
        // A fresh GUID in the name keeps output from other applications or earlier runs from
        // matching.
        string name = "App" + Guid.NewGuid().ToString("N");
        AspNetCounters counters = new AspNetCounters(name);
        counters.Update(1, 2, 3, 4);
        counters.Published = true;
        StringBuilder output = new StringBuilder();
        using (Process console = StartConsole(output))
        {
            try
            {
                WaitFor(console, output, "=====ASPNET_Counters=====", "ApplicationName=" + name + ", LastUpdated=",
                    "UniqueAuthenticatedUsers=1, UniqueAnonymousUsers=2, AvailableWorkerThreads=3, AvailableIOThreads=4");
                // The second update proves that the console shows fresh values and not only its
                // first snapshot.
                counters.Update(5, 6, 7, 8);
                WaitFor(console, output, "UniqueAuthenticatedUsers=5, UniqueAnonymousUsers=6, AvailableWorkerThreads=7, AvailableIOThreads=8");

                new AspNetErrorEvent(name, "System.FormatException", "bad format", "/x.aspx", "details").Fire();
                new AspNetExcessivelyLongRequestEvent(name, 4012, "/y.aspx").Fire();
                // The trailing ", " after each last field matches only when the console prints a
                // further field after it.
                WaitFor(console, output, "=====ASPNET_ErrorEvent=====\nApplicationName=" + name + ", TypeName=System.FormatException, Message=bad format, RequestPath=/x.aspx, Details=details, ",
                    "=====ASPNET_ExcessivelyLongRequestEvent=====\nApplicationName=" + name + ", Duration=4012, RequestPath=/y.aspx, ");
            }
            finally
            {
                // Runs even when a wait fails, so Published is reset and the console is told to
                // quit in every case.
                counters.Published = false;
                console.StandardInput.WriteLine("q");
            }
            // WaitForExit returns false if the console is still running after 10 s.
            Assert.True(console.WaitForExit(10000));
        }
    }
}
