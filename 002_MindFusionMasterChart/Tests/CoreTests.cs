/*
 * Tests the machinery that all chart kinds share: library brushes and pens turned into GDI objects
 * and round-tripped through Store, the default palette, the list copy helpers, axis auto-scaling
 * and number and date labels, summary values, function-generated series, legend and size
 * calculation, and redraws. Most tests build a one-series line chart with NewLineChart and draw it
 * through the shared Draw helper. They then read the chart's computed fields (axis data, legends,
 * coordinates) or sample pixels of the bitmap. Draw switches to the invariant culture, so the
 * expected texts assume it; tests that call CalculateSize without drawing first set the culture
 * themselves.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Threading;
using Xunit;
using static MindFusion.MasterChart.Tests.Drawing;

namespace MindFusion.MasterChart.Tests
{
	public class CoreTests
	{
		/// <summary>
		/// Blue at brush index 0 is the colour the legend and series tests later compare against.
		/// </summary>
		static LineChart NewLineChart(double[] x, double[] y)
		{
			LineChart chart = new LineChart(LineTypes.Line);
			chart.XData = new double[][] { x };
			chart.YData = new double[][] { y };
			chart.ChartBrushes.Add(new SolidBrush(Color.Blue));
			return chart;
		}

		/// <summary>
		/// Reads the Number of each entry in list order, so tests can compare tick lists and
		/// summaryValuesHolder with plain arrays; each element must be an AxisData or the cast
		/// throws.
		/// </summary>
		static double[] Numbers(IList axisData)
		{
			double[] numbers = new double[axisData.Count];
			for (int i = 0; i < numbers.Length; i++)
				numbers[i] = ((AxisData)axisData[i]).Number;
			return numbers;
		}

		[Fact]
		public void BrushesAndPensGiveGdiObjectsOfTheirColours()
		{
			// Each cast checks that a library brush yields the matching System.Drawing brush type,
			// and the cast throws if it does not; each using disposes the GDI object.
			RectangleF rc = new RectangleF(0, 0, 10, 10);
			using (var b = (System.Drawing.SolidBrush)new SolidBrush(Color.Teal).CreateGdiBrush(rc))
				Assert.Equal(Color.Teal.ToArgb(), b.Color.ToArgb());
			using (var b = (System.Drawing.Drawing2D.HatchBrush)new HatchBrush(HatchStyle.Cross, Color.Red, Color.White).CreateGdiBrush(rc))
				Assert.Equal(Color.Red.ToArgb(), b.ForegroundColor.ToArgb());
			// LinearColors[1] is the gradient's end colour, so blue here means the start and end
			// colours keep their order.
			using (var b = (System.Drawing.Drawing2D.LinearGradientBrush)new LinearGradientBrush(Color.Red, Color.Blue, 0).CreateGdiBrush(rc))
				Assert.Equal(Color.Blue.ToArgb(), b.LinearColors[1].ToArgb());
			using (var b = (System.Drawing.Drawing2D.PathGradientBrush)new PathGradientBrush(Color.Red, Color.Blue).CreateGdiBrush(rc))
			{
				Assert.Equal(Color.Red.ToArgb(), b.CenterColor.ToArgb());
				Assert.Equal(Color.Blue.ToArgb(), b.SurroundColors[0].ToArgb());
			}
			using (System.Drawing.Pen p = new Pen(Color.Green, 3).CreateGdiPen())
			{
				Assert.Equal(Color.Green.ToArgb(), p.Color.ToArgb());
				Assert.Equal(3, p.Width);
			}
			using (System.Drawing.Pen p = new Pen(new SolidBrush(Color.Green)).CreateGdiPen())
				Assert.Equal(Color.Green.ToArgb(), ((System.Drawing.SolidBrush)p.Brush).Color.ToArgb());
		}

		[Fact]
		public void BrushesRoundTripThroughStoreAndRestore()
		{
			// Alpha 128 makes the round trip carry transparency; the NotEqual shows that the same
			// RGB at full alpha is a different brush.
			SolidBrush solid = new SolidBrush(Color.FromArgb(128, 10, 20, 30));
			Assert.Equal(solid, new SolidBrush(solid.Store()));
			Assert.NotEqual(solid, new SolidBrush(Color.FromArgb(10, 20, 30)));
			// The default background brush of the controls.
			Assert.Equal(Color.FromArgb(255, 255, 240).ToArgb(), new SolidBrush("#FFFFFFF0").Color.ToArgb());

			// Swapping centre and surround colours gives an unequal brush, so equality depends on
			// which colour is which.
			PathGradientBrush path = new PathGradientBrush(Color.FromArgb(200, 1, 2, 3), Color.FromArgb(4, 5, 6));
			Assert.Equal(path, new PathGradientBrush(path.Store()));
			Assert.NotEqual(path, new PathGradientBrush(Color.FromArgb(4, 5, 6), Color.FromArgb(200, 1, 2, 3)));
		}

		[Fact]
		public void DefaultPaletteGivesEachValueItsOwnBrush()
		{
			// No brushes are added, so drawing fills the palette with one brush per value: three
			// for three values.
			PieChart chart = new PieChart(PieTypes.Pie2D);
			chart.Data = new double[][] { new double[] { 1, 2, 3 } };
			Draw(chart);
			Assert.Equal(3, chart.ChartBrushes.Count);
		}

		[Fact]
		public void CopyHelpersCopyListsOneOrTwoLevelsDeep()
		{
			// copyToArrayList turns a nested array into a new ArrayList: writing inner[0]
			// afterwards leaves the copy at {1, 2}, while null and scalar items are kept as they
			// are.
			int[] inner = { 1, 2 };
			ArrayList series = Utilities.copyToArrayList(new object[] { inner, null, 3 });
			ArrayList copy = Assert.IsType<ArrayList>(series[0]);
			inner[0] = 9;
			Assert.Equal(new object[] { 1, 2 }, copy.ToArray());
			Assert.Null(series[1]);
			Assert.Equal(3, series[2]);
			Assert.Empty(Utilities.copyToArrayList(null));

			// copyToValueList copies one level: replacing summaries[0] after the copy does not
			// reach the list.
			Summary[] summaries = { Summary.Max, Summary.Sum };
			ArrayList values = Utilities.copyToValueList(summaries);
			summaries[0] = Summary.Min;
			Assert.Equal(new object[] { Summary.Max, Summary.Sum }, values.ToArray());
			Assert.Empty(Utilities.copyToValueList(null));
		}

		/// <summary>
		/// The cases are positive only, mixed sign, negative only, fractional and a wide range, and
		/// each must give rising ticks.
		/// </summary>
		[Theory]
		[InlineData(new double[] { 5, 42 })]
		[InlineData(new double[] { -3, 42 })]
		[InlineData(new double[] { -120, -7 })]
		[InlineData(new double[] { 0.2, 3.7 })]
		[InlineData(new double[] { 17, 1234 })]
		public void AutoScaledAxisCoversTheData(double[] y)
		{
			LineChart chart = NewLineChart(new double[] { 1, 2 }, y);
			Draw(chart);

			double[] ticks = Numbers(chart.YAxis_AxisData);
			Assert.True(ticks.Length > 1);
			for (int i = 1; i < ticks.Length; i++)
				Assert.True(ticks[i] > ticks[i - 1]);
			// The ticks must take in zero as well as the data: for {-120, -7} the first tick is at
			// most -120 and the last at least 0.
			Assert.True(ticks[0] <= Math.Min(0, Math.Min(y[0], y[1])));
			Assert.True(ticks[ticks.Length - 1] >= Math.Max(0, Math.Max(y[0], y[1])));
			Assert.True(chart.yAxisLengthCalc > 0);
		}

		/// <summary>
		/// Each row gives a format, the largest value, a divisor (NaN for none), a currency code
		/// and mark, and the text expected at the top tick; for example 1500 / 1000 in fixed point
		/// becomes "$ 1.50 USD", with the mark before and the code after.
		/// </summary>
		[Theory]
		[InlineData(NumberFormat.Fixed_point, 1500, double.NaN, "", "", "1500.00")]
		[InlineData(NumberFormat.Fixed_point_0Digits, 1500, double.NaN, "", "", "1500")]
		[InlineData(NumberFormat.Number, 1500, double.NaN, "", "", "1,500.00")]
		[InlineData(NumberFormat.Scientific, 1500, double.NaN, "", "", "1.500000E+003")]
		[InlineData(NumberFormat.Percent, 1, double.NaN, "", "", "100.00 %")]
		[InlineData(NumberFormat.Fixed_point, 1500, 1000, "USD", "$", "$ 1.50 USD")]
		[InlineData(NumberFormat.None, 1500, 1000, "", "", "1500")]
		public void AxisLabelsFollowTheNumberFormat(NumberFormat format, double max, double divisionCoef,
			string code, string mark, string topLabel)
		{
			// Values max / 2 and max make the auto scale end exactly at max for these inputs, so
			// the last tick is the one checked.
			LineChart chart = NewLineChart(new double[] { 1, 2 }, new double[] { max / 2, max });
			chart.YAxisSettings.NumberFormat = format;
			chart.YAxisSettings.DivisionCoef = divisionCoef;
			chart.YAxisSettings.CurrencyCode = code;
			chart.YAxisSettings.CurrencyMark = mark;
			Draw(chart);

			AxisData top = (AxisData)chart.YAxis_AxisData[chart.YAxis_AxisData.Count - 1];
			// Number keeps the raw value even when DivisionCoef divides the shown text.
			Assert.Equal(max, top.Number);
			Assert.Equal(topLabel, top.Text);
		}

		[Fact]
		public void DateAxisLabelsStepFromTheStartDate()
		{
			// X values 0, 1 and 2 step one day each from 30 January, so the third label crosses
			// into February.
			LineChart chart = NewLineChart(new double[] { 0, 1, 2 }, new double[] { 5, 6, 7 });
			chart.XAxisSettings.AxisLabelType = AxisLabelType.DateTime;
			chart.XAxisSettings.StartDateTime = new DateTime(2024, 1, 30);
			chart.XAxisSettings.DateTimeFormat = "yyyy-MM-dd";
			Draw(chart);

			string[] texts = new string[chart.XAxisData.Count];
			for (int i = 0; i < texts.Length; i++)
				texts[i] = ((AxisData)chart.XAxisData[i]).Text;
			Assert.Equal(new[] { "2024-01-30", "2024-01-31", "2024-02-01" }, texts);
		}

		[Theory]
		[InlineData(double.NaN, new double[] { 4, 10, 1, 16, 5, 7 })]
		[InlineData(12, new double[] { 4, 10, 1, 5, 7 })]
		public void SummaryValuesInsideTheAxisRangeAreShown(double yMax, double[] expected)
		{
			// Without a maximum the expected values are Average 4, Max 10, Min 1 and Sum 16 of {1,
			// 2, 3, 10}, then the custom 5 and 7; with MaxValue 12 the sum 16 falls outside the
			// axis and is dropped.
			LineChart chart = NewLineChart(new double[] { 1, 2, 3, 4 }, new double[] { 1, 2, 3, 10 });
			chart.YAxisSettings.MaxValue = yMax;
			// A summary kind given twice is shown once.
			chart.SummaryValues = new Summary[] { Summary.Average, Summary.Max, Summary.Min, Summary.Sum, Summary.Max };
			// a custom value without a text keeps the next value and text together
			chart.AddCustomSummary(5.0, null);
			chart.AddCustomSummary(7.0, "seven");
			Draw(chart);

			Assert.Equal(expected, Numbers(chart.summaryValuesHolder));
		}

		[Fact]
		public void CalculateFunctionAddsASeriesForEachDraw()
		{
			LineChart chart = new LineChart(LineTypes.Line);
			// The function receives x and the FunctionArgs, and here scales x² by Args[0] = 2 over
			// 0..4 in steps of 1: Max is 2·16 = 32 and Sum is 2·(0+1+4+9+16) = 60.
			chart.CalculateFunction = (x, e) => x * x * (float)e.Args[0];
			FunctionArgs args = new FunctionArgs();
			args.StartValue = 0;
			args.EndValue = 4;
			args.FunctionDelta = 1;
			args.Args = new object[] { 2f };
			chart.FunctionArguments = args;
			chart.SummaryValues = new Summary[] { Summary.Max, Summary.Sum };

			// Drawing twice must give the same summaries, so the generated series is not added on
			// top of the previous one, and XData and YData stay empty.
			for (int draw = 0; draw < 2; draw++)
			{
				Draw(chart);
				// y = 2x² at x = 0, 1, 2, 3, 4.
				Assert.Equal(new double[] { 32, 60 }, Numbers(chart.summaryValuesHolder));
				Assert.Empty(chart.XData);
				Assert.Empty(chart.YData);
			}
		}

		static LineChart NewLegendChart()
		{
			// The 80-pixel legend width and the long label force the label to wrap; the title, red
			// axis pen and Max summary add further parts that the size must take in.
			LineChart chart = NewLineChart(new double[] { 1, 2, 3 }, new double[] { 4, -2, 9 });
			chart.TitleText = "Title";
			chart.AxisPen = new Pen(Color.Red);
			chart.MaxLegendWidth = 80;
			chart.LegendLabels = new object[] { new[] { "a label much wider than eighty pixels" } };
			chart.SummaryValues = new Summary[] { Summary.Max };
			return chart;
		}

		[Fact]
		public void CalculateSizeIsTheSizeTheDrawUses()
		{
			LineChart chart = NewLegendChart();
			// CalculateSize measures text without going through Draw, so the culture is set before
			// it.
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
			SizeF size = chart.CalculateSize();
			// The bitmap is one pixel larger than the float size in each direction, and the drawn
			// ChartSize must equal the size calculated beforehand.
			Bitmap bmp = Draw(chart, (int)size.Width + 1, (int)size.Height + 1);
			Assert.Equal(size, chart.ChartSize);

			Legend legend = (Legend)chart.legends[0];
			// The wrapped label contains a newline, the legend must lie inside the size, and the
			// centre of its first square must be the series' blue.
			Assert.Contains("\n", (string)legend.Labels[0]);
			Assert.True(legend.TopLeftPoint.X + legend.Size.Width <= size.Width);
			Assert.True(legend.TopLeftPoint.Y + legend.Size.Height <= size.Height);
			PointF square = (PointF)legend.LabelsTopLeftPoints[0];
			float half = legend.SquareHeight / 2;
			Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel((int)(square.X + half), (int)(square.Y + half)).ToArgb());

			// The X axis is drawn inside the bitmap, in the axis pen's colour.
			int x = (int)(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc / 2);
			int y = (int)Math.Round(chart.XAxis_StartCoord.Y);
			Assert.True(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc <= size.Width);
			Assert.Contains(Color.Red.ToArgb(), new[] { bmp.GetPixel(x, y - 1).ToArgb(), bmp.GetPixel(x, y).ToArgb(), bmp.GetPixel(x, y + 1).ToArgb() });
		}

		// A series drawn with brush 0 (MultiColored off) has brush 0 in the legend too.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void LegendSquaresHaveTheBrushesTheSeriesAreDrawnWith(bool multiColored)
		{
			LineChart chart = NewLineChart(new double[] { 1, 2 }, new double[] { 1, 2 });
			// The second series and the green brush give two brushes to choose from; Assert.Same
			// then checks that the very same brush objects are shared, not just equal colours.
			chart.XData = new double[][] { new double[] { 1, 2 }, new double[] { 1, 2 } };
			chart.YData = new double[][] { new double[] { 1, 2 }, new double[] { 2, 1 } };
			chart.ChartBrushes.Add(new SolidBrush(Color.Green));
			chart.MultiColored = multiColored;
			chart.LegendLabels = new object[] { new[] { "blue", "green" } };
			Draw(chart);

			Legend legend = (Legend)chart.legends[0];
			for (int i = 0; i < 2; i++)
			{
				Assert.Same(((Line)chart.lines[i]).brush, legend.Brushes[i]);
				Assert.Same(chart.ChartBrushes[multiColored ? i : 0], legend.Brushes[i]);
			}
		}

		// Each series of a line chart has its own row of dates (or column, on a horizontal
		// chart's Y axis), and the chart grows by a row for the second one.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void DateLabelRowsOfEverySeriesFitInTheChart(bool horizontal)
		{
			// Builds a chart with the given number of series sharing categories 0..3 shown as
			// dates, and returns its calculated size so one series and two can be compared.
			Func<int, SizeF> size = series =>
			{
				LineChart chart = new LineChart(LineTypes.Line);
				chart.Horizontal = horizontal;
				double[][] categories = new double[series][], values = new double[series][];
				for (int i = 0; i < series; i++)
				{
					categories[i] = new double[] { 0, 1, 2, 3 };
					values[i] = new double[] { 5 + i, 6, 7, 8 };
				}
				chart.XData = horizontal ? values : categories;
				chart.YData = horizontal ? categories : values;
				AxisSettings dates = horizontal ? chart.YAxisSettings : chart.XAxisSettings;
				dates.AxisLabelType = AxisLabelType.DateTime;
				dates.StartDateTime = new DateTime(2024, 1, 30);
				dates.DateTimeFormat = "yyyy-MM-dd";
				Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
				return chart.CalculateSize();
			};
			// A horizontal chart adds a column of date texts, hence the larger 50-pixel margin
			// against 10 for a row.
			SizeF one = size(1), two = size(2);
			if (horizontal)
				Assert.True(two.Width > one.Width + 50, one + " " + two);
			else
				Assert.True(two.Height > one.Height + 10, one + " " + two);
		}

		[Fact]
		public void SecondDrawStartsAfresh()
		{
			// Size, axis start and tick count are captured after the first draw, and the second
			// draw must reproduce them without doubling legends or summary values.
			LineChart chart = NewLegendChart();
			Draw(chart);
			SizeF size = chart.ChartSize;
			PointF xStart = chart.XAxis_StartCoord;
			int ticks = chart.XAxis_AxisData.Count;

			Draw(chart);
			Assert.Equal(size, chart.ChartSize);
			Assert.Equal(xStart, chart.XAxis_StartCoord);
			Assert.Equal(ticks, chart.XAxis_AxisData.Count);
			Assert.Single(chart.legends);
			Assert.Single(chart.summaryValuesHolder);
		}

		// The Y caption left of a Y axis that stands inside a short X axis gets just the space it
		// lacks: it is neither cut at the left edge nor pushed far from it.
		[Theory]
		[InlineData(AxisLabelPosition.End, new double[] { -4, 3 }, new double[] { -5, 5 })]
		[InlineData(AxisLabelPosition.End, new double[] { -4, 3 }, new double[] { -5, -2 })]
		[InlineData(AxisLabelPosition.Begin, new double[] { -4, 3 }, new double[] { -5, 5 })]
		[InlineData(AxisLabelPosition.Center, new double[] { -4, -3 }, new double[] { -5, 5 })]
		public void YCaptionFitsAtTheLeftEdge(AxisLabelPosition position, double[] x, double[] y)
		{
			LineChart chart = NewLineChart(x, y);
			// An X axis only 20 long leaves little room to the left, so the caption's space
			// depends on what it lacks.
			chart.XAxisSettings.AxisLength = 20;
			chart.YAxisSettings.AxisLabel = "Caption";
			chart.YAxisSettings.LabelPosition = position;
			// A centred caption is then drawn letter by letter.
			chart.YAxisSettings.LabelOrientation = AxisLabelOrientation.InColumn;
			Bitmap bmp = Draw(chart);

			// The leftmost column with dark text is about the 10 pixel border.
			int left = -1;
			// Columns are scanned from the left until one holds a pixel darker than brightness
			// 0.5; the inner loop still finishes its column before the outer test stops.
			for (int column = 0; left < 0; column++)
				for (int row = 0; row < bmp.Height; row++)
					if (bmp.GetPixel(column, row).GetBrightness() < 0.5)
						left = column;
			Assert.InRange(left, 5, 15);
		}
	}
}
