using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Represents a line series which comprises a number of plot items connected with lines.
	/// </summary>
	public struct Line
	{
		/// <summary>
		/// A brush that is used for filled shapes.
		/// </summary>
		public Brush brush;

		public Brush shadowBrush;

		/// <summary>
		/// A collection of brushes.
		/// </summary>
		public BrushList shapeBrushes;

		/// <summary>
		/// A collection of pens.
		/// </summary>
		public PenList shapePens;

		/// <summary>
		/// A pen used on unfilled shapes and for the lines which connect them.
		/// </summary>
		public Pen pen;

		/// <summary>
		/// An array of floats representing the points of the shapes in the line series.
		/// </summary>
		public PointF[] coords;

		/// <summary>
		/// Sum of all the values in the line series.
		/// </summary>
		public double sum;

		/// <summary>
		/// Maximum value in the line series. 
		/// </summary>
		public double maxNum;
		
		/// <summary>
		/// Identifies whether there are zeroes in the line series.
		/// </summary>
		public bool containsZero;

		/// <summary>
		/// The shape that is drawn on every point in the series.
		/// </summary>
		public Shape shape;

		/// <summary>
		/// The size of the drawn shape.
		/// </summary>
		public float shapeSize;

		/// <summary>
		/// Initializes the line.
		/// </summary>
		public void InitalizeLine()
		{
			// Fields of a default Line are null, so this must be called before the line is drawn
			// or filled.
			brush = new SolidBrush(Color.Red);
			shadowBrush = new SolidBrush(Color.DarkRed);
			pen = new Pen(Color.Black);
			// Starts with a single point; a longer series needs a new array.
			coords = new PointF[1];
			sum = 0;
			// Starts at the lowest double so that any first value compared against it replaces it.
			maxNum = Double.MinValue;
			containsZero = false;
			shapeBrushes = new BrushList();
			shapePens = new PenList();
			shape = Shape.Circle;
			shapeSize = (float)10;
		}
	}
}
