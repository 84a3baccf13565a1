<%@ WebService Language="C#" Class="GlobalWeather" %>
// Stand-in for the GlobalWeather web service that the weather-alert programs (002, 006) call over
// SOAP. It answers from the stations in App_Data/*.xml, read on every call, so editing a station
// there changes the weather.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web.Services;
using System.Xml.Linq;

[WebService(Namespace = "http://www.webserviceX.NET")]
public class GlobalWeather : WebService
{
    /// <summary>The station's readings as a CurrentWeather element, or "Data Not Found".</summary>
    [WebMethod]
    public string GetWeather(string CityName, string CountryName)
    {
        XElement station = Stations(CountryName).FirstOrDefault(s => Same((string)s.Attribute("City"), CityName));
        return station == null ? "Data Not Found" : new XElement("CurrentWeather", station.Elements()).ToString(SaveOptions.DisableFormatting);
    }

    /// <summary>The country's cities as a NewDataSet of Table rows.</summary>
    [WebMethod]
    public string GetCitiesByCountry(string CountryName)
    {
        return new XElement("NewDataSet", Stations(CountryName).Select(s => new XElement("Table",
            new XElement("Country", (string)s.Attribute("Country")),
            new XElement("City", (string)s.Attribute("City"))))).ToString(SaveOptions.DisableFormatting);
    }

    private IEnumerable<XElement> Stations(string country)
    {
        return Directory.GetFiles(Server.MapPath("~/App_Data"), "*.xml").OrderBy(f => f)
            .SelectMany(f => XElement.Load(f).Elements("Station"))
            .Where(s => Same((string)s.Attribute("Country"), country));
    }

    private static bool Same(string a, string b)
    {
        return string.Equals(a, b, System.StringComparison.OrdinalIgnoreCase);
    }
}
