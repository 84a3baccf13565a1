/*
 * Writes XML stations to the data file that the stub service reads, and deletes the file on
 * Withdraw. Every test shares this one file, so test parallelization is switched off for the whole
 * assembly. Each Serve replaces all earlier stations.
 */
using System;
using System.IO;
using System.Xml.Linq;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>Stations of the tests' own, served by the GlobalWeather stand-in from a data file of theirs.</summary>
static class TestStations
{
	/// <summary>
	/// Goes into each station's Country attribute and is also the country the tests query.
	/// </summary>
	public const string Country = "Testland CS";
	/// <summary>
	/// The path is resolved five levels above the test binaries' directory.
	/// </summary>
	static readonly string DataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/GlobalWeather/App_Data/TestsCS.xml");

	/// <summary>Readings in the service's order; a null tendency is left out.</summary>
	public static XElement Station(string city, string temperature = "50 F", string time = "10:00", string tendency = "rising", string status = "Success")
	{
		// The two Wind elements are told apart only by position: the first is the wind, the second
		// the windchill. XElement skips null content, so a null tendency leaves no
		// PressureTendency element.
		return new XElement("Station", new XAttribute("Country", Country), new XAttribute("City", city),
			new XElement("Location", city + ", Testland"), new XElement("Time", time), new XElement("Wind", "from the N at 5 MPH"),
			new XElement("Visibility", "7 miles"), new XElement("SkyConditions", "clear"), new XElement("Temperature", temperature),
			new XElement("Wind", "Windchill: 45 F"), new XElement("DewPoint", "40 F"), new XElement("RelativeHumidity", "70%"),
			new XElement("Pressure", "30.00 in. Hg"), tendency == null ? null : new XElement("PressureTendency", tendency),
			new XElement("Status", status));
	}

	public static void Serve(params XElement[] stations)
	{
		// Save overwrites the file, so only the stations of this call are served.
		new XElement("Stations", stations).Save(DataFile);
	}

	public static void Withdraw()
	{
		File.Delete(DataFile);
	}
}
