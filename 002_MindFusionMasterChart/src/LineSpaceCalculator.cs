using System;
using System.Drawing;
using System.Collections;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// This class handles the space calculations for the <b>LineChart</b> class.
	/// </summary>
	/// <seealso cref="MindFusion.MasterChart.ChartSpaceCalculator"/>
	/// <seealso cref="MindFusion.MasterChart.VectorChart"/>
	public class LineSpaceCalculator : SpaceCalculator
	{
		LineChart chart;

		/// <summary>
		/// Creates a new LineSpaceCalculator specifying the LineChart to which it belongs.
		/// </summary>
		/// <param name="theChart">The chart holding this line space calculator.</param>
		public LineSpaceCalculator(LineChart theChart)
			: base(theChart)
		{
			chart = theChart;
			chart.spaceCalculator = this;
		}

		/// <summary>
		/// Tries to the missing XData collections with the widest data set and fills up the XLabels with the wides set.
		/// </summary>
		internal void completeAndParseHorData()
		{
			// complete data sets
			int max = (chart.XData.Count > chart.XLabels.Count) ? chart.XData.Count : chart.XLabels.Count;

			// find widest beetwen xdata and xlabels
			for(int i = chart.XData.Count;i < max;i++)
				chart.XData.Add(new ArrayList(5));
			for(int i = chart.XLabels.Count;i < max;i++)
				chart.XLabels.Add(new ArrayList(5));

			// complete data sets
			for(int i = 0; i < max;i++)
			{
				ArrayList ndata = (ArrayList)chart.XData[i], nlbl = (ArrayList)chart.XLabels[i];
				int maxwidth = (ndata.Count > nlbl.Count) ? ndata.Count : nlbl.Count;

				int dataCount = ndata.Count;
				// Padding values count up from zero relative to the old length: a list of 2 values
				// and 5 labels gets 0, 1, 2 appended as values 2..4. Every list is left with
				// exactly as many values as labels.
				for(int j = ndata.Count;j < maxwidth;j++)
					ndata.Add((double)(j - dataCount));
				for(int j = nlbl.Count;j < maxwidth;j++)
					nlbl.Add("");

				chart.XData[i] = ndata;
				chart.XLabels[i] = nlbl;
			}

			// create coordinates
			chart.Coordinates = new ArrayList(chart.XData.Count);

			// One coordinate slot per X value, so X must be fully padded before this step; the
			// arrays are only allocated here and filled in later.
			foreach(ArrayList coordLst in chart.XData)
			{
				PointF [] coords = new PointF[coordLst.Count];
				chart.Coordinates.Add(coords);
			}

			// the same as above
			max = (chart.YData.Count > chart.YLabels.Count) ? chart.YData.Count : chart.YLabels.Count;
			// At least one Y set always exists after this call, even when no Y values or labels
			// were given.
			if(max == 0)
				max = 1;

			for(int i = chart.YData.Count;i < max;i++)
				chart.YData.Add(new ArrayList(5));
			for(int i = chart.YLabels.Count;i < max;i++)
				chart.YLabels.Add(new ArrayList(5));

			for(int i = 0;i < max;i++)
			{
				ArrayList ndata = (ArrayList)chart.YData[i], nlbl = (ArrayList)chart.YLabels[i];
				int maxCount = (ndata.Count > nlbl.Count) ? ndata.Count : nlbl.Count;
				// An empty Y set borrows the length of the matching X set so that each Y value
				// lines up with an X value; with no matching X set it stays empty.
				if(maxCount == 0 && i < chart.XData.Count)
					maxCount = ((ArrayList)chart.XData[i]).Count;

				int count = ndata.Count;
				for(int j = ndata.Count;j < maxCount;j++)
					ndata.Add((double)(j - count));
				for(int j = nlbl.Count;j < maxCount;j++)
					nlbl.Add("");

				chart.YData[i] = ndata;
				chart.YLabels[i] = nlbl;
			}
		}

		/// <summary>
		/// Tries to the missing YData collections with the widest data set and fills up the YLabels with the widest set.
		/// </summary>
		internal void completeAndParseVertData()
		{
			// complete data sets
			int max = (chart.YData.Count > chart.YLabels.Count) ? chart.YData.Count : chart.YLabels.Count;

			for(int i = chart.YData.Count;i < max;i++)
				chart.YData.Add(new ArrayList(5));
			for(int i = chart.YLabels.Count;i < max;i++)
				chart.YLabels.Add(new ArrayList(5));

			// complete data sets
			for(int i = 0; i < max;i++)
			{
				ArrayList ndata = (ArrayList)chart.YData[i], nlbl = (ArrayList)chart.YLabels[i];
				int maxwidth = (ndata.Count > nlbl.Count) ? ndata.Count : nlbl.Count;

				int dataCount = ndata.Count;
				for(int j = ndata.Count;j < maxwidth;j++)
					ndata.Add((double)(j - dataCount));
				for(int j = nlbl.Count;j < maxwidth;j++)
					nlbl.Add("");

				chart.YData[i] = ndata;
				chart.YLabels[i] = nlbl;
			}

			// create coordinates
			chart.Coordinates = new ArrayList(chart.YData.Count);

			// In vertical mode the coordinate arrays follow the Y sets, because Y was completed
			// first.
			foreach(ArrayList coordLst in chart.YData)
			{
				PointF [] coords = new PointF[coordLst.Count];
				chart.Coordinates.Add(coords);
			}

			// the same as above
			max = (chart.XData.Count > chart.XLabels.Count) ? chart.XData.Count : chart.XLabels.Count;
			// At least one X set always exists after this call, even when no X values or labels
			// were given.
			if(max == 0)
				max = 1;

			for(int i = chart.XData.Count;i < max;i++)
				chart.XData.Add(new ArrayList(5));
			for(int i = chart.XLabels.Count;i < max;i++)
				chart.XLabels.Add(new ArrayList(5));

			for(int i = 0;i < max;i++)
			{
				ArrayList ndata = (ArrayList)chart.XData[i], nlbl = (ArrayList)chart.XLabels[i];
				int maxCount = (ndata.Count > nlbl.Count) ? ndata.Count : nlbl.Count;
				// An empty X set takes the length of the matching Y set, so the count-based
				// padding still gives each Y value an X position.
				if(maxCount == 0 && chart.YData.Count > i)
					maxCount = ((ArrayList)chart.YData[i]).Count;

				int count = ndata.Count;
				for(int j = ndata.Count;j < maxCount;j++)
					ndata.Add((double)(j - count));
				for(int j = nlbl.Count;j < maxCount;j++)
					nlbl.Add("");

				chart.XData[i] = ndata;
				chart.XLabels[i] = nlbl;
			}
		}

		/// <summary>
		/// Tries to the missing Y2Data collections with the widest data set and fills up the Y2Labels with the wides set.
		/// </summary>
		internal void completeAndParseY2Data()
		{
			// complete data sets
			int max = (chart.Y2Data.Count > chart.Y2Labels.Count) ? chart.Y2Data.Count : chart.Y2Labels.Count;

			for(int i = chart.Y2Data.Count;i < max;i++)
				chart.Y2Data.Add(new ArrayList(5));
			for(int i = chart.Y2Labels.Count;i < max;i++)
				chart.Y2Labels.Add(new ArrayList(5));

			// complete data sets
			for(int i = 0; i < max; i++)
			{
				ArrayList ndata = (ArrayList)chart.Y2Data[i];
				ArrayList nlbl = (ArrayList)chart.Y2Labels[i];
				int maxwidth = (ndata.Count > nlbl.Count) ? ndata.Count : nlbl.Count;

				int dataCount = ndata.Count;
				for(int j = ndata.Count;j < maxwidth;j++)
					ndata.Add((double)(j - dataCount));
				for(int j = nlbl.Count;j < maxwidth;j++)
					nlbl.Add("");

				chart.Y2Data[i] = ndata;
				chart.Y2Labels[i] = nlbl;
			}

			// create coordinates
			if(chart.Horizontal)
			{
				// In horizontal mode the second-axis coordinates are sized from the X sets rather
				// than from Y2, so both coordinate lists share the X point count.
				chart.Coordinates2 = new ArrayList(chart.XData.Count);

				foreach(ArrayList coordLst in chart.XData)
				{
					PointF [] coords = new PointF[coordLst.Count];
					chart.Coordinates2.Add(coords);
				}
			}
			else
			{
				chart.Coordinates2 = new ArrayList(chart.Y2Data.Count);

				foreach(ArrayList coordLst in chart.Y2Data)
				{
					PointF [] coords = new PointF[coordLst.Count];
					chart.Coordinates2.Add(coords);
				}
			}
		}

		/// <summary>
		/// Gives each series that shares the last X or Y list (has none of its own) a copy of it,
		/// so that a point left out of the axis range goes without moving another series' points.
		/// </summary>
		internal void copySharedLists()
		{
			while(chart.XData.Count > 0 && chart.XData.Count < chart.YData.Count)
			{
				chart.XData.Add(((ArrayList)chart.XData[chart.XData.Count - 1]).Clone());
				chart.XLabels.Add(((ArrayList)chart.XLabels[chart.XLabels.Count - 1]).Clone());
			}
			while(chart.YData.Count > 0 && chart.YData.Count < chart.XData.Count)
			{
				chart.YData.Add(((ArrayList)chart.YData[chart.YData.Count - 1]).Clone());
				chart.YLabels.Add(((ArrayList)chart.YLabels[chart.YLabels.Count - 1]).Clone());
			}
		}

		/// <summary>
		/// Checks all xdata points for only those that lay between xaxis minimum and maximum.
		/// </summary>
		internal void checkXDataForMinMax()
		{
			// When both limits are set and given in the wrong order they are swapped first;
			// otherwise no point would pass the range test. A NaN limit never matches a
			// comparison, so that side drops nothing.
			if(!double.IsNaN(chart.xAxisSettings.MinValue) && !double.IsNaN(chart.xAxisSettings.MaxValue))
				if(chart.xAxisSettings.MinValue > chart.xAxisSettings.MaxValue)
				{
					double tmp = chart.xAxisSettings.MinValue;
					chart.xAxisSettings.MinValue = chart.xAxisSettings.MaxValue;
					chart.xAxisSettings.MaxValue = tmp;
				}

			copySharedLists();

			for(int i = 0;i < chart.XData.Count;i++)
			{
				// Work is done on copies, and the lists in the chart are replaced with the
				// filtered copies, so any outside reference to the old lists keeps every point.
				ArrayList data = (ArrayList)((ArrayList)chart.XData[i]).Clone();
				ArrayList labels = (ArrayList)((ArrayList)chart.XLabels[i]).Clone();
				ArrayList yData = (ArrayList)((ArrayList)chart.YData[i]).Clone();
				ArrayList yLabels = (ArrayList)((ArrayList)chart.YLabels[i]).Clone();

				// Walking backwards keeps the remaining indices valid while removing. Labels are
				// removed at the same index, so labels must be at least as long as the values, as
				// the completion step ensures. The paired Y value and its label go too, where the
				// Y list reaches that far.
				for(int j = data.Count - 1;j >= 0;j--)
				{
					double tmp = (double)data[j];
					if(tmp > chart.xAxisSettings.MaxValue || tmp < chart.xAxisSettings.MinValue)
					{
						data.RemoveAt(j);
						labels.RemoveAt(j);
						if(j < yData.Count)
						{
							yData.RemoveAt(j);
							yLabels.RemoveAt(j);
						}
					}
				}
				chart.XData[i] = data;
				chart.XLabels[i] = labels;
				chart.YData[i] = yData;
				chart.YLabels[i] = yLabels;
			}
		}

		/// <summary>
		/// Checks all ydata points for only those that lay between yAxis minimum and maximum.
		/// </summary>
		internal void checkYDataForMinMax()
		{
			// Same range handling as for X: swap limits given in the wrong order, and a NaN limit
			// filters nothing.
			if(!double.IsNaN(chart.yAxisSettings.MinValue) && !double.IsNaN(chart.yAxisSettings.MaxValue))
				if(chart.yAxisSettings.MinValue > chart.yAxisSettings.MaxValue)
				{
					double tmp = chart.yAxisSettings.MinValue;
					chart.yAxisSettings.MinValue = chart.yAxisSettings.MaxValue;
					chart.yAxisSettings.MaxValue = tmp;
				}

			for(int i = 0;i < chart.YData.Count;i++)
			{
				ArrayList data = (ArrayList)((ArrayList)chart.YData[i]).Clone();
				ArrayList labels = (ArrayList)((ArrayList)chart.YLabels[i]).Clone();

				for(int j = data.Count - 1;j >= 0;j--)
				{
					double tmp = (double)data[j];
					if(tmp > chart.yAxisSettings.MaxValue || tmp < chart.yAxisSettings.MinValue)
					{
						data.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				chart.YData[i] = data;
				chart.YLabels[i] = labels;
			}
		}

		/// <summary>
		/// Checks all y2data points for only those that lay between yAxis minimum and maximum.
		/// </summary>
		internal void checkY2DataForMinMax()
		{
			// Same range handling for the second Y axis, using its own axis settings.
			if(!double.IsNaN(chart.y2AxisSettings.MinValue) && !double.IsNaN(chart.y2AxisSettings.MaxValue))
				if(chart.y2AxisSettings.MinValue > chart.y2AxisSettings.MaxValue)
				{
					double tmp = chart.y2AxisSettings.MinValue;
					chart.y2AxisSettings.MinValue = chart.y2AxisSettings.MaxValue;
					chart.y2AxisSettings.MaxValue = tmp;
				}

			for(int i = 0;i < chart.Y2Data.Count;i++)
			{
				ArrayList data = (ArrayList)((ArrayList)chart.Y2Data[i]).Clone();
				ArrayList labels = (ArrayList)((ArrayList)chart.Y2Labels[i]).Clone();

				for(int j = data.Count - 1;j >= 0;j--)
				{
					double tmp = (double)data[j];
					if(tmp > chart.y2AxisSettings.MaxValue || tmp < chart.y2AxisSettings.MinValue)
					{
						data.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				chart.Y2Data[i] = data;
				chart.Y2Labels[i] = labels;
			}
		}

		/// <summary>
		/// Calculates the value label position, shifted by the chart's 3D depth.
		/// </summary>
		/// <param name="lblPoint">The current value position.</param>
		protected internal override PointF calculateLabelPosition(PointF lblPoint)
		{
			float depth = 0;
			float newY = 0;
			// The 3D depth is drawn at a 45 degree angle, so the upward shift is depth times sin
			// 45, about 0.707.
			float sin = (float)Math.Sin(System.Math.PI / 4.0);

			if (chart.Depth3D > 0)
			{
				// Only half the depth is used per layer. For example, a depth of 20 shifts the
				// label 10 right and about 7.07 up.
				depth = chart.Depth3D / 2;

				if ((chart.LineType & LineTypes.Area3D) > 0)
				{
					// Layered lines stack one layer per summary value plus one, so the shift grows
					// with the number of layers. With 2 summary values and a depth of 20, the
					// shift is 30 right and about 21.2 up.
					int layer = chart.summaryValuesHolder.Count + 1;
					depth *= layer;
				}

				newY = depth * sin;

				lblPoint.X += depth;
				lblPoint.Y -= newY;
			}

			return lblPoint;
		}
	}
}
