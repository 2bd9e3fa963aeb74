using System;
using System.Drawing;
using System.Globalization;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Writes colors as "#AARRGGBB" strings and reads them back.
	/// </summary>
	internal static class Convert
	{
		public static string FromColor(Color color)
		{
			return "#" + color.ToArgb().ToString("X8");
		}

		public static Color ToColor(string image)
		{
			return Color.FromArgb(int.Parse(image.TrimStart('#'), NumberStyles.HexNumber));
		}
	}
}
