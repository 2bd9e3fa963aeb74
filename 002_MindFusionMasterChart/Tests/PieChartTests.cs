/*
 * Tests for PieChart that draw small charts into bitmaps through the Drawing helpers, then check
 * pixel colours at computed points and the layout fields the chart filled in while drawing.
 * makePie builds a chart from rows of values, with three solid brushes and its top left at 50,50.
 * pie and piece read the built pies and their slices, so each test draws before it reads them. at
 * turns a fraction of the radius and an angle into a bitmap point on a pie's top ellipse. pixel,
 * assertColour and darkPixels sample the bitmap.
 */
using System;
using System.Collections;
using System.Drawing;
using Xunit;
using static MindFusion.MasterChart.Tests.Drawing;

namespace MindFusion.MasterChart.Tests
{
	public class PieChartTests
	{
		/// <summary>
		/// Slice i is expected in colours[i], the order in which makePie adds the brushes.
		/// </summary>
		static readonly Color[] colours = { Color.Red, Color.Lime, Color.Blue };

		/// <summary>
		/// Each params row becomes one ArrayList series in Data. The fixed 50,50 position is the
		/// offset that the size test adds to the chart size.
		/// </summary>
		static PieChart makePie(PieTypes type, params double[][] data)
		{
			PieChart chart = new PieChart(type);
			ArrayList rows = new ArrayList();
			foreach (double[] row in data)
				rows.Add(new ArrayList(row));
			chart.Data = rows;
			chart.MultiColored = true;
			chart.TopLeftPosition = new PointF(50, 50);
			foreach (Color colour in colours)
				chart.ChartBrushes.Add(new SolidBrush(colour));
			return chart;
		}

		static PieChart.Pie pie(PieChart chart, int index)
		{
			return (PieChart.Pie)chart.pies[index];
		}

		static PieChart.PiePiece piece(PieChart chart, int index)
		{
			// Always reads from the first pie; index is the slice, in data order.
			return (PieChart.PiePiece)pie(chart, 0).PiePieces[index];
		}

		// The point at angle (clockwise from 3 o'clock) on the ellipse of part of the pie's
		// radius; ratio is the height to width ratio of the pie's top.
		static PointF at(PieChart.Pie p, double part, double angle, double ratio)
		{
			double rad = angle * Math.PI / 180, cos = Math.Cos(rad), sin = Math.Sin(rad);
			double a = part * p.PieRadius, b = a * ratio;
			// Polar form of an ellipse with half axes a and b. For example, part 0.75, radius 100,
			// ratio 0.7 and angle 90 give a = 75, b = 52.5 and cos 0, so r = 52.5. The a == 0
			// guard avoids dividing by zero when part is 0.
			double r = a == 0 ? 0 : 1 / Math.Sqrt(cos * cos / (a * a) + sin * sin / (b * b));
			// The centre is the corner plus the radius across and radius times ratio down, so
			// PieLeftCorner is the top left of the ellipse's box. A corner of 50,50 with radius
			// 100 and ratio 1 gives a centre of 150,150. Angles run clockwise because bitmap Y
			// grows downward.
			return new PointF((float)(p.PieLeftCorner.X + p.PieRadius + r * cos),
				(float)(p.PieLeftCorner.Y + p.PieRadius * ratio + r * sin));
		}

		static Color pixel(Bitmap bmp, PointF point)
		{
			// Rounds to the nearest pixel rather than truncating, so a point at 149.6 samples
			// column 150.
			return bmp.GetPixel((int)Math.Round(point.X), (int)Math.Round(point.Y));
		}

		static void assertColour(Color expected, Color actual)
		{
			// Allows a difference of up to 2 per channel and ignores alpha, so small rounding in
			// the drawn colour still passes.
			Assert.True(Math.Abs(expected.R - actual.R) <= 2 && Math.Abs(expected.G - actual.G) <= 2 &&
				Math.Abs(expected.B - actual.B) <= 2, "expected " + expected + ", found " + actual);
		}

		/// <summary>
		/// Counts pixels whose three channels are all under 100, which is how the tests detect text
		/// and lines on the white background.
		/// </summary>
		static int darkPixels(Bitmap bmp, RectangleF area)
		{
			int count = 0;
			// The start is truncated and the loop runs while x < Right, so a 12-wide area starting
			// at 10.5 covers columns 10 to 22.
			for (int x = (int)area.Left; x < area.Right; x++)
				for (int y = (int)area.Top; y < area.Bottom; y++)
				{
					Color c = bmp.GetPixel(x, y);
					if (c.R < 100 && c.G < 100 && c.B < 100)
						count++;
				}
			return count;
		}

