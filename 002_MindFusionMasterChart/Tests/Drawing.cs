using System;
using System.Drawing;
using System.Globalization;
using System.Threading;

namespace MindFusion.MasterChart.Tests
{
	static class Drawing
	{
		// Draws the chart into a new white bitmap; labels are formatted with the invariant culture.
		public static Bitmap Draw(Chart chart, int width = 900, int height = 700)
		{
			return Render(chart, chart.DrawChart, width, height);
		}

		// Clears the chart's data, which draws the cleared chart into a new white bitmap.
		public static Bitmap DrawCleared(Chart chart, int width = 900, int height = 700)
		{
			return Render(chart, chart.ClearData, width, height);
		}

		static Bitmap Render(Chart chart, Action draw, int width, int height)
		{
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
			Bitmap bmp = new Bitmap(width, height);
			Graphics g = Graphics.FromImage(bmp);
			g.Clear(Color.White);
			chart.ChartGraphics = g;
			try
			{
				draw();
			}
			catch
			{
				// A draw that fails while measuring leaves the Graphics busy; disposing it would
				// throw and hide the draw's exception.
				GC.SuppressFinalize(g);
				throw;
			}
			chart.ChartGraphics = null;
			g.Dispose();
			return bmp;
		}
	}
}
