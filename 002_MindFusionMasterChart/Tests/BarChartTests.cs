using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using static MindFusion.MasterChart.Tests.Drawing;

namespace MindFusion.MasterChart.Tests
{
	public class BarChartTests
	{
		static readonly double[] SetA = { 30, -15, 60 };
		static readonly double[] SetB = { 45, 20, -30 };
		// The average of SetA, the summary value of the summary tests.
		const double Average = 25;

		// A chart with blue bars, a lime brush for the summary values and no labels on the
		// category axis, whose labels would cover the negative bars.
		static BarChart NewChart(BarType type, bool horizontal, params double[][] data)
		{
			BarChart chart = new BarChart(type);
			chart.Horizontal = horizontal;
			chart.Data = data;
			chart.ChartBrushes.Add(new SolidBrush(Color.Blue));
			chart.SummaryBrushes.Add(new SolidBrush(Color.Lime));
			(horizontal ? chart.YAxisSettings : chart.XAxisSettings).AxisLabelType = AxisLabelType.Empty;
			return chart;
		}

		static bool IsBar(Color c)
		{
			return c.ToArgb() == Color.Blue.ToArgb() || c.ToArgb() == Color.Lime.ToArgb();
		}

		// A bar found on the bitmap: where its front face starts and ends along the category
		// axis (left to right, or bottom to top), its length from the axis (negative below or
		// left of it) and its colour next to the axis.
		class FoundBar
		{
			public int Start, End, Sign;
			public float Length;
			public Color Near;
		}

		// Finds the bars by scanning along the value axis, 3 pixels on either side of it, then
		// measures each bar through its middle up to its farthest bar-coloured pixel.
		static List<FoundBar> FindBars(BarChart chart, Bitmap bmp)
		{
			bool hor = chart.Horizontal;
			int axis = (int)Math.Round(hor ? chart.YAxis_StartCoord.X : chart.XAxis_StartCoord.Y);
			int from = (int)(hor ? chart.XAxis_StartCoord.Y : chart.XAxis_StartCoord.X);
			int to = (int)(hor ? chart.YAxis_StartCoord.Y : chart.XAxis_StartCoord.X + chart.xAxisLengthCalc);
			int step = hor ? -1 : 1;
			Func<int, int, Color> pixel = (along, across) => hor ? bmp.GetPixel(across, along) : bmp.GetPixel(along, across);
			// the positive side is up for vertical bars and right for horizontal ones
			int up = hor ? 1 : -1;

			List<FoundBar> bars = new List<FoundBar>();
			FoundBar bar = null;
			for (int p = from; p != to; p += step)
			{
				int sign = IsBar(pixel(p, axis + 3 * up)) ? 1 : IsBar(pixel(p, axis - 3 * up)) ? -1 : 0;
				if (sign == 0)
				{
					bar = null;
					continue;
				}
				if (bar == null)
				{
					bar = new FoundBar { Start = p, Sign = sign, Near = pixel(p, axis + 3 * up * sign) };
					bars.Add(bar);
				}
				bar.End = p;
			}
			foreach (FoundBar b in bars)
			{
				int middle = (b.Start + b.End) / 2;
				int far = axis;
				for (int q = axis + b.Sign * up * 3; q >= 0 && q < (hor ? bmp.Width : bmp.Height); q += b.Sign * up)
				{
					if (IsBar(pixel(middle, q)))
						far = q;
				}
				b.Length = b.Sign * Math.Abs(far - axis);
			}
			return bars;
		}

