/*
 * Holds one country and the distinct city names added for it.
 */
using System;
using System.Collections;
using System.Web.Services.Protocols;
using WeatherAlert.net.webservicex;

namespace WeatherAlert
{
	public delegate void ToastTargetClickHandler(object sender, ToastSelectEventArgs args);

	public class WeatherStationCollection
	{
		private readonly string _country;
		private ArrayList _cities = new ArrayList();
		public WeatherStationCollection(string Country)
		{
			_country = Country;
		}

		public void AddCity(string City)
		{
			// Duplicates are skipped by case-sensitive string equality.
			if (!_cities.Contains(City))
				_cities.Add(City);
		}

		public IEnumerable GetCities()
		{
			// Returns the live list, so later AddCity calls show through it.
			return _cities;
		}
	}
}