		// Quarter, quarter, half: red from 0 to 90 degrees, lime to 180, blue to 360.
		[Theory]
		[InlineData(PieTypes.Pie2D, false, false)]
		[InlineData(PieTypes.Pie3D, true, false)]
		[InlineData(PieTypes.Doughnut2D, false, true)]
		[InlineData(PieTypes.Doughnut3D, true, true)]
		[InlineData(PieTypes.Pie3DPout, false, false)]
		public void DrawsSlicesOfTheSeriesColoursAtTheDataAngles(PieTypes type, bool is3D, bool doughnut)
		{
			// Values 1, 1 and 2 out of a total of 4 give slices of 90, 90 and 180 degrees.
			PieChart chart = makePie(type, new double[] { 1, 1, 2 });
			Bitmap bmp = Draw(chart);
			PieChart.Pie p = pie(chart, 0);
			// The test expects a 3D pie's top to be drawn 0.7 times as high as it is wide.
			double ratio = is3D ? 0.7 : 1;

			Assert.Equal(100, p.PieRadius);
			// Samples at three quarters of the radius, in the middle of each slice. Blue is
			// checked on both sides of its middle at 270.
			assertColour(Color.Red, pixel(bmp, at(p, 0.75, 45, ratio)));
			assertColour(Color.Lime, pixel(bmp, at(p, 0.75, 135, ratio)));
			assertColour(Color.Blue, pixel(bmp, at(p, 0.75, 200, ratio)));
			assertColour(Color.Blue, pixel(bmp, at(p, 0.75, 340, ratio)));
			// a doughnut's hole is half the radius
			assertColour(doughnut ? Color.White : Color.Red, pixel(bmp, at(p, 0.3, 60, ratio)));
			if (is3D)
			{
				// the wall under the front rim: the slice's colour darkened
				PointF rim = at(p, 1, 120, ratio);
				// Half the wall thickness below the rim at 120 degrees, which lies in the lime
				// slice.
				rim.Y += p.Pie3DThickness / 2;
				// Lime's green channel of 255 is expected darkened to 155.
				assertColour(Color.FromArgb(0, 155, 0), pixel(bmp, rim));
			}
		}

		[Theory]
		[InlineData(PieTypes.Group | PieTypes.Pie2D, 100, 100)]
		[InlineData(PieTypes.ProportionalGroup | PieTypes.Pie2D, 25, 75)]
		public void GroupsDrawOnePiePerDataSet(PieTypes type, float radius1, float radius2)
		{
			// Two data sets with totals of 2 and 6.
			PieChart chart = makePie(type, new double[] { 1, 1 }, new double[] { 3, 3 });
			Bitmap bmp = Draw(chart);

			Assert.Equal(2, chart.pies.Count);
			// In a proportional group the radii come out as 25 and 75, in the 2 to 6 ratio of the
			// totals. A plain group gives both pies the full 100.
			Assert.Equal(radius1, pie(chart, 0).PieRadius, 0.01);
			Assert.Equal(radius2, pie(chart, 1).PieRadius, 0.01);
			// The second pie starts to the right of the first pie's right edge.
			Assert.True(pie(chart, 1).PieLeftCorner.X > pie(chart, 0).PieLeftCorner.X + 2 * radius1);
			for (int i = 0; i < 2; i++)
			{
				// Each set has two equal values, so red covers 0 to 180 degrees and lime covers
				// 180 to 360.
				assertColour(Color.Red, pixel(bmp, at(pie(chart, i), 0.6, 90, 1)));
				assertColour(Color.Lime, pixel(bmp, at(pie(chart, i), 0.6, 270, 1)));
			}
		}

