/*
 * Fetches current weather for a city and country from the GlobalWeather client, parses the XML
 * reply and exposes the readings as read-only strings. The constructor does the whole fetch. Empty
 * input, a "Data Not Found" reply, a Status other than "Success" or a WebException each leave
 * every field "N/A" and Success false. The two ProcessNode helpers read values either by XPath or
 * by child position under CurrentWeather, and give "N/A" when the value is absent.
 * NoteWorthyChange compares two readings, so a caller can tell whether a new poll differs enough
 * to report.
 */
using System.Web.Services.Protocols;
using System.Xml;
using System.Windows.Forms;
using WeatherAlert.net.webservicex;

namespace WeatherAlert
{
	#region Structures
	public struct WeatherData
	{
		/// <summary>
		/// These fields are set only in the constructor, and a struct constructor must assign every
		/// one of them before any return, hence the repeated N/A blocks.
		/// </summary>
		private readonly bool _success;
		private readonly string _location;
		private readonly string _timestamp;
		private readonly string _windspeed;
		private readonly string _visibility;
		private readonly string _skyConditions;
		private readonly string _temperature;
		private readonly string _windchill;
		private readonly string _dewpoint;
		private readonly string _relativeHumidity;
		private readonly string _pressure;
		private readonly string _pressureTrend;

		public bool Success { get { return _success; } }
		public string Location { get { return _location; } }
		public string TimeRecorded { get { return _timestamp; } }
		public string WindSpeed { get { return _windspeed; } }
		public string Visibility { get { return _visibility; } }
		public string SkyConditions { get { return _skyConditions; } }
		public string Temperature { get { return _temperature; } }
		public string WindChill { get { return _windchill; } }
		public string DewPoint { get { return _dewpoint; } }
		public string RelativeHumidity { get { return _relativeHumidity; } }
		public string AirPressure { get { return _pressure; } }
		public string PressureTrend { get { return _pressureTrend; } }

		public WeatherData(string country, string city)
		{
			if (country == null || country.Length == 0 || city == null || city.Length == 0)
			{
				_success = false;
				_location = "N/A";
				_timestamp = "N/A";
				_windspeed = "N/A";
				_visibility = "N/A";
				_skyConditions = "N/A";
				_temperature = "N/A";
				_windchill = "N/A";
				_dewpoint = "N/A";
				_relativeHumidity = "N/A";
				_pressure = "N/A";
				_pressureTrend = "N/A";
				return;
			}

			try
			{
				// This is a blocking network call. A WebException lands in the catch below, but
				// other exceptions, such as an XmlException from a malformed reply, leave the
				// constructor.
				string result = _server.GetWeather(city, country);

				if (result == "Data Not Found")
				{
					_success = false;
					_location = "N/A";
					_timestamp = "N/A";
					_windspeed = "N/A";
					_visibility = "N/A";
					_skyConditions = "N/A";
					_temperature = "N/A";
					_windchill = "N/A";
					_dewpoint = "N/A";
					_relativeHumidity = "N/A";
					_pressure = "N/A";
					_pressureTrend = "N/A";
					return;
				}

				XmlDocument resultDoc = new XmlDocument();
				// With no resolver, the parser does not fetch external DTDs or entities named in
				// the reply.
				resultDoc.XmlResolver = null;
				resultDoc.LoadXml(result);

				string status = ProcessNode(resultDoc, "//Status");

				if (status != "Success")
				{
					_success = false;
					_location = "N/A";
					_timestamp = "N/A";
					_windspeed = "N/A";
					_visibility = "N/A";
					_skyConditions = "N/A";
					_temperature = "N/A";
					_windchill = "N/A";
					_dewpoint = "N/A";
					_relativeHumidity = "N/A";
					_pressure = "N/A";
					_pressureTrend = "N/A";
					return;
				}

				_location = ProcessNode(resultDoc, "//Location");
				_timestamp = ProcessNode(resultDoc, "//Time");
				// Wind is read by position: the third child of CurrentWeather is taken as wind
				// speed and the seventh as wind chill. Either becomes N/A if that child is not
				// named Wind.
				_windspeed = ProcessNode(resultDoc, "Wind", 2);
				_visibility = ProcessNode(resultDoc, "//Visibility");
				_skyConditions = ProcessNode(resultDoc, "//SkyConditions");
				_temperature = ProcessNode(resultDoc, "//Temperature");
				_windchill = ProcessNode(resultDoc, "Wind", 6);
				_dewpoint = ProcessNode(resultDoc, "//DewPoint");
				_relativeHumidity = ProcessNode(resultDoc, "//RelativeHumidity");
				_pressure = ProcessNode(resultDoc, "//Pressure");
				_pressureTrend = ProcessNode(resultDoc, "//PressureTendency");
				// A reply with no PressureTendency element reads as Unchanged rather than N/A.
				if (_pressureTrend == "N/A")
					_pressureTrend = "Unchanged";

				_success = true;
			}
			catch (System.Net.WebException)
			{
				_success = false;
				_location = "N/A";
				_timestamp = "N/A";
				_windspeed = "N/A";
				_visibility = "N/A";
				_skyConditions = "N/A";
				_temperature = "N/A";
				_windchill = "N/A";
				_dewpoint = "N/A";
				_relativeHumidity = "N/A";
				_pressure = "N/A";
				_pressureTrend = "N/A";
			}
		}

		private static string ProcessNode(XmlDocument resultDoc, string NodePath)
		{
			XmlNode node = resultDoc.SelectSingleNode(NodePath);
			if (node == null)
				return "N/A";
			return node.InnerText;
		}

		private static string ProcessNode(XmlDocument resultDoc, string name, int ordinal)
		{
			// Positions count from the first CurrentWeather element, and without it every
			// positional field is N/A.
			XmlNode root = resultDoc.SelectSingleNode("//CurrentWeather");
			if (root == null)
				return "N/A";

			XmlNode node = root.ChildNodes[ordinal];
			if (node == null || node.Name != name)
				return "N/A";

			return node.InnerText;
		}

		/// <summary>
		/// Only a successful new reading can count. TimeRecorded and PressureTrend are ignored, so
		/// a fresh timestamp alone is no change. A failed old reading is all N/A, so any successful
		/// new one differs at Location and returns true.
		/// </summary>
		public static bool NoteWorthyChange(WeatherData oldValue, WeatherData newValue)
		{
			if (!newValue._success)
				return false;
			if (oldValue._location != newValue._location)
				return true;
			if (oldValue._windspeed != newValue._windspeed)
				return true;
			if (oldValue._visibility != newValue._visibility)
				return true;
			if (oldValue._skyConditions != newValue._skyConditions)
				return true;
			if (oldValue._temperature != newValue._temperature)
				return true;
			if (oldValue._windchill != newValue._windchill)
				return true;
			if (oldValue._dewpoint != newValue._dewpoint)
				return true;
			if (oldValue._relativeHumidity != newValue._relativeHumidity)
				return true;
			if (oldValue._pressure != newValue._pressure)
				return true;
			return false;
		}

		/// <summary>
		/// One client is shared by every WeatherData value.
		/// </summary>
		private static GlobalWeather _server = new GlobalWeather();
	}

	#endregion
}
