/*
 * Shows a small pop-up message in the bottom-right corner that fades in, holds, and fades out,
 * with at most one toast up at a time. ShowToast creates a window only while the static _toastUp
 * flag, guarded by a lock on the type, is clear; Load sets the flag and every close path clears
 * it. One timer drives a state machine: fade-in steps, a 3-second hold, then fade-out steps until
 * the window closes. Hovering freezes the toast fully opaque, leaving starts the fade-out at once,
 * and a click raises ToastClick with the object given to ShowToast before closing.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;

namespace WeatherAlert
{
	/// <summary>
	/// Carries the object handed to ShowToast back to ToastClick handlers unchanged.
	/// </summary>
	public class ToastSelectEventArgs : EventArgs 
	{
		public ToastSelectEventArgs( object ToastArgs ) 
		{
			_toastArgs = ToastArgs;
		}

		public Object ToastArgs
		{
			get { return _toastArgs; }
		}

		private readonly Object _toastArgs;
	}

	public class ToastWindow : System.Windows.Forms.Form
	{
		#region Class Definition

		// Fields
		static bool _toastUp = false;
		private ToastState toastWindowState;
		private string _message;


		// Events
		public event ToastTargetClickHandler ToastClick;

		#endregion

		/// <summary>
		/// Required designer variable.
		/// </summary>

		private System.Windows.Forms.Timer timerFadeIn;
		private System.Windows.Forms.Button buttonClose;
		private object _toastTargetArgs;
		/// <summary>
		/// Nothing is the value before Load; FadeUp, Visible and FadeDown choose what each timer
		/// tick does.
		/// </summary>
		private enum ToastState { Nothing, FadeUp, Visible, FadeDown};

		private System.ComponentModel.IContainer components;

		public ToastWindow()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
          this.components = new System.ComponentModel.Container();
          System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ToastWindow));
          this.timerFadeIn = new System.Windows.Forms.Timer(this.components);
          this.buttonClose = new System.Windows.Forms.Button();
          this.SuspendLayout();
          // 
          // timerFadeIn
          // 
          this.timerFadeIn.Tick += new System.EventHandler(this.FadeTick);
          // 
          // buttonClose
          // 
          this.buttonClose.Image = ((System.Drawing.Image)(resources.GetObject("buttonClose.Image")));
          this.buttonClose.Location = new System.Drawing.Point(256, 8);
          this.buttonClose.Name = "buttonClose";
          this.buttonClose.Size = new System.Drawing.Size(24, 23);
          this.buttonClose.TabIndex = 50;
          this.buttonClose.Text = "X";
          this.buttonClose.Click += new System.EventHandler(this.buttonClose_Click);
          this.buttonClose.MouseEnter += new System.EventHandler(this.EnterCloseBox);
          this.buttonClose.MouseLeave += new System.EventHandler(this.LeaveCloseBox);
          // 
          // ToastWindow
          // 
          this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
          this.ClientSize = new System.Drawing.Size(288, 96);
          this.Controls.Add(this.buttonClose);
          this.Cursor = System.Windows.Forms.Cursors.Hand;
          this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
          this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
          this.Name = "ToastWindow";
          this.Opacity = 0;
          this.ShowInTaskbar = false;
          this.Text = "Weather Alert";
          this.TopMost = true;
          this.TransparencyKey = System.Drawing.Color.Lime;
          this.Load += new System.EventHandler(this.OnLoad);
          this.ResumeLayout(false);

		}
		#endregion

		#region OnPaint
		protected override void OnPaint(PaintEventArgs e)
		{
			RectangleF rect =
				new RectangleF(ClientRectangle.Left, ClientRectangle.Top, 
				ClientRectangle.Width, ClientRectangle.Height);
			// Center format
			StringFormat centerFormat = new StringFormat();
			centerFormat.Alignment = StringAlignment.Center;
			centerFormat.LineAlignment = StringAlignment.Center;

			// Draw text
			e.Graphics.DrawString(_message, Font, Brushes.Blue, rect, centerFormat);
			centerFormat.Dispose();
		}
		#endregion

		#region OnPaintBackground

		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			Graphics g = pevent.Graphics;
			// Lime is the transparency key, so the corners left outside the rounded path stay
			// see-through.
			g.FillRectangle(Brushes.Lime, 0, 0, ClientSize.Width, ClientSize.Height);
			GraphicsPath myPath = Utils.CreateRoundedRectPath(ClientRectangle, 15);
			LinearGradientBrush bgBrush = new LinearGradientBrush(
				ClientRectangle, 
				Color.SteelBlue,	// From Color
				Color.LightBlue, 	// To Color
				LinearGradientMode.Vertical);	// Direction
			try
			{
				g.FillPath(bgBrush, myPath);
			}
			finally
			{
				bgBrush?.Dispose();
				myPath?.Dispose();
			}
		}
		#endregion

		#region OnLoad

		private void OnLoad(object sender, EventArgs e)
		{
			// Lock the object
			lock(typeof(ToastWindow))
			{
				// Checks in debug builds that no other toast is up; ShowToast already refuses to
				// create one while the flag is set.
				System.Diagnostics.Debug.Assert(!_toastUp);
				_toastUp = true;
			}
			// Position Window at bottom right
			Left = SystemInformation.WorkingArea.Size.Width - Size.Width;
			Top = SystemInformation.WorkingArea.Size.Height - Size.Height;
			// Start the animation
			timerFadeIn.Enabled = true;
			toastWindowState = ToastState.FadeUp;
		}
		#endregion

		#region OnMouseEnter and Leave

		protected override void OnMouseEnter(EventArgs e)
		{
			StopFade();
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			StartFade();
		}

		private void EnterCloseBox(object sender, EventArgs e)
		{
			StopFade();
		}

		private void LeaveCloseBox(object sender, EventArgs e)
		{
			StartFade();
		}

		private void StopFade()
		{
			// Hovering holds the toast fully opaque, with the timer stopped and the text underlined.
			// The font that this replaces is disposed, unless it is the shared default.
			Font oldFont = Font;
			Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Underline);
			if (oldFont != DefaultFont) oldFont.Dispose();
			Invalidate();
			Opacity = 1;
			timerFadeIn.Enabled = false;
			toastWindowState = ToastState.Visible;
		}

		private void StartFade()
		{
			Font oldFont = Font;
			Font = new Font("Microsoft Sans Serif", 8.25f);
			if (oldFont != DefaultFont) oldFont.Dispose();
			Invalidate();
			// Leaving skips the 3-second hold and fades down at once, one step per 100 ms.
			StartFadeOut();
			timerFadeIn.Enabled = true;
		}
		#endregion

		#region OnMouseUp
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// Raised before Close, so handlers run while the window is still open.
			if(ToastClick != null)
				ToastClick(this, new ToastSelectEventArgs(_toastTargetArgs));
			Close();
			lock(typeof(ToastWindow))
			{
				// Clearing the flag after Close lets the next ShowToast create a new toast.
				_toastUp = false;
			}
		}
		#endregion

		#region FadeTick, DoFadeIn, and DoFadeDown
		private void FadeTick(object sender, EventArgs e)
		{
			switch(toastWindowState)
			{
				case ToastState.FadeUp:
					DoFadeIn();
					break;
				case ToastState.Visible:
					StartFadeOut();
					break;
				case ToastState.FadeDown:
					DoFadeDown();
					break;
			}
		}

		// Fade from invisible to visible
		private void DoFadeIn()
		{
			// Each tick adds 0.05, so a fade from 0 takes about 20 ticks. At 0.99 or more, the
			// state becomes Visible with a 3000 ms interval, so the next tick begins the fade-out.
			if (Opacity < 0.99)
			{
				Opacity += 0.05;
				Update();
			}
			else
			{
				toastWindowState = ToastState.Visible;
				timerFadeIn.Interval = 3000;
			}
		}

		// Fade out
		private void DoFadeDown()
		{
			// Fade out
			if (Opacity > .01) 
			{
				Opacity -= 0.05;
				Update();
			} 
			else 
			{
				// Closing at the bottom of the fade and clearing the flag end the toast's life.
				Close();
				lock(typeof(ToastWindow))
				{
					_toastUp = false;
				}
			}
		}

		private void StartFadeOut()
		{
			timerFadeIn.Interval = 100;
			toastWindowState = ToastState.FadeDown;
		}
		#endregion

		private void buttonClose_Click(object sender, EventArgs e)
		{
			Close();
			lock(typeof(ToastWindow))
			{
				_toastUp = false;
			}
		}

		public static void ShowToast(string msg, object callbackArgs, 
			ToastTargetClickHandler ToastLauncher)
		{
			lock(typeof(ToastWindow))
			{
				// While a toast is up, the call does nothing and this message is dropped.
				if(!_toastUp)
				{
					ToastWindow toastForm = new ToastWindow();
					toastForm._message = msg;
					toastForm._toastTargetArgs = callbackArgs;
					if (ToastLauncher != null)
						toastForm.ToastClick += ToastLauncher;
					toastForm.Show();
				}
			}
		}
	}
}