		[Theory]
		[InlineData(PieceOut.ByIndex, 1)]
		[InlineData(PieceOut.All, -1)]
		public void DetachedSlicesStandOffTheCentre(PieceOut mode, int index)
		{
			PieChart chart = makePie(PieTypes.Pie2D, new double[] { 1, 1, 2 });
			// ByIndex with index 1 detaches only the lime slice. All, with the unused index -1,
			// detaches every slice.
			chart.PieceOut.Add(mode);
			chart.PieceOutIndexes.Add(index);
			Bitmap bmp = Draw(chart);

			double[] middles = { 45, 135, 270 };
			for (int i = 0; i < 3; i++)
			{
				bool isOut = mode == PieceOut.All || i == index;
				double rad = middles[i] * Math.PI / 180;
				// PieceOutPercent 20 of the radius 100
				Assert.Equal(isOut ? 20 * Math.Cos(rad) : 0, piece(chart, i).pieceX, 0.01);
				Assert.Equal(isOut ? 20 * Math.Sin(rad) : 0, piece(chart, i).pieceY, 0.01);
				// A point 110 from the centre is coloured only if its slice has moved 20 outward;
				// otherwise it is background.
				Color beyondRim = pixel(bmp, at(pie(chart, 0), 1.1, middles[i], 1));
				Assert.Equal(isOut, beyondRim.ToArgb() == colours[i].ToArgb());
			}
		}

		// Red (0 to 90 degrees) moves right and down; the gap shows blue's cut face at 0 degrees,
		// darkened like the walls.
		[Theory]
		[InlineData(PieTypes.Pie3D, 0.5)]
		[InlineData(PieTypes.Doughnut3D, 0.75)]
		public void Detached3DSliceShowsTheCutFaces(PieTypes type, double part)
		{
			PieChart chart = makePie(type, new double[] { 1, 1, 2 });
			// Only an index is added, with no PieceOut mode, yet slice 0 is expected to stand out.
			chart.PieceOutIndexes.Add(0);
			Bitmap bmp = Draw(chart);

			PointF face = at(pie(chart, 0), part, 0, 0.7);
			// Five pixels below the top surface, in the gap that red leaves behind at 0 degrees.
			face.Y += 5;
			assertColour(Color.FromArgb(0, 0, 155), pixel(bmp, face));
		}

		[Theory]
		[InlineData(PieTypes.Pie2D, LabelType.CustomText, 0.5)]
		[InlineData(PieTypes.Doughnut2D, LabelType.PieData, 0.75)]
		[InlineData(PieTypes.Pie3D, LabelType.Percents, 0.5)]
		[InlineData(PieTypes.Pie2D, LabelType.Empty, 0.5)]
		public void LabelsAreDrawnInsideAndOutsideTheSlices(PieTypes type, LabelType labelType, double innerPart)
		{
			PieChart chart = makePie(type, new double[] { 1, 1, 2 });
			chart.OuterLabelTypes.Add(labelType);
			chart.InnerLabelTypes.Add(labelType);
			chart.OuterLabels.Add(new ArrayList { "Red", "Lime", "Blue" });
			chart.InnerLabels.Add(new ArrayList { "r", "l", "b" });
			Bitmap bmp = Draw(chart);
			PieChart.Pie p = pie(chart, 0);
			double ratio = type == PieTypes.Pie3D ? 0.7 : 1;
			bool shown = labelType != LabelType.Empty;

			double[] middles = { 45, 135, 270 };
			for (int i = 0; i < 3; i++)
			{
				PieChart.PiePiece pp = piece(chart, i);
				Assert.Equal(shown, pp.InnerLabel.Length > 0);
				// A doughnut's inner label sits at 0.75 of the radius, halfway across the ring
				// between the hole and the rim.
				PointF inner = at(p, innerPart, middles[i], ratio);
				Assert.Equal(inner.X, pp.InnerLabelPoint.X, 0.01);
				Assert.Equal(inner.Y, pp.InnerLabelPoint.Y, 0.01);
				// A 12 by 12 box around the inner label point must hold dark text only when labels
				// are shown.
				Assert.Equal(shown, darkPixels(bmp, new RectangleF(inner.X - 6, inner.Y - 6, 12, 12)) > 0);

				// the outer label stands outside the rim, on the side of its slice
				bool left = Math.Cos(middles[i] * Math.PI / 180) < 0;
				PointF rim = at(p, 1, middles[i], ratio);
				Assert.True(left ? pp.EndPoint.X <= rim.X : pp.EndPoint.X >= rim.X);
				Assert.True(Math.Abs(pp.EndPoint.Y - (p.PieLeftCorner.Y + p.PieRadius * ratio)) >=
					Math.Abs(rim.Y - (p.PieLeftCorner.Y + p.PieRadius * ratio)));
				// A 25-wide box that extends from EndPoint away from the pie.
				RectangleF outer = new RectangleF(left ? pp.EndPoint.X - 25 : pp.EndPoint.X, pp.EndPoint.Y - 6, 25, 12);
				Assert.Equal(shown, darkPixels(bmp, outer) > 0);
			}
		}

