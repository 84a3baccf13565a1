using System.Drawing;
using System.Drawing.Drawing2D;

namespace WeatherAlert
{
	/// <summary>
	/// Utility class
	/// </summary>
	public sealed class Utils
	{
		// Private constructor to prevent instances from being
		// instantiated
		private Utils() { }

		#region CreateRoundedRectPath
		/// <summary>
		/// Creates a rectangle shape with rounded curved edges as a GraphicsPath instance.
		/// </summary>
		/// <param name="rect">Rectangular bounds of the desired shape.</param>
		/// <param name="radius">desired radius (in pixels) of the curved edge</param>
		/// <returns>GraphicsPath object describing the desired shape.</returns>
		public static GraphicsPath CreateRoundedRectPath(Rectangle rect, int radius)
		{
			// Corners are quarter arcs of diameter radius*2, so radius must be at most half of the
			// smaller side for the arcs to stay inside rect.
			GraphicsPath roundedRect = new GraphicsPath();

			// Segments run clockwise from the top edge; GraphicsPath joins each piece to the
			// previous end point, so this order keeps the outline closed.
			roundedRect.AddLine(rect.Left + radius, rect.Top, 
				rect.Right - radius, rect.Top);
			roundedRect.AddArc(rect.Right - (radius * 2), rect.Top, 
				radius * 2, radius * 2, 270, 90);
			roundedRect.AddLine(rect.Right, rect.Top + radius,
				rect.Right, rect.Bottom - radius);
			roundedRect.AddArc(rect.Right - (radius * 2), 
				rect.Bottom - (radius * 2), radius * 2, radius * 2, 0, 90);
			// Starts at Right - radius*2, left of where the arc ends, so the line first runs back
			// over part of the bottom edge.
			roundedRect.AddLine(rect.Right - (radius * 2), rect.Bottom, 
				rect.Left + radius, rect.Bottom);
			roundedRect.AddArc(rect.Left, rect.Bottom - (radius * 2), 
				(radius * 2), (radius * 2), 90, 90);
			roundedRect.AddLine(rect.Left, rect.Bottom - radius,
				rect.Left, rect.Top + radius);
			// Sweep 180 to 270 degrees finishes at the top-left, where the first line began.
			roundedRect.AddArc(rect.Left, rect.Top, radius * 2, radius * 2, 180, 90);
			return roundedRect;
		}
		#endregion
	}
}