		[Theory]
		[InlineData(BarType.Single2D, false)]
		[InlineData(BarType.Single3D, false)]
		[InlineData(BarType.DataGroups2D, false)]
		[InlineData(BarType.DataGroups3D, false)]
		[InlineData(BarType.Groups2D, false)]
		[InlineData(BarType.Groups3D, false)]
		[InlineData(BarType.Summary2D, false)]
		[InlineData(BarType.Summary3D, false)]
		[InlineData(BarType.Summary3DStacked, false)]
		[InlineData(BarType.Clustered2D, false)]
		[InlineData(BarType.Clustered3D, false)]
		[InlineData(BarType.Single2D, true)]
		[InlineData(BarType.Single3D, true)]
		[InlineData(BarType.DataGroups2D, true)]
		[InlineData(BarType.DataGroups3D, true)]
		[InlineData(BarType.Groups2D, true)]
		[InlineData(BarType.Groups3D, true)]
		[InlineData(BarType.Summary2D, true)]
		[InlineData(BarType.Summary3D, true)]
		[InlineData(BarType.Summary3DStacked, true)]
		[InlineData(BarType.Clustered2D, true)]
		[InlineData(BarType.Clustered3D, true)]
		public void EachBarTypeDrawsTheBarsOfItsData(BarType type, bool horizontal)
		{
			string name = type.ToString();
			bool twoSets = name.StartsWith("DataGroups") || name.StartsWith("Clustered");
			bool summary = name.StartsWith("Summary") || name.StartsWith("Groups");
			BarChart chart = twoSets ? NewChart(type, horizontal, SetA, SetB) : NewChart(type, horizontal, SetA);
			if (summary)
				chart.SummaryValues = new Summary[] { Summary.Average };

			// The values in the order of their bars along the category axis, and the bars
			// followed by a wider (series) gap.
			double[] values = SetA;
			int[] seriesGaps = { };
			if (name.StartsWith("DataGroups"))
			{
				values = new double[] { 30, -15, 60, 45, 20, -30 };
				seriesGaps = new[] { 2 };
			}
			else if (name.StartsWith("Clustered"))
			{
				values = new double[] { 30, 45, -15, 20, 60, -30 };
				seriesGaps = new[] { 1, 3 };
			}
			else if (name.StartsWith("Groups"))
			{
				values = new double[] { 30, Average, -15, Average, 60, Average };
				seriesGaps = new[] { 1, 3 };
			}
			// Next to the axis a bar has the colour of its value, of its summary value, or, when
			// it is split at the average, the summary colour.
			Color[] near = new Color[values.Length];
			for (int i = 0; i < values.Length; i++)
				near[i] = values[i] == Average || name.StartsWith("Summary") && values[i] > Average ? Color.Lime : Color.Blue;

			Bitmap bmp = Draw(chart);
			List<FoundBar> bars = FindBars(chart, bmp);

			Assert.Equal(values.Length, bars.Count);
			int longest = Array.IndexOf(values, 60.0);
			float scale = bars[longest].Length / 60f;
			for (int i = 0; i < values.Length; i++)
			{
				// a larger value gives a longer bar; negative values reach the other side
				Assert.InRange(bars[i].Length, values[i] * scale - 5, values[i] * scale + 5);
				Assert.Equal(near[i].ToArgb(), bars[i].Near.ToArgb());
			}
			if (name.StartsWith("Summary"))
			{
				// above the average the bar has the colour of its value
				FoundBar first = bars[0];
				int middle = (first.Start + first.End) / 2;
				float between = (float)((Average + 30) / 2 * scale);
				int axis = (int)Math.Round(horizontal ? chart.YAxis_StartCoord.X : chart.XAxis_StartCoord.Y);
				Color c = horizontal ? bmp.GetPixel(axis + (int)between, middle) : bmp.GetPixel(middle, axis - (int)between);
				Assert.Equal(Color.Blue.ToArgb(), c.ToArgb());
			}

			int gap = Math.Abs(bars[1].Start - bars[0].End);
			for (int i = 1; i < bars.Count; i++)
			{
				int thisGap = Math.Abs(bars[i].Start - bars[i - 1].End);
				if (Array.IndexOf(seriesGaps, i - 1) >= 0)
					Assert.True(thisGap > gap + 5, "series gap after bar " + (i - 1));
				else
					Assert.InRange(thisGap, gap - 1, gap + 1);
			}

			// 3D bars show a shaded face: on the right of vertical bars, on top of horizontal ones
			FoundBar bar0 = bars[0];
			int baseLine = (int)Math.Round(horizontal ? chart.YAxis_StartCoord.X : chart.XAxis_StartCoord.Y);
			Color face = horizontal
				? bmp.GetPixel(baseLine + (int)(bar0.Length / 2), Math.Min(bar0.Start, bar0.End) - 3)
				: bmp.GetPixel(bar0.End + 3, baseLine - (int)(bar0.Length / 2));
			Color shade = horizontal ? ControlPaint.Light(near[0]) : ControlPaint.Dark(near[0]);
			if (name.EndsWith("2D"))
				Assert.NotEqual(shade.ToArgb(), face.ToArgb());
			else
				Assert.Equal(shade.ToArgb(), face.ToArgb());

			// only the summary types reserve a depth layer for each set and summary value
			Assert.Equal(name.StartsWith("Summary") ? 10f : 5f, chart.depth3DSpace);
		}