		[Theory]
		[InlineData(PiecePointer.Always, new double[] { 1, 1, 2 }, 3)]
		[InlineData(PiecePointer.Never, new double[] { 40, 1, 1, 1, 1, 1, 1 }, 0)]
		[InlineData(PiecePointer.ByOverlap, new double[] { 1, 1, 2 }, 0)]
		[InlineData(PiecePointer.ByOverlap, new double[] { 40, 1, 1, 1, 1, 1, 1 }, -1)]
		public void PointersLeadToTheOuterLabels(PiecePointer pointer, double[] data, int lines)
		{
			PieChart chart = makePie(PieTypes.Pie2D, data);
			chart.OuterLabelTypes.Add(LabelType.CustomText);
			chart.OuterLabels.Add(new ArrayList { "first", "second", "third", "fourth", "fifth", "sixth", "seventh" });
			chart.PiecePointers.Add(pointer);
			Bitmap bmp = Draw(chart);

			int count = 0;
			ArrayList boxes = new ArrayList();
			using (Graphics g = Graphics.FromImage(bmp))
			{
				for (int i = 0; i < data.Length; i++)
				{
					PieChart.PiePiece pp = piece(chart, i);
					// Line marks slices that were given a pointer.
					if (!pp.Line)
						continue;
					count++;
					// the pointer's tail runs level from MiddlePoint to EndPoint in the axis pen
					Assert.Equal(pp.MiddlePoint.Y, pp.EndPoint.Y);
					float middle = (pp.MiddlePoint.X + pp.EndPoint.X) / 2;
					Assert.True(darkPixels(bmp, new RectangleF(middle - 1, pp.EndPoint.Y - 1, 3, 3)) > 0);
				}
				// A negative count selects the crowded ByOverlap case. There, the exact number of
				// pointers is not fixed, only that labels do not overlap.
				if (lines >= 0)
					Assert.Equal(lines, count);
				else
				{
					// crowded labels get pointers until none overlaps another
					Assert.True(count > 0);
					for (int i = 0; i < data.Length; i++)
					{
						PieChart.PiePiece pp = piece(chart, i);
						SizeF size = g.MeasureString(pp.OuterLabel, chart.LabelFont);
						// The label box is centred vertically on EndPoint. With Far alignment the
						// text ends at EndPoint, so the box is moved left by its width.
						RectangleF box = new RectangleF(pp.EndPoint.X, pp.EndPoint.Y - size.Height / 2, size.Width, size.Height);
						if (pp.OutterDrawFormat.Alignment == StringAlignment.Far)
							box.X -= size.Width;
						foreach (RectangleF other in boxes)
							Assert.False(other.IntersectsWith(box));
						boxes.Add(box);
					}
				}
			}
		}

		[Theory]
		[InlineData(true)]
		[InlineData(false)]
		public void LegendListsItsLabelsInTheSliceColours(bool multiColored)
		{
			PieChart chart = makePie(PieTypes.Pie2D, new double[] { 1, 1, 2 });
			chart.MultiColored = multiColored;
			chart.LegendLabels = new ArrayList { new ArrayList { "x", "y", "z" } };
			Bitmap bmp = Draw(chart);

			Assert.Single(chart.legends);
			Legend legend = (Legend)chart.legends[0];
			PieChart.Pie p = pie(chart, 0);
			// The legend stands to the right of the pie.
			Assert.True(legend.TopLeftPoint.X > p.PieLeftCorner.X + 2 * p.PieRadius);
			Assert.Equal(3, legend.LabelsTopLeftPoints.Count);
			double[] middles = { 45, 135, 270 };
			for (int i = 0; i < 3; i++)
			{
				PointF square = (PointF)legend.LabelsTopLeftPoints[i];
				// Moves from the square's top left to its centre.
				square.X += legend.SquareHeight / 2;
				square.Y += legend.SquareHeight / 2;
				// Without MultiColored, every slice and legend square uses the first brush.
				Color expected = multiColored ? colours[i] : colours[0];
				assertColour(expected, pixel(bmp, square));
				assertColour(expected, pixel(bmp, at(p, 0.6, middles[i], 1)));
				// The label text is drawn just to the right of its square.
				Assert.True(darkPixels(bmp, new RectangleF(square.X + legend.SquareHeight, square.Y - 5, 15, 10)) > 0);
			}
		}

