using System;
using System.Drawing;
using System.Globalization;
using System.Threading;
using Xunit;
using static MindFusion.MasterChart.Tests.Drawing;

namespace MindFusion.MasterChart.Tests
{
	public class LineChartTests
	{
		static readonly Color PenColor = Color.FromArgb(0, 160, 0);
		static readonly Color BrushColor = Color.FromArgb(60, 120, 250);
		static readonly Color ShapeColor = Color.FromArgb(250, 160, 20);
		static readonly float Sin45 = (float)Math.Sin(Math.PI / 4);

		// One series of values against categories; a horizontal chart takes its values on X.
		static LineChart NewChart(LineTypes type, bool horizontal, double[] values, double[] categories)
		{
			LineChart chart = new LineChart(type);
			chart.Horizontal = horizontal;
			chart.XData = new double[][] { horizontal ? values : categories };
			chart.YData = new double[][] { horizontal ? categories : values };
			chart.ChartPens.Add(new Pen(PenColor));
			chart.ChartBrushes.Add(new SolidBrush(BrushColor));
			chart.ShapeBrushes.Add(new SolidBrush(ShapeColor));
			chart.ShapePens.Add(new Pen(Color.Black));
			return chart;
		}

		static Color At(Bitmap bmp, float x, float y)
		{
			return Color.FromArgb(bmp.GetPixel((int)Math.Round(x), (int)Math.Round(y)).ToArgb());
		}

		static bool Near(Bitmap bmp, Color color, float x, float y)
		{
			for (int dx = -1; dx <= 1; dx++)
				for (int dy = -1; dy <= 1; dy++)
					if (At(bmp, x + dx, y + dy).ToArgb() == color.ToArgb())
						return true;
			return false;
		}

		static Line LineAt(LineChart chart, int index)
		{
			return (Line)chart.lines[index];
		}

		[Theory]
		[InlineData(LineTypes.Line, false)]
		[InlineData(LineTypes.Line, true)]
		[InlineData(LineTypes.Line3D, false)]
		[InlineData(LineTypes.Line3D, true)]
		[InlineData(LineTypes.Area, false)]
		[InlineData(LineTypes.Area, true)]
		[InlineData(LineTypes.Area3D, false)]
		[InlineData(LineTypes.Area3D, true)]
		[InlineData(LineTypes.Stacked3DArea, false)]
		[InlineData(LineTypes.Stacked3DArea, true)]
		[InlineData(LineTypes.XYScatter, false)]
		[InlineData(LineTypes.XYScatter, true)]
		[InlineData(LineTypes.XScatter, false)]
		[InlineData(LineTypes.XScatter, true)]
		[InlineData(LineTypes.YScatter, false)]
		[InlineData(LineTypes.YScatter, true)]
		public void EachLineTypeDrawsTheSeriesAtItsData(LineTypes type, bool horizontal)
		{
			LineChart chart = NewChart(type, horizontal, new double[] { 10, 40, 20, 30 }, new double[] { 1, 2, 3, 4 });
			chart.Depth3D = 20;
			Bitmap bmp = Draw(chart);

			Line line = LineAt(chart, 0);
			Assert.Equal(4, line.coords.Length);
			// Towards the axis the area is closed to: down to the X axis, or left to the Y axis.
			float inX = horizontal ? -4 : 0, inY = horizontal ? 0 : 4;
			for (int j = 0; j < line.coords.Length; j++)
			{
				PointF p = line.coords[j];
				switch (type)
				{
					case LineTypes.Line:
						Assert.True(Near(bmp, PenColor, p.X, p.Y));
						break;
					case LineTypes.Line3D:
						// The band's back edge runs half of Depth3D deeper.
						Assert.True(Near(bmp, PenColor, p.X, p.Y));
						Assert.True(Near(bmp, PenColor, p.X + 10, p.Y - 10 * Sin45));
						break;
					case LineTypes.XYScatter:
						Assert.Equal(ShapeColor, At(bmp, p.X, p.Y));
						break;
					case LineTypes.XScatter:
						Assert.Equal(ShapeColor, At(bmp, p.X, chart.XAxis_StartCoord.Y - 3));
						break;
					case LineTypes.YScatter:
						Assert.Equal(ShapeColor, At(bmp, chart.YAxis_StartCoord.X + 3, p.Y));
						break;
					default:
						if (j == 0 || j == 3)
							break;
						Assert.Equal(BrushColor, At(bmp, p.X + inX, p.Y + inY));
						Assert.NotEqual(BrushColor, At(bmp, p.X - inX, p.Y - inY));
						// Filled up to the axis.
						if (horizontal)
							Assert.Equal(BrushColor, At(bmp, chart.YAxis_StartCoord.X + 3, p.Y));
						else
							Assert.Equal(BrushColor, At(bmp, p.X, chart.XAxis_StartCoord.Y - 3));
						break;
				}
			}
		}

