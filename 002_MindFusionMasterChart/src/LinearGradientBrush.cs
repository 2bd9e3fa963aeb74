using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A brush with a linear gradient over the rectangle it is created for.
	/// </summary>
	/// <remarks>Corresponds to <see cref="T:System.Drawing.Drawing2D.LinearGradientBrush"/>.</remarks>
	public class LinearGradientBrush : Brush
	{
		Color[] _linearColors;
		float _angle;

		public LinearGradientBrush(Color color1, Color color2, float angle)
		{
			_linearColors = new Color[] { color1, color2 };
			_angle = angle;
		}

		public override object Clone()
		{
			return new LinearGradientBrush(_linearColors[0], _linearColors[1], _angle);
		}

		public override System.Drawing.Brush CreateGdiBrush(RectangleF rc)
		{
			return new System.Drawing.Drawing2D.LinearGradientBrush(rc, _linearColors[0], _linearColors[1], _angle);
		}

		/// <summary>
		/// Gets the starting and ending colors of the gradient.
		/// </summary>
		public Color[] LinearColors
		{
			get
			{
				return _linearColors;
			}
		}
	}
}
