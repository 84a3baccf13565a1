/*
 * Checks WeatherData against stations written by TestStations. The tests cover full readings, a
 * missing reading that gives N/A, a missing tendency that gives Unchanged, failures that give
 * Success false with N/A everywhere, and NoteWorthyChange. xUnit makes a new instance per test and
 * calls Dispose after each one, so the data file is removed between tests.
 */
using System;
using System.Reflection;
using System.Xml.Linq;
using WeatherAlert;
using Xunit;
using static TestStations;

public class WeatherDataTests : IDisposable
{
	public void Dispose()
	{
		Withdraw();
	}

	static string[] Readings(WeatherData data)
	{
		// Same order as the elements written by Station, so expected arrays read in service order.
		return new[] { data.Location, data.TimeRecorded, data.WindSpeed, data.Visibility, data.SkyConditions, data.Temperature,
			data.WindChill, data.DewPoint, data.RelativeHumidity, data.AirPressure, data.PressureTrend };
	}

	static void AssertAllNA(WeatherData data)
	{
		Assert.False(data.Success);
		Assert.All(Readings(data), r => Assert.Equal("N/A", r));
	}

	[Fact]
	public void ReadsEveryReadingWithTheTwoWindsByPosition()
	{
		Serve(Station("Alpha"));
		WeatherData data = new WeatherData(Country, "Alpha");
		Assert.True(data.Success);
		Assert.Equal(new[] { "Alpha, Testland", "10:00", "from the N at 5 MPH", "7 miles", "clear", "50 F", "Windchill: 45 F", "40 F", "70%", "30.00 in. Hg", "rising" },
			Readings(data));
	}

	[Fact]
	public void AMissingReadingIsNAAndAMissingTendencyIsUnchanged()
	{
		XElement shifted = Station("Alpha", tendency: null);
		// Removing Visibility shifts the elements after it. The test expects WindSpeed to still be
		// read while WindChill becomes N/A.
		shifted.Element("Visibility").Remove();
		Serve(shifted);
		WeatherData data = new WeatherData(Country, "Alpha");
		Assert.True(data.Success);
		Assert.Equal(new[] { "N/A", "from the N at 5 MPH", "N/A", "Unchanged" }, new[] { data.Visibility, data.WindSpeed, data.WindChill, data.PressureTrend });
	}

	[Fact]
	public void FailuresGiveNA()
	{
		Serve(Station("Gamma", status: "Failure"));
		// Covers an unknown city, a station whose status is Failure, and a null country.
		AssertAllNA(new WeatherData(Country, "Nowhere"));
		AssertAllNA(new WeatherData(Country, "Gamma"));
		AssertAllNA(new WeatherData(null, "Gamma"));
		// _server is private and static, so it is reached by reflection. dynamic gives access to
		// Url without naming its type.
		dynamic server = typeof(WeatherData).GetField("_server", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
		string url = server.Url;
		server.Url = "http://127.0.0.1:9/GlobalWeather.asmx";
		try
		{
			AssertAllNA(new WeatherData(Country, "Gamma"));
		}
		finally
		{
			// Restored in finally because the static client is shared by later tests.
			server.Url = url;
		}
	}

	[Fact]
	public void NoteWorthyChangeComparesTheReadingsButNotTheTime()
	{
		Serve(Station("Alpha"));
		WeatherData first = new WeatherData(Country, "Alpha");
		// An all-N/A reading compared with a real one counts as a change.
		Assert.True(WeatherData.NoteWorthyChange(new WeatherData(null, null), first));
		Assert.False(WeatherData.NoteWorthyChange(first, new WeatherData(Country, "Alpha")));
		// A failed reading after a good one is not a change.
		Assert.False(WeatherData.NoteWorthyChange(first, new WeatherData(Country, "Nowhere")));
		Serve(Station("Alpha", time: "11:00", tendency: "falling"));
		// A new time and tendency alone are not a change.
		Assert.False(WeatherData.NoteWorthyChange(first, new WeatherData(Country, "Alpha")));
		Serve(Station("Alpha", temperature: "60 F"));
		// A temperature change from 50 F to 60 F is.
		Assert.True(WeatherData.NoteWorthyChange(first, new WeatherData(Country, "Alpha")));
	}
}
