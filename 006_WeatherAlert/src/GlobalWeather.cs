using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;

namespace WeatherAlert.net.webservicex
{
	/// <summary>
	/// SOAP client of the GlobalWeather web service, at the address that the program's settings give.
	/// </summary>
	[WebServiceBinding(Name = "GlobalWeatherSoap", Namespace = "http://www.webserviceX.NET")]
	public class GlobalWeather : SoapHttpClientProtocol
	{
		public GlobalWeather()
		{
			Url = Properties.Settings.Default.WeatherAlert_net_webservicex_GlobalWeather;
		}

		[SoapDocumentMethod("http://www.webserviceX.NET/GetWeather", RequestNamespace = "http://www.webserviceX.NET", ResponseNamespace = "http://www.webserviceX.NET", Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetWeather(string CityName, string CountryName)
		{
			return (string)Invoke("GetWeather", new object[] { CityName, CountryName })[0];
		}

		[SoapDocumentMethod("http://www.webserviceX.NET/GetCitiesByCountry", RequestNamespace = "http://www.webserviceX.NET", ResponseNamespace = "http://www.webserviceX.NET", Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetCitiesByCountry(string CountryName)
		{
			return (string)Invoke("GetCitiesByCountry", new object[] { CountryName })[0];
		}
	}
}
