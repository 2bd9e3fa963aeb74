using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Lays out the pies, their pieces, labels and pointers, and the legends of a pie chart.
	/// </summary>
	public class PieChartMeasurer : ChartMeasurer
	{
		private PieChart chart;

		/// <summary>
		/// Measure of PieChart creates all needed elements and evaluates their sizes.
		/// </summary>
		/// <param name="theChart">Chart which will be measured.</param>
		public PieChartMeasurer(PieChart theChart) : base(theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Places the pies side by side from startPoint, their centres on one line, and the
		/// legends in a column at their right. size receives the box of all of it.
		/// </summary>
		internal void calculateEntireChartSize(ref SizeF size, PointF startPoint)
		{
			// The pies are laid out around (0,0) first, to learn how far each reaches.
			RectangleF[] bounds = new RectangleF[chart.pies.Count];
			float top = 0;
			for (int pieCount = 0; pieCount < chart.pies.Count; pieCount++)
			{
				PieChart.Pie pie = (PieChart.Pie)chart.pies[pieCount];
				bounds[pieCount] = layoutPie(ref pie, PointF.Empty);
				if (-bounds[pieCount].Top > top)
					top = -bounds[pieCount].Top;
			}

			float right = startPoint.X;
			float width = 0;
			float bottom = startPoint.Y;
			for (int pieCount = 0; pieCount < chart.pies.Count; pieCount++)
			{
				PieChart.Pie pie = (PieChart.Pie)chart.pies[pieCount];
				layoutPie(ref pie, new PointF(right - bounds[pieCount].Left, startPoint.Y + top));
				chart.pies[pieCount] = pie;

				width = right + bounds[pieCount].Width - startPoint.X;
				right += bounds[pieCount].Width + 10;
				if (startPoint.Y + top + bounds[pieCount].Bottom > bottom)
					bottom = startPoint.Y + top + bounds[pieCount].Bottom;
			}

			// The legends go one under another, at the right of the pies. Each square takes
			// the brush the piece of its index takes, as prepareAndCalculateLegend gives it.
			float legendTop = startPoint.Y;
			for (int legInd = 0; legInd < chart.legends.Count; legInd++)
			{
				Legend legend = (Legend)chart.legends[legInd];
				if (legend.Labels.Count == 0)
					continue;

				prepareAndCalculateLegend(ref legend);
				correctLegendCoordsWithOffset(right, legendTop, ref legend);
				chart.legends[legInd] = legend;

				if (right + legend.Size.Width - startPoint.X > width)
					width = right + legend.Size.Width - startPoint.X;
				if (legendTop + legend.Size.Height > bottom)
					bottom = legendTop + legend.Size.Height;
				legendTop += legend.Size.Height + 10;
			}

			size = new SizeF(width, bottom - startPoint.Y);
		}

		/// <summary>
		/// Lays out a pie around centre: its ellipse, the offsets of the pieces out, the inner
		/// and outer labels, the pointers and the division label. Returns the box of all of it.
		/// </summary>
		private RectangleF layoutPie(ref PieChart.Pie pie, PointF centre)
		{
			bool is3D = (chart.PieType & (PieTypes.Pie3D | PieTypes.Doughnut3D)) > 0;
			bool isDoughnut = (chart.PieType & (PieTypes.Doughnut2D | PieTypes.Doughnut3D)) > 0 &&
				(chart.PieType & (PieTypes.Pie2D | PieTypes.Pie3D)) == 0;

			// 3D pies are seen from above: the ellipse is lower by the tension, and the walls add
			// the thickness under it.
			float ratio = is3D ? (100 - pie.Pie3DTension) / (float)100 : 1;
			float thickness = is3D ? pie.Pie3DThickness : 0;
			RectangleF ellipse = new RectangleF(centre.X - pie.PieRadius, centre.Y - pie.PieRadius * ratio,
				pie.PieRadius * 2, pie.PieRadius * 2 * ratio);
			pie.PieLeftCorner = ellipse.Location;

			RectangleF pieBox = new RectangleF(ellipse.X, ellipse.Y, ellipse.Width, ellipse.Height + thickness);
			RectangleF bounds = pieBox;

			// Inner labels sit at PieInnerLabelPosition percent of the radius; in a doughnut, of
			// the ring between the hole (half the radius) and the rim.
			float innerPart = pie.PieInnerLabelPosition / (float)100;
			if (isDoughnut)
				innerPart = (1 + innerPart) / 2;
			RectangleF innerEllipse = ellipse;
			innerEllipse.Inflate(-ellipse.Width * (1 - innerPart) / 2, -ellipse.Height * (1 - innerPart) / 2);

			float outDistance = pie.PieRadius * pie.PieceOutPercent / 100;
			RectangleF outEllipse = new RectangleF(-outDistance, -outDistance * ratio,
				outDistance * 2, outDistance * 2 * ratio);

			System.Collections.ArrayList labelBoxes = new System.Collections.ArrayList();
			double startAngle = 0;
			RectangleF box;
			for (int pieceCount = 0; pieceCount < pie.PiePieces.Count; pieceCount++)
			{
				PieChart.PiePiece piece = (PieChart.PiePiece)pie.PiePieces[pieceCount];
				double middleAngle = startAngle + piece.Angle / 2;
				startAngle += piece.Angle;

				// A piece out moves along its middle angle, in the pie's perspective.
				piece.pieceX = 0;
				piece.pieceY = 0;
				if (piece.PieceOut)
				{
					PointF shift = pointOnEllipse(outEllipse, middleAngle);
					piece.pieceX = shift.X;
					piece.pieceY = shift.Y;
					RectangleF outBox = pieBox;
					outBox.Offset(shift);
					bounds = RectangleF.Union(bounds, outBox);
				}

				piece.InnerDrawFormat = new StringFormat();
				piece.InnerDrawFormat.Alignment = StringAlignment.Center;
				piece.InnerDrawFormat.LineAlignment = StringAlignment.Center;
				piece.InnerLabelPoint = pointOnEllipse(innerEllipse, middleAngle);
				piece.InnerLabelPoint.X += piece.pieceX;
				piece.InnerLabelPoint.Y += piece.pieceY;
				box = labelBox(piece.InnerLabel, piece.InnerLabelPoint, piece.InnerDrawFormat);
				if (!box.IsEmpty)
					bounds = RectangleF.Union(bounds, box);

				// Outer labels stand outside the rim, right of it on the right half and left of
				// it on the left half; under the front walls of a 3D pie.
				double radians = middleAngle * Math.PI / 180;
				float cos = (float)Math.Cos(radians);
				float sin = (float)Math.Sin(radians);
				SizeF textSize = chart.ChartGraphics.MeasureString(piece.OuterLabel, chart.LabelFont);
				float drop = sin * textSize.Height / 2;
				if (sin > 0)
					drop += sin * thickness;

				piece.OutterDrawFormat = new StringFormat();
				piece.OutterDrawFormat.Alignment = cos < 0 ? StringAlignment.Far : StringAlignment.Near;
				piece.OutterDrawFormat.LineAlignment = StringAlignment.Center;
				piece.StartPoint = pointOnEllipse(ellipse, middleAngle);
				piece.StartPoint.X += piece.pieceX;
				piece.StartPoint.Y += piece.pieceY;

				// A pointer leads from the rim out and then aside to the label. ByOverlap gives a
				// label that overlaps one before it a pointer, made longer until it is clear.
				piece.Line = pie.PiePiecePointer == PiecePointer.Always;
				float extra = 0;
				for (int attempt = 0; ; attempt++)
				{
					float length = (piece.Line ? 20 : 10) + extra;
					piece.MiddlePoint = new PointF(piece.StartPoint.X + cos * length, piece.StartPoint.Y + sin * length + drop);
					piece.EndPoint = piece.MiddlePoint;
					if (piece.Line)
						piece.EndPoint.X += cos < 0 ? -10 : 10;

					box = labelBox(piece.OuterLabel, piece.EndPoint, piece.OutterDrawFormat);
					if (pie.PiePiecePointer != PiecePointer.ByOverlap || attempt > pie.PiePieces.Count ||
						!overlaps(labelBoxes, box))
						break;

					piece.Line = true;
					extra += textSize.Height;
				}
				if (!box.IsEmpty)
				{
					labelBoxes.Add(box);
					bounds = RectangleF.Union(bounds, box);
				}
				if (piece.Line)
					bounds = RectangleF.Union(bounds, new RectangleF(piece.MiddlePoint, SizeF.Empty));

				pie.PiePieces[pieceCount] = piece;
			}

			// The division label goes under the pie; only pies, not doughnuts, draw it.
			SizeF divisionSize = chart.ChartGraphics.MeasureString(pie.PieDivisionLabel, chart.LabelFont);
			pie.PieDivLabelPosition = new PointF(centre.X - divisionSize.Width / 2, bounds.Bottom + 5);
			if (pie.PieDivisionLabel.Length > 0 && (chart.PieType & (PieTypes.Pie2D | PieTypes.Pie3D)) > 0)
				bounds = RectangleF.Union(bounds, new RectangleF(pie.PieDivLabelPosition, divisionSize));

			return bounds;
		}

		/// <summary>
		/// The box of a label drawn at point with format; empty for no text.
		/// </summary>
		private RectangleF labelBox(string text, PointF point, StringFormat format)
		{
			if (text.Length == 0)
				return RectangleF.Empty;

			SizeF textSize = chart.ChartGraphics.MeasureString(text, chart.LabelFont);
			RectangleF box = new RectangleF(point.X, point.Y - textSize.Height / 2, textSize.Width, textSize.Height);
			if (format.Alignment == StringAlignment.Far)
				box.X -= textSize.Width;
			else if (format.Alignment == StringAlignment.Center)
				box.X -= textSize.Width / 2;
			return box;
		}

		private static bool overlaps(System.Collections.ArrayList boxes, RectangleF box)
		{
			foreach (RectangleF other in boxes)
			{
				if (other.IntersectsWith(box))
					return true;
			}
			return false;
		}

		/// <summary>
		/// The point of the ellipse's outline at angle, which goes clockwise from the X axis as
		/// GDI+ arcs measure it.
		/// </summary>
		internal static PointF pointOnEllipse(RectangleF ellipse, double angle)
		{
			double radians = angle * Math.PI / 180;
			float rx = ellipse.Width / 2;
			float ry = ellipse.Height / 2;
			double t = Math.Atan2(rx * Math.Sin(radians), ry * Math.Cos(radians));
			return new PointF((float)(ellipse.X + rx + rx * Math.Cos(t)),
				(float)(ellipse.Y + ry + ry * Math.Sin(t)));
		}
	}
}