		// 70 and -10 lie outside the value range and go with their categories 2 and 5: the
		// points left are (1, 10), (3, 25) and (4, 55).
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void PointsOutsideTheValueRangeGoWithTheirCategories(bool horizontal)
		{
			LineChart chart = NewChart(LineTypes.Line, horizontal, new double[] { 10, 70, 25, 55, -10 }, new double[] { 1, 2, 3, 4, 5 });
			AxisSettings values = horizontal ? chart.XAxisSettings : chart.YAxisSettings;
			values.MinValue = 0;
			values.MaxValue = 60;
			Draw(chart);

			PointF[] c = LineAt(chart, 0).coords;
			Assert.Equal(3, c.Length);
			Func<PointF, float> category = p => horizontal ? p.Y : p.X, value = p => horizontal ? p.X : p.Y;
			Assert.InRange(category(c[1]) - category(c[0]), 2 * (category(c[2]) - category(c[1])) - 1, 2 * (category(c[2]) - category(c[1])) + 1);
			Assert.InRange(value(c[2]) - value(c[1]), 2 * (value(c[1]) - value(c[0])) - 1, 2 * (value(c[1]) - value(c[0])) + 1);
		}

		// Both series take the one X list: each loses only its own point outside the range.
		[Fact]
		public void SeriesSharingTheirCategoriesLoseOnlyTheirOwnPoints()
		{
			LineChart chart = new LineChart(LineTypes.Line);
			chart.XData = new double[][] { new double[] { 1, 2, 3 } };
			chart.YData = new double[][] { new double[] { 10, 70, 30 }, new double[] { 20, 40, 50 } };
			chart.YAxisSettings.MaxValue = 60;
			chart.Y2Data = new double[][] { new double[] { 5, 6, 70 } };
			chart.Y2AxisSettings.MaxValue = 10;
			Draw(chart);

			PointF[] a = LineAt(chart, 0).coords, b = LineAt(chart, 1).coords;
			Assert.Equal(2, a.Length);
			Assert.Equal(3, b.Length);
			// the Y2 series loses the point of the category left out and its own point outside
			// the Y2 range
			Assert.Single(LineAt(chart, 2).coords);
			Assert.Equal(b[0].X, a[0].X);
			Assert.Equal(b[2].X, a[1].X);
		}

