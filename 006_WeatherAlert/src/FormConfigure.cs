using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using WeatherAlert.net.webservicex;

namespace WeatherAlert
{
	/// <summary>
	/// Asks for the country, the city and the poll interval in minutes. Find cities lists the
	/// service's cities for the country typed.
	/// </summary>
	public class FormConfigure : Form
	{
		private readonly TextBox textCountry = new TextBox { Name = "textCountry" };
		private readonly ComboBox comboCity = new ComboBox { Name = "comboCity" };
		private readonly NumericUpDown numericInterval = new NumericUpDown { Name = "numericInterval", Minimum = 1, Maximum = 1440 };

		public FormConfigure(WeatherAlertSettings current)
		{
			Text = "Configure Weather Alert";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			ClientSize = new Size(380, 140);
			Button buttonFindCities = new Button { Name = "buttonFindCities", Text = "Find cities", Location = new Point(290, 8), Width = 80 };
			Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(200, 105) };
			Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(290, 105) };
			buttonFindCities.Click += FindCities;
			AcceptButton = okButton;
			CancelButton = cancelButton;
			string[] captions = { "Country", "City", "Interval (minutes)" };
			Control[] inputs = { textCountry, comboCity, numericInterval };
			for (int row = 0; row < inputs.Length; row++)
			{
				Controls.Add(new Label { Text = captions[row], Location = new Point(8, 12 + row * 30), AutoSize = true });
				inputs[row].Location = new Point(120, 8 + row * 30);
				inputs[row].Width = row == 2 ? 60 : 160;
			}
			Controls.AddRange(inputs);
			Controls.AddRange(new Control[] { buttonFindCities, okButton, cancelButton });
			textCountry.Text = current.Country;
			comboCity.Text = current.City;
			numericInterval.Value = Math.Max(1, current.Interval);
		}

		public WeatherAlertSettings Settings
		{
			get
			{
				WeatherAlertSettings result = new WeatherAlertSettings();
				result.Country = textCountry.Text;
				result.City = comboCity.Text;
				result.Interval = (int)numericInterval.Value;
				return result;
			}
		}

		private void FindCities(object sender, EventArgs e)
		{
			WeatherStationCollection stations = new WeatherStationCollection(textCountry.Text);
			try
			{
				XmlDocument cities = new XmlDocument();
				cities.LoadXml(new GlobalWeather().GetCitiesByCountry(textCountry.Text));
				foreach (XmlNode city in cities.SelectNodes("//Table/City"))
					stations.AddCity(city.InnerText);
			}
			catch (System.Net.WebException ex)
			{
				MessageBox.Show(ex.Message, Text);
			}
			comboCity.Items.Clear();
			foreach (string city in stations.GetCities())
				comboCity.Items.Add(city);
			if (comboCity.Items.Count > 0)
				comboCity.SelectedIndex = 0;
		}
	}
}
