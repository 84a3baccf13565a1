/*
 * Shows the current weather report in a borderless window shaped by its background image, which
 * the user drags by its background or its labels. On load, the bitmap's top-left pixel colour
 * becomes transparent, and the report in ApplicationMain.CurrentResults is written into the eight
 * labels. Closing only hides the form, so the same instance can be shown again. The form's mouse
 * overrides and the shared label handlers all drive one set of drag fields.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace WeatherAlert
{
	/// <summary>
	/// Summary description for FormMain.
	/// </summary>
	public class FormMain : System.Windows.Forms.Form
	{
		#region Common Data
		// Declaration
		private System.Windows.Forms.LinkLabel linkLabelUpdate;
		private System.Windows.Forms.Label labelLocation;
		private System.Windows.Forms.Label labelTemperature;
		private System.Windows.Forms.Label labelSkyConditions;
		private System.Windows.Forms.Label labelVisibility;
		private System.Windows.Forms.Label labelAirPressure;
		private System.Windows.Forms.Label labelWind;
		private System.Windows.Forms.Label labelHumidity;
		private System.Windows.Forms.Label labelDewPoint;
		private System.Windows.Forms.LinkLabel linkLabelConfigure;
		private System.Windows.Forms.Button buttonClose;
		/// <summary>
		/// True from a left-button press until its release; while set, each mouse move shifts the
		/// form.
		/// </summary>
		private bool _isMoving;
		/// <summary>
		/// Cursor position at the press, in the pressed control's coordinates; each move applies
		/// the difference from it.
		/// </summary>
		private int XOffset;
		private int YOffset;

		#endregion

		#region Code From;
		System.ComponentModel.Container components = null;

		#region Constructor and Destructor
		// Constructor
		public FormMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion
		#endregion

		#region InitializeComponent
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FormMain));
			this.buttonClose = new System.Windows.Forms.Button();
			this.linkLabelUpdate = new System.Windows.Forms.LinkLabel();
			this.labelLocation = new System.Windows.Forms.Label();
			this.labelTemperature = new System.Windows.Forms.Label();
			this.labelSkyConditions = new System.Windows.Forms.Label();
			this.labelVisibility = new System.Windows.Forms.Label();
			this.labelAirPressure = new System.Windows.Forms.Label();
			this.labelWind = new System.Windows.Forms.Label();
			this.labelHumidity = new System.Windows.Forms.Label();
			this.labelDewPoint = new System.Windows.Forms.Label();
			this.linkLabelConfigure = new System.Windows.Forms.LinkLabel();
			this.SuspendLayout();
			// 
			// buttonClose
			// 
			this.buttonClose.Image = ((System.Drawing.Image)(resources.GetObject("buttonClose.Image")));
			this.buttonClose.Location = new System.Drawing.Point(368, 16);
			this.buttonClose.Name = "buttonClose";
			this.buttonClose.Size = new System.Drawing.Size(24, 23);
			this.buttonClose.TabIndex = 49;
			this.buttonClose.Text = "X";
			this.buttonClose.Click += new System.EventHandler(this.buttonClose_Click);
			// 
			// linkLabelUpdate
			// 
			this.linkLabelUpdate.BackColor = System.Drawing.Color.Transparent;
			this.linkLabelUpdate.Font = new System.Drawing.Font("MS Reference Sans Serif", 12.0F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Regular)), ((System.Drawing.GraphicsUnit)(System.Drawing.GraphicsUnit.Point)), ((System.Byte)(0)));
			this.linkLabelUpdate.LinkColor = System.Drawing.Color.Yellow;
			this.linkLabelUpdate.Location = new System.Drawing.Point(248, 16);
			this.linkLabelUpdate.Name = "linkLabelUpdate";
			this.linkLabelUpdate.Size = new System.Drawing.Size(100, 24);
			this.linkLabelUpdate.TabIndex = 50;
			this.linkLabelUpdate.TabStop = true;
			this.linkLabelUpdate.Text = "Update";
			this.linkLabelUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.linkLabelUpdate.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelUpdate_LinkClicked);
			// 
			// labelLocation
			// 
			this.labelLocation.BackColor = System.Drawing.Color.Transparent;
			this.labelLocation.ForeColor = System.Drawing.Color.Yellow;
			this.labelLocation.Location = new System.Drawing.Point(105, 40);
			this.labelLocation.Name = "labelLocation";
			this.labelLocation.Size = new System.Drawing.Size(400, 72);
			this.labelLocation.TabIndex = 51;
			this.labelLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelLocation.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelLocation.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelLocation.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelTemperature
			// 
			this.labelTemperature.BackColor = System.Drawing.Color.Transparent;
			this.labelTemperature.ForeColor = System.Drawing.Color.Yellow;
			this.labelTemperature.Location = new System.Drawing.Point(15, 120);
			this.labelTemperature.Name = "labelTemperature";
			this.labelTemperature.Size = new System.Drawing.Size(195, 24);
			this.labelTemperature.TabIndex = 52;
			this.labelTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelTemperature.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelTemperature.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelTemperature.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelSkyConditions
			// 
			this.labelSkyConditions.BackColor = System.Drawing.Color.Transparent;
			this.labelSkyConditions.ForeColor = System.Drawing.Color.Yellow;
			this.labelSkyConditions.Location = new System.Drawing.Point(215, 120);
			this.labelSkyConditions.Name = "labelSkyConditions";
			this.labelSkyConditions.Size = new System.Drawing.Size(160, 24);
			this.labelSkyConditions.TabIndex = 53;
			this.labelSkyConditions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelSkyConditions.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelSkyConditions.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelSkyConditions.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelVisibility
			// 
			this.labelVisibility.BackColor = System.Drawing.Color.Transparent;
			this.labelVisibility.ForeColor = System.Drawing.Color.Yellow;
			this.labelVisibility.Location = new System.Drawing.Point(380, 120);
			this.labelVisibility.Name = "labelVisibility";
			this.labelVisibility.Size = new System.Drawing.Size(205, 24);
			this.labelVisibility.TabIndex = 54;
			this.labelVisibility.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelVisibility.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelVisibility.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelVisibility.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelAirPressure
			// 
			this.labelAirPressure.BackColor = System.Drawing.Color.Transparent;
			this.labelAirPressure.ForeColor = System.Drawing.Color.Yellow;
			this.labelAirPressure.Location = new System.Drawing.Point(16, 152);
			this.labelAirPressure.Name = "labelAirPressure";
			this.labelAirPressure.Size = new System.Drawing.Size(568, 24);
			this.labelAirPressure.TabIndex = 55;
			this.labelAirPressure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelAirPressure.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelAirPressure.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelAirPressure.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelWind
			// 
			this.labelWind.BackColor = System.Drawing.Color.Transparent;
			this.labelWind.ForeColor = System.Drawing.Color.Yellow;
			this.labelWind.Location = new System.Drawing.Point(32, 184);
			this.labelWind.Name = "labelWind";
			this.labelWind.Size = new System.Drawing.Size(536, 36);
			this.labelWind.TabIndex = 56;
			this.labelWind.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelWind.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelWind.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelWind.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelHumidity
			// 
			this.labelHumidity.BackColor = System.Drawing.Color.Transparent;
			this.labelHumidity.ForeColor = System.Drawing.Color.Yellow;
			this.labelHumidity.Location = new System.Drawing.Point(88, 232);
			this.labelHumidity.Name = "labelHumidity";
			this.labelHumidity.Size = new System.Drawing.Size(192, 24);
			this.labelHumidity.TabIndex = 57;
			this.labelHumidity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelHumidity.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelHumidity.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelHumidity.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// labelDewPoint
			// 
			this.labelDewPoint.BackColor = System.Drawing.Color.Transparent;
			this.labelDewPoint.ForeColor = System.Drawing.Color.Yellow;
			this.labelDewPoint.Location = new System.Drawing.Point(288, 232);
			this.labelDewPoint.Name = "labelDewPoint";
			this.labelDewPoint.Size = new System.Drawing.Size(208, 24);
			this.labelDewPoint.TabIndex = 58;
			this.labelDewPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelDewPoint.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseUp);
			this.labelDewPoint.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseMove);
			this.labelDewPoint.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnChildMouseDown);
			// 
			// linkLabelConfigure
			// 
			this.linkLabelConfigure.BackColor = System.Drawing.Color.Transparent;
			this.linkLabelConfigure.Font = new System.Drawing.Font("MS Reference Sans Serif", 12.0F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Regular)), ((System.Drawing.GraphicsUnit)(System.Drawing.GraphicsUnit.Point)), ((System.Byte)(0)));
			this.linkLabelConfigure.LinkColor = System.Drawing.Color.Yellow;
			this.linkLabelConfigure.Location = new System.Drawing.Point(184, 264);
			this.linkLabelConfigure.Name = "linkLabelConfigure";
			this.linkLabelConfigure.Size = new System.Drawing.Size(240, 24);
			this.linkLabelConfigure.TabIndex = 59;
			this.linkLabelConfigure.TabStop = true;
			this.linkLabelConfigure.Text = "Configure";
			this.linkLabelConfigure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.linkLabelConfigure.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelConfigure_LinkClicked);
			// 
			// FormMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 17);
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.ClientSize = new System.Drawing.Size(597, 312);
			this.Controls.Add(this.linkLabelConfigure);
			this.Controls.Add(this.labelDewPoint);
			this.Controls.Add(this.labelHumidity);
			this.Controls.Add(this.labelWind);
			this.Controls.Add(this.labelAirPressure);
			this.Controls.Add(this.labelVisibility);
			this.Controls.Add(this.labelSkyConditions);
			this.Controls.Add(this.labelTemperature);
			this.Controls.Add(this.labelLocation);
			this.Controls.Add(this.linkLabelUpdate);
			this.Controls.Add(this.buttonClose);
			this.Font = new System.Drawing.Font("Comic Sans MS", 9.0F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Regular)), ((System.Drawing.GraphicsUnit)(System.Drawing.GraphicsUnit.Point)), ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "FormMain";
			this.Text = "Weather Information";
			this.TransparencyKey = System.Drawing.Color.Lime;
			this.ResumeLayout(false);

		}
		#endregion

		#region UpdateWeatherReport
		public void UpdateWeatherReport(WeatherData results)
		{
			// {1} is a line break, so the update time sits on its own line between "Weather data
			// updated" and "at" plus the location.
			labelLocation.Text = String.Format("Weather data updated{1}{0}{1}at {2}.",
				results.TimeRecorded, Environment.NewLine, results.Location);
			labelTemperature.Text = String.Format("Temperature is {0}", results.Temperature);
			labelSkyConditions.Text = String.Format("Skies are {0}", results.SkyConditions);
			labelVisibility.Text = String.Format("Current Visibility is {0}", results.Visibility);
			labelAirPressure.Text = String.Format("Barometer is {0}, which is {1}",
				results.AirPressure, results.PressureTrend);
			labelWind.Text = String.Format("Wind is {0}, producing a  {1}", results.WindSpeed, results.WindChill);
			labelHumidity.Text = String.Format("Relative Humidity is {0}", results.RelativeHumidity);
			labelDewPoint.Text = String.Format("The dewpoint is {0}", results.DewPoint);
			Invalidate();
		}
		#endregion

		#region OnClosing
		protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
		{
			// Cancelling turns every close request into a hide, so the form survives for the next
			// show.
			e.Cancel = true;
			Visible = false;
			base.OnClosing (e);
		}
		#endregion

		#region OnLoad
		protected override void OnLoad(System.EventArgs e)
		{
			Bitmap bmp = BackgroundImage as Bitmap;
			// The corner pixel's colour is treated as background, and the transparency key is set
			// to match so those areas show through.
			bmp.MakeTransparent(bmp.GetPixel(0,0));
			TransparencyKey = bmp.GetPixel(0,0);
			UpdateWeatherReport(ApplicationMain.CurrentResults);
			base.OnLoad (e);
		}
		#endregion

		#region buttonClose_Click
		private void buttonClose_Click(object sender, System.EventArgs e)
		{
			Visible = false;
		}
		#endregion

		#region Mouse Handlers
		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Left)
			{
				Bitmap bmp = BackgroundImage as Bitmap;
				// A press on a see-through pixel returns early, so neither dragging nor the base
				// handler runs.
				if (bmp != null) 
					if(bmp.GetPixel(e.X,e.Y).ToArgb() == TransparencyKey.ToArgb())
						return;
				
				_isMoving = true;
				XOffset = e.X;
				YOffset = e.Y;
			}
			base.OnMouseDown(e);
		}

		protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			// Example: pressed at (50, 20), the cursor moves to (60, 25); the form moves 10 right
			// and 5 down, which puts the cursor back at (50, 20) in client terms.
			if(_isMoving)
				Location = new Point(Location.X + e.X - XOffset,
					Location.Y + e.Y - YOffset);
			base.OnMouseMove(e);
		}


		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Left)
				_isMoving = false;
			base.OnMouseUp(e);
		}
		#endregion

		#region linkLabelUpdate_LinkClicked
		private void linkLabelUpdate_LinkClicked(object sender,
			System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			// Re-reads ApplicationMain.CurrentResults; this handler fetches nothing itself.
			UpdateWeatherReport(ApplicationMain.CurrentResults);
		}
		#endregion

		#region linkLabelConfigure_LinkClicked
		private void linkLabelConfigure_LinkClicked(object sender, 
			System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			ApplicationMain.ConfigureApp();
		}
		#endregion

		#region Mouse Handling for Controls
		/// <summary>
		/// Offsets are relative to the pressed label; later moves arrive in that label's
		/// coordinates, so the difference still equals the cursor's travel.
		/// </summary>
		private void OnChildMouseDown(object sender, 
			System.Windows.Forms.MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Left)
			{
				_isMoving = true;
				XOffset = e.X;
				YOffset = e.Y;
			}
		}

		private void OnChildMouseMove(object sender,
			System.Windows.Forms.MouseEventArgs e)
		{
			if(_isMoving)
			{
				Location = new Point(Location.X + e.X - XOffset, 
					Location.Y + e.Y - YOffset);
			}
		}

		private void OnChildMouseUp(object sender,
			System.Windows.Forms.MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Left)
				_isMoving = false;
		}

		#endregion
	}
}
