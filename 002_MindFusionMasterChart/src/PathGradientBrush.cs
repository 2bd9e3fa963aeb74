using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Text;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.VisualStyles;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// An implementation of a brush with variable colors.
	/// </summary>
	/// <remarks>Corresponds to <see cref="T:System.Drawing.Drawing2D.PathGradientBrush"/>.</remarks>
	public class PathGradientBrush : Brush
	{
		Color _centerColor;
		Color _surroundingColor;
		PointF _centerPoint;
		ColorBlend _interpolationColors;

		/// <summary>
		/// Deserializes the brush. For internal use only.
		/// </summary>
		/// <param name="representation">String that describes the brush.</param>
		public PathGradientBrush(string representation)
		{
			Restore(representation);
		}

		/// <summary>
		/// Initializes a brush with variable colors.
		/// </summary>
		/// <param name="centerColor">Colors of the center.</param>
		/// <param name="surroundingColor">Colors of the surrounding area.</param>
		public PathGradientBrush(Color centerColor, Color surroundingColor)
		{
			_centerColor = centerColor;
			_surroundingColor = surroundingColor;
			// Empty means the center follows the middle of the rectangle given to CreateGdiBrush.
			_centerPoint = PointF.Empty;
		}

		/// <summary>
		/// Returns a copy of this brush.
		/// </summary>
		/// <returns>A copy of this brush.</returns>
		public override object Clone()
		{
			PathGradientBrush brush = new PathGradientBrush(_centerColor, _surroundingColor);
			brush._centerPoint = _centerPoint;
			// The arrays are copied so that changing one brush's blend later does not change the
			// other's.
			if (_interpolationColors != null)
			{
				brush._interpolationColors = new ColorBlend();
				brush._interpolationColors.Positions = (float[])_interpolationColors.Positions.Clone();
				brush._interpolationColors.Colors = (Color[])_interpolationColors.Colors.Clone();
			}

			return brush;
		}

		/// <summary>
		/// Serves as a hash function for a particular type.
		/// </summary>
		/// <returns>A hash code.</returns>
		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="obj">The object to compare with the current object.</param>
		/// <returns>
		/// <b>true</b> if the specified object is equal to the current object; otherwise, <b>false</b>.
		/// </returns>
		/// <remarks>Overrides <see cref="M:System.Object.Equals"/>.</remarks>
		public override bool Equals(object obj)
		{
			if (obj == null)
			{
				return false;
			}

			// An exact type check, so an instance of a derived type never equals this one.
			if (obj.GetType() != typeof(PathGradientBrush))
			{
				return false;
			}

			PathGradientBrush brush = obj as PathGradientBrush;

			// Colors are compared by ARGB value, so a named color equals an unnamed one with the
			// same components.
			if (_centerColor.ToArgb() != brush._centerColor.ToArgb())
			{
				return false;
			}

			if (!_centerPoint.Equals(brush._centerPoint))
			{
				return false;
			}

			if (_surroundingColor.ToArgb() != brush._surroundingColor.ToArgb())
			{
				return false;
			}

			if (_interpolationColors != null && brush._interpolationColors == null ||
				_interpolationColors == null && brush._interpolationColors != null)
			{
				return false;
			}

			if (_interpolationColors != null)
			{

				if (_interpolationColors.Colors.Length != brush._interpolationColors.Colors.Length ||
					_interpolationColors.Positions.Length != brush._interpolationColors.Positions.Length)
				{
					return false;
				}

				for (int i = 0; i < _interpolationColors.Colors.Length; ++i)
				{
					if (_interpolationColors.Colors[i].ToArgb() != brush._interpolationColors.Colors[i].ToArgb())
					{
						return false;
					}
				}

				for (int i = 0; i < _interpolationColors.Positions.Length; ++i)
				{
					if (Math.Abs(_interpolationColors.Positions[i] - brush._interpolationColors.Positions[i]) > float.Epsilon)
					{
						return false;
					}
				}
			}

			return true;
		}

		/// <summary>
		/// Provides a string representation of the brush.
		/// </summary>
		/// <returns>A string that represents the brush.</returns>
		/// <remarks>Overrides <see cref="M:System.Object.ToString"/>.</remarks>
		public override string ToString()
		{
			return "PathGradient";
		}

		/// <summary>
		/// Only the two colors are written, center first, separated by ';'; Restore reads them back
		/// in that order.
		/// </summary>
		internal override string Store()
		{
			StringBuilder builder = new StringBuilder();
			builder.Append(Convert.FromColor(_centerColor) + ";");
			builder.Append(Convert.FromColor(_surroundingColor));

			return builder.ToString();
		}

		internal override void Restore(string image)
		{
			// Needs at least two ';'-separated parts, or indexing throws; further parts are
			// ignored. Center point and blend are left as they were.
			string[] str = image.Split(';');
			_centerColor = Convert.ToColor(str[0]);
			_surroundingColor = Convert.ToColor(str[1]);
		}

		/// <summary>
		/// Creates a GDI+ brush.
		/// </summary>
		/// <param name="rc">Size of the brush.</param>
		/// <returns>A <b>System.Drawing.Brush</b> object.</returns>
		public override System.Drawing.Brush CreateGdiBrush(RectangleF rc)
		{
			// A zero or negative width or height gives null instead of a brush, so callers must
			// handle a null result.
			if (rc.Width <= 0 || rc.Height <= 0)
			{
				return null;
			}

			// Corners run clockwise from the top-left, so the gradient path covers exactly the
			// given rectangle.
			PointF[] points = new PointF[]
			{
				new PointF(rc.X, rc.Y),
				new PointF(rc.X+rc.Width, rc.Y),
				new PointF(rc.X+rc.Width, rc.Y+rc.Height),
				new PointF(rc.X, rc.Y+rc.Height)
			};

			System.Drawing.Drawing2D.PathGradientBrush brush = new System.Drawing.Drawing2D.PathGradientBrush(points);
			brush.CenterColor = _centerColor;
			// PointF.Empty doubles as "no center set", so an explicit center at (0,0) is never
			// used; the rectangle's middle is used instead, e.g. (10, 20, 100, 40) gives (60, 40).
			if (_centerPoint != PointF.Empty)
			{
				brush.CenterPoint = _centerPoint;
			}
			else
			{
				brush.CenterPoint = new PointF(rc.X + rc.Width / 2, rc.Y + rc.Height / 2);
			}

			// A blend, when set, takes precedence and SurroundingColor is not applied.
			if (_interpolationColors != null)
			{
				brush.InterpolationColors = _interpolationColors;
			}
			else
			{
				// One surround color is used for all four corner points.
				brush.SurroundColors = new Color[] { _surroundingColor };
			}

			return brush;
		}

		/// <summary>
		/// Gets or sets the color at the center of the shape.
		/// </summary>
		public Color CenterColor
		{
			get
			{
				return _centerColor;
			}
			set
			{
				_centerColor = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the color of the area surrounding the shape.
		/// </summary>
		public Color SurroundingColor
		{
			get
			{
				return _surroundingColor;
			}
			set
			{
				_surroundingColor = value;
			}
		}

		/// <summary>
		/// Gets or sets a point that specifies the center of the gradient.
		/// </summary>
		public System.Drawing.PointF CenterPoint
		{
			get
			{
				return _centerPoint;
			}
			set
			{
				_centerPoint = value;
			}
		}

		/// <summary>
		/// Gets or sets a <b>ColorBlend</b> that defines a multicolor linear gradient.
		/// </summary>
		public ColorBlend InterpolationColors
		{
			get
			{
				return _interpolationColors;
			}
			set
			{
				_interpolationColors = value;
			}
		}
	}
}