		[Theory]
		[InlineData(BarLabelType.BarData, new[] { "30.00", "-15.00", "60.00" })]
		[InlineData(BarLabelType.CustomText, new[] { "one", "two", "three" })]
		[InlineData(BarLabelType.Percents, new[] { "28.57 %", "-14.29 %", "57.14 %" })]
		[InlineData(BarLabelType.Empty, new[] { "", "", "" })]
		public void InnerAndTopLabelsShowTheirLabelType(BarLabelType type, string[] texts)
		{
			BarChart chart = NewChart(BarType.Single2D, false, SetA);
			chart.InnerLabelType = type;
			chart.TopLabelType = type;
			chart.InnerLabels = new string[][] { new[] { "one", "two", "three" } };
			chart.TopLabels = new string[][] { new[] { "one", "two", "three" } };
			chart.InnerLabelAlignment = StringAlignment.Center;
			Bitmap bmp = Draw(chart);

			for (int i = 0; i < texts.Length; i++)
			{
				Bar bar = (Bar)chart.bars[i];
				Assert.Equal(texts[i], bar.innerLabel);
				Assert.Equal(texts[i], bar.topLabel);
			}

			// The tallest bar: its inner label inside it, its top label above it.
			List<FoundBar> found = FindBars(chart, bmp);
			FoundBar tall = found[2];
			int axis = (int)Math.Round(chart.XAxis_StartCoord.Y);
			int top = axis - (int)tall.Length;
			Assert.Equal(type != BarLabelType.Empty, CountDark(bmp, tall.Start + 2, top + 2, tall.End - 2, axis - 2) > 0);
			Assert.Equal(type != BarLabelType.Empty, CountDark(bmp, tall.Start - 2, top - 25, tall.End + 40, top - 2) > 0);
			// The negative bar's top label is below it.
			FoundBar low = found[1];
			int bottom = axis - (int)low.Length;
			Assert.Equal(type != BarLabelType.Empty, CountDark(bmp, low.Start - 2, bottom + 2, low.End + 40, bottom + 25) > 0);
		}

		static int CountDark(Bitmap bmp, int left, int top, int right, int bottom)
		{
			int n = 0;
			for (int x = Math.Max(left, 0); x <= Math.Min(right, bmp.Width - 1); x++)
				for (int y = Math.Max(top, 0); y <= Math.Min(bottom, bmp.Height - 1); y++)
				{
					Color c = bmp.GetPixel(x, y);
					if (c.R < 100 && c.G < 100 && c.B < 100)
						n++;
				}
			return n;
		}

		[Theory]
		[InlineData(StringAlignment.Near, 0)]
		[InlineData(StringAlignment.Center, 1)]
		[InlineData(StringAlignment.Far, 2)]
		public void InnerLabelAlignmentPlacesTheLabelAlongTheBar(StringAlignment alignment, int third)
		{
			BarChart chart = NewChart(BarType.Single2D, false, new double[] { 60 });
			chart.InnerLabelType = BarLabelType.CustomText;
			chart.InnerLabels = new string[][] { new[] { "WWW" } };
			chart.InnerLabelAlignment = alignment;
			Bitmap bmp = Draw(chart);

			// the bar's own rectangle: a label at its axis end would cut a scan along the axis
			Bar bar = (Bar)chart.bars[0];
			int left = (int)((PointF)bar.topLeftPoints[0]).X;
			int axis = (int)Math.Round(chart.XAxis_StartCoord.Y);
			int length = (int)(float)bar.heights[0];
			// the thirds of the bar from the axis up: only the one named holds the label
			for (int i = 0; i < 3; i++)
			{
				int dark = CountDark(bmp, left + 2, axis - length * (i + 1) / 3 + 1, left + (int)bar.width - 2, axis - length * i / 3 - 2);
				Assert.Equal(i == third, dark > 0);
			}
		}

