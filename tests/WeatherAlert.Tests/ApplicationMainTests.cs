using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using WeatherAlert;
using Xunit;
using static FormsTesting;
using static TestStations;

public class ApplicationMainTests
{
	static ToastWindow[] Toasts()
	{
		return Application.OpenForms.OfType<ToastWindow>().Where(t => t.Visible).ToArray();
	}

	static void ClickToast(string message)
	{
		ToastWindow toast = Assert.Single(Toasts());
		Assert.Equal(message, typeof(ToastWindow).GetField("_message", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(toast));
		Raise(toast, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
	}

	static void ClickLink(string name)
	{
		LinkLabel link = Find<LinkLabel>(ApplicationMain.Report, name);
		Raise(link, "OnLinkClicked", new LinkLabelLinkClickedEventArgs(link.Links[0]));
	}

	static void Configure(string city, Func<FormConfigure, IButtonControl> button)
	{
		WhenShown<FormConfigure>(dialog =>
		{
			dialog.Controls["comboCity"].Text = city;
			button(dialog).PerformClick();
		});
	}

	[Fact]
	public void HoveringHoldsTheToastOnScreen()
	{
		ToastWindow.ShowToast("held", null, null);
		ToastWindow toast = Assert.Single(Toasts());
		Raise(toast, "OnMouseEnter", EventArgs.Empty);
		for (int i = 0; i < 20; i++)
		{
			Application.DoEvents();
			System.Threading.Thread.Sleep(50);
		}
		Assert.Equal(1, toast.Opacity);
		Assert.True(toast.Visible);
		Raise(toast, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
		Assert.Empty(Toasts());
	}

	[Fact]
	public void ConfiguresToastsReportsAndExits()
	{
		string config = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
		Directory.CreateDirectory(config);
		Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
		Serve(Station("Alpha"), Station("Beta"));
		try
		{
			// The first start opens the configuration; a typed country lists its cities.
			object[] cities = null;
			WhenShown<FormConfigure>(dialog =>
			{
				dialog.Controls["textCountry"].Text = Country;
				((Button)dialog.Controls["buttonFindCities"]).PerformClick();
				cities = ((ComboBox)dialog.Controls["comboCity"]).Items.Cast<object>().ToArray();
				dialog.Controls["comboCity"].Text = "Alpha";
				((NumericUpDown)dialog.Controls["numericInterval"]).Value = 5;
				dialog.AcceptButton.PerformClick();
			});
			ApplicationMain.Start();
			Assert.Equal(new object[] { "Alpha", "Beta" }, cities);
			Assert.True(File.Exists(config + @"\WeatherAlertSettings.xml"));
			WeatherAlertSettings saved = WeatherAlertSettings.LoadFromFile();
			Assert.Equal(new[] { Country, "Alpha", "5" }, new[] { saved.Country, saved.City, saved.Interval.ToString() });

			// A toast shows the reading, and a click on it opens the report.
			ClickToast("Alpha: 50 F, clear");
			FormMain report = ApplicationMain.Report;
			Assert.True(report.Visible);
			Assert.Equal("Temperature is 50 F", Find<Label>(report, "labelTemperature").Text);
			Assert.Equal("Wind is from the N at 5 MPH, producing a  Windchill: 45 F", Find<Label>(report, "labelWind").Text);

			// An unchanged reading brings no toast; a changed one does, also after a clicked toast.
			ApplicationMain.CheckWeather();
			Assert.Empty(Toasts());
			Serve(Station("Alpha", temperature: "60 F"), Station("Beta"));
			ApplicationMain.CheckWeather();
			ClickToast("Alpha: 60 F, clear");

			// Update redisplays the last reading.
			Find<Label>(report, "labelTemperature").Text = "";
			ClickLink("linkLabelUpdate");
			Assert.Equal("Temperature is 60 F", Find<Label>(report, "labelTemperature").Text);

			// Configure on the report opens the dialog again; Cancel changes nothing.
			Configure("Beta", dialog => dialog.CancelButton);
			ClickLink("linkLabelConfigure");
			Assert.Equal("Alpha", WeatherAlertSettings.LoadFromFile().City);

			// A city that the service lacks brings no toast and no crash.
			Configure("Nowhere", dialog => dialog.AcceptButton);
			ClickLink("linkLabelConfigure");
			Assert.Equal("Nowhere", WeatherAlertSettings.LoadFromFile().City);
			Assert.Empty(Toasts());
			Assert.Equal("60 F", ApplicationMain.CurrentResults.Temperature);

			// The X button hides the report.
			Find<Button>(report, "buttonClose").PerformClick();
			Assert.False(report.Visible);

			// Exit on the tray menu ends the program, though the report cancels its own close.
			report.Show();
			bool ended = true;
			Timer clickExit = new Timer { Interval = 100 };
			clickExit.Tick += delegate { clickExit.Stop(); ApplicationMain.TrayIcon.ContextMenu.MenuItems[2].PerformClick(); };
			Timer giveUp = new Timer { Interval = 10000 };
			giveUp.Tick += delegate { ended = false; Application.ExitThread(); };
			clickExit.Start();
			giveUp.Start();
			Application.Run();
			giveUp.Dispose();
			Assert.True(ended);
			Assert.False(ApplicationMain.TrayIcon.Visible);
		}
		finally
		{
			Withdraw();
			File.Delete(config + @"\WeatherAlertSettings.xml");
		}
	}
}
