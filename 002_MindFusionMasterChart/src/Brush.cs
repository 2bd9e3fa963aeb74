using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// The base of the brushes a chart stores; each draw asks it for a new GDI+ brush.
	/// </summary>
	public abstract class Brush
	{
		/// <summary>
		/// Returns a copy of this brush.
		/// </summary>
		public abstract object Clone();

		/// <summary>
		/// Provides a string representation of the brush's colours.
		/// </summary>
		internal virtual string Store()
		{
			return "";
		}

		/// <summary>
		/// Reads back what Store wrote.
		/// </summary>
		internal virtual void Restore(string image)
		{
		}

		/// <summary>
		/// Creates a GDI+ brush; the caller disposes it.
		/// </summary>
		/// <param name="rc">Size of the brush.</param>
		public abstract System.Drawing.Brush CreateGdiBrush(RectangleF rc);
	}
}