		[Theory]
		[InlineData(BarType.DataGroups2D, new[] { "P", "", "", "Q", "", "" })]
		[InlineData(BarType.Clustered2D, new[] { "P", "", "Q", "", "R", "" })]
		public void ClusterLabelsNameEachClusterOnce(BarType type, string[] labels)
		{
			BarChart chart = NewChart(type, false, SetA, SetB);
			chart.XAxisSettings.AxisLabelType = AxisLabelType.CustomText;
			chart.XLabels = new string[][] { new[] { "a", "b", "c" }, new[] { "d", "e", "f" } };
			chart.ClusterLabels = new[] { "P", "Q", "R" };
			chart.ClustLabelAlignment = StringAlignment.Center;
			Bitmap bmp = Draw(chart);

			int clusterSize = labels.Length / Array.FindAll(labels, l => l != "").Length;
			for (int i = 0; i < labels.Length; i++)
			{
				Bar bar = (Bar)chart.bars[i];
				Assert.Equal(labels[i], bar.xLabel);
				if (labels[i] == "")
					continue;
				// centred under its cluster, where it is drawn
				Bar last = (Bar)chart.bars[i + clusterSize - 1];
				float middle = (((PointF)bar.topLeftPoints[0]).X + ((PointF)last.topLeftPoints[0]).X + last.width) / 2;
				Assert.InRange(bar.xLabelCoord.X, middle - 1, middle + 1);
				int axis = (int)Math.Round(chart.XAxis_StartCoord.Y);
				Assert.True(CountDark(bmp, (int)middle - 3, axis + 2, (int)middle + 3, axis + 40) > 0);
			}
		}

		// Each clustered bar is labelled and filled as its own point: set m % 2, index m / 2.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void ClusteredBarsTakeTheLabelAndBrushOfTheirPoint(bool horizontal)
		{
			BarChart chart = new BarChart(BarType.Clustered2D);
			chart.Horizontal = horizontal;
			chart.Data = new double[][] { new double[] { 10, 20, 30 }, new double[] { 15, 25, 35 } };
			chart.MultiColored = true;
			foreach (Color c in new[] { Color.Red, Color.Lime, Color.Blue, Color.Orange, Color.Purple, Color.Teal })
				chart.ChartBrushes.Add(new SolidBrush(c));
			(horizontal ? chart.YAxisSettings : chart.XAxisSettings).AxisLabelType = AxisLabelType.CustomText;
			string[][] labels = { new[] { "A0", "A1", "A2" }, new[] { "B0", "B1", "B2" } };
			if (horizontal)
				chart.YLabels = labels;
			else
				chart.XLabels = labels;
			Draw(chart);

			// by length the bars are 10, 15, 20, 25, 30, 35: A0, B0, A1, B1, A2, B2
			List<Bar> bars = new List<Bar>();
			foreach (Bar bar in chart.bars)
				bars.Add(bar);
			bars.Sort((a, b) => ((float)a.heights[0]).CompareTo((float)b.heights[0]));
			for (int k = 0; k < 6; k++)
			{
				Assert.Equal(labels[k % 2][k / 2], horizontal ? bars[k].yLabel : bars[k].xLabel);
				Assert.Same(chart.ChartBrushes[k % 2 * 3 + k / 2], bars[k].brushes[0]);
			}
		}

