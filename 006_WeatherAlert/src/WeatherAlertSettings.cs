/*
 * Keeps the country, city and interval settings and stores them as XML in a file under the user's
 * application-data folder. LoadFromFile reads that file when it exists and otherwise returns a
 * default value with null strings and a zero interval; SaveToFile overwrites the whole file with
 * the current values.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace WeatherAlert
{
	/// <summary>
	/// Summary description for WeatherAlertSettings.
	/// </summary>
	public struct WeatherAlertSettings
	{
		private const string CONFIG_FILE_NAME = "WeatherAlertSettings.xml";
		
		static readonly string ConfigPath = 
			String.Format(@"{0}\{1}", 
			Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
						 CONFIG_FILE_NAME);

		#region LoadFromFile
		public static WeatherAlertSettings LoadFromFile()
		{
			if(File.Exists(ConfigPath))
			{
				// Read the file in from disk
				using(FileStream fs = new FileStream(ConfigPath, FileMode.Open))
				{
					// The reader prohibits DTDs and resolves no external resources.
					XmlReader reader = new XmlTextReader(fs) { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
					XmlSerializer ser = new XmlSerializer(typeof(WeatherAlertSettings));
					return (WeatherAlertSettings) ser.Deserialize(reader);
				}
			}
			return new WeatherAlertSettings();
		}
		#endregion

		#region SaveToFile
		public void SaveToFile()
		{
			using(TextWriter tw = new StreamWriter(ConfigPath))
			{
				XmlSerializer ser = new XmlSerializer(typeof(WeatherAlertSettings));
				// XmlSerializer writes the public properties, so the private fields are stored
				// through them.
				ser.Serialize(tw, this);
			}
		}
		#endregion

		#region Data
		private string _country;
		private string _city;
		private int _interval;
        
		public string Country
		{
			get { return _country; }
			set { _country = value; }
		}
        
		public string City
		{
			get { return _city; }
			set { _city = value; }
		}
        
		public int Interval
		{
			get { return _interval; }
			set { _interval = value; }
		}
		#endregion
	}
}
