using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A brush of a single color.
	/// </summary>
	/// <remarks>Corresponds to <see cref="T:System.Drawing.SolidBrush"/>.</remarks>
	public class SolidBrush : Brush
	{
		Color _color;

		/// <summary>
		/// Deserializes the brush. For internal use only.
		/// </summary>
		/// <param name="representation">String that describes the brush.</param>
		public SolidBrush(string representation)
		{
			Restore(representation);
		}

		/// <summary>
		/// Initializes a brush of the given color.
		/// </summary>
		public SolidBrush(Color color)
		{
			_color = color;
		}

		public override object Clone()
		{
			return new SolidBrush(_color);
		}

		public override int GetHashCode()
		{
			return _color.ToArgb();
		}

		public override bool Equals(object obj)
		{
			SolidBrush brush = obj as SolidBrush;
			return brush != null && brush._color.ToArgb() == _color.ToArgb();
		}

		public override string ToString()
		{
			return "Solid";
		}

		internal override string Store()
		{
			return Convert.FromColor(_color);
		}

		internal override void Restore(string image)
		{
			_color = Convert.ToColor(image);
		}

		public override System.Drawing.Brush CreateGdiBrush(RectangleF rc)
		{
			return new System.Drawing.SolidBrush(_color);
		}

		/// <summary>
		/// Gets the color of the brush.
		/// </summary>
		public Color Color
		{
			get
			{
				return _color;
			}
		}
	}
}