		[Fact]
		public void ClearDataLeavesTheTitleAlone()
		{
			PieChart chart = makePie(PieTypes.Pie2D, new double[] { 1, 1, 2 });
			chart.TitleText = "Title";
			chart.OuterLabelTypes.Add(LabelType.CustomText);
			chart.OuterLabels.Add(new ArrayList { "x", "y", "z" });
			chart.LegendLabels = new ArrayList { new ArrayList { "x", "y", "z" } };
			Draw(chart);
			PieChart.Pie p = pie(chart, 0);

			// DrawCleared clears the chart's data and draws it again on a 600 by 400 bitmap.
			Bitmap cleared = DrawCleared(chart, 600, 400);
			Assert.Empty(chart.Data);
			Assert.Empty(chart.OuterLabels);
			Assert.Empty(chart.LegendLabels);
			// The title must still appear in the top 90 rows.
			Assert.True(darkPixels(cleared, new RectangleF(0, 0, 600, 90)) > 0);
			// where the slices were, all is white, and the next draw has no slices either
			Bitmap redrawn = Draw(chart, 600, 400);
			foreach (double angle in new double[] { 45, 135, 270 })
			{
				Assert.Equal(Color.White.ToArgb(), pixel(cleared, at(p, 0.6, angle, 1)).ToArgb());
				Assert.Equal(Color.White.ToArgb(), pixel(redrawn, at(p, 0.6, angle, 1)).ToArgb());
			}
		}

		// Plain, the 3D walls are the lowest part; decorated, the labels, pointers, detached
		// slice, division label and legend reach further.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void CalculateSizeHoldsTheDrawnChart(bool decorated)
		{
			// Values of 5, 1, 1, 1 and 2 give a large first slice and several small ones.
			PieChart chart = makePie(PieTypes.Pie3D, new double[] { 5, 1, 1, 1, 2 });
			if (decorated)
			{
				chart.TitleText = "Title";
				chart.OuterLabelTypes.Add(LabelType.CustomText);
				chart.OuterLabels.Add(new ArrayList { "a long first label", "second", "third", "fourth", "a long fifth label" });
				chart.PiecePointers.Add(PiecePointer.Always);
				// Detaches the fifth slice, which also widens the drawn area.
				chart.PieceOutIndexes.Add(4);
				chart.DivisionLabels.Add("(in units)");
				chart.LegendLabels = new ArrayList { new ArrayList { "one", "two", "three", "four", "five" } };
			}

			Bitmap bmp = new Bitmap(800, 600);
			using (Graphics g = Graphics.FromImage(bmp))
			{
				// CalculateSize needs the graphics in order to measure text, so it is set first.
				chart.ChartGraphics = g;
				SizeF size = chart.CalculateSize();
				g.Clear(Color.White);
				chart.DrawChart();

				// a second draw builds the same chart, not a second pie or legend
				Assert.Equal(size, chart.ChartSize);
				Assert.Single(chart.pies);
				Assert.Single(chart.legends);

				// the trial text stands at the bottom left
				bool nearRight = false, nearBottom = false;
				for (int x = 0; x < bmp.Width; x++)
					for (int y = 0; y < bmp.Height; y++)
					{
						if (bmp.GetPixel(x, y).ToArgb() == Color.White.ToArgb())
							continue;
						// Every drawn pixel must lie within the chart's top left at 50,50 plus the
						// calculated size.
						Assert.True(x <= 50 + size.Width && y <= 50 + size.Height, "drawn at " + x + "," + y + " outside " + size);
						// Some pixel must come within 15 pixels of the right edge and of the
						// bottom edge, so the size is not too generous.
						nearRight |= x > 50 + size.Width - 15;
						// x > 150 leaves out the trial text at the bottom left, so the bottom
						// check depends on the chart itself.
						nearBottom |= y > 50 + size.Height - 15 && x > 150;
					}
				Assert.True(nearRight && nearBottom);
			}
		}
	}
}
