using System;
using System.Windows.Forms;

namespace WeatherAlert
{
	/// <summary>
	/// The program: a tray icon with its menu, the saved settings, and a poll of the weather every
	/// Interval minutes that keeps and toasts each noteworthy change.
	/// </summary>
	public static class ApplicationMain
	{
		private static WeatherAlertSettings _settings;
		// Before the first good reading every field reads "N/A".
		private static WeatherData _currentResults = new WeatherData(null, null);
		internal static readonly FormMain Report = new FormMain();
		internal static readonly NotifyIcon TrayIcon = new NotifyIcon();
		private static readonly Timer PollTimer = new Timer();

		public static WeatherData CurrentResults
		{
			get { return _currentResults; }
		}

		[STAThread]
		public static void Main()
		{
			Start();
			Application.Run();
		}

		/// <summary>Shows the tray icon, then configures first when no country or city is saved.</summary>
		internal static void Start()
		{
			TrayIcon.Icon = Report.Icon;
			TrayIcon.Text = "Weather Alert";
			TrayIcon.ContextMenu = new ContextMenu(new MenuItem[] {
				new MenuItem("Show report", delegate { ShowReport(_currentResults); }),
				new MenuItem("Configure", delegate { ConfigureApp(); }),
				new MenuItem("Exit", ExitApp) });
			TrayIcon.Visible = true;
			PollTimer.Tick += delegate { CheckWeather(); };
			_settings = WeatherAlertSettings.LoadFromFile();
			if (String.IsNullOrEmpty(_settings.Country) || String.IsNullOrEmpty(_settings.City))
				ConfigureApp();
			else
				ApplySettings();
		}

		/// <summary>OK saves the settings and applies them at once; Cancel changes nothing.</summary>
		public static void ConfigureApp()
		{
			using (FormConfigure dialog = new FormConfigure(_settings))
			{
				if (dialog.ShowDialog() == DialogResult.OK)
				{
					_settings = dialog.Settings;
					_settings.SaveToFile();
					ApplySettings();
				}
			}
		}

		private static void ApplySettings()
		{
			PollTimer.Interval = Math.Max(1, _settings.Interval) * 60000;
			PollTimer.Start();
			CheckWeather();
		}

		internal static void CheckWeather()
		{
			WeatherData newResults = new WeatherData(_settings.Country, _settings.City);
			if (WeatherData.NoteWorthyChange(_currentResults, newResults))
			{
				_currentResults = newResults;
				ToastWindow.ShowToast(String.Format("{0}: {1}, {2}", _settings.City, newResults.Temperature.Trim(), newResults.SkyConditions.Trim()),
					newResults, delegate(object sender, ToastSelectEventArgs args) { ShowReport((WeatherData)args.ToastArgs); });
			}
		}

		private static void ShowReport(WeatherData results)
		{
			Report.Show();
			Report.Activate();
			Report.UpdateWeatherReport(results);
		}

		/// <summary>
		/// Ends the message loop without asking the forms, since the report cancels every close to
		/// stay alive hidden.
		/// </summary>
		private static void ExitApp(object sender, EventArgs e)
		{
			TrayIcon.Visible = false;
			Application.ExitThread();
		}
	}
}