		// Category values that are no bar positions (2001..2004) still give each bar, and each
		// part of a summary bar, its own slot.
		[Theory]
		[InlineData(BarType.Single2D, false)]
		[InlineData(BarType.Summary2D, false)]
		[InlineData(BarType.Single2D, true)]
		[InlineData(BarType.Summary2D, true)]
		public void BarsWithCategoryDataStandSideBySide(BarType type, bool horizontal)
		{
			double[] values = { 40, 20, 70, 10 };
			BarChart chart = NewChart(type, horizontal, values);
			chart.SummaryValues = new Summary[] { Summary.Average };
			(horizontal ? chart.YAxisSettings : chart.XAxisSettings).AxisLabelType = AxisLabelType.ChartData;
			double[][] years = { new double[] { 2001, 2002, 2003, 2004 } };
			if (horizontal)
				chart.YData = years;
			else
				chart.XData = years;
			List<FoundBar> bars = FindBars(chart, Draw(chart));

			Assert.Equal(4, bars.Count);
			// above the average (35) a bar is split, and the lime part next to the axis is its own
			for (int i = 0; i < 4; i++)
				Assert.Equal((type == BarType.Summary2D && values[i] > 35 ? Color.Lime : Color.Blue).ToArgb(), bars[i].Near.ToArgb());
			int gap = Math.Abs(bars[1].Start - bars[0].End);
			Assert.InRange(Math.Abs(bars[3].Start - bars[2].End), gap - 1, gap + 1);
			// each bar's value label stands over its middle
			for (int i = 0; i < 4; i++)
			{
				Bar bar = (Bar)chart.bars[i];
				float middle = (bars[i].Start + bars[i].End) / 2f;
				Assert.InRange(horizontal ? bar.yLabelCoord.Y : bar.xLabelCoord.X, middle - 2, middle + 2);
			}
		}

		// A summary value equal to a bar's value is drawn over the bar's own part, also when a
		// smaller summary value splits the bar.
		[Fact]
		public void SummaryEqualToTheValueCoversTheBar()
		{
			BarChart chart = NewChart(BarType.Summary2D, false, SetA);
			chart.SummaryValues = new Summary[] { Summary.Max, Summary.Average };
			Bitmap bmp = Draw(chart);
			FoundBar tallest = FindBars(chart, bmp)[2];
			int axis = (int)Math.Round(chart.XAxis_StartCoord.Y);
			Color top = bmp.GetPixel((tallest.Start + tallest.End) / 2, axis - (int)tallest.Length + 3);
			Assert.Equal(Color.Lime.ToArgb(), top.ToArgb());
		}

		// a series distance set without a bar width or gap is kept
		[Fact]
		public void SeriesDistanceIsKept()
		{
			BarChart chart = NewChart(BarType.DataGroups2D, false, SetA, SetB);
			chart.DistBtwBarSeries = 40;
			List<FoundBar> bars = FindBars(chart, Draw(chart));
			int gap = bars[2].Start - bars[1].End, seriesGap = bars[3].Start - bars[2].End;
			Assert.InRange(seriesGap - gap, 39, 41);
		}

		// null series are left out, however many stand in a row
		[Fact]
		public void NullSeriesAreLeftOut()
		{
			BarChart chart = NewChart(BarType.DataGroups2D, false, SetA, null, null, SetB);
			Assert.Equal(6, FindBars(chart, Draw(chart)).Count);
		}

		[Fact]
		public void ClearDataLeavesBareAxes()
		{
			BarChart chart = NewChart(BarType.Single3D, false, SetA);
			chart.InnerLabelType = BarLabelType.CustomText;
			chart.InnerLabels = new string[][] { new[] { "one", "two", "three" } };
			Draw(chart);

			Bitmap cleared = DrawCleared(chart);
			Assert.Empty(FindBars(chart, cleared));
			Assert.True(CountDark(cleared, 0, 0, 899, 699) > 0);
			Assert.Empty(chart.InnerLabels);

			// the data and the labels are gone for the next draw too
			Bitmap redrawn = Draw(chart);
			Assert.Empty(chart.bars);
			Assert.Empty(FindBars(chart, redrawn));
		}

		[Fact]
		public void RedrawCalculatesTheSeriesGapAgain()
		{
			BarChart chart = NewChart(BarType.DataGroups2D, false, SetA, SetB);
			Draw(chart);
			chart.BarWidth = 40;
			List<FoundBar> redrawn = FindBars(chart, Draw(chart));

			BarChart fresh = NewChart(BarType.DataGroups2D, false, SetA, SetB);
			fresh.BarWidth = 40;
			List<FoundBar> expected = FindBars(fresh, Draw(fresh));

			Assert.Equal(expected[3].Start - expected[2].End, redrawn[3].Start - redrawn[2].End);
		}
	}
}
