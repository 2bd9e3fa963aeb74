/*
 * Turns a bar chart's value and axis data into drawable bars, grid lines and room for labels.
 * prepareBars picks a layout by BarType and orientation, builds each Bar into chart.bars and then
 * sorts the list. A Bar holds its parts' top-left points, heights, brushes and tops, plus its
 * label positions. The layouts read barWidthCalc and distBtwBarsCalc, which
 * CalculateBarWidthAndDistance settles from the category axis length. calculateGridCoords fills
 * the grid point lists from the axis tick data, and performAddCalculation measures the labels of
 * the bars already in chart.bars, then moves and widens the plot so they fit. All state lives on
 * the shared chart object, so these methods change its lists and sizes in place.
 */
using System;
using System.Drawing;
using System.Collections;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Provides methods for measuring and calculating the bar chart.
	/// </summary>
	public partial class BarChartMeasurer : ChartMeasurer
	{
		/// <summary>The measured chart.</summary>
		private BarChart chart;
		
		/// <summary>
		/// Initializes a new instance of the <see cref="BarChartMeasurer"/> class.
		/// </summary>
		/// <param name="theChart">The chart.</param>
		public BarChartMeasurer(BarChart theChart):base(theChart)
		{
			// Every method below reads and writes the chart's layout state through this reference.
			this.chart=theChart;
		}

		#region Calculate graph items

		/// <summary>
		/// Prepares the bar chart's bars.
		/// </summary>
		public void prepareBars()
		{
			// Clustered types first get their value axis data reordered into cluster order. They
			// match none of the branches below, so the dispatch ends in the final else, which lays
			// out that reordered data.
			if((chart.BarType==BarType.Clustered2D)||(chart.BarType==BarType.Clustered3D))
				prepareClusteredBars();

			if(!chart.Horizontal)
			{
				// The three summary types share one layout; 3D stacking is told apart only later,
				// inside the summary preparers.
				if((chart.BarType==BarType.Summary2D) ||
					(chart.BarType==BarType.Summary3DStacked) ||
					(chart.BarType==BarType.Summary3D))
					prepareVertSummaryBars();
				else 
					if((chart.BarType==BarType.Groups2D)||(chart.BarType==BarType.Groups3D))
					prepareGroupVertBars();
				else
					if((chart.BarType==BarType.DataGroups2D)||(chart.BarType==BarType.DataGroups3D))
					prepareDataGroupsVertBars();
				else
					if((chart.BarType==BarType.Single2D)||(chart.BarType==BarType.Single3D))
					prepareSingleVertBars();
				else
					prepareClusteredVertBars();
				// Sorting after preparation puts chart.bars in screen order, whatever order the
				// preparer added them in. This includes the summary bars that the group layouts
				// add after each value bar.
				sortBars();
			}
			else
			{
				// Mirror of the vertical dispatch; the horizontal preparers take their point
				// counts from XData instead of YData.
				if((chart.BarType==BarType.Summary2D) ||
					(chart.BarType==BarType.Summary3DStacked) ||
					(chart.BarType==BarType.Summary3D))
					prepareHorSummaryBars();
				else 	if((chart.BarType==BarType.Groups2D)||(chart.BarType==BarType.Groups3D))
						 prepareGroupHorBars();
				else
					if((chart.BarType==BarType.DataGroups2D)||(chart.BarType==BarType.DataGroups3D))
					prepareDataGroupsHorBars();
				else
					if((chart.BarType==BarType.Single2D)||(chart.BarType==BarType.Single3D))
					prepareSingleHorBars();
				else
					prepareClusteredHorBars();
				sortBars();
			}
		}

		// inserts the matching summary values into the parts of a stacked bar
		private void completeSummaryCascBar(ref ArrayList parts, AxisData data)
		{
			AxisData part = new AxisData();

			// parts[0] is the value itself, since summaryParts adds it first, so each summary
			// whose number equals the value lands right after that part. The strict less-than test
			// in summaryParts never admits such an equal summary, so this is the only way it joins
			// the bar.
			for(int i=0; i<chart.summaryValuesHolder.Count; i++)
			{
				part = (AxisData)chart.summaryValuesHolder[i];
				if(part.Number==data.Number)
					for(int j=0; j<parts.Count; j++)
					{
						AxisData tempData = (AxisData)parts[j];
						if(tempData.Number==data.Number)
						{
							// A match before the last part inserts the summary right behind it. A
							// match on the last part appends it, so the summary always ends up
							// after that part.
							if(j<parts.Count-1)
							{
								parts.Insert(j+1, part);
								break;
							}
							else							
							{
								parts.Add(part);
								break;
							}
						}
					}
			}
		}

		// sorts the summary values in the summaryValuesHolder
		private void sortSummaryVals()
		{
			AxisData t = new AxisData();
			AxisData d2 = new AxisData();

			// Selection sort into ascending coordinate order: by X for horizontal charts, by Y for
			// vertical ones.
			for(int i = 0; i < chart.summaryValuesHolder.Count; i++)
			{
				int min = i;
				for(int j = i + 1; j < chart.summaryValuesHolder.Count; j++)
				{
					d2 = (AxisData)chart.summaryValuesHolder[j];
					AxisData d1 = (AxisData)chart.summaryValuesHolder[min];
                    if ( ( chart.Horizontal && d2.Coordinate.X < d1.Coordinate.X ) ||
                         (!chart.Horizontal && d2.Coordinate.Y < d1.Coordinate.Y ))
						min = j;
				}
				t = (AxisData)chart.summaryValuesHolder[min];
				chart.summaryValuesHolder[min] = chart.summaryValuesHolder[i];
				chart.summaryValuesHolder[i] = t;
			}
		}

		// sorts the bars by their first top left point
		private void sortBars()
		{
			Bar t = new Bar();
            PointF b2 = new PointF(0, 0);
            PointF b1 = new PointF(0, 0);

			// Selection sort on each bar's first top-left point: vertical bars end up left to
			// right by X, and horizontal bars by falling Y, so the largest Y comes first. A bar
			// without parts is compared with whatever point was read last, because b1 and b2 keep
			// their previous values.
			for(int i = 0; i < chart.bars.Count; i++)
			{
				int max = i;
				for(int j = i + 1; j < chart.bars.Count; j++)
				{
					t = (Bar)chart.bars[j];
					if(t.topLeftPoints.Count>0)
						b2 = (PointF)t.topLeftPoints[0];
					t = (Bar)chart.bars[max];
					if(t.topLeftPoints.Count>0)
						b1 = (PointF)t.topLeftPoints[0];
					if((!chart.Horizontal && b2.X < b1.X) || (chart.Horizontal && b2.Y > b1.Y))
						max = j;
				}
				t = (Bar)chart.bars[max];
				chart.bars[max] = chart.bars[i];
				chart.bars[i] = t;
			}
		}

		// sorts the bars in a group of stacked bars
		private void sortBarParts(ref ArrayList parts)
		{
			AxisData t = new AxisData();
			AxisData d2 = new AxisData();

			// Selection sort by absolute number, largest first. The sign is ignored, so parts of
			// 50, -80 and 20 end up as -80, 50, 20.
			for(int i = 0; i < parts.Count; i++)
			{
				int max = i;
				for(int j = i + 1; j < parts.Count; j++)
				{
					d2 = (AxisData)parts[j];
					AxisData d1 = (AxisData)parts[max];
					if(Math.Abs(d2.Number) > Math.Abs(d1.Number))
						max = j;
				}
                Object tmp = parts[max];
                parts[max] = parts[i];
                parts[i] = tmp;
			}
		}
		
		// calculates the top left point of a group of X and Y axis data
		private PointF calculateTopLeft(AxisData xData, AxisData yData, float wCorrect)
		{
			PointF org=new PointF(0,0);
			// Along the category axis, the result depends only on the first axis tick and the
			// offset that offsetCorrection built wCorrect from. Vertical example: first tick X 50,
			// bar width 20, gap 10, value X 120 and offset 30 give wCorrect 70-30-10-20 = 10 and
			// distBtwBars 10+20+10 = 40. The left edge is then 120-40 = 80, which is 50+30.
			float distBtwBars=chart.distBtwBarsCalc;

			if(!chart.Horizontal)
			distBtwBars=distBtwBars + chart.barWidthCalc;
			distBtwBars=distBtwBars + wCorrect;

			// Horizontal: a value left of the axis (negative) starts its rectangle at the value,
			// and any other starts it at the axis, so the rectangle spans from the axis to the
			// value. Its top is the first tick's Y minus the offset minus the bar width, because
			// here the width is not added into distBtwBars.
			if((chart.Horizontal)&&(xData.Coordinate.X<chart.YAxis_StartCoord.X))
				org=new PointF(xData.Coordinate.X,yData.Coordinate.Y+distBtwBars);
			else
				if(chart.Horizontal)
					org=new PointF(chart.YAxis_StartCoord.X ,yData.Coordinate.Y+distBtwBars);

			// Vertical: a value below the X axis line (larger Y, so negative) has its top edge on
			// the axis; any other has it at the value's Y.
			if((!chart.Horizontal)&&(yData.Coordinate.Y>chart.XAxis_StartCoord.Y))
				org=new PointF(xData.Coordinate.X-distBtwBars,chart.XAxis_StartCoord.Y);
			else
				if(!chart.Horizontal)
					org=new PointF(xData.Coordinate.X-distBtwBars,yData.Coordinate.Y);

			return org;
		}

		// calculates the top of a group of stacked bars
		private void calculateStackedBarTop(ref Bar bar)
		{
			// Picks the single top of a stacked summary bar from its parts, which summaryParts
			// gives largest first. If any part lies on the positive side of the axis, the first
			// such part gives the top at its outer end. Otherwise the last part gives a top on the
			// axis line. topPosition records which part that is, and topBrushes gets its brush.
			float height;
			bool foundAbove=false;
			if(chart.Horizontal)
			{
				for(int i=0; i<bar.topLeftPoints.Count; i++)
				{
					PointF org = (PointF)bar.topLeftPoints[i];
					height=(float)bar.heights[i];

					// A part whose left edge is on the axis extends to the right, so it stands for
					// a positive value.
					if(org.X==chart.YAxis_StartCoord.X)
					{
						foundAbove = true;
						break;
					}
				}
				for(int i=0; i<bar.topLeftPoints.Count; i++)
				{
					PointF base_ = (PointF)bar.topLeftPoints[i];
					height=(float)bar.heights[i];
					
					if(foundAbove && base_.X==chart.YAxis_StartCoord.X)
					{
						bar.tops.Add(new PointF(base_.X+height,base_.Y));
						bar.topPosition=i;
						bar.topBrushes.Add(bar.brushes[i]);
						break;
					}
					else 
						if(!foundAbove && i==bar.topLeftPoints.Count-1)
					{
						bar.tops.Add(new PointF(chart.YAxis_StartCoord.X,base_.Y));
						bar.topBrushes.Add(bar.brushes[i]);
						bar.topPosition=i;
						break;
					}
				}
			}
			else
			{
				for(int i=0; i<bar.topLeftPoints.Count; i++)
				{
					PointF org = (PointF)bar.topLeftPoints[i];
					height=(float)bar.heights[i];
					// A top-left point above the axis line means the part rises from the axis,
					// which is a positive value.
					if(org.Y<chart.XAxis_StartCoord.Y)
					{
						foundAbove = true;
						break;
					}
				}
				for(int i=0; i<bar.topLeftPoints.Count; i++)
				{
					PointF base_ = (PointF)bar.topLeftPoints[i];
					height=(float)bar.heights[i];
					
					if(foundAbove && base_.Y<chart.XAxis_StartCoord.Y)
					{
						// Example: axis Y 300 and parts with top-left Y 100, 180 and 250 give the
						// top (x, 100) from part 0.
						bar.tops.Add(base_);
						bar.topPosition=i;
						bar.topBrushes.Add(bar.brushes[i]);
						break;
					}
					else 
						if(!foundAbove && i==bar.topLeftPoints.Count-1)
					{
						bar.tops.Add(base_);
						bar.topBrushes.Add(bar.brushes[i]);
						bar.topPosition=i;
						break;
					}
				}
			}
		}

		// calculates th top point of a bar
		private PointF calculateTop(AxisData xData, AxisData yData, float wCorrect)
		{
			// Unlike calculateTopLeft, the horizontal case returns the bar's right end: the axis
			// for a negative value and the value for a positive one. The vertical case matches
			// calculateTopLeft and gives the upper edge.
			PointF org=new PointF(0,0);
			float distBtwBars=chart.distBtwBarsCalc;

			if(!chart.Horizontal)
			distBtwBars=distBtwBars + chart.barWidthCalc;
			distBtwBars=distBtwBars + wCorrect;
			if((chart.Horizontal)&&(xData.Coordinate.X<chart.YAxis_StartCoord.X))
				org=new PointF(chart.YAxis_StartCoord.X,yData.Coordinate.Y+distBtwBars);
			else
				if(chart.Horizontal)
					org=new PointF(xData.Coordinate.X ,yData.Coordinate.Y+distBtwBars);

			if((!chart.Horizontal)&&(yData.Coordinate.Y>chart.XAxis_StartCoord.Y))
				org=new PointF(xData.Coordinate.X-distBtwBars,chart.XAxis_StartCoord.Y);
			else
				if(!chart.Horizontal)
					org=new PointF(xData.Coordinate.X-distBtwBars,yData.Coordinate.Y);

			return org;
		}

		// prepares one bar for each value of the first data set
		private void prepareSingleVertBars()
		{
			// Only the first data set is drawn, one bar per value, each one bar width plus gap
			// further along. The brush is that of the category axis entry: xData here, yData in
			// the horizontal version.
			for(int i=0; i<((ArrayList)chart.YData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				chart.bars.Add(makeBar(xData, yData, xData.AxisDataBrush, offsetCorrection(xData, yData, i*(chart.barWidthCalc+chart.distBtwBarsCalc)), 0, i));
			}
		}

		// prepares one bar for each value of the first data set
		private void prepareSingleHorBars()
		{
			for(int i=0; i<((ArrayList)chart.XData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				chart.bars.Add(makeBar(xData, yData, yData.AxisDataBrush, offsetCorrection(xData, yData, i*(chart.barWidthCalc+chart.distBtwBarsCalc)), 0, i));
			}
		}

		// prepares the bars of all data sets, one set after the other, with a series gap
		// after each set
		private void prepareDataGroupsVertBars()
		{
			// point counts bars across all sets, so each bar moves one step and every set after
			// the first adds one series gap. Example: sets of 3 and 2 values, width 20, gap 10 and
			// series gap 15 put the first bar of set 1, which is point 3, at offset 15 + 3*30 =
			// 105.
			int point = 0;
			for(int set=0; set<chart.YData.Count; set++)
			{
				int count = ((ArrayList)chart.YData[set]).Count;
				for(int i=0; i<count; i++, point++)
				{
					AxisData xData = (AxisData)chart.XAxisData[point];
					AxisData yData = (AxisData)chart.YAxisData[point];
					float offset = set*chart.distBtwBarSeriesCalc + point*(chart.barWidthCalc+chart.distBtwBarsCalc);
					Bar bar = makeBar(xData, yData, xData.AxisDataBrush, offsetCorrection(xData, yData, offset), set, i);
					// set is the cluster and i the position within it, so only each set's first
					// bar carries a cluster label.
					setClusterLabel(ref bar, set, i, count);
					chart.bars.Add(bar);
				}
			}
		}

		// prepares the bars of all data sets, one set after the other, with a series gap
		// after each set
		private void prepareDataGroupsHorBars()
		{
			int point = 0;
			for(int set=0; set<chart.XData.Count; set++)
			{
				int count = ((ArrayList)chart.XData[set]).Count;
				for(int i=0; i<count; i++, point++)
				{
					AxisData xData = (AxisData)chart.XAxisData[point];
					AxisData yData = (AxisData)chart.YAxisData[point];
					float offset = set*chart.distBtwBarSeriesCalc + point*(chart.barWidthCalc+chart.distBtwBarsCalc);
					Bar bar = makeBar(xData, yData, yData.AxisDataBrush, offsetCorrection(xData, yData, offset), set, i);
					setClusterLabel(ref bar, set, i, count);
					chart.bars.Add(bar);
				}
			}
		}

		// prepares for each value of the first data set its bar, followed by one bar for each
		// summary value, with a series gap after each group
		private void prepareGroupVertBars()
		{
			// as many places for bars in a group as calculateVertChartSettings gives it
			int groupBars = chart.summaryValues.Count + 1 + chart.customSummaries.Count;
			float step = chart.barWidthCalc + chart.distBtwBarsCalc;
			// Only values of the first data set get a group.
			for(int i=0; i<((ArrayList)chart.YData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				// Each group takes groupBars steps plus a series gap. Example: two summary values,
				// no custom summaries, step 30 and series gap 15 give groupBars 3, so group 1
				// starts at 105 and its summary bars sit at 135 and 165.
				float offset = i*(groupBars*step + chart.distBtwBarSeriesCalc);
				chart.bars.Add(makeBar(xData, yData, xData.AxisDataBrush, offsetCorrection(xData, yData, offset), 0, i));
				for(int j=0; j<chart.summaryValuesHolder.Count; j++)
				{
					AxisData summary = (AxisData)chart.summaryValuesHolder[j];
					// Index -1 gives summary bars no custom text label. Their height comes from
					// the summary's Y, while offsetCorrection reads only xData's X here for the
					// position.
					Bar bar = makeBar(xData, summary, summary.AxisDataBrush, offsetCorrection(xData, yData, offset + (j+1)*step), 0, -1);
					// DrawSummary labels the summary values and the value bar labels the group
					bar.xLabel = "";
					bar.yLabel = "";
					chart.bars.Add(bar);
				}
			}
		}

		// prepares for each value of the first data set its bar, followed by one bar for each
		// summary value, with a series gap after each group
		private void prepareGroupHorBars()
		{
			int groupBars = chart.summaryValues.Count + 1 + chart.customSummaries.Count;
			float step = chart.barWidthCalc + chart.distBtwBarsCalc;
			for(int i=0; i<((ArrayList)chart.XData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				float offset = i*(groupBars*step + chart.distBtwBarSeriesCalc);
				chart.bars.Add(makeBar(xData, yData, yData.AxisDataBrush, offsetCorrection(xData, yData, offset), 0, i));
				for(int j=0; j<chart.summaryValuesHolder.Count; j++)
				{
					AxisData summary = (AxisData)chart.summaryValuesHolder[j];
					// The summary takes the place of xData so the bar runs to the summary's X. In
					// the horizontal case offsetCorrection takes its position from yData alone.
					Bar bar = makeBar(summary, yData, summary.AxisDataBrush, offsetCorrection(summary, yData, offset + (j+1)*step), 0, -1);
					bar.xLabel = "";
					bar.yLabel = "";
					chart.bars.Add(bar);
				}
			}
		}

		// prepares one bar for each value of the first data set, split at the summary values
		// that lie between the axis and the value
		private void prepareVertSummaryBars()
		{
			// Sorts chart.summaryValuesHolder in place, so its new order stays for every later
			// reader.
			sortSummaryVals();
			for(int i=0; i<((ArrayList)chart.YData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				float wCorrect = offsetCorrection(xData, yData, i*(chart.barWidthCalc+chart.distBtwBarsCalc));
				// A null brush makes makeBar add no part. Every part, the value included, comes
				// from summaryParts, so each part is a full bar from the axis to its own value,
				// laid over the same slot.
				Bar bar = makeBar(xData, yData, null, wCorrect, 0, i);
				foreach(AxisData part in summaryParts(yData))
					addBarPart(ref bar, xData, part, part.AxisDataBrush, wCorrect);
				// Only the stacked 3D type needs a single top; addBarPart already gave every other
				// type one top per part.
				if(chart.BarType==BarType.Summary3DStacked)
					calculateStackedBarTop(ref bar);
				chart.bars.Add(bar);
			}
		}

		// prepares one bar for each value of the first data set, split at the summary values
		// that lie between the axis and the value
		private void prepareHorSummaryBars()
		{
			sortSummaryVals();
			for(int i=0; i<((ArrayList)chart.XData[0]).Count; i++)
			{
				AxisData xData = (AxisData)chart.XAxisData[i];
				AxisData yData = (AxisData)chart.YAxisData[i];
				float wCorrect = offsetCorrection(xData, yData, i*(chart.barWidthCalc+chart.distBtwBarsCalc));
				Bar bar = makeBar(xData, yData, null, wCorrect, 0, i);
				foreach(AxisData part in summaryParts(xData))
					addBarPart(ref bar, part, yData, part.AxisDataBrush, wCorrect);
				if(chart.BarType==BarType.Summary3DStacked)
					calculateStackedBarTop(ref bar);
				chart.bars.Add(bar);
			}
		}

		// prepares the clustered bars: position m shows value m / n of set m % n, so that a
		// cluster holds one value of each of the n sets, with a series gap after each cluster;
		// the category axis data is still set after set
		private void prepareClusteredVertBars()
		{
			// Relies on prepareClusteredBars having reordered YAxisData so that entry m is value m
			// / n of set m % n. XAxisData stays set after set, and clusteredPoint maps into it.
			int sets = chart.YData.Count;
			for(int m=0; m<chart.YAxisData.Count; m++)
			{
				AxisData xData = (AxisData)chart.XAxisData[clusteredPoint(chart.YData, m)];
				AxisData yData = (AxisData)chart.YAxisData[m];
				// Example: three sets, width 20, gap 10 and series gap 15 put m = 4, value 1 of
				// set 1, at offset 1*15 + 4*30 = 135.
				float offset = m/sets*chart.distBtwBarSeriesCalc + m*(chart.barWidthCalc+chart.distBtwBarsCalc);
				Bar bar = makeBar(xData, yData, xData.AxisDataBrush, offsetCorrection(xData, yData, offset), m%sets, m/sets);
				setClusterLabel(ref bar, m/sets, m%sets, sets);
				chart.bars.Add(bar);
			}
		}

		// prepares the clustered bars: position m shows value m / n of set m % n, so that a
		// cluster holds one value of each of the n sets, with a series gap after each cluster
		private void prepareClusteredHorBars()
		{
			int sets = chart.XData.Count;
			for(int m=0; m<chart.XAxisData.Count; m++)
			{
				AxisData xData = (AxisData)chart.XAxisData[m];
				AxisData yData = (AxisData)chart.YAxisData[clusteredPoint(chart.XData, m)];
				float offset = m/sets*chart.distBtwBarSeriesCalc + m*(chart.barWidthCalc+chart.distBtwBarsCalc);
				Bar bar = makeBar(xData, yData, yData.AxisDataBrush, offsetCorrection(xData, yData, offset), m%sets, m/sets);
				setClusterLabel(ref bar, m/sets, m%sets, sets);
				chart.bars.Add(bar);
			}
		}

		// gives the index, in set after set order, of the point that clustered position m shows
		private int clusteredPoint(IList data, int m)
		{
			// Example: three sets of four values each and m = 7 give value 7/3 = 2 of set 7%3 = 1.
			// The index is 2 plus the 4 values of set 0, which is 6.
			int point = m/data.Count;
			for(int set=0; set<m%data.Count; set++)
				point += ((ArrayList)data[set]).Count;
			return point;
		}

		// makes the bar of a point: its axis, inner and top labels and, given a brush, its part
		// from the axis to the value; set and index choose the custom label (-1: none)
		private Bar makeBar(AxisData xData, AxisData yData, Brush brush, float wCorrect, int set, int index)
		{
			Bar bar = new Bar();
			bar.InitializeBar();
			if(brush!=null)
				addBarPart(ref bar, xData, yData, brush, wCorrect);
			// The first part, when added above, uses this same call, so the label positions line
			// up with it.
			PointF org = calculateTopLeft(xData, yData, wCorrect);
			float width = chart.barWidthCalc;
			bar.width = width;
			bar.xLabel = xData.Text;
			bar.yLabel = yData.Text;
			bar.xLabelCoord = xData.Coordinate;
			bar.yLabelCoord = yData.Coordinate;
			double number;
			// Near puts the inner label at the axis end of the bar, Far at its value end; the top
			// label stands TopLabelOffset beyond the value end
			if(chart.Horizontal)
			{
				number = xData.Number;
				float axis = chart.YAxis_StartCoord.X;
				float val = xData.Coordinate.X;
				bar.yLabelCoord.Y = org.Y + width/2;
				// StringAlignment Near, Center and Far cast to 0, 1 and 2, so the inner label sits
				// at the axis, midway, or at the value end. Example with vertical numbers: axis
				// 300, value 100 and Center give 300 + (-200)*1/2 = 200.
				bar.innerLabelCoord = new PointF(axis + (val-axis)*(int)chart.InnerLabelAlignment/2, org.Y + width/2);
				bar.topLabelCoord = new PointF(val + (val<axis ? -1 : 1)*chart.TopLabelOffset, org.Y + width/2);
			}
			else
			{
				number = yData.Number;
				float axis = chart.XAxis_StartCoord.Y;
				float val = yData.Coordinate.Y;
				bar.xLabelCoord.X = org.X + width/2;
				bar.innerLabelCoord = new PointF(org.X + width/2, axis + (val-axis)*(int)chart.InnerLabelAlignment/2);
				// TopLabelAlignment picks the bar's left edge, middle or right edge in the same
				// way. The offset points up for a bar above the axis and down for one below it.
				bar.topLabelCoord = new PointF(org.X + width*(int)chart.TopLabelAlignment/2, val + (val>axis ? 1 : -1)*chart.TopLabelOffset);
			}
			// set and index matter only for custom text; number, the value axis number, serves the
			// data and percent labels.
			bar.innerLabel = getLabelText(chart.InnerLabelType, chart.getInnerLabelsArray(), set, index, number);
			bar.topLabel = getLabelText(chart.TopLabelType, chart.getTopLabelsArray(), set, index, number);
			return bar;
		}

		// adds to the bar a part from the axis to the value of xData (horizontal) or yData
		// (vertical)
		private void addBarPart(ref Bar bar, AxisData xData, AxisData yData, Brush brush, float wCorrect)
		{
			// The height is the distance from the axis line to the value on either side. For
			// example, axis Y 300 with value Y 120, or with value Y 480, both give 180.
			bar.topLeftPoints.Add(calculateTopLeft(xData, yData, wCorrect));
			if(chart.Horizontal)
				bar.heights.Add(Math.Abs(xData.Coordinate.X - chart.YAxis_StartCoord.X));
			else
				bar.heights.Add(Math.Abs(yData.Coordinate.Y - chart.XAxis_StartCoord.Y));
			bar.brushes.Add(brush);
			// a stacked bar has one top only, set by calculateStackedBarTop
			if(chart.BarType!=BarType.Summary3DStacked)
				bar.tops.Add(calculateTop(xData, yData, wCorrect));
		}

		// gives the text of an inner or top label of the given label type
		private string getLabelText(BarLabelType type, ArrayList labels, int set, int index, double number)
		{
			// Formatted by the value axis: X for horizontal charts, Y for vertical ones.
			if(type==BarLabelType.BarData)
				return chart.formatNumber(number, chart.Horizontal ? AxisType.XAxis : AxisType.YAxis);
			// Bars built with index -1 skip this case and get an empty label for custom text.
			if(type==BarLabelType.CustomText && index>=0)
				return ((ArrayList)labels[set])[index].ToString();
			if(type==BarLabelType.Percents)
			{
				// the share of the value in the sum of its data set, as the pie chart gives it
				double total = 0;
				// Example: set values 30, -10 and 60 give a total of 100, so 30 shows as 30.00
				// with the current culture's percent sign. A set of zeros yields 0.
				foreach(double val in (ArrayList)(chart.Horizontal ? chart.XData : chart.YData)[set])
					total += Math.Abs(val);
				return (total>0 ? number/total : 0).ToString("P2");
			}
			return "";
		}

		// gives the wCorrect that puts a bar offset pixels from the start of the category axis
		private float offsetCorrection(AxisData xData, AxisData yData, float offset)
		{
			// The result cancels inside calculateTopLeft, so the bar lands offset units from the
			// first tick; see the example there. Reads XAxis_AxisData[0] in both orientations, and
			// YAxis_AxisData[0] too when horizontal.
			float dist = xData.Coordinate.X - ((AxisData)chart.XAxis_AxisData[0]).Coordinate.X;
			if(chart.Horizontal)
				dist = ((AxisData)chart.YAxis_AxisData[0]).Coordinate.Y - yData.Coordinate.Y;
			return dist - offset - chart.distBtwBarsCalc - chart.barWidthCalc;
		}

		// puts the label of a cluster of count bars on its first bar (at the start, middle or end
		// of the cluster as ClustLabelAlignment says) and clears the axis label of the others
		private void setClusterLabel(ref Bar bar, int cluster, int pos, int count)
		{
			AxisSettings settings = chart.Horizontal ? chart.YAxisSettings : chart.XAxisSettings;
			// Cluster labels apply only when some are given and the category axis shows custom
			// text; otherwise the bar keeps the axis label makeBar gave it.
			if(chart.ClusterLabels.Count==0 || settings.AxisLabelType!=AxisLabelType.CustomText)
				return;
			string label = "";
			if(pos==0 && cluster<chart.ClusterLabels.Count)
				label = chart.ClusterLabels[cluster].ToString();
			PointF org = (PointF)bar.topLeftPoints[0];
			// length spans the cluster from the first bar's start to the last bar's end. Example:
			// three bars, width 20 and gap 10 give 3*30 - 10 = 80. Center then puts a vertical
			// cluster's label 40 past the first bar's left edge, Near puts it at that edge, and
			// Far 80 past it.
			float length = count*(chart.barWidthCalc+chart.distBtwBarsCalc) - chart.distBtwBarsCalc;
			if(chart.Horizontal)
			{
				bar.yLabel = label;
				// Horizontal clusters grow upward from the first bar, whose bottom is org.Y plus
				// the width, so this is the cluster's middle; ClustLabelAlignment is not read
				// here.
				bar.yLabelCoord.Y = org.Y + bar.width - length/2;
			}
			else
			{
				bar.xLabel = label;
				bar.xLabelCoord.X = org.X + length*(int)chart.ClustLabelAlignment/2;
			}
		}

		// gathers the value and the summary values between the axis and the value, largest
		// first, so that the smaller parts are drawn over the larger
		private ArrayList summaryParts(AxisData data)
		{
			ArrayList parts = new ArrayList();
			parts.Add(data);
			foreach(AxisData summary in chart.summaryValuesHolder)
			{
				// Only summaries of the same sign and strictly smaller size split the bar, so a
				// zero value matches none. Example: value 80 with summaries 50, 80, 100 and -20
				// gets 80 and 50 from this filter. completeSummaryCascBar then adds the summary
				// 80, and the sorted parts are 80, 80, 50.
				if(summary.Number*data.Number>0 && Math.Abs(summary.Number)<Math.Abs(data.Number))
					parts.Add(summary);
			}
			completeSummaryCascBar(ref parts, data);
			sortBarParts(ref parts);
			return parts;
		}

        #endregion

		#region Bar Calculation

		/// <summary>
		/// Calculates the bar width and the distance between the bars.
		/// </summary>
		internal void CalculateBarWidthAndDistance()
		{
			float minSpaces=0;
			int numX=0;

			// Clustered and data group layouts draw a bar for every point of every set, and the
			// others one per value of the first set, so numX is the number of bar slots along the
			// category axis.
			if((chart.BarType==BarType.DataGroups2D)||(chart.BarType==BarType.DataGroups3D) ||(chart.BarType==BarType.Clustered2D)||(chart.BarType==BarType.Clustered3D))
			{
				foreach(ArrayList al in chart.XData)
				{
					numX=numX+al.Count;
				}
			}
			else
				numX=((ArrayList)chart.XData[0]).Count;

			// minSpaces is one slot, a bar width plus its gap, along the category axis.
			if(chart.Horizontal)
				minSpaces=chart.yAxisLengthCalc/(numX);
			else
				minSpaces=chart.xAxisLengthCalc/(numX);

			// Only a width is given: the gap takes what is left of the slot. If the width
			// overflows the slot, the bar shrinks to leave a gap of 5, or fills the slot with no
			// gap when the slot is 5 or less. Example: slot 30 and width 40 give width 25 and gap
			// 5.
			if((chart.barWidthCalc!=0f)&&(chart.distBtwBarsCalc==0f))
			{
				if(chart.barWidthCalc<=minSpaces)
				{
					chart.distBtwBarsCalc=minSpaces-chart.barWidthCalc;
				}
				else
					if(minSpaces>5f)
				{
					chart.barWidthCalc=minSpaces-5f;
					chart.distBtwBarsCalc=5f;
				}
				else
				{
					chart.barWidthCalc=minSpaces;
					chart.distBtwBarsCalc=0f;
				}
			}
			else
				if((chart.barWidthCalc==0f)&&(chart.distBtwBarsCalc!=0f))
			{
				// Only a gap is given: the mirror case, where an oversized gap is cut to leave a
				// bar of width 5.
				if(chart.distBtwBarsCalc<=minSpaces)
				{
					chart.barWidthCalc=minSpaces-chart.distBtwBarsCalc;
				}
				else
					if(minSpaces>5f)
				{
					chart.distBtwBarsCalc=minSpaces-5f;
					chart.barWidthCalc=5f;
				}
				else
				{
					chart.barWidthCalc=minSpaces;
					chart.distBtwBarsCalc=0f;
				}
			}
			else
				if((chart.barWidthCalc==0f)&&(chart.distBtwBarsCalc==0f)&&(minSpaces>0))
			{
				// Neither is given: two thirds bar and one third gap. Example: axis length 300 and
				// 10 slots give slot 30, width 20 and gap 10. When both are given, they stay as
				// they are.
				chart.barWidthCalc=minSpaces*2f/3f;
				chart.distBtwBarsCalc=minSpaces/3;
			}
		}

		/// <summary>
		/// Reorders the value axis data list into cluster order for prepareClusteredVertBars and
		/// prepareClusteredHorBars, which read it by cluster position.
		/// </summary>
		private void prepareClusteredBars()
		{			
			AxisData d = new AxisData();
			d.Initialize();
			ArrayList sortList;
			if(chart.Horizontal)
			{
				// Horizontal charts reorder XAxisData and vertical ones YAxisData. Each entry's
				// Considered flag is cleared first so the matching starts fresh.
				for(int i=0; i<chart.XAxisData.Count; i++)
				{
					d = (AxisData)chart.XAxisData[i];
					d.Considered=false;
					chart.XAxisData[i]=d;
				}

				int numX=0;
				sortList = new ArrayList(chart.XAxisData.Count);
				foreach(ArrayList al in chart.XData)
				{
					if(al.Count>numX)
						numX=al.Count;
				}
				// Walks value index i across all sets in turn, so the new list reads value 0 of
				// each set, then value 1 of each, and so on.
				for(int i=0; i<numX; i++)
				{
					for(int j=0; j<chart.XData.Count; j++)
					{
						ArrayList al=(ArrayList)chart.XData[j];
						// A set shorter than i supplies NaN, which equals no number, so it adds no
						// entry and the list comes out one shorter.
						double xV=System.Double.NaN;
						if(i<al.Count)
							xV=(double)al[i];
						for(int k=0; k<chart.XAxisData.Count; k++)
						{
							d=(AxisData)chart.XAxisData[k];
							// Entries are found by number: the first entry with an equal number
							// whose Considered flag is false is taken.
							if(d.Number==xV && d.Considered==false)
							{
								d.Considered=true;
								sortList.Add(d);
								break;
							}
						}
					}
				}
				chart.XAxisData=sortList;
				return;
			}

			for(int i=0; i<chart.YAxisData.Count; i++)
			{
				d=(AxisData)chart.YAxisData[i];
				d.Considered=false;
				chart.YAxisData[i]=d;
			}

			int num=0;
			sortList = new ArrayList(chart.YAxisData.Count);
			foreach(ArrayList al in chart.YData)
			{
				if(al.Count>num)
					num=al.Count;
			}
			for(int i=0; i<num; i++)
			{
				for(int j=0; j<chart.YData.Count; j++)
				{
					ArrayList al=(ArrayList)chart.YData[j];
					double yV=System.Double.NaN;
					if(i<al.Count)
						yV=(double)al[i];
					for(int k=0; k<chart.YAxisData.Count; k++)
					{
						d=(AxisData)chart.YAxisData[k];
						if(d.Number==yV && d.Considered==false)
						{
							d.Considered=true;
							sortList.Add(d);
							break;
						}
					}
				}
			}
			chart.YAxisData=sortList;
		}

        #endregion

        #region Grid Calculation

        /// <summary>
        /// Appends grid points to xGridCoords and yGridCoords, after whatever the lists already
        /// hold.
        /// </summary>
        internal void calculateGridCoords()
        {
            // HorScale: one grid point per Y tick at the left end of the X axis, extended by the
            // tick spacing to both ends of the Y axis.
            if (chart.GridType == GridType.HorScale)
            {
                foreach (AxisData axe in chart.YAxis_AxisData)
                {
                    chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, axe.Coordinate.Y));
                }
                // The spacing comes from ticks 1 and 2; with fewer than three ticks it falls back
                // to 1.
                float dist = 1;
                if (chart.YAxis_AxisData.Count > 2)
                {
                    dist = Math.Abs(((AxisData)chart.YAxis_AxisData[2]).Coordinate.Y - ((AxisData)chart.YAxis_AxisData[1]).Coordinate.Y);
                }
                PointF org;
                org = (PointF)chart.xGridCoords[chart.xGridCoords.Count - 1];
                // Extends upward from the last tick and downward from the first, so the ticks are
                // taken as running bottom to top, and the exact ends are added on both sides.
                // Example: ticks at Y 250, 200 and 150, spacing 50, top 100 and bottom 300 give
                // 300, 250, 200, 150, 100.
                while (org.Y - dist > chart.YAxis_StartCoord.Y)
                {
                    org.Y = org.Y - dist;
                    chart.xGridCoords.Add(org);
                }
                chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));

                org = (PointF)chart.xGridCoords[0];
                while (org.Y + dist < chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc)
                {
                    org.Y = org.Y + dist;
                    chart.xGridCoords.Insert(0, org);
                }
                chart.xGridCoords.Insert(0, new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));

                // The cross direction gets just the two ends of the X axis at the top of the plot.
                chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
                chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));
            }
            else if (chart.GridType == GridType.VertScale)
            {
                // VertScale mirrors this along X: grid points come from the X ticks, extended
                // right from the last and left from the first, with the two ends of the Y axis as
                // the cross direction.
                foreach (AxisData axe in chart.XAxis_AxisData)
                {
                    chart.yGridCoords.Add(new PointF(axe.Coordinate.X, chart.YAxis_StartCoord.Y));
                }
                float dist = 1;
                if (chart.XAxis_AxisData.Count > 2)
                {
                    dist = Math.Abs(((AxisData)chart.XAxis_AxisData[2]).Coordinate.X - ((AxisData)chart.XAxis_AxisData[1]).Coordinate.X);
                }
                PointF org;
                org = (PointF)chart.yGridCoords[chart.yGridCoords.Count - 1];
                while (org.X + dist < chart.XAxis_StartCoord.X + chart.xAxisLengthCalc)
                {
                    org.X = org.X + dist;
                    chart.yGridCoords.Add(org);
                }
                chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));

                org = (PointF)chart.yGridCoords[0];
                while (org.X - dist > chart.XAxis_StartCoord.X)
                {
                    org.X = org.X - dist;
                    chart.yGridCoords.Insert(0, org);
                }
                chart.yGridCoords.Insert(0, new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));

                chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));
                chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
            }
            else if (chart.GridType == GridType.Crossed)
            {
                // Crossed ignores the ticks. It steps GridWidth from the bottom up and from the
                // left rightward, ending each run on the exact far edge. Example: top 100, bottom
                // 300 and GridWidth 60 give 300, 240, 180, 120, 100. A GridWidth of zero or less
                // leaves only the two edges.
                PointF end = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
                PointF start = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);
                PointF prev = end;
                int i = 1;
                chart.xGridCoords.Add(end);
                if (chart.GridWidth > 0)
                {
                    while (prev.Y - chart.GridWidth > start.Y)
                    {
                        prev = new PointF(end.X, end.Y - i * chart.GridWidth);
                        chart.xGridCoords.Add(prev);
                        i++;
                    }
                }
                chart.xGridCoords.Add(start);

                end = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);
                start = new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y);
                prev = end;
                i = 1;
                chart.yGridCoords.Add(end);
                if (chart.GridWidth > 0)
                {
                    while (prev.X + chart.GridWidth < start.X)
                    {
                        prev = new PointF(chart.XAxis_StartCoord.X + i * chart.GridWidth, chart.YAxis_StartCoord.Y);
                        chart.yGridCoords.Add(prev);
                        i++;
                    }
                }
                chart.yGridCoords.Add(start);
            }
        }

        #endregion

        #region Additional Calculation

        /// <summary>
		/// Adds additional calculation (calculation for the inner and top labels for example).
		/// </summary>
		protected internal override void performAddCalculation()
		{
			// Label room is only needed when a bar carries an inner or top label.
			if((chart.InnerLabelType!=BarLabelType.Empty)||(chart.TopLabelType!=BarLabelType.Empty))
			{
				if(chart.Horizontal)
					performHorAddCalculation();
				else 
					performVertAddCalculation();
			}
		}

		// additional calculation for Horizontal charts
		private void performHorAddCalculation()
		{
			// These track the widest overflow of any label past the left (start) and right (end)
			// of the X axis. Both start at zero, so labels that fit leave every size unchanged.
			float xAxisStartDif=0;
			float xAxisEndDif=0;
			// Far: for a bar right of the axis, the inner label is checked against the room toward
			// the left end and the top label against the room to the right end; a bar left of the
			// axis is checked the other way round. Each overflow is the label size minus the
			// measured room.
			if(chart.InnerLabelAlignment==StringAlignment.Far)
			{
				float xEndDif=0; float xStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					if(bar.innerLabelCoord.X>chart.YAxis_StartCoord.X)
					{
						float diff=bar.innerLabelCoord.X-chart.XAxis_StartCoord.X;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							xStartDif = sz.Width-diff;
						if(xStartDif>xAxisStartDif)
							xAxisStartDif=xStartDif;

						diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-bar.topLabelCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						// A top label needs its width plus 5 plus TopLabelOffset, the gap it keeps
						// from the bar end.
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xEndDif = sz.Width-diff;
						if(xEndDif>xAxisEndDif)
							xAxisEndDif=xEndDif;
					}
					else
					{
						float diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-bar.topLabelCoord.X;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							xEndDif = sz.Width-diff;
						if(xEndDif>xAxisEndDif)
							xAxisEndDif=xEndDif;						

						diff=bar.topLabelCoord.X-chart.XAxis_StartCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xStartDif = sz.Width-diff;
						if(xStartDif>xAxisStartDif)
							xAxisStartDif=xStartDif;
					}
				}
			}
			else 
				if(chart.InnerLabelAlignment==StringAlignment.Near)
			{
				// Near: the inner label sits at the axis, so its room is the whole span from the
				// axis to the X axis end on the bar's side. The top label is checked as in the
				// other branches.
				float xEndDif=0; float xStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					if(bar.topLabelCoord.X>chart.YAxis_StartCoord.X)
					{						
						float diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-chart.YAxis_StartCoord.X;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							xEndDif = sz.Width-diff;
						if(xEndDif>xAxisEndDif)
							xAxisEndDif=xEndDif;

						xEndDif=0;
						diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-bar.topLabelCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xEndDif = sz.Width-diff;
						if(xEndDif>xAxisEndDif)
							xAxisEndDif=xEndDif;						
					}
					else
					{
						float diff=chart.YAxis_StartCoord.X-chart.XAxis_StartCoord.X;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							xStartDif = sz.Width-diff;
						if(xStartDif>xAxisStartDif)
							xAxisStartDif=xStartDif;
						xStartDif=0;
						diff=bar.topLabelCoord.X-chart.XAxis_StartCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xStartDif = sz.Width-diff;
						if(xStartDif>xAxisStartDif)
							xAxisStartDif=xStartDif;						
					}
				}
			}
			else
			{
				// Center: the inner label is centred on its point, so half its width must fit on
				// each side. The top label is checked on the side its bar points to.
				float xEndDif=0; float xStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					RectangleF sz = this.measureString(bar.innerLabel,chart.LabelFont,0,false,false);					
					float diff=bar.innerLabelCoord.X-chart.XAxis_StartCoord.X;
					if((sz.Width/2)>diff)
						xStartDif = sz.Width/2-diff;
					if(xStartDif>xAxisStartDif)
						xAxisStartDif=xStartDif;

					diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-bar.innerLabelCoord.X;
					if((sz.Width/2)>diff)
						xEndDif = sz.Width/2-diff;
					if(xEndDif>xAxisEndDif)
						xAxisEndDif=xEndDif;						

					if(bar.topLabelCoord.X>=chart.YAxis_StartCoord.X)
					{
						diff=chart.XAxis_StartCoord.X+chart.xAxisLengthCalc-bar.topLabelCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xEndDif = sz.Width-diff;
						if(xEndDif>xAxisEndDif)
							xAxisEndDif=xEndDif;						
					}
					else
					{
						diff=bar.topLabelCoord.X-chart.XAxis_StartCoord.X;
						sz = measureString(bar.topLabel,chart.LabelFont,0,false,false);
						sz.Width += 5 + chart.TopLabelOffset;
						if(sz.Width>diff)
							xStartDif = sz.Width-diff;
						if(xStartDif>xAxisStartDif)
							xAxisStartDif=xStartDif;						
					}
				}
			}

			// Moves every bar point and label, all tick and value data, the summary values and the
			// line coordinates right by the start overflow. Each item is read, changed and written
			// back so the change reaches the list even for value types.
			if(xAxisStartDif>0)
			{
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int j=0; j<chart.bars.Count; j++)
				{
					bar = (Bar)chart.bars[j];
					for(int i=0; i<bar.topLeftPoints.Count; i++)
					{
						PointF pnt = (PointF)bar.topLeftPoints[i];
						pnt.X +=xAxisStartDif;
						bar.topLeftPoints[i] = pnt;
					}
					for(int i=0; i<bar.tops.Count; i++)
					{
						PointF pnt = (PointF)bar.tops[i];
						pnt.X +=xAxisStartDif;
						bar.tops[i] = pnt;
					}
					bar.innerLabelCoord.X += xAxisStartDif;
					bar.topLabelCoord.X +=xAxisStartDif;
					bar.xLabelCoord.X +=xAxisStartDif;
					bar.yLabelCoord.X +=xAxisStartDif;
					chart.bars[j]=bar;
				}
				for(int i=0; i<chart.XAxis_AxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.XAxis_AxisData[i];
					axe.Coordinate.X += xAxisStartDif;
					chart.XAxis_AxisData[i] = axe;
				}
				for(int i=0; i<chart.YAxis_AxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.YAxis_AxisData[i];
					axe.Coordinate.X += xAxisStartDif;
					chart.YAxis_AxisData[i]=axe;
				}
				for(int i=0; i<chart.XAxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.XAxisData[i];
					axe.Coordinate.X += xAxisStartDif;
					chart.XAxisData[i]=axe;
				}
				for(int i=0; i<chart.YAxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.YAxisData[i];
					axe.Coordinate.X += xAxisStartDif;
					chart.YAxisData[i]=axe;
				}
				for(int i=0; i<chart.summaryValuesHolder.Count; i++)
				{
					AxisData axe = (AxisData)chart.summaryValuesHolder[i];
					axe.Coordinate.X += xAxisStartDif;
					chart.summaryValuesHolder[i]=axe;
				}
				for(int k=0; k<chart.Coordinates.Count; k++)
				{
					PointF[] tempCoords = (PointF[])chart.Coordinates[k];
					for(int l=0; l<tempCoords.Length; l++)
					{
						tempCoords[l].X += xAxisStartDif;
					}
					chart.Coordinates[k]=tempCoords;
				}
			}
			
			// The second Y axis and its data move by both overflows, even when those are zero.
			for(int i=0; i<chart.Y2Axis_AxisData.Count; i++)
			{
				AxisData axe = (AxisData)chart.Y2Axis_AxisData[i];
				axe.Coordinate.X += xAxisStartDif +  xAxisEndDif;
				chart.Y2Axis_AxisData[i]=axe;
			}

			// Coordinates2 moves only by the start overflow, like the first coordinates list.
			for(int k=0; k<chart.Coordinates2.Count; k++)
			{
				PointF[] tempCoords = (PointF[])chart.Coordinates2[k];
				for(int l=0; l<tempCoords.Length; l++)
				{
					tempCoords[l].X += xAxisStartDif;
				}
				chart.Coordinates2[k]=tempCoords;
			}

			for(int i=0; i<chart.Y2AxisData.Count; i++)
			{
				AxisData axe = (AxisData)chart.Y2AxisData[i];
				axe.Coordinate.X += xAxisStartDif +  xAxisEndDif;
				chart.Y2AxisData[i]=axe;
			}


			// YAxis_StartCoord, the zero line, moves with the bars, while XAxis_StartCoord keeps
			// its X and the axis grows by both overflows, so the new room opens inside the plot.
			// Example: overflows 12 and 8 move the bars 12 right and add 20 to the axis length and
			// the chart width.
			chart.YAxis_StartCoord.X+=xAxisStartDif;
			chart.Y2Axis_StartCoord.X+=xAxisStartDif + xAxisEndDif;
			chart.zeroCoord.X+=xAxisStartDif;
			chart.xAxisLengthCalc+=xAxisStartDif;
			chart.xAxisLengthCalc+=xAxisEndDif;
			chart.size.Width+=xAxisEndDif;
			chart.size.Width+=xAxisStartDif;
			// Only the first legend is moved, by the total widening.
			if(chart.legends.Count>0)
			{
				Legend leg = (Legend)chart.legends[0];
				this.correctLegendCoordsWithOffset(xAxisStartDif + xAxisEndDif,0,ref leg);
				chart.legends[0]=leg;
			}
			return;
		}

		/// <summary>
		/// Vertical counterpart: tracks overflow past the top (start) and bottom (end) of the Y
		/// axis, with XAxis_StartCoord.Y as the line between positive and negative bars.
		/// </summary>
		private void performVertAddCalculation()
		{
			float yAxisStartDif=0;
			float yAxisEndDif=0;
			if(chart.InnerLabelAlignment==StringAlignment.Far)
			{
				float yEndDif=0; float yStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					if(bar.innerLabelCoord.Y<chart.XAxis_StartCoord.Y)
					{
						float diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-bar.innerLabelCoord.Y;
						// Inner labels are measured unrotated and compared by their width; top
						// labels are measured at TopLabelRotAngle and compared by their height.
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							yEndDif = sz.Width-diff;
						if(yEndDif>yAxisEndDif)
							yAxisEndDif=yEndDif;

						yStartDif = 0;
						diff=bar.topLabelCoord.Y-chart.YAxis_StartCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yStartDif = sz.Height-diff;
						if(yStartDif>yAxisStartDif)
							yAxisStartDif=yStartDif;
					}
					else
					{
						float diff=bar.innerLabelCoord.Y-chart.YAxis_StartCoord.Y;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							yStartDif = sz.Width-diff;
						if(yStartDif>yAxisStartDif)
							yAxisStartDif=yStartDif;
						yEndDif=0;
						diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-bar.topLabelCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yEndDif = sz.Height-diff;
						if(yEndDif>yAxisEndDif)
							yAxisEndDif=yEndDif;						
					}
				}
			}
			else 
				if(chart.InnerLabelAlignment==StringAlignment.Near)
			{
				float yEndDif=0; float yStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					if(bar.topLabelCoord.Y<chart.XAxis_StartCoord.Y)
					{
						float diff=chart.XAxis_StartCoord.Y-chart.YAxis_StartCoord.Y;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							yStartDif = sz.Width-diff;
						if(yStartDif>yAxisStartDif)
							yAxisStartDif=yStartDif;

						yStartDif=0;
						diff=bar.topLabelCoord.Y-chart.YAxis_StartCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yStartDif = sz.Height-diff;
						if(yStartDif>yAxisStartDif)
							yAxisStartDif=yStartDif;					
					}
					else
					{
						float diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-chart.XAxis_StartCoord.Y;
						RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);
						if(sz.Width>diff)
							yEndDif = sz.Width-diff;
						if(yEndDif>yAxisEndDif)
							yAxisEndDif=yEndDif;
						yEndDif=0;
						diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-bar.topLabelCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yEndDif = sz.Height-diff;
						if(yEndDif>yAxisEndDif)
							yAxisEndDif=yEndDif;						
					}
				}
			}
			else
			{
				float yEndDif=0; float yStartDif=0;
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int i=0; i<chart.bars.Count; i++)
				{
					bar = (Bar)chart.bars[i];
					RectangleF sz = measureString(bar.innerLabel,chart.LabelFont,0,false,false);					
					float diff=bar.innerLabelCoord.Y-chart.YAxis_StartCoord.Y;
					if((sz.Width/2)>diff)
						yStartDif = sz.Width/2-diff;
					if(yStartDif>yAxisStartDif)
						yAxisStartDif=yStartDif;

					diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-bar.innerLabelCoord.Y;
					if((sz.Width/2)>diff)
						yEndDif = sz.Width/2-diff;
					if(yEndDif>yAxisEndDif)
						yAxisEndDif=yEndDif;						
					if(bar.topLabelCoord.Y< chart.XAxis_StartCoord.Y)
					{
						yStartDif=0;
						diff=bar.topLabelCoord.Y-chart.YAxis_StartCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yStartDif = sz.Height-diff;
						if(yStartDif>yAxisStartDif)
							yAxisStartDif=yStartDif;						
					}
					else
					{
						yEndDif=0;
						diff=chart.YAxis_StartCoord.Y+chart.yAxisLengthCalc-bar.topLabelCoord.Y;
						sz = measureString(bar.topLabel,chart.LabelFont,chart.TopLabelRotAngle,false,false);
						sz.Height += 5 + chart.TopLabelOffset;
						if(sz.Height>diff)
							yEndDif = sz.Height-diff;
						if(yEndDif>yAxisEndDif)
							yAxisEndDif=yEndDif;						
					}
				}
			}
			// Everything moves down by the top overflow, just as the horizontal case moves right.
			if(yAxisStartDif>0)
			{
				Bar bar = new Bar();
				bar.InitializeBar();
				for(int j=0; j<chart.bars.Count; j++)
				{
					bar = (Bar)chart.bars[j];
					for(int i=0; i<bar.topLeftPoints.Count; i++)
					{
						PointF pnt = (PointF)bar.topLeftPoints[i];
						pnt.Y +=yAxisStartDif;
						bar.topLeftPoints[i] = pnt;
					}
					for(int i=0; i<bar.tops.Count; i++)
					{
						PointF pnt = (PointF)bar.tops[i];
						pnt.Y +=yAxisStartDif;
						bar.tops[i] = pnt;
					}
					bar.innerLabelCoord.Y+=yAxisStartDif;
					bar.topLabelCoord.Y+=yAxisStartDif;
					bar.xLabelCoord.Y+=yAxisStartDif;
					bar.yLabelCoord.Y+=yAxisStartDif;
					chart.bars[j]=bar;
				}
				for(int i=0; i<chart.XAxis_AxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.XAxis_AxisData[i];
					axe.Coordinate.Y += yAxisStartDif;
					chart.XAxis_AxisData[i] = axe;
				}
				for(int i=0; i<chart.YAxis_AxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.YAxis_AxisData[i];
					axe.Coordinate.Y += yAxisStartDif;
					chart.YAxis_AxisData[i]=axe;
				}
				for(int i=0; i<chart.XAxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.XAxisData[i];
					axe.Coordinate.Y += yAxisStartDif;
					chart.XAxisData[i]=axe;
				}
				for(int i=0; i<chart.YAxisData.Count; i++)
				{
					AxisData axe = (AxisData)chart.YAxisData[i];
					axe.Coordinate.Y += yAxisStartDif;
					chart.YAxisData[i]=axe;
				}
				for(int i=0; i<chart.summaryValuesHolder.Count; i++)
				{
					AxisData axe = (AxisData)chart.summaryValuesHolder[i];
					axe.Coordinate.Y += yAxisStartDif;
					chart.summaryValuesHolder[i]=axe;
				}
				for(int k=0; k<chart.Coordinates.Count; k++)
				{
					PointF[] tempCoords = (PointF[])chart.Coordinates[k];
					for(int l=0; l<tempCoords.Length; l++)
					{
						tempCoords[l].Y += yAxisStartDif;
					}
					chart.Coordinates[k]=tempCoords;
				}
			}
			// YAxis_StartCoord stays, so the top of the plot keeps its place while the zero line
			// moves down and the axis length and chart height grow by both overflows.
			chart.XAxis_StartCoord.Y+=yAxisStartDif;
			chart.zeroCoord.Y+=yAxisStartDif;
			chart.yAxisLengthCalc+=yAxisStartDif;
			chart.yAxisLengthCalc+=yAxisEndDif;
			chart.size.Height+=yAxisStartDif;
			chart.size.Height+=yAxisEndDif;
			return;
		}

		#endregion

		#region 3D Modification

		/// <summary>
		/// Calculates the space that should be added due to the 3D representation.
		/// </summary>
		/// <param name="topSpace">The mounted top space.</param>
		/// <param name="rightSpace">The mounted right space.</param>
		public override void addDepth3DSpace(ref float topSpace,ref float rightSpace)
		{
			// Half the 3D depth is the base. Summary types multiply it by the data sets plus the
			// summary values and custom summaries. Example: Depth3D 20, one set, two summary
			// values and no custom ones give 30.
			chart.depth3DSpace = chart.Depth3D/2;
			bool sumType=false;
			if((chart.BarType==BarType.Summary2D)||(chart.BarType==BarType.Summary3DStacked)||(chart.BarType==BarType.Summary3D))
				sumType = true;
			if(sumType && chart.Horizontal)
				chart.depth3DSpace *= chart.XData.Count + chart.SummaryValues.Count + chart.customSummaries.Count;
			else if(sumType && !chart.Horizontal)
				chart.depth3DSpace *= chart.YData.Count + chart.SummaryValues.Count + chart.customSummaries.Count;
			// With a 45 degree slant, the top gains the vertical share of the depth, sin 45 ≈
			// 0.707, so 30 adds about 21.2, while the right gains the full depth. Both parameters
			// are added to, not replaced.
			float d = (float)Math.Sin(Math.PI/4);
			topSpace = topSpace+chart.depth3DSpace*d;
			rightSpace=rightSpace+chart.depth3DSpace;
		}
		#endregion
	}
}