		[Fact]
		public void Area3DPutsEachSeriesAtItsOwnDepth()
		{
			Color back = Color.FromArgb(200, 100, 30), front = Color.FromArgb(30, 90, 200);
			LineChart chart = new LineChart(LineTypes.Area3D);
			chart.XData = new double[][] { new double[] { 1, 2, 3, 4 }, new double[] { 1, 2, 3, 4 } };
			chart.YData = new double[][] { new double[] { 40, 40, 40, 40 }, new double[] { 10, 10, 10, 10 } };
			chart.MultiColored = true;
			chart.ChartPens.Add(new Pen(back));
			chart.ChartPens.Add(new Pen(front));
			chart.ChartBrushes.Add(new SolidBrush(back));
			chart.ChartBrushes.Add(new SolidBrush(front));
			chart.Depth3D = 20;
			chart.AxisShadowBrush = new SolidBrush(Color.FromArgb(255, 215, 0));
			Bitmap bmp = Draw(chart);

			// The back series is shifted one slot of Depth3D/2 = 10 deeper, its top face is its
			// shadow colour (each channel 50 darker); the front series stays where its data is.
			PointF b = LineAt(chart, 0).coords[1], f = LineAt(chart, 1).coords[1];
			float up = 10 * Sin45;
			Assert.Equal(back, At(bmp, b.X + 10, b.Y - up + 3));
			Assert.Equal(Color.FromArgb(150, 50, 0), At(bmp, b.X + 10, b.Y - up - 3));
			Assert.Equal(front, At(bmp, f.X, f.Y + 3));
			Assert.NotEqual(front, At(bmp, f.X, f.Y - 3));

			// The Y axis has a depth slab in the axis shadow brush behind each series.
			float middle = (chart.YAxis_StartCoord.Y + chart.XAxis_StartCoord.Y) / 2;
			Assert.Equal(Color.FromArgb(255, 215, 0), At(bmp, chart.YAxis_StartCoord.X + 5, middle - 5));
			Assert.Equal(Color.FromArgb(255, 215, 0), At(bmp, chart.YAxis_StartCoord.X + 15, middle - 12));
		}

		// Probes at (16, 16), (16, -16) and (24, 0) from the centre of a marker of size 40.
		[Theory]
		[InlineData(Shape.Circle, false, false, false)]
		[InlineData(Shape.Square, true, true, false)]
		[InlineData(Shape.Rhombus, false, false, true)]
		[InlineData(Shape.Triangle, true, false, false)]
		public void ScatterMarkersHaveTheirShape(Shape shape, bool lowerRight, bool upperRight, bool right)
		{
			LineChart chart = NewChart(LineTypes.XYScatter, false, new double[] { 10, 40, 20 }, new double[] { 1, 2, 3 });
			chart.Shapes = new Shape[] { shape };
			chart.ShapeSizes = new float[] { 40 };
			Bitmap bmp = Draw(chart);

			PointF c = LineAt(chart, 0).coords[1];
			Assert.Equal(ShapeColor, At(bmp, c.X, c.Y));
			Assert.Equal(lowerRight, At(bmp, c.X + 16, c.Y + 16) == ShapeColor);
			Assert.Equal(upperRight, At(bmp, c.X + 16, c.Y - 16) == ShapeColor);
			Assert.Equal(right, At(bmp, c.X + 24, c.Y) == ShapeColor);
		}

		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void Y2SeriesAndSummaryLinesAreDrawn(bool horizontal)
		{
			Color y2 = Color.FromArgb(170, 30, 170), summary = Color.FromArgb(120, 80, 40);
			LineChart chart = NewChart(LineTypes.Line, horizontal, new double[] { 10, 40, 20, 30 }, new double[] { 1, 2, 3, 4 });
			chart.Y2Data = new double[][] { new double[] { 5, 1, 4, 2 } };
			chart.Y2ChartPens.Add(new Pen(y2));
			chart.Y2ChartBrushes.Add(new SolidBrush(y2));
			chart.SummarizeXData = horizontal;
			chart.SummaryValues = new Summary[] { Summary.Min };
			chart.SummaryPens.Add(new Pen(summary));
			chart.SummaryBrushes.Add(new SolidBrush(summary));
			Bitmap bmp = Draw(chart);

			Assert.Equal(3, chart.lines.Count);
			foreach (PointF p in LineAt(chart, 1).coords)
				Assert.True(Near(bmp, y2, p.X, p.Y));

			// The summary runs across the plot through the smallest value.
			PointF min = LineAt(chart, 0).coords[0];
			PointF[] sum = LineAt(chart, 2).coords;
			PointF a = LineAt(chart, 0).coords[0], b = LineAt(chart, 0).coords[1];
			if (horizontal)
			{
				Assert.Equal(min.X, sum[0].X, 1);
				Assert.True(Near(bmp, summary, min.X, (a.Y + b.Y) / 2));
			}
			else
			{
				Assert.Equal(min.Y, sum[0].Y, 1);
				Assert.True(Near(bmp, summary, (a.X + b.X) / 2, min.Y));
			}
		}

