using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A brush with a hatch pattern.
	/// </summary>
	/// <remarks>Corresponds to <see cref="T:System.Drawing.Drawing2D.HatchBrush"/>.</remarks>
	public class HatchBrush : Brush
	{
		HatchStyle _hatchStyle;
		Color _foreColor;
		Color _backColor;

		public HatchBrush(HatchStyle hatchStyle, Color foreColor, Color backColor)
		{
			_hatchStyle = hatchStyle;
			_foreColor = foreColor;
			_backColor = backColor;
		}

		public override object Clone()
		{
			return new HatchBrush(_hatchStyle, _foreColor, _backColor);
		}

		public override System.Drawing.Brush CreateGdiBrush(RectangleF rc)
		{
			return new System.Drawing.Drawing2D.HatchBrush(_hatchStyle, _foreColor, _backColor);
		}

		/// <summary>
		/// Gets the color of the hatch lines.
		/// </summary>
		public Color ForegroundColor
		{
			get
			{
				return _foreColor;
			}
		}
	}
}
