namespace WeatherAlert.Properties
{
	[System.Diagnostics.DebuggerNonUserCode]
	internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
	{
		private static Settings defaultInstance = ((Settings)(System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

		public static Settings Default
		{
			get { return defaultInstance; }
		}

		/// <summary>
		/// The address of the GlobalWeather service, from the program's config file: the stand-in
		/// under stubs/, served on this machine by ./web.sh.
		/// </summary>
		[System.Configuration.ApplicationScopedSetting]
		[System.Configuration.SpecialSetting(System.Configuration.SpecialSetting.WebServiceUrl)]
		[System.Configuration.DefaultSettingValue("http://127.0.0.1:8080/GlobalWeather/GlobalWeather.asmx")]
		public string WeatherAlert_net_webservicex_GlobalWeather
		{
			get { return ((string)(this["WeatherAlert_net_webservicex_GlobalWeather"])); }
		}
	}
}