		// The markers of a scatter chart widen the plot; the Y2 axis, its ticks and its points
		// move with it and stay on one scale.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void Y2MarkersOfAScatterChartStandOnTheY2Axis(bool horizontal)
		{
			Color y2 = Color.FromArgb(170, 30, 170);
			LineChart chart = NewChart(LineTypes.XYScatter, horizontal, new double[] { 10, 30, 20, 40 }, new double[] { 1, 2, 3, 4 });
			chart.Y2Data = new double[][] { new double[] { 100, 300, 200, 400 } };
			chart.Y2Shapes = new Shape[] { Shape.Square };
			chart.Y2ShapeSizes = new int[] { 20 };
			chart.Y2ShapeBrushes.Add(new SolidBrush(y2));
			chart.Y2ShapePens.Add(new Pen(y2));
			Bitmap bmp = Draw(chart);

			// 400 is the top of the Y2 axis line, at its tick and with its marker centred on it
			float top = chart.Y2Axis_StartCoord.Y;
			float highestTick = float.MaxValue;
			foreach (AxisData tick in chart.Y2Axis_AxisData)
				highestTick = Math.Min(highestTick, tick.Coordinate.Y);
			Assert.Equal(top, highestTick, 1);
			Assert.Equal(y2, At(bmp, chart.Y2Axis_StartCoord.X - 5, top + 7));
		}

		// A marker on the X axis at the top of the plot gets room for its whole extent.
		[Fact]
		public void AxisMarkersFitInTheChart()
		{
			LineChart chart = NewChart(LineTypes.XScatter, false, new double[] { -10, -30, -20, -40 }, new double[] { -1, -2, -3, -4 });
			chart.ShapeSizes = new float[] { 80 };
			Draw(chart);
			Assert.True(chart.XAxis_StartCoord.Y >= 40, "the marker's top at " + (chart.XAxis_StartCoord.Y - 40));
		}

		[Theory]
		[InlineData(SortAreasBy.Nothing, new[] { 0, 1, 2 })]
		[InlineData(SortAreasBy.MaxValue, new[] { 0, 2, 1 })]
		[InlineData(SortAreasBy.Sum, new[] { 1, 0, 2 })]
		public void SortAreasByOrdersTheLines(SortAreasBy sort, int[] order)
		{
			LineChart chart = new LineChart(LineTypes.Area);
			double[] x = { 1, 2, 3, 4 };
			chart.XData = new double[][] { x, x, x };
			chart.YData = new double[][] { new double[] { 50, 0, 0, 0 }, new double[] { 10, 10, 10, 10 }, new double[] { 30, 30, 30, 0 } };
			chart.MultiColored = true;
			SolidBrush[] brushes = { new SolidBrush(Color.Olive), new SolidBrush(Color.Teal), new SolidBrush(Color.Navy) };
			foreach (SolidBrush brush in brushes)
				chart.ChartBrushes.Add(brush);
			chart.SortAreasBy = sort;
			Draw(chart);

			for (int i = 0; i < order.Length; i++)
				Assert.Same(brushes[order[i]], LineAt(chart, i).brush);
		}

