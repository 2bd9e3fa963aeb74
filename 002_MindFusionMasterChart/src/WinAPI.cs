/*
 * Declares gdi32 and kernel32 imports for selecting and deleting GDI objects on a device context
 * and for measuring text in logical units.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// The GDI text-measuring functions the measurer calls.
	/// </summary>
	internal static class WinAPI
	{
		[DllImport("gdi32.dll")]
		public static extern IntPtr SelectObject(IntPtr hdc, IntPtr obj);

		[DllImport("gdi32.dll")]
		public static extern bool DeleteObject(IntPtr obj);

		/// <summary>
		/// The W entry points with CharSet.Unicode marshal text as UTF-16, so count is a number of
		/// characters.
		/// </summary>
		[DllImport("gdi32.dll", EntryPoint = "GetTextExtentPoint32W", CharSet = CharSet.Unicode)]
		public static extern bool GetTextExtentPoint32(IntPtr hdc, string text, int count, ref Size size);

		/// <summary>
		/// fit receives how many characters fit within maxExtent.
		/// </summary>
		[DllImport("gdi32.dll", EntryPoint = "GetTextExtentExPointW", CharSet = CharSet.Unicode)]
		public static extern bool GetTextExtentExPointI(IntPtr hdc, string text, int count, int maxExtent, ref int fit, int[] dx, ref Size size);

		[DllImport("kernel32.dll")]
		public static extern IntPtr GetLastError();
	}
}
