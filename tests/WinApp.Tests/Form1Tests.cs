/*
 * Drives WinApp's Form1 inside the test process. xUnit builds a new shown form for each test and
 * disposes it after. Message boxes are answered through FormsTesting.WhenShown from within their
 * own loop. The tests check colour mixing, the error box, and close confirmation, and they run
 * RunTest.exe under mono to check that it ends on a fatal error and closes the WinApp it started.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using WinApp;
using Xunit;
using static FormsTesting;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class Form1Tests : IDisposable
{
	readonly Form1 form = new Form1();

	public Form1Tests()
	{
		form.Show();
	}

	public void Dispose()
	{
		form.Dispose();
	}

	/// <summary>Answers the next message box as its button of this name would; gives its title.</summary>
	static Func<string> AnswerMessageBox(string button)
	{
		string title = null;
		// Any new visible Form counts, so the next form to open is taken as the message box.
		WhenShown<Form>(box =>
		{
			title = box.Text;
			// Parses the button name; for example, "No" gives DialogResult.No. Setting it on the
			// modal box closes the box with that result.
			box.DialogResult = (DialogResult)Enum.Parse(typeof(DialogResult), button);
		});
		// Title stays null until a box is answered, so a null result means no box appeared.
		return () => title;
	}

	string Mix(string typed, string chosen)
	{
		Find<TextBox>(form, "textBox1").Text = typed;
		Find<ComboBox>(form, "comboBox1").Text = chosen;
		Find<Button>(form, "button1").PerformClick();
		ListBox list = Find<ListBox>(form, "listBox1");
		// Returns the last list entry, or null while the list is empty, as it stays after an error
		// on a fresh form.
		return list.Items.Count == 0 ? null : (string)list.Items[list.Items.Count - 1];
	}

	[Fact]
	public void Button1MixesTheTwoColours()
	{
		Assert.Equal("Result is purple", Mix("red", "blue"));
		// "Blue" with a capital still mixes, so the typed colour is compared without regard to
		// case.
		Assert.Equal("Result is green", Mix("Blue", "yellow"));
		Assert.Equal("Result is orange", Mix("yellow", "red"));
		Assert.Equal("Result is red", Mix("red", "red"));
	}

	[Fact]
	public void AnythingButAPrimaryColourShowsTheErrorBox()
	{
		Func<string> title = AnswerMessageBox("OK");
		Assert.Null(Mix("<enter color>", "blue"));
		Assert.Equal("Error", title());
		title = AnswerMessageBox("OK");
		Assert.Null(Mix("red", "purple"));
		Assert.Equal("Error", title());
	}

	[Fact]
	public void TheCloseBoxAsksFirstButFileExitDoesNot()
	{
		// Answering No must keep the form open. Yes lets Close dispose it, as Close does for a
		// shown modeless form.
		AnswerMessageBox("No");
		form.Close();
		Assert.False(form.IsDisposed);
		AnswerMessageBox("Yes");
		form.Close();
		Assert.True(form.IsDisposed);

		Form1 second = new Form1();
		second.Show();
		Func<string> asked = AnswerMessageBox("No");
		// This is the first item of the first menu. asked() staying null shows that Exit closed
		// the form without a box.
		second.Menu.MenuItems[0].MenuItems[0].PerformClick();
		Assert.True(second.IsDisposed);
		Assert.Null(asked());
	}

	[Fact]
	public void TheRunnerStartsWinAppAndEndsOnItsFatalError()
	{
		// RunTest's build output lies five levels above the test binaries.
		string runner = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../004_RunTest/src/bin/Debug"));
		ProcessStartInfo start = new ProcessStartInfo("mono", "RunTest.exe") { WorkingDirectory = runner, UseShellExecute = false, RedirectStandardOutput = true };
		using (Process process = Process.Start(start))
		{
			// WinApp inherits the runner's output, so the output ends with WinApp, not with the runner.
			Assert.True(process.WaitForExit(30000));
			string line, last = null;
			// Keeps the last non-empty line before the first line that starts with "Fatal error: "
			// or "End test scenario".
			while (!(line = process.StandardOutput.ReadLine()).StartsWith("Fatal error: ") && !line.StartsWith("End test scenario"))
				last = line.Length > 0 ? line : last;
			Assert.Equal("Finding textBox1, comboBox1, button1, listBox1", last);
			Assert.StartsWith("Fatal error: ", line);
			// Exit code 1 goes with the fatal error.
			Assert.Equal(1, process.ExitCode);
		}
		// The failed run closes the WinApp that it started.
		Func<bool> winAppRuns = () => Process.GetProcesses().Any(p => File.Exists("/proc/" + p.Id + "/cmdline") && File.ReadAllText("/proc/" + p.Id + "/cmdline").Contains(@"WinApp\bin\Debug\WinApp.exe"));
		// Polls for up to 50 × 100 ms = 5 s for WinApp to end.
		for (int i = 0; i < 50 && winAppRuns(); i++) System.Threading.Thread.Sleep(100);
		Assert.False(winAppRuns());
	}
}