		// The points are sorted along the categories, and a series crossing the axis between two
		// points gets the crossing point, so both halves of the area reach the axis.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void AreaIsFilledAcrossTheAxisItCrosses(bool horizontal)
		{
			LineChart chart = NewChart(LineTypes.Area, horizontal, new double[] { 20, 40, 10, 30 }, new double[] { -1, 2, -2, 1 });
			Bitmap bmp = Draw(chart);

			PointF[] coords = LineAt(chart, 0).coords;
			Assert.Equal(5, coords.Length);
			PointF cross = coords[2];
			if (horizontal)
			{
				Assert.Equal(chart.XAxis_StartCoord.Y, cross.Y, 1);
				Assert.Equal(BrushColor, At(bmp, cross.X - 8, cross.Y - 3));
				Assert.Equal(BrushColor, At(bmp, cross.X - 8, cross.Y + 3));
			}
			else
			{
				Assert.Equal(chart.YAxis_StartCoord.X, cross.X, 1);
				Assert.Equal(BrushColor, At(bmp, cross.X - 3, cross.Y + 8));
				Assert.Equal(BrushColor, At(bmp, cross.X + 3, cross.Y + 8));
			}
		}

		// A point the series really has on the Y axis gets its marker; the inserted crossing point
		// does not.
		[Theory]
		[InlineData(new double[] { -2, 0, 2 }, new double[] { 10, 20, 30 }, true)]
		[InlineData(new double[] { -2, 2 }, new double[] { 10, 30 }, false)]
		public void OnlyDataPointsOnTheAxisGetMarkers(double[] x, double[] y, bool marker)
		{
			LineChart chart = NewChart(LineTypes.XYScatter, false, y, x);
			Bitmap bmp = Draw(chart);

			PointF onAxis = Array.Find(LineAt(chart, 0).coords, p => p.X == chart.YAxis_StartCoord.X);
			Assert.Equal(chart.YAxis_StartCoord.X, onAxis.X);
			Assert.Equal(marker, At(bmp, onAxis.X + 3, onAxis.Y) == ShapeColor);
		}

		// Two series on one Y list and one Y2 list, of other lengths than the points: a series
		// without a list takes the last one, and a horizontal chart's points follow its X lists.
		// A Y2 point takes the X of the primary point at its index, or of the last one.
		[Theory]
		[InlineData(true, false, AxisLabelType.Empty)]
		[InlineData(true, false, AxisLabelType.DateTime)]
		[InlineData(true, true, AxisLabelType.Empty)]
		[InlineData(true, true, AxisLabelType.CustomText)]
		[InlineData(false, true, AxisLabelType.DateTime)]
		public void SeriesTakeTheirPointsFromListsOfOtherLengths(bool horizontal, bool y2, AxisLabelType type)
		{
			LineChart chart = new LineChart(LineTypes.Line);
			chart.Horizontal = horizontal;
			chart.XData = new double[][] { new double[] { 10, 20 }, new double[] { 15, 25 } };
			chart.YData = new double[][] { new double[] { 1, 2, 3 } };
			if (y2)
				chart.Y2Data = new double[][] { new double[] { 5, 6, 7, 8 } };
			(y2 ? chart.Y2AxisSettings : chart.YAxisSettings).AxisLabelType = type;
			Draw(chart);

			PointF[] first = (PointF[])chart.Coordinates[0];
			for (int i = 1; i < chart.Coordinates.Count; i++)
				for (int j = 0; j < first.Length; j++)
					Assert.Equal(first[j].Y, ((PointF[])chart.Coordinates[i])[j].Y);
			for (int i = 0; i < chart.Coordinates2.Count; i++)
			{
				PointF[] coords = (PointF[])chart.Coordinates[Math.Min(i, chart.Coordinates.Count - 1)];
				PointF[] coords2 = (PointF[])chart.Coordinates2[i];
				for (int j = 0; j < coords2.Length; j++)
					Assert.Equal(coords[Math.Min(j, coords.Length - 1)].X, coords2[j].X);
			}
		}
	}
}
