using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A pen a chart stores; each draw asks it for a new GDI+ pen.
	/// </summary>
	/// <remarks>Corresponds to <see cref="T:System.Drawing.Pen"/>.</remarks>
	public class Pen
	{
		Color _color;
		float _width;
		Brush _brush;

		public Pen(Color color) : this(color, 1)
		{
		}

		public Pen(Color color, float width)
		{
			_color = color;
			_width = width;
		}

		public Pen(Brush brush)
		{
			_brush = brush;
			_width = 1;
		}

		/// <summary>
		/// Creates a GDI+ pen; the caller disposes it.
		/// </summary>
		public System.Drawing.Pen CreateGdiPen()
		{
			return CreateGdiPen(new RectangleF(0, 0, 1, 1));
		}

		/// <summary>
		/// Creates a GDI+ pen whose brush covers the given rectangle; the caller disposes it.
		/// </summary>
		public System.Drawing.Pen CreateGdiPen(RectangleF rc)
		{
			if (_brush == null)
			{
				return new System.Drawing.Pen(_color, _width);
			}

			System.Drawing.Brush brush = _brush.CreateGdiBrush(rc);
			System.Drawing.Pen pen = new System.Drawing.Pen(brush, _width);
			brush.Dispose();
			return pen;
		}

		/// <summary>
		/// Gets the brush of the pen, or null for a pen of a single color.
		/// </summary>
		public Brush Brush
		{
			get
			{
				return _brush;
			}
		}

		/// <summary>
		/// Gets the color of the pen.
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
