/*
 * Turns chart data and settings into measured sizes and placed axis labels for the chart it holds.
 * For each axis, calculateDataSize measures the labels into XDataSize, YDataSize or Y2DataSize,
 * calculateAxisSize turns those sizes into an axis length, and prepareAxisData runs one preparer
 * chosen by label type. Each preparer walks the plotted points series by series and matches each
 * point's value to an unflagged axis entry. It gives that entry its text and brush, copies the
 * entry's coordinate onto the point, and replaces the chart's entry list with the matched entries.
 * Text is measured through GDI on the chart's device context or with the chart's Graphics. Legend
 * layout, axis offsets and generated date labels are handled here too.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Subclasses share these measuring steps through the chart passed in. The virtual members at
	/// the end, and correctAxisLengthForMinMax, do nothing in this class, so anything they add
	/// comes only from an override.
	/// </summary>
	public abstract class ChartMeasurer
	{
		/// <summary>
		/// Set once by the constructor. Methods read settings, data lists and coordinates from this
		/// chart, and the prepare and correct methods store their results on it, so an instance
		/// measures only that one chart.
		/// </summary>
		private MasterChart.Chart chart;
		/// Constructor(s)
		public ChartMeasurer(MasterChart.Chart theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Makes the coordinates to the allocated are considered
		/// </summary>
		/// <param name="axisType">XAxis, YAxis or YAxis2</param>
		internal void prepareAxisData(AxisType axisType)
		{
			// Only the first test whose label type and axis both match runs, so each call runs one
			// preparer at most. For example, Y2Axis with a ChartData label type on Y2AxisSettings
			// reaches prepareY2ChartData. A label type not listed here, or an axis value other
			// than the three, leaves the chart unchanged.
			if(chart.xAxisSettings.AxisLabelType == AxisLabelType.AutoScale && axisType == AxisType.XAxis)
				prepareXAutoScaleData();
			else if(chart.yAxisSettings.AxisLabelType == AxisLabelType.AutoScale && axisType == AxisType.YAxis)
				prepareYAutoScaleData();
			else if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.AutoScale && axisType == AxisType.Y2Axis)
				prepareY2AutoScaleData();
			else if(chart.xAxisSettings.AxisLabelType == AxisLabelType.ChartData && axisType == AxisType.XAxis)
				prepareXChartData();
			else if(chart.yAxisSettings.AxisLabelType == AxisLabelType.ChartData && axisType == AxisType.YAxis)
				prepareYChartData();
			else if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.ChartData && axisType == AxisType.Y2Axis)
				prepareY2ChartData();
			else if(chart.xAxisSettings.AxisLabelType == AxisLabelType.DateTime && axisType == AxisType.XAxis)
				prepareXDateTimeData();
			else if(chart.yAxisSettings.AxisLabelType == AxisLabelType.DateTime && axisType == AxisType.YAxis)
				prepareYDateTimeData();
			else if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime && axisType == AxisType.Y2Axis)
				prepareY2DateTimeData();
			else if(chart.xAxisSettings.AxisLabelType == AxisLabelType.CustomText && axisType == AxisType.XAxis)
				prepareXCustomData();
			else if(chart.yAxisSettings.AxisLabelType == AxisLabelType.CustomText && axisType == AxisType.YAxis)
				prepareYCustomData();
			else if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.CustomText && axisType == AxisType.Y2Axis)
				prepareY2CustomData();
			else if(chart.xAxisSettings.AxisLabelType == AxisLabelType.Empty && axisType == AxisType.XAxis)
				prepareXEmptyData();
			else if(chart.yAxisSettings.AxisLabelType == AxisLabelType.Empty && axisType == AxisType.YAxis)
				prepareYEmptyData();
			else if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.Empty && axisType == AxisType.Y2Axis)
				prepareY2EmptyData();
		}

		/// <summary>
		/// Calculates the chart title and chart sub title size and returns a SizeF object that contains the measurements
		/// </summary>
		/// <returns>an SizeF object that holds the dimensions of the chart title and subtitle</returns>
		internal SizeF CalculateTitleAndSubtitleSize()
		{
			// Width is the wider of title and subtitle, and height is both heights plus 10 pixels
			// of padding when either one has text. Example: a title of 120 by 20 and a subtitle of
			// 80 by 15 give 120 by 45. Two empty texts give 0 by 0, because measureString returns
			// an empty rectangle for empty text.
			SizeF titleSize = new SizeF(0, 0);
			SizeF mainTitleSize = new SizeF(0, 0);
			//get rectangle around the main title 
			RectangleF mainRect = measureString(chart.TitleText, chart.TitleFont, 0, false, false);
			//title measurements
			mainTitleSize = new SizeF(mainRect.Width, mainRect.Height);
			SizeF subTitleSize = new SizeF(0, 0);
			//get rectangle around the sub title 
			mainRect = measureString(chart.SubTitleText, chart.SubTitleFont, 0, false, false);
			//subtitle measurements
			subTitleSize = new SizeF(mainRect.Width, mainRect.Height);
			// These two tests add the 10-pixel padding at most once: either the main title is
			// present, or only the subtitle is present.
			if(mainTitleSize.Width > 0)
				titleSize.Height += 10;
			if(subTitleSize.Width > 0 && mainTitleSize.Width == 0)
				titleSize.Height += 10;
			if(mainTitleSize.Width > subTitleSize.Width)
				titleSize.Width = mainTitleSize.Width;
			else
				titleSize.Width = subTitleSize.Width;
			titleSize.Height += mainTitleSize.Height;
			titleSize.Height += subTitleSize.Height;
			return titleSize;
        }

		/// <summary>
		/// Rewraps Text with line breaks so that no line holds more characters than
		/// calculateMaxTextCharsToFit reports for width pixels of the whole text. Words longer than
		/// a line are cut into pieces. Returns an empty string when not even one character fits.
		/// Returns Text itself when it is not longer than that count.
		/// </summary>
		internal string splitWordsInLongTexts(string Text, int width, Font font)
		{
			// Count of leading characters of Text whose extent fits within width pixels in this
			// font; every line length below is compared against it.
			int maxChars = calculateMaxTextCharsToFit(Text, width, font);

			//no text fits (width is too small)
			if(maxChars == 0)
				return "";

			string res = "";
			string curLine = "";
			bool enoughSpace = false;
			// Only text longer than maxChars is rebuilt into res. Shorter text is returned as it
			// is.
			if(Text.Length > maxChars)
			{
				//words
				string[] words = Text.Split(' ');
				// Words are gathered in curLine. When enoughSpace is set after a word, the line is
				// appended to res and a new one starts; otherwise the line carries over into the
				// next word. Splitting on single spaces means two spaces in a row produce an empty
				// word.
				for(int w = 0; w < words.Length; w++)
				{
					curLine += words[w];
					
					//too short?
					if(curLine.Length <= maxChars)
					{					
						if(w < words.Length - 1)
						{
							//add a space or wrap to a new line
							if(curLine.Length + words[w+1].Length < maxChars)
							{
								curLine += " ";
							}
							else
							{
								//wrap to a new line
								curLine += "\n";
								// A line ended with a line break is flushed to res below; for the
								// last word, whatever remains is flushed.
								enoughSpace = true;
							}
						}
						else
						{
							//last word
							enoughSpace = true;
						}
					}
					else
					{
						// A line longer than maxChars is cut into tmp pieces of maxChars each,
						// rounding up. Example: 23 characters with maxChars 10 give tmp 3 and
						// pieces of 10, 10 and 3. The cut runs over the whole of curLine, so text
						// carried from earlier words on the same line is cut along with the long
						// word.
						int tmp = curLine.Length / maxChars;
						if(curLine.Length % maxChars > 0) tmp++;

						for(int i = 0; i < tmp; i++)
						{
							string next;
							if(i != tmp - 1)
								next = curLine.Substring(i * maxChars, maxChars);
							else
								next = curLine.Substring(i * maxChars, curLine.Length - i * maxChars);

							// Every piece except the last is complete and goes to res at once with
							// its own line break.
							if(i < tmp - 1)
							{
								//middle lines
								next += "\n";
								res += next;
							}
							else if(i == tmp - 1 && w < words.Length - 1)
							{
								//last line of a long word
								if(next.Length + words[w+1].Length <= maxChars)
								{
									// The last piece becomes the new curLine. A space keeps it
									// open for the next word when the piece plus that word fit
									// within maxChars; otherwise it ends with a line break and is
									// flushed.
									curLine = next;
									curLine += " ";
									enoughSpace = false;
								}
								else
								{
									curLine = next;
									curLine += "\n";
									enoughSpace = true;
								}
							}
							else
							{
								//last word
								curLine = next;
								// With no word after it, the last piece is flushed as the end of
								// the text, without a line break.
								enoughSpace = true;
							}
						}
					}

					//line complete
					if(enoughSpace)
					{
						// Flushing resets curLine and the flag, so the next word starts a fresh
						// line.
						res += curLine;
						enoughSpace = false;
						curLine = "";
					}
				}
			}
			else
				res = Text;

			return res;
		}

		/// <summary>
		/// Measures the labels of an axis before its length is calculated: the longest tick text
		/// for auto-scale labels, the longest data, custom or date text for the other label types
		/// and nothing for empty labels. The summary labels are measured too; on an auto-scale
		/// axis that shows them, their band is added to the label band.
		/// </summary>
		/// <param name="axisType">XAxis, YAxis or YAxis2</param>
		/// <param name="delimiters">The values of the axis ticks.</param>
		internal void calculateDataSize(AxisType axisType, double[] delimiters)
		{
			// The summary band is measured first and stored on the chart, because the auto-scale
			// branch below and the other preparers later add chart.summarySize to the label band.
			// SummarizeXData decides which axis it belongs to: the X axis when true, the Y axis
			// when false.
			chart.summarySize = calculateSummarySize(chart.summaryValuesHolder, chart.SummarizeXData);

			AxisLabelType ALType;
			IList data, labels, dates;
			// Any axis value other than X or Y is handled as Y2.
			if(axisType == AxisType.XAxis)
			{
				ALType = chart.xAxisSettings.AxisLabelType;
				data = chart.XData;
				labels = chart.XLabels;
				dates = chart.xDateTime;
			}
			else if(axisType == AxisType.YAxis)
			{
				ALType = chart.yAxisSettings.AxisLabelType;
				data = chart.YData;
				labels = chart.YLabels;
				dates = chart.yDateTime;
			}
			else
			{
				ALType = chart.Y2AxisSettings.AxisLabelType;
				data = chart.Y2Data;
				labels = chart.Y2Labels;
				dates = chart.y2DateTime;
			}

			// Empty labels leave the list empty and measure 0.
			ArrayList texts = new ArrayList();
			// Each entry of data, labels or dates is itself a per-series list, so their items are
			// flattened into one list; AutoScale measures the tick values passed in instead. The
			// items must match what calculateLongestTextSize casts them to: doubles for AutoScale
			// and ChartData, strings for CustomText and DateTime.
			if(ALType == AxisLabelType.AutoScale)
				texts.AddRange(delimiters);
			else if(ALType == AxisLabelType.ChartData)
				foreach(ArrayList list in data)
					texts.AddRange(list);
			else if(ALType == AxisLabelType.CustomText)
				foreach(ArrayList list in labels)
					texts.AddRange(list);
			else if(ALType == AxisLabelType.DateTime)
				foreach(ArrayList list in dates)
					texts.AddRange(list);

			// Size of the longest text by character count, with the X rotation applied on the X
			// axis. It is zero for Empty labels, because no branch of calculateLongestTextSize
			// measures them.
			SizeF dataSize = calculateLongestTextSize(axisType, texts);

			// The preparers of the other label types add the summary band themselves.
			if(axisType == AxisType.XAxis)
			{
				chart.XDataSize = dataSize;
				// On X the summary band sits below the tick labels, so it grows the height. On Y
				// it sits beside them, so it grows the width. Y2 gets no summary band.
				if(ALType == AxisLabelType.AutoScale && chart.SummarizeXData)
					chart.XDataSize.Height += chart.summarySize.Height;
			}
			else if(axisType == AxisType.YAxis)
			{
				chart.YDataSize = dataSize;
				if(ALType == AxisLabelType.AutoScale && !chart.SummarizeXData)
					chart.YDataSize.Width += chart.summarySize.Width;
			}
			else
			{
				chart.Y2DataSize = dataSize;
			}
		}

		/// <summary>
		/// Returns the pixel length an axis needs. Auto-scale axes reserve one label extent plus 10
		/// pixels for each tick value in axDelimiters: the label width along X, and the label
		/// height along Y and Y2. Example: 6 ticks with XDataSize.Width 30 give 6 × 40 = 240. Empty
		/// labels take the absolute value of the last item of data, which must then be a non-empty
		/// list of doubles. Other label types reserve the same extent plus 10 for each item of
		/// data.
		/// </summary>
		internal float calculateAxisSize(AxisType axisType, double[] axDelimiters, ArrayList data)
		{
			float theLength = 0f;
			if(axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.AutoScale)
				theLength = (float)axDelimiters.Length * (chart.XDataSize.Width + 10f);
			else if(axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.AutoScale)
				theLength = (float)axDelimiters.Length * (chart.YDataSize.Height + 10f);
			else if(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.AutoScale)
				theLength = (float)axDelimiters.Length * (chart.Y2DataSize.Height + 10f);
			else if(axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.Empty)
				theLength = (float)Math.Abs((double) data[data.Count - 1]);
			else if(axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.Empty)
				theLength = (float)Math.Abs((double) data[data.Count - 1]);
			else if(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.Empty)
				theLength = (float)Math.Abs((double) data[data.Count - 1]);
			else if(axisType == AxisType.XAxis)
				theLength = data.Count * (chart.XDataSize.Width + 10f);
			else if(axisType == AxisType.YAxis)
				theLength = data.Count * (chart.YDataSize.Height + 10f);
			else if(axisType == AxisType.Y2Axis)
				theLength = data.Count * (chart.Y2DataSize.Height + 10f);
			// The result stays 0 only for an axis value other than the three.
			return theLength;
		}
		/// <summary>
		/// Adds the coordinates to the X axis according to the X values(
		/// in case of auto scale values).
		/// </summary>
		private void prepareXAutoScaleData()
		{
			// Needs XAxis_AxisData, XAxisData, XData and Coordinates filled beforehand.
			// ChartBrushes must hold at least one brush, since index 0 is read.
			AxisData ad;
			ArrayList newXAxisData = new ArrayList(chart.XAxisData.Count);
			int brushCounter = 0;
			System.Drawing.PointF[] coords;
			ArrayList xes = new ArrayList();
	
			// Each tick entry in XAxis_AxisData gets the first brush and its number formatted for
			// the X axis, then is written back into the list.
			for(int b=0; b<chart.XAxis_AxisData.Count; b++)
			{
				xes = new ArrayList(1);
				ad = (AxisData) chart.XAxis_AxisData[b];
				ad.AxisDataBrush = chart.ChartBrushes[0];
				ad.Text = chart.formatNumber(ad.Number, AxisType.XAxis);
				chart.XAxis_AxisData[b] = ad;
			}

            // Series i takes its X values from XData[i]. Series past the end of XData reuse the
            // last X list. With no X lists at all, xes keeps an empty list, so every value is 0.
            for(int i=0; i<chart.Coordinates.Count; i++)
            {
                coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				
				if(i < chart.XData.Count)
					xes = (ArrayList) chart.XData[i];
				else if(chart.XData.Count > 0)
					xes = (ArrayList) chart.XData[chart.XData.Count - 1];

                // brushCounter runs across series and wraps back to 0 whenever it reaches the
                // brush count, here and again before each point.
                if(brushCounter >= chart.ChartBrushes.Count)
                    brushCounter = 0;

                for(int j=0; j<coords.Length; j++)
                {
					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;

					double nmbr = 0;
					// A point past the end of its value list reuses the last value; an empty list
					// gives 0.
					if(j < xes.Count)
						nmbr = (double) xes[j];
					else if(xes.Count > 0)
						nmbr = (double) xes[xes.Count - 1];

					// Linear search for the first entry with the same number whose Considered flag
					// is clear. The match is flagged, given a brush and appended to the new list,
					// and its X coordinate is copied onto the point. A point with no matching
					// entry keeps its X and adds nothing to the list.
					for(int k=0; k<chart.XAxisData.Count; k++)					
					{
						ad = (AxisData) chart.XAxisData[k];
						
						if(nmbr == ad.Number && !ad.Considered)
						{
							ad.Considered = true;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
                            newXAxisData.Add(ad);
                            coords[j].X = ad.Coordinate.X;
							break;
						}
					}

                    // With MultiColored, bar charts change brush for each point and line charts
                    // for each series; otherwise every entry keeps brush 0. Example with 3 brushes
                    // on a bar chart of two series with 2 points each: brushes 0 and 1, then 2 and
                    // 0.
                    if(chart.MultiColored)
                    {
                        if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}

				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}

                chart.Coordinates[i] = coords;
			}

			// XAxisData now holds only the matched entries, in point order, so entries that no
			// point matched are dropped.
			chart.XAxisData = newXAxisData;
        }
			
		/// <summary>
		/// Adds the coordinates to the Y2 axis according to the Y2 values (
		/// in case of auto scale values).
		/// </summary>
		private void prepareY2AutoScaleData()
		{
			// Same matching as for X, but on the secondary series. Values come from Y2Data,
			// entries from Y2AxisData and brushes from Y2ChartBrushes. Each point takes Y from its
			// entry and X from the primary series.
			AxisData ad;
			int brushCounter = 0;
			ArrayList yes = new ArrayList(1);
			ArrayList newY2AxisData = new ArrayList(chart.Y2AxisData.Count);

			// Y2Axis_AxisData entries get the first secondary brush and their numbers formatted
			// for the Y2 axis.
			for(int b=0; b<chart.Y2Axis_AxisData.Count; b++)
			{
				ad = (AxisData) chart.Y2Axis_AxisData[b];
				ad.AxisDataBrush = chart.Y2ChartBrushes[0];
				ad.Text = chart.formatNumber(ad.Number, AxisType.Y2Axis);
				chart.Y2Axis_AxisData[b] = ad;
			}
			System.Drawing.PointF[] coords;
			System.Drawing.PointF[] coordsY;

			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				yes = new ArrayList(1);
				if(i < chart.Y2Data.Count)
					yes = (ArrayList) chart.Y2Data[i];
				else if(chart.Y2Data.Count > 0)
					yes = (ArrayList) chart.Y2Data[chart.Y2Data.Count - 1];

				coords = (System.Drawing.PointF[]) chart.Coordinates2[i];
				coordsY = new System.Drawing.PointF[0];
				// Secondary series i pairs with primary series i, or with the last primary series
				// past the end. With no primary series, coordsY stays an empty array.
				if(i < chart.Coordinates.Count)
					coordsY = (System.Drawing.PointF[]) chart.Coordinates[i];
				else if(chart.Coordinates.Count > 0)
					coordsY = (System.Drawing.PointF[]) chart.Coordinates[chart.Coordinates.Count - 1];

				for(int j=0; j<coords.Length; j++)
				{
					double nmbr = 0;
					if(j < yes.Count)
						nmbr = (double) yes[j];
					else if(yes.Count > 0)
						nmbr = (double) yes[yes.Count - 1];

					// Point j copies the X of primary point j, or of the last primary point when
					// the secondary series is longer.
					float xVal = 0;
					if(j < coordsY.Length)
						xVal = coordsY[j].X;
					else
						xVal = coordsY[coordsY.Length - 1].X;

					if(brushCounter >= chart.Y2ChartBrushes.Count)
						brushCounter = 0;

					// Unlike the X and Y preparers, both coordinates of the point are set on a
					// match, so an unmatched secondary point keeps both.
					for(int k=0; k<chart.Y2AxisData.Count; k++)
					{
						ad = (AxisData) chart.Y2AxisData[k];
						if(nmbr == ad.Number && !ad.Considered)
						{
							ad.Considered = true;
							ad.AxisDataBrush = chart.Y2ChartBrushes[brushCounter];
							newY2AxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							coords[j].X = xVal;
							break;
						}
					}

					if(chart.MultiColored)
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates2[i] = coords;
			}

			// Y2AxisData is replaced by the matched entries only.
			chart.Y2AxisData = newY2AxisData;
		}

		/// <summary>
		/// Adds the coordinates to the Y axis according to the Y values (
		/// in case of auto scale values).
		/// </summary>
		private void prepareYAutoScaleData()
		{
			// Y counterpart of the X auto-scale preparer. YAxis_AxisData ticks are formatted for
			// the Y axis, point values come from YData, and a match copies the entry's Y onto the
			// point.
			AxisData ad;
			int brushCounter = 0;
			ArrayList yes = new ArrayList(1);
			ArrayList newYAxisData = new ArrayList(chart.YAxisData.Count);

			for(int b=0; b<chart.YAxis_AxisData.Count; b++)
			{
				ad = (AxisData) chart.YAxis_AxisData[b];
				ad.AxisDataBrush = chart.ChartBrushes[0];
				ad.Text = chart.formatNumber(ad.Number, AxisType.YAxis);
				chart.YAxis_AxisData[b] = ad;
			}

			System.Drawing.PointF[] coords;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				yes = new ArrayList(1);
				if(i < chart.YData.Count)
					yes = (ArrayList) chart.YData[i];
				else if(chart.YData.Count > 0)
					yes = (ArrayList) chart.YData[chart.YData.Count - 1];

				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				for(int j=0; j<coords.Length; j++)
				{
					double nmbr = 0;
					if(j < yes.Count)
						nmbr = (double) yes[j];
					else if(yes.Count > 0)
						nmbr = (double) yes[yes.Count - 1];

					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.YAxisData.Count; k++)					
					{
						ad = (AxisData) chart.YAxisData[k];
						if(nmbr == ad.Number && !ad.Considered)
						{
							ad.Considered = true;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							newYAxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							break;
						}
					}

					if(chart.MultiColored)
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;
			}

			// YAxisData keeps only the matched entries, in point order.
			chart.YAxisData = newYAxisData;
		}	
	

		/// <summary>
		/// Adds the coordinates to the X axis according to the XLabels values.
		/// </summary>
		private void prepareXCustomData()
		{
			// Custom text labels per series. Each matched entry takes the label at its point's
			// index, and each series' label row is offset by summarySize, which grows as series
			// are processed. At the end XDataSize.Height is set from those rows, then adjusted for
			// bar cluster labels and the summary band.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);
			ArrayList newXAxisData = new ArrayList(chart.XAxisData.Count);

			ArrayList nmbrs;
			ArrayList labels;
			int brushCounter = 0;
			System.Drawing.PointF[] coords;
			AxisData ad;
			double nmbr;
		
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				labels = new ArrayList(1);
				// A series without a label list gets a fresh empty list, so its entries get empty
				// text.
				if(i < chart.XLabels.Count)
					labels = (ArrayList) chart.XLabels[i];
				else
					labels = new ArrayList(coords.Length);
			
				nmbrs = new ArrayList(1);
				if(i < chart.XData.Count)
					nmbrs = (ArrayList) chart.XData[i];
				else if(chart.XData.Count > 0)
					nmbrs = (ArrayList) chart.XData[chart.XData.Count - 1];

				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				// Height of this series' longest label after X rotation, plus LabelSpan. It is
				// used below to grow the offset for the next series.
				maxLabelSize = calculateLongestTextSize(AxisType.XAxis, labels);
				maxLabelSize.Height += chart.XAxisSettings.LabelSpan;

				for(int j=0; j<coords.Length; j++)
				{
					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];
					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;
					for(int k=0; k<chart.XAxisData.Count; k++)
					{
						ad = (AxisData) chart.XAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							// Label j names point j; a point past the end of the labels gets empty
							// text.
							if(labels.Count > j)
								ad.Text = labels[j].ToString();
							else
								ad.Text = "";

							// Moves the entry down by summarySize.Height as it stands after the
							// earlier series. That is the sum of their row heights on line charts,
							// the tallest of them on other charts, and 0 for the first series.
							ad.Coordinate.Y += summarySize.Height;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newXAxisData.Add(ad);
							coords[j].X = ad.Coordinate.X;
							break;
						}
					}

					if(chart.MultiColored)
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;

				// Example with two line series whose rows are 15 plus a 5 span, 20 each: the
				// second series' entries move down 20 and the band becomes 40. On other charts the
				// band is the tallest row, 20.
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Height += maxLabelSize.Height;
				}
				else
				{
					if(summarySize.Height < maxLabelSize.Height)
						summarySize.Height = maxLabelSize.Height;
				}
			}
			chart.XAxisData = newXAxisData;
			// The label band height comes from the rows above; its width is left as
			// calculateDataSize set it.
			chart.XDataSize.Height = summarySize.Height;

			if(chart.ChartType == ChartTypes.Bar)
			{
				// For clustered and data-group bar types that have cluster labels, the band is
				// replaced by the size of the longest cluster label, so the per-series rows no
				// longer count. Every bar chart then adds LabelSpan.
				if(((BarChart)chart).BarType == BarType.Clustered2D || ((BarChart)chart).BarType == BarType.Clustered3D || ((BarChart)chart).BarType == BarType.DataGroups2D || ((BarChart)chart).BarType == BarType.DataGroups3D)
				{
					if(((BarChart)chart).ClusterLabels.Count > 0)
						chart.XDataSize = calculateLongestTextSize(AxisType.XAxis, ((BarChart)chart).ClusterLabels);
				}

				chart.XDataSize.Height += chart.XAxisSettings.LabelSpan;
			}
			// The summary band is added below only when summaries are shown on the X axis.
			if(chart.SummarizeXData)
			{
				chart.XDataSize.Height += chart.summarySize.Height;
			}
		}
		/// <summary>
		/// Adds the coordinates to the Y axis according to the YLabels values.
		/// </summary>
		private void prepareYCustomData()
		{
			// Y version of the custom text preparer. Label rows are measured by width, each
			// series' entries move left by the widths of earlier series, and YDataSize.Width is
			// set from them. Cluster labels and the summary band are applied as on X.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);

			int brushCounter = 0;

			AxisData ad;
			ArrayList newYAxisData = new ArrayList(chart.YAxisData.Count );

			
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				
				ArrayList labels = new ArrayList(1);
				if(i < chart.YLabels.Count)
					labels = (ArrayList) chart.YLabels[i];
				else
					labels = new ArrayList(coords.Length);

				ArrayList nmbrs = new ArrayList(1);

				if(i < chart.YData.Count)
					nmbrs = (ArrayList) chart.YData[i];
				else if(chart.YData.Count > 0)
					nmbrs = (ArrayList) chart.YData[chart.YData.Count - 1];

				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				maxLabelSize = calculateLongestTextSize(AxisType.YAxis, labels);
				maxLabelSize.Width += chart.YAxisSettings.LabelSpan;

				for(int j=0; j<coords.Length; j++)
				{
					double nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];
					
					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.YAxisData.Count; k++)
					{
						ad = (AxisData) chart.YAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							if(labels.Count > j)
								ad.Text = labels[j].ToString();
							else
								ad.Text = "";

							// Subtracting shifts entries of later series to the left by the
							// running width: the sum of earlier widths on line charts, the largest
							// on other charts.
							ad.Coordinate.X -= summarySize.Width;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newYAxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							break;
						}
					}

					if(chart.MultiColored)
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.YAxisData = newYAxisData;
			chart.YDataSize.Width = summarySize.Width;

			if(chart.ChartType == ChartTypes.Bar)
			{
				if(((BarChart)chart).BarType == BarType.Clustered2D || ((BarChart)chart).BarType == BarType.Clustered3D || ((BarChart)chart).BarType == BarType.DataGroups2D || ((BarChart)chart).BarType == BarType.DataGroups3D)
				{
					if(((BarChart)chart).ClusterLabels.Count > 0)
						chart.YDataSize = calculateLongestTextSize(AxisType.YAxis, ((BarChart)chart).ClusterLabels);
				}
				chart.YDataSize.Width += chart.YAxisSettings.LabelSpan;
			}

			// The summary band goes beside the Y labels when summaries are not shown on the X
			// axis.
			if(!chart.SummarizeXData)
			{
				chart.YDataSize.Width += chart.summarySize.Width;
			}
		}

		/// <summary>
		/// Adds the coordinates to the Y2 axis according to the Y2 labels.
		/// </summary>
		private void prepareY2CustomData()
		{
			// Secondary custom labels work like the Y version, with these differences: entries
			// move right, brushes come from Y2ChartBrushes, points take X from the primary series,
			// and no summary band is added.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);

			int brushCounter = 0;

			AxisData ad;
			ArrayList newY2AxisData = new ArrayList(chart.Y2AxisData.Count);

			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				System.Drawing.PointF[] coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
				System.Drawing.PointF[] coords = new System.Drawing.PointF[0];

				ArrayList labels = new ArrayList(1);
				if(i < chart.Y2Labels.Count)
					labels = (ArrayList) chart.Y2Labels[i];
				else
					labels = new ArrayList(coords2.Length);

				ArrayList nmbrs = new ArrayList(1);
				if(i < chart.Y2Data.Count)
					nmbrs = (ArrayList) chart.Y2Data[i];
				else if(chart.Y2Data.Count > 0)
					nmbrs = (ArrayList) chart.Y2Data[chart.Y2Data.Count - 1];

				// X values come from primary series i or from the last primary series, so
				// Coordinates must hold at least one series here.
				if(i < chart.Coordinates.Count)
					coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				else
					coords = (System.Drawing.PointF[]) chart.Coordinates[chart.Coordinates.Count - 1];

				maxLabelSize = calculateLongestTextSize(AxisType.Y2Axis, labels);
				maxLabelSize.Width += chart.Y2AxisSettings.LabelSpan;

				for(int j=0; j<coords2.Length; j++)
				{
					double nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					float xVal = 0f;
					if(j < coords.Length)
						xVal = coords[j].X;
					else
						xVal = coords[coords.Length - 1].X;

					if(brushCounter >= chart.Y2ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.Y2AxisData.Count; k++)
					{
						ad = (AxisData) chart.Y2AxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							if(j < labels.Count)
								ad.Text = labels[j].ToString();
							else
								ad.Text = "";

							// Adding moves later secondary series to the right of earlier ones,
							// mirroring the leftward shift on the Y axis.
							ad.Coordinate.X += summarySize.Width;
							ad.AxisDataBrush = chart.Y2ChartBrushes[brushCounter];
							ad.Considered = true;
							newY2AxisData.Add(ad);
							coords2[j].Y = ad.Coordinate.Y;
							coords2[j].X = xVal;
							break;
						}
					}

					if(chart.MultiColored)
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates2[i] = coords2;
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.Y2AxisData = newY2AxisData;
			chart.Y2DataSize.Width = summarySize.Width;

			// Only the clustered bar types swap in cluster labels on Y2; data-group types keep the
			// per-series width.
			if(chart.ChartType == ChartTypes.Bar)
			{
				if(((BarChart)chart).BarType == BarType.Clustered2D || ((BarChart)chart).BarType == BarType.Clustered3D)
				{
					if(((BarChart)chart).ClusterLabels.Count > 0)
						chart.Y2DataSize = calculateLongestTextSize(AxisType.Y2Axis, ((BarChart)chart).ClusterLabels);
				}
				chart.Y2DataSize.Width += chart.Y2AxisSettings.LabelSpan;
			}
		}

		/// <summary>
		/// Adds the coordinates to the X axis according to the ChartData nmbrs.
		/// </summary>
		private void prepareXEmptyData()
		{
			// Empty labels: each matched entry gets empty text and a brush, and points take X from
			// their entries. No sizes are set here.
			AxisData ad;
			ArrayList newXAxisData = new ArrayList(chart.XAxisData.Count);
			double nmbr;
						
			int brushCounter = 0;

			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				ArrayList nmbrs = new ArrayList(1);
				if(i < chart.XData.Count)
					nmbrs = (ArrayList) chart.XData[i];
				else if(chart.XData.Count > 0)
					nmbrs = (ArrayList) chart.XData[chart.XData.Count - 1];
				
				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				for(int j=0; j<coords.Length; j++)
				{
					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];
					
					if(brushCounter >= chart.ChartBrushes.Count) 
						brushCounter = 0;

					for(int k=0; k<chart.XAxisData.Count; k++)
					{
						ad = (AxisData) chart.XAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							// The entry is still matched and kept, so ticks and coloring stay in
							// place even though no text is shown.
							ad.Text = "";
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							
							newXAxisData.Add(ad);
							coords[j].X = ad.Coordinate.X;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;
			}
			chart.XAxisData = newXAxisData;
		}

		/// <summary>
		/// Adds the coordinates to the Y axis according to the ChartData nmbrs.
		/// </summary>
		private void prepareYEmptyData()
		{
			// Y counterpart: entries matched by Y value get empty text, and points take the
			// entry's Y.
			AxisData ad;
			ArrayList newYAxisData = new ArrayList(chart.YAxisData.Count);
			double nmbr;
			int brushCounter = 0;

			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				ArrayList nmbrs = new ArrayList(1);

				if(chart.YData.Count > i)
					nmbrs = (ArrayList) chart.YData[i];
				else if(chart.YData.Count > 0)
					nmbrs = (ArrayList) chart.YData[chart.YData.Count - 1];

				System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				if(brushCounter >= chart.ChartBrushes.Count)
                    brushCounter = 0;

				for(int j=0; j<coords.Length; j++)
				{
					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.YAxisData.Count; k++)
					{
						ad = (AxisData) chart.YAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							ad.Text = "";
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newYAxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}

				chart.Coordinates[i] = coords;
			}
			chart.YAxisData = newYAxisData;
        }
		
		/// <summary>
		/// Adds the coordinates to the Y2 axis according to the ChartData Y2 nmbrs.
		/// </summary>
		private void prepareY2EmptyData()
		{
			// Secondary counterpart: entries come from Y2AxisData and brushes from Y2ChartBrushes.
			// Each matched point takes Y from its entry and X from the primary series at the same
			// index.
			AxisData ad;
			ArrayList newY2AxisData = new ArrayList(chart.Y2AxisData.Count);
			double nmbr;
			int brushCounter = 0;

			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				ArrayList yes = new ArrayList(1);
				if(chart.Y2Data.Count > i)
					yes = (ArrayList) chart.Y2Data[i];
				else if(chart.Y2Data.Count > 0)
					yes = (ArrayList) chart.Y2Data[chart.Y2Data.Count - 1];

				System.Drawing.PointF[] coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
				System.Drawing.PointF[] coords = new System.Drawing.PointF[0];
				if(i < chart.Coordinates.Count)
					coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				else if(chart.Coordinates.Count > 0)
					coords = (System.Drawing.PointF[]) chart.Coordinates[chart.Coordinates.Count - 1];

				if(brushCounter >= chart.Y2ChartBrushes.Count)
                    brushCounter = 0;

				for(int j=0; j<coords2.Length; j++)
				{
					nmbr = 0;
					if(j < yes.Count)
						nmbr = (double) yes[j];
					else if(yes.Count > 0)
						nmbr = (double) yes[yes.Count - 1];

					// Point j takes the X of primary point j, or of the last primary point past
					// its end.
					float xVal = 0f;
					if(j < coords.Length)
						xVal = coords[j].X;
					else
						xVal = coords[coords.Length - 1].X;

					if(brushCounter >= chart.Y2ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.Y2AxisData.Count; k++)
					{
						ad = (AxisData) chart.Y2AxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							ad.Text = "";
							ad.AxisDataBrush = chart.Y2ChartBrushes[brushCounter];
							ad.Considered = true;
							
							newY2AxisData.Add(ad);
							coords2[j].Y = ad.Coordinate.Y;
							coords2[j].X = xVal;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
					chart.Coordinates2[i] = coords2;
				}
			chart.Y2AxisData = newY2AxisData;
		}

		/// <summary>
		/// Adds the coordinates to the X axis according to the ChartData nmbrs.
		/// </summary>
		private void prepareXChartData()
		{
			// Chart data labels: each matched entry shows its own value formatted for the X axis.
			// Label rows are stacked or maxed as in the custom text preparer before
			// XDataSize.Height is set and the summary band added.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);
			ArrayList nmbrs = new ArrayList(1);
			System.Drawing.PointF[] coords = new System.Drawing.PointF[1];

			AxisData ad;
			ArrayList newXAxisData = new ArrayList(chart.XAxisData.Count);
			double nmbr;
	
			int brushCounter = 0;
            bool secondaryNmbrs = false;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				nmbrs = new ArrayList(1);
				secondaryNmbrs = false;
				// A series beyond the X lists reuses the last list. secondaryNmbrs marks that
				// case, and its entries then get empty text.
				if(i < chart.XData.Count)
					nmbrs = (ArrayList) chart.XData[i];
				else if(chart.XData.Count > 0)
				{
					nmbrs = (ArrayList) chart.XData[chart.XData.Count - 1];
					secondaryNmbrs = true;
				}
				
				coords = (System.Drawing.PointF[]) chart.Coordinates[i];

				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				// Row height comes from the longest formatted value in this series' list, after X
				// rotation, plus LabelSpan.
				maxLabelSize = calculateLongestTextSize(AxisType.XAxis, nmbrs);
				maxLabelSize.Height += chart.XAxisSettings.LabelSpan;			

				for(int j=0; j<coords.Length; j++)
				{
					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];
					
					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;

					for(int k=0; k<chart.XAxisData.Count; k++)
					{
						ad = (AxisData) chart.XAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							if(!secondaryNmbrs)
								ad.Text = chart.formatNumber(nmbr, AxisType.XAxis);
							else
								ad.Text = "";

							// Same running offset as the custom text path: the band of the earlier
							// series.
							ad.Coordinate.Y += summarySize.Height;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newXAxisData.Add(ad);
							coords[j].X = ad.Coordinate.X;
							break;
						}
					}

                    if(chart.MultiColored)
                    {
                        if(chart.ChartType == ChartTypes.Bar)
                            brushCounter++;
                    }
                }
                if(chart.MultiColored)
                {
					if(chart.ChartType == ChartTypes.Line)
                        brushCounter++;
                }
				
				chart.Coordinates[i] = coords;

				//get maximal height of rotated strings
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Height += maxLabelSize.Height;
				}
				else
				{
					if(summarySize.Height < maxLabelSize.Height)
						summarySize.Height = maxLabelSize.Height;
				}
			}
			// Unlike the custom text path, no bar cluster labels are measured here.
			chart.XDataSize.Height = summarySize.Height;

			if(chart.SummarizeXData)
			{
				chart.XDataSize.Height += chart.summarySize.Height;
			}

			chart.XAxisData = newXAxisData;
        }

		/// <summary>
		/// Adds the coordinates to the Y axis according to the ChartData nmbrs.
		/// </summary>
		private void prepareYChartData()
		{
			// Y chart data labels: values are formatted for the Y axis, rows are measured by width
			// and later series move left. Then YDataSize.Width is set, and the summary band is
			// added when summaries are not on X.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);

			ArrayList newYAxisData = new ArrayList(chart.YAxisData.Count);

			AxisData ad;
			double nmbr;
			System.Drawing.PointF[] coords;
			
			int brushCounter = 0;
			ArrayList nmbrs;
			
			bool secondaryNmbrs = false;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				nmbrs = new ArrayList(1);
				secondaryNmbrs = false;
				if(i < chart.YData.Count)
					nmbrs = (ArrayList) chart.YData[i];
				else if(chart.YData.Count > 0)
				{
					nmbrs = (ArrayList) chart.YData[chart.YData.Count - 1];
					secondaryNmbrs = true;
				}
				
				coords = (System.Drawing.PointF[]) chart.Coordinates[i];

				if(brushCounter >= chart.ChartBrushes.Count) 
					brushCounter = 0;

				maxLabelSize = calculateLongestTextSize(AxisType.YAxis, nmbrs);
				
				// Each row reserves LabelSpan beside the widest formatted value of its series.
				maxLabelSize.Width += chart.YAxisSettings.LabelSpan;
                
				for(int j=0; j<coords.Length; j++)
				{
					if(brushCounter >= chart.ChartBrushes.Count) 
						brushCounter = 0;


					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					for(int k=0; k<chart.YAxisData.Count; k++)
					{
						ad = (AxisData) chart.YAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							if(!secondaryNmbrs)
								ad.Text = chart.formatNumber(nmbr, AxisType.YAxis);
							else
								ad.Text = "";

							ad.Coordinate.X -= summarySize.Width;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newYAxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;
				
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.YAxisData = newYAxisData;
			chart.YDataSize.Width = summarySize.Width;

			if(!chart.SummarizeXData)
			{
				chart.YDataSize.Width += chart.summarySize.Width;
			}
		}

		/// <summary>
		/// Adds the coordinates to the Y2 axis according to the ChartData Y2 nmbrs.
		/// </summary>
		private void prepareY2ChartData()
		{
			// Y2 chart data labels work as on Y, with these differences: entries move right, use
			// Y2ChartBrushes and take X from the primary series. Y2DataSize.Width is set without a
			// summary band.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);
			ArrayList newY2AxisData = new ArrayList(chart.Y2AxisData.Count);

			AxisData ad;
			double nmbr;
			System.Drawing.PointF[] coords2, coords;

			int brushCounter = 0;
			ArrayList nmbrs;
			bool secondaryNmbrs = false;

			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
				secondaryNmbrs = false;
				nmbrs = new ArrayList(1);
				if(i < chart.Y2Data.Count)
					nmbrs = (ArrayList) chart.Y2Data[i];
				else if(chart.Y2Data.Count > 0)
				{
					nmbrs = (ArrayList) chart.Y2Data[chart.Y2Data.Count - 1];
					secondaryNmbrs = true;
				}

				// Past the last primary series the last one is used. The X copy for point j reads
				// primary point j, or its last point.
				coords = new System.Drawing.PointF[0];
				if(i < chart.Coordinates.Count)
					coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				else
					coords = (System.Drawing.PointF[]) chart.Coordinates[chart.Coordinates.Count - 1];
				
				maxLabelSize = calculateLongestTextSize(AxisType.Y2Axis, nmbrs);
				
				maxLabelSize.Width += chart.Y2AxisSettings.LabelSpan;

				for(int j=0; j<coords2.Length; j++)
				{
					if(brushCounter >= chart.Y2ChartBrushes.Count) 
						brushCounter = 0;

					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					float xVal = 0f;
					if(j < coords.Length)
						xVal = coords[j].X;
					else
						xVal = coords[coords.Length - 1].X;

					for(int k=0; k<chart.Y2AxisData.Count; k++)
					{
						ad = (AxisData) chart.Y2AxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							if(!secondaryNmbrs)
								ad.Text = chart.formatNumber(nmbr, AxisType.Y2Axis);
							else
								ad.Text = "";

							ad.Coordinate.X += summarySize.Width;
							ad.AxisDataBrush = chart.Y2ChartBrushes[brushCounter];
							ad.Considered = true;
							newY2AxisData.Add(ad);
							coords2[j].Y = ad.Coordinate.Y;
							coords2[j].X = xVal;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates2[i] = coords2;
				
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.Y2AxisData = newY2AxisData;
			chart.Y2DataSize.Width = summarySize.Width;
		}

		/// <summary>
		/// Adds the coordinates to the X axis according to the chart DateTime.
		/// </summary>
		private void prepareXDateTimeData()
		{
			// X DateTime labels: each matched entry shows the date string at its point's index in
			// xDateTime, which setDateTimeValues can fill. Only line charts build stacked rows and
			// set the band height from them.
			AxisData ad;
			ArrayList newXAxisData = new ArrayList(chart.XAxisData.Count);
			double nmbr;
			
			int brushCounter = 0;
			ArrayList nmbrs, dtimes;
			System.Drawing.PointF[] coords;
			string theText;

			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);

			int lastAdded = 0;
			bool secondaryNmbrs = false;

			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				nmbrs = new ArrayList(1);
				secondaryNmbrs = false;
				if(i < chart.XData.Count)
					nmbrs = (ArrayList) chart.XData[i];
				else if(chart.XData.Count > 0)
				{
					nmbrs = (ArrayList) chart.XData[chart.XData.Count - 1];
					secondaryNmbrs = true;
				}

				dtimes = new ArrayList(1);
				// Date strings follow the same series fallback as the values: the last date list
				// past the end, and an empty list when there are none.
				if(i < chart.xDateTime.Count)
					dtimes = (ArrayList) chart.xDateTime[i];
				else if(chart.xDateTime.Count > 0)
					dtimes = (ArrayList) chart.xDateTime[chart.xDateTime.Count - 1];

				coords = (System.Drawing.PointF[]) chart.Coordinates[i];
					
				if(brushCounter >= chart.ChartBrushes.Count)
					brushCounter = 0;

				maxLabelSize = calculateLongestTextSize(AxisType.XAxis, dtimes);
				maxLabelSize.Height += chart.XAxisSettings.LabelSpan;

				for(int j=0; j<coords.Length; j++)
				{
					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];
					theText = "";
					// Reused value lists get empty text. Otherwise point j takes date j, or the
					// last date past the end, and an empty date list leaves the text empty.
					if(secondaryNmbrs)
					{
						theText = "";
					}
					else if(j < dtimes.Count)
					{
						theText = dtimes[j].ToString();
					}
					else if(dtimes.Count > 0)
					{
						theText = dtimes[dtimes.Count - 1].ToString();
					}
					if(brushCounter >= chart.ChartBrushes.Count)
						brushCounter = 0;
					
					for(int k=0; k<chart.XAxisData.Count; k++)
					{
						ad = (AxisData) chart.XAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							ad.Text = theText;
							// On non-line charts summarySize stays 0, so this shift moves rows
							// only on line charts.
							ad.Coordinate.Y += summarySize.Height;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newXAxisData.Add(ad);
							coords[j].X = ad.Coordinate.X;

							lastAdded++;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
                }
                if(chart.MultiColored)
                {
					if(chart.ChartType == ChartTypes.Line)
                        brushCounter++;
                }
				chart.Coordinates[i] = coords;
				
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Height += maxLabelSize.Height;
				}
			}
			// A line chart's label band holds its stacked rows, as in the ChartData path. Other
			// charts keep the height calculateDataSize measured, so the summary height is added
			// to that.
			if(chart.ChartType == ChartTypes.Line)
				chart.XDataSize.Height = summarySize.Height;
			if(chart.SummarizeXData)
			{
				chart.XDataSize.Height += chart.summarySize.Height;
			}
			chart.XAxisData = newXAxisData;
		}

		/// <summary>
		/// Adds the coordinates to the Y axis according to the chart DateTime.
		/// </summary>
		private void prepareYDateTimeData()
		{
			// Y DateTime labels: text comes from yDataTime, and entries shift left by the running
			// row width, which sums on line charts and takes the widest otherwise. Then
			// YDataSize.Width is set, and the summary band is added when summaries are not on X.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);

			ArrayList newYAxisData = new ArrayList(chart.YAxisData.Count);

			AxisData ad;
			double nmbr;
			System.Drawing.PointF[] coords;
			
			int brushCounter = 0;
			ArrayList nmbrs, dtimes;
			string theText = "";

			bool secondaryNmbrs = false;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				nmbrs = new ArrayList(1);
				secondaryNmbrs = false;
				if(i < chart.YData.Count)
					nmbrs = (ArrayList) chart.YData[i];
				else if(chart.YData.Count > 0)
				{
					nmbrs = (ArrayList) chart.YData[chart.YData.Count - 1];
					secondaryNmbrs = true;
				}

				dtimes = new ArrayList(1);
				if(i < chart.yDateTime.Count)
					dtimes = (ArrayList) chart.yDateTime[i];
				else if(chart.yDateTime.Count > 0)
					dtimes = (ArrayList) chart.yDateTime[chart.yDateTime.Count - 1];

				coords = (System.Drawing.PointF[]) chart.Coordinates[i];

				maxLabelSize = calculateLongestTextSize(AxisType.YAxis, dtimes);
				
				maxLabelSize.Width += chart.YAxisSettings.LabelSpan;

				if(brushCounter >= chart.ChartBrushes.Count) 
					brushCounter = 0;

				for(int j=0; j<coords.Length; j++)
				{
					if(brushCounter >= chart.ChartBrushes.Count) 
						brushCounter = 0;


					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					theText = "";
					if(secondaryNmbrs)
					{
						theText = "";
					}
					else if(j < dtimes.Count)
					{
						theText = dtimes[j].ToString();
					}
					else if(dtimes.Count > 0)
					{
						theText = dtimes[dtimes.Count - 1].ToString();
					}

					for(int k=0; k<chart.YAxisData.Count; k++)
					{
						ad = (AxisData) chart.YAxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							ad.Text = theText;
							ad.Coordinate.X -= summarySize.Width;
							ad.AxisDataBrush = chart.ChartBrushes[brushCounter];
							ad.Considered = true;
							newYAxisData.Add(ad);
							coords[j].Y = ad.Coordinate.Y;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
				chart.Coordinates[i] = coords;
				
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.YAxisData = newYAxisData;
			chart.YDataSize.Width = summarySize.Width;

			if(!chart.SummarizeXData)
			{
				chart.YDataSize.Width += chart.summarySize.Width;
			}
		}

		/// <summary>
		/// Adds the coordinates to the Y2 axis according to the chart DateTime.
		/// </summary>
		private void prepareY2DateTimeData()
		{
			// Y2 DateTime labels: text comes from y2DateTime, entries shift right, brushes come
			// from Y2ChartBrushes, and X is copied from the primary series. Y2DataSize.Width is
			// set without a summary band.
			SizeF maxLabelSize = new SizeF(0f, 0f);
			SizeF summarySize = new SizeF(0f, 0f);
			ArrayList newY2AxisData = new ArrayList(chart.Y2AxisData.Count);

			AxisData ad;
			double nmbr;
			System.Drawing.PointF[] coords2, coords;

			int brushCounter = 0;
			ArrayList nmbrs, dtimes;
			string theText;
			bool secondaryNmbrs = false;

			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				secondaryNmbrs = false;
				dtimes = new ArrayList(1);
				if(i < chart.y2DateTime.Count)
					dtimes = (ArrayList) chart.y2DateTime[i];
				else if(chart.y2DateTime.Count > 0)
					dtimes = (ArrayList) chart.y2DateTime[chart.y2DateTime.Count - 1];

				nmbrs = new ArrayList(1);
				if(i < chart.Y2Data.Count)
					nmbrs = (ArrayList) chart.Y2Data[i];
				else if(chart.Y2Data.Count > 0)
				{
					nmbrs = (ArrayList) chart.Y2Data[chart.Y2Data.Count - 1];
					secondaryNmbrs = true;
				}

				coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
				
				coords = new System.Drawing.PointF[0];
				if(i < chart.Coordinates.Count)
					coords = (System.Drawing.PointF[]) chart.Coordinates[i];
				else if(chart.Coordinates.Count > 0)
					coords = (System.Drawing.PointF[]) chart.Coordinates[chart.Coordinates.Count - 1];

				maxLabelSize = calculateLongestTextSize(AxisType.Y2Axis, dtimes);
				
				maxLabelSize.Width += chart.Y2AxisSettings.LabelSpan;

				for(int j=0; j<coords2.Length; j++)
				{
					if(brushCounter >= chart.Y2ChartBrushes.Count) 
						brushCounter = 0;

					nmbr = 0;
					if(j < nmbrs.Count)
						nmbr = (double) nmbrs[j];
					else if(nmbrs.Count > 0)
						nmbr = (double) nmbrs[nmbrs.Count - 1];

					theText = "";
					if(secondaryNmbrs)
					{
						theText = "";
					}
					else if(j < dtimes.Count)
					{
						theText = dtimes[j].ToString();
					}
					else if(dtimes.Count > 0)
					{
						theText = dtimes[dtimes.Count - 1].ToString();
					}

					for(int k=0; k<chart.Y2AxisData.Count; k++)
					{
						ad = (AxisData) chart.Y2AxisData[k];
						if(ad.Number == nmbr && !ad.Considered)
						{
							ad.Text = theText;
							ad.Coordinate.X += summarySize.Width;
							ad.AxisDataBrush = chart.Y2ChartBrushes[brushCounter];
							ad.Considered = true;
							newY2AxisData.Add(ad);
							coords2[j].Y = ad.Coordinate.Y;
							// The X value is read from the primary series at the same index; past
							// its end the last primary X is used.
							if(j < coords.Length)
								coords2[j].X = coords[j].X;
							else
								coords2[j].X = coords[coords.Length - 1].X;
							break;
						}
					}
					if(chart.MultiColored)
					{
						if(chart.ChartType == ChartTypes.Bar)
							brushCounter++;
					}
				}
				if(chart.MultiColored)
				{
					if(chart.ChartType == ChartTypes.Line)
						brushCounter++;
				}
					chart.Coordinates2[i] = coords2;
				
				if(chart.ChartType == ChartTypes.Line)
				{
					summarySize.Width += maxLabelSize.Width;
				}
				else
				{
					if(summarySize.Width < maxLabelSize.Width)
						summarySize.Width = maxLabelSize.Width;
				}
			}
			chart.Y2AxisData = newY2AxisData;
			// As in the other Y2 preparers, the width is the summed or widest row width, with no
			// summary band.
			chart.Y2DataSize.Width = summarySize.Width;
		}

		/// <summary>
		/// Calculates the size of are for the labels of the summary par of the chart.
		/// </summary>
		/// <param name="summaries">An array with the summary labels</param>
		/// <param name="XAxis">XAxis or YAxis</param>
		/// <returns>the size of the summary area</returns>
		private SizeF calculateSummarySize(ArrayList summaries, bool XAxis)
		{
			// Measures the summary entries held on the chart. XAxis picks which axis' label type
			// decides what is measured: numbers for AutoScale and ChartData, entry texts for
			// CustomText. Any other type leaves the list empty.
			AxisLabelType ALType;
			if(XAxis)
				ALType = chart.xAxisSettings.AxisLabelType;
			else
				ALType = chart.yAxisSettings.AxisLabelType;

			SizeF maxLabelSize = new SizeF(0f, 0f);
			ArrayList nmbrs = new ArrayList(1);

			if(ALType == AxisLabelType.AutoScale || ALType == AxisLabelType.ChartData)
			{
				foreach(AxisData ad in summaries)
				{
					// These numbers are later formatted by calculateLongestTextSize for that axis,
					// so they must be doubles.
					nmbrs.Add(ad.Number);
				}
			}
			else if(ALType == AxisLabelType.CustomText)
			{
				foreach(AxisData ad in summaries)
				{
					nmbrs.Add(ad.Text);
				}
			}

			if(XAxis)
			{
				maxLabelSize = calculateLongestTextSize(AxisType.XAxis, nmbrs);
				// LabelSpan is added only when something was measured, so an empty band stays 0 in
				// its direction: height for X, width for Y.
				if(maxLabelSize.Height > 0)
					maxLabelSize.Height += chart.XAxisSettings.LabelSpan;
			}
			else
			{
				maxLabelSize = calculateLongestTextSize(AxisType.YAxis, nmbrs);
				if(maxLabelSize.Width > 0)
					maxLabelSize.Width += chart.YAxisSettings.LabelSpan;
			}
			return maxLabelSize;
		}

		/// <summary>
		/// If minVal and max val are specified, the Y axis length is calculated again using the min, max values.
		/// </summary>
		/// <param name="XAxis">XAxis or YAxis.</param>
		/// <param name="minVal">Minimum value on Y axis.</param>
		/// <param name="maxVal">Maximum value on Y axis.</param>
		public virtual void correctAxisLengthForMinMax(bool XAxis, double minVal, double maxVal)
		{
		}

		/// <summary>
		/// Returns the pixel size of a possibly multi-line text in font: the width of its longest
		/// line by character count, and the line height times the number of lines. Example:
		/// "ab\ncdef\ng" measures "cdef" and triples its height. Because the line is picked by
		/// character count, a shorter line of wider characters is not the one measured.
		/// </summary>
		internal Size calculateTextSize(string theText, Font font)
		{
			Size textSize = new Size(0, 0);

			string[] splitText = theText.Split('\n');
			string longestText = "";
            
			foreach(string text in splitText)
			{
				if(text.Length > longestText.Length)
					longestText = text;
			}

            IntPtr hdc = IntPtr.Zero;
			IntPtr hFont = IntPtr.Zero;
			IntPtr hFontOld = IntPtr.Zero;

			// GDI measuring needs the font selected into the device context of the chart's
			// Graphics. ToHfont creates a GDI font handle that this method must delete.
			hdc = chart.ChartGraphics.GetHdc();
			hFont = font.ToHfont();
			hFontOld = WinAPI.SelectObject(hdc, hFont);

            WinAPI.GetTextExtentPoint32(hdc, longestText, longestText.Length, ref textSize);

			// The old font is selected back before DeleteObject, because a font still selected
			// into a DC should not be deleted. ReleaseHdc comes last, because the Graphics cannot
			// be used while its DC is held.
			WinAPI.SelectObject(hdc, hFontOld);
			WinAPI.DeleteObject(hFont);
			chart.ChartGraphics.ReleaseHdc(hdc);

			// Only the height is multiplied; the width stays that of the longest line.
			if(splitText.Length > 1)
				textSize.Height *= splitText.Length;
            
			return textSize;
		}

		/// <summary>
		/// Returns how many leading characters of theText fit within availableSpace pixels in font,
		/// using GDI's fitting-extent call on the chart's device context. The result is 0 when no
		/// character fits or when the call leaves it unset.
		/// </summary>
		private int calculateMaxTextCharsToFit(string theText, int availableSpace, Font font)
		{
			// Receives the per-character extents written by the call; it is sized 100 entries
			// beyond the text length.
			int[] sizes = new int[theText.Length + 100];
			for(int i = 0; i < sizes.Length; i++)
				sizes[i] = 0;

			int maxCharsThatFit = 0;

			IntPtr hdc = IntPtr.Zero;
			IntPtr hFont = IntPtr.Zero;
			IntPtr hFontOld = IntPtr.Zero;

			hdc = chart.ChartGraphics.GetHdc();
			hFont = font.ToHfont();
			hFontOld = WinAPI.SelectObject(hdc, hFont);

			Size textSize = new Size(0, 0);
			try
			{
				// maxCharsThatFit receives the fit count for availableSpace; sizes and textSize
				// receive the extents.
				WinAPI.GetTextExtentExPointI(hdc, theText, theText.Length, availableSpace, ref maxCharsThatFit, sizes, ref textSize);
				IntPtr extraInformation = WinAPI.GetLastError();
			}
			catch(NullReferenceException){
				IntPtr exception = WinAPI.GetLastError();
			}

			// Same cleanup order as in calculateTextSize: restore the old font, delete the created
			// one, then release the DC.
			WinAPI.SelectObject(hdc, hFontOld);
			WinAPI.DeleteObject(hFont);
			chart.ChartGraphics.ReleaseHdc(hdc);

			return maxCharsThatFit;
		}
	
		/// <summary>
		/// Calculates the texts space for the chart axis and the axis labels
		/// </summary>
		/// <param name="axisType">xAxis, YAxis or YAxis2</param>
		/// <returns>a SizeF object that contains the measurements</returns>
		internal System.Drawing.SizeF CalculateAxisLabelAndDivisionTextsSpace(AxisType axisType)
		{
			// Sizes the axis caption (AxisLabel) and the division caption (DivisionLabel) of one
			// axis, each padded by 5 pixels.
			SizeF texts = new SizeF(0, 0);
			RectangleF measurements = RectangleF.Empty;
			RectangleF measurements2 = RectangleF.Empty;

			if(axisType == AxisType.XAxis)
			{
				SizeF axisLabel = new SizeF(0, 0);
				SizeF divisionLabel = new SizeF(0, 0);
                // X captions stack vertically. Width is the wider caption, height adds each
                // non-empty caption plus 5, and a non-zero width gets 5 more. Example: 80 by 14
                // and 60 by 14 give 85 by 38. The division caption is measured only when it has
                // text.
                axisLabel = calculateTextSize(chart.xAxisSettings.AxisLabel, chart.LabelFont);
				if(chart.xAxisSettings.DivisionLabel.Length > 0)
					divisionLabel = calculateTextSize(chart.xAxisSettings.DivisionLabel, chart.LabelFont);
				
				if(axisLabel.Width > divisionLabel.Width)
					texts.Width = axisLabel.Width;
				else texts.Width = divisionLabel.Width;
				

				if(axisLabel.Height > 0)
				{
					texts.Height += axisLabel.Height;
					texts.Height += 5f;
				}
				if(divisionLabel.Height > 0)
				{
					texts.Height += divisionLabel.Height; 
					texts.Height += 5f;
				}
				if(texts.Width > 0)
				{
					texts.Width += 5f;
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				// At the Begin or End position the Y captions stack like the X ones, but the extra
				// 5 pixels go to the height instead of the width.
				if(chart.YAxisSettings.LabelPosition == AxisLabelPosition.Begin || chart.YAxisSettings.LabelPosition == AxisLabelPosition.End)
				{
					SizeF axisLabel = new SizeF(0, 0);
					SizeF divisionLabel = new SizeF(0, 0);
                    axisLabel = calculateTextSize(chart.yAxisSettings.AxisLabel, chart.LabelFont);
					if(chart.yAxisSettings.DivisionLabel.Length > 0)
						divisionLabel = calculateTextSize(chart.yAxisSettings.DivisionLabel, chart.LabelFont);
					

					texts.Width = axisLabel.Width > divisionLabel.Width ? axisLabel.Width : divisionLabel.Width;
					
					
					if(axisLabel.Height > 0)
					{
						texts.Height += axisLabel.Height;
						texts.Height += 5f;
					}
					if(divisionLabel.Height > 0)
					{
						texts.Height += divisionLabel.Height; 
						texts.Height += 5f;
					}
					if(texts.Height > 0)
					{
						texts.Height += 5f;
					}
				}
				else
				{
					// At other positions the captions stand side by side. Each is measured turned
					// vertical or as one character per row, widths add up with 5 pixels after each
					// and 5 more at the end, and height is the taller caption.
					if(chart.YAxisSettings.LabelOrientation == AxisLabelOrientation.Vertical)
					{
						measurements = measureString(chart.yAxisSettings.AxisLabel, chart.LabelFont, 0, true, false);
						measurements2 = measureString(chart.yAxisSettings.DivisionLabel, chart.LabelFont, 0, true, false);
					}
					else
					{
						measurements = measureString(chart.yAxisSettings.AxisLabel, chart.LabelFont, 0, false, true);
						measurements2 = measureString(chart.yAxisSettings.DivisionLabel, chart.LabelFont, 0, false, true);
					}

					texts.Height = measurements.Height > measurements2.Height ? measurements.Height : measurements2.Height;
                    
					if(measurements.Width > 0)
					{
						texts.Width += measurements.Width;
						texts.Width += 5f;
					}
					if(measurements2.Width > 0)
					{
						texts.Width += measurements2.Width;
						texts.Width += 5f;
					}
					if(texts.Width > 0)
					{
						texts.Width += 5f;
					}
				}
			}
			else
			{
				// Y2 follows the Y layout, but its stacked captions are measured with
				// measureString rather than calculateTextSize.
				if(chart.Y2AxisSettings.LabelPosition == AxisLabelPosition.Begin || chart.Y2AxisSettings.LabelPosition == AxisLabelPosition.End)
				{
					measurements = measureString(chart.Y2AxisSettings.AxisLabel, chart.LabelFont, 0, false, false);
					if(chart.Y2AxisSettings.DivisionLabel.Length > 0)
						measurements2 = measureString(chart.Y2AxisSettings.DivisionLabel, chart.LabelFont, 0, false, false);

					texts.Width = measurements.Width > measurements2.Width ? measurements.Width : measurements2.Width;
					
					if(measurements.Height > 0)
					{
						texts.Height += measurements.Height;
						texts.Height += 5f;
					}
					if(measurements2.Height > 0)
					{
						texts.Height += measurements2.Height; 
						texts.Height += 5f;
					}
					if(texts.Height > 0)
					{
						texts.Height += 5f;
					}
				}
				else
				{
					if(chart.Y2AxisSettings.LabelOrientation == AxisLabelOrientation.Vertical)
					{
						measurements = measureString(chart.Y2AxisSettings.AxisLabel, chart.LabelFont, 0, true, false);
						measurements2 = measureString(chart.Y2AxisSettings.DivisionLabel, chart.LabelFont, 0, true, false);
					}
					else
					{
						measurements = measureString(chart.Y2AxisSettings.AxisLabel, chart.LabelFont, 0, false, true);
						measurements2 = measureString(chart.Y2AxisSettings.DivisionLabel, chart.LabelFont, 0, false, true);
					}

					texts.Height = measurements.Height > measurements2.Height ? measurements.Height : measurements2.Height;
                    
					if(measurements.Width > 0)
					{
						texts.Width += measurements.Width;
						texts.Width += 5f;
					}
					if(measurements2.Width > 0)
					{
						texts.Width += measurements2.Width;
						texts.Width += 5f;
					}
					if(texts.Width > 0)
					{
						texts.Width += 5f;
					}
				}
			}
			return texts;
		}

		/// <summary>
		/// Calculates the longest string of all the string in the array list
		/// </summary>
		/// <param name="data">Array List with the strings to be measured</param>
		/// <param name="axisType">XAxis, YAxis or YAxis2</param>
		/// <returns>SizeF with dimensions of the longest string.</returns>
		internal SizeF calculateLongestTextSize(AxisType axisType, IList data)
		{
            // Rotation applies only to the X axis; Y and Y2 labels are measured unturned.
            float angle = 0;
			if(axisType == AxisType.XAxis)
				angle = chart.xAxisSettings.RotationAngle;
			string longestText = "";
			string tmpText;
			SizeF textSize = new SizeF(0, 0);
			//XAxis
			if(axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.ChartData 
				|| axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.AutoScale)
			{
				double tmpCoords;
				// The longest text is chosen by character count after formatting, keeping the
				// first one on ties. Example: values formatted as 1000 and 99.5 both give 4
				// characters, so the first is measured.
				for(int i = 0; i < data.Count; i++)
				{
					tmpCoords = (double)data[i];
					tmpText = chart.formatNumber(tmpCoords, AxisType.XAxis);
					if(tmpText.Length > longestText.Length)
						longestText = tmpText;

				}
				textSize = calculateTextSize(longestText, chart.LabelFont);

                // Approximates a label turned by angle degrees. Width shrinks linearly from the
                // full text width at 0° toward 0 at 90°, but not below the text height, and height
                // takes what the width gave up, so width plus height stays constant. Example: 60
                // by 12 at 45° becomes 30 by 42. At 90° the width of 0 is raised to 12 and the
                // height becomes 60.
                float tmpW = textSize.Width * (90-angle)/90;
                if(tmpW < textSize.Height)
                    tmpW = textSize.Height;
				
				float tmpH = textSize.Width + textSize.Height - tmpW;
				textSize.Width = tmpW;
				textSize.Height = tmpH;
			}
			//YAxis
			else if(axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.ChartData 
				|| axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.AutoScale)
			{
				double tmpCoords;
				for(int i = 0; i < data.Count; i++)
				{
					tmpCoords = (double)data[i];
					tmpText = chart.formatNumber(tmpCoords, AxisType.YAxis);
					if(tmpText.Length > longestText.Length)
						longestText = tmpText;
				}
				textSize = calculateTextSize(longestText, chart.LabelFont);
			}
			//Y2Axis
			else if(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.ChartData 
				|| axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.AutoScale)
			{
				double tmpCoords;
				for(int i = 0; i < data.Count; i++)
				{
					tmpCoords = (double)data[i];
					tmpText = chart.formatNumber(tmpCoords, AxisType.Y2Axis);
					if(tmpText.Length > longestText.Length)
						longestText = tmpText;
				}
				textSize = calculateTextSize(longestText, chart.LabelFont);
			}
			//OTHERS
			else
			{
				//XAxis
				if(axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.CustomText)
				{
					// CustomText and DateTime items are cast to string, so their lists must hold
					// strings. An Empty label type matches no branch, and the size stays 0.
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);

					float tmpW = textSize.Width * (90-angle)/90;
					if(tmpW < textSize.Height)
						tmpW = textSize.Height;

					float tmpH = textSize.Width + textSize.Height - tmpW;
					textSize.Width = tmpW;
					textSize.Height = tmpH;
				}
				//YAxis
				else if(axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.CustomText)
				{
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);
				}
				//Y2Axis
				else if(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.CustomText)
				{
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);
				}
					//XAxis
				else if(axisType == AxisType.XAxis && chart.xAxisSettings.AxisLabelType == AxisLabelType.DateTime)
				{
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);

                    float tmpW = textSize.Width * (90-angle)/90;
                    if(tmpW < textSize.Height)
                        tmpW = textSize.Height;
				
					float tmpH = textSize.Width + textSize.Height - tmpW;
					textSize.Width = tmpW;
					textSize.Height = tmpH;
				}
					//YAxis
				else if(axisType == AxisType.YAxis && chart.yAxisSettings.AxisLabelType == AxisLabelType.DateTime)
				{
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);
				}
					//Y2Axis
				else if(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
				{
					foreach(string nmbr in data)
					{
						if(nmbr.Length > longestText.Length)
							longestText = nmbr;
					}
					textSize = calculateTextSize(longestText, chart.LabelFont);
				}	
			}
			return textSize;
		}

		/// <summary>
		/// When axes offsets are specified this method correct all coordinates.
		/// </summary>
		internal void correctCoordsWithOffset()
		{
			// Moves the plot by chart.Offset along the value axis: along Y for horizontal charts,
			// chosen by yDataType, and otherwise along X, chosen by xDataType. Each case grows the
			// calculated axis length by the offset and shifts the axis starts, entries and points
			// on the moved side.
			if(chart.Horizontal)
			{
				// All positive: the X axis start and the zero line move down by Offset, while
				// entries and points stay put.
				if(chart.yDataType == DataType.Positive)
				{
					chart.yAxisLengthCalc += chart.Offset;
					chart.XAxis_StartCoord.Y += chart.Offset;
					chart.zeroCoord.Y += chart.Offset;
				}
				else if(chart.yDataType == DataType.Negative)
				{
					// All negative: every Y and Y2 entry, tick and point moves down by Offset,
					// while the X axis start and the zero line stay.
					chart.yAxisLengthCalc += chart.Offset;
					AxisData ad;
					for(int i=0; i<chart.YAxisData.Count; i++)
					{
						ad = (AxisData) chart.YAxisData[i];
						ad.Coordinate.Y += chart.Offset;
						chart.YAxisData[i] = ad;
					}
					for(int i=0; i<chart.Y2AxisData.Count; i++)
					{
						ad = (AxisData) chart.Y2AxisData[i];
						ad.Coordinate.Y += chart.Offset;
						chart.Y2AxisData[i] = ad;
					}
					for(int i=0; i<chart.YAxis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.YAxis_AxisData[i];
						ad.Coordinate.Y += chart.Offset;
						chart.YAxis_AxisData[i] = ad;
					}
					for(int i=0; i<chart.Y2Axis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.Y2Axis_AxisData[i];
						ad.Coordinate.Y += chart.Offset;
						chart.Y2Axis_AxisData[i] = ad;
					}
					for(int i=0; i<chart.Coordinates.Count; i++)
					{
						System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
						for(int j=0; j<coords.Length; j++)
						{
							coords[j].Y += chart.Offset;
						}
						chart.Coordinates[i] = coords;
					}
					for(int i=0; i<chart.Coordinates2.Count; i++)
					{
						System.Drawing.PointF[] coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
						for(int j=0; j<coords2.Length; j++)
						{
							coords2[j].Y += chart.Offset;
						}
						chart.Coordinates2[i] = coords2;
					}
				}
				else
				{
					// Mixed data: the X axis start and the zero line move first, and points are
					// then compared with the moved start, so only points at or below it move.
					// Entries move when their number is 0 or below; ticks move only when below 0.
					chart.yAxisLengthCalc += chart.Offset;
					chart.XAxis_StartCoord.Y += chart.Offset;
					chart.zeroCoord.Y += chart.Offset;
					for(int i=0; i<chart.Coordinates.Count; i++)
					{
						System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
						for(int j=0; j<coords.Length; j++)
						{
							if(coords[j].Y >= chart.XAxis_StartCoord.Y)
							{
								coords[j].Y += chart.Offset;
							}
						}
						chart.Coordinates[i] = coords;
					}
					for(int i=0; i<chart.Coordinates2.Count; i++)
					{
						System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates2[i];
						for(int j=0; j<coords.Length; j++)
						{
							if(coords[j].Y >= chart.XAxis_StartCoord.Y)
							{
								coords[j].Y += chart.Offset;
							}
						}
						chart.Coordinates2[i] = coords;
					}

					AxisData ad;
					for(int i=0; i<chart.YAxisData.Count; i++)
					{
						ad = (AxisData) chart.YAxisData[i];
						if(ad.Number <= 0)
						{
							ad.Coordinate.Y += chart.Offset;
							chart.YAxisData[i] = ad;
						}
					}
					
					//SECONDARY
					for(int i=0; i<chart.Y2AxisData.Count; i++)
					{
						ad = (AxisData) chart.Y2AxisData[i];
						if(ad.Number <= 0)
						{
							ad.Coordinate.Y += chart.Offset;
							chart.Y2AxisData[i] = ad;
						}
					}
					
					for(int i=0; i<chart.YAxis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.YAxis_AxisData[i];
						if(ad.Number < 0)
						{
							ad.Coordinate.Y += chart.Offset;
							chart.YAxis_AxisData[i] = ad;
						}
					}
					for(int i=0; i<chart.Y2Axis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.Y2Axis_AxisData[i];
						if(ad.Number < 0)
						{
							ad.Coordinate.Y += chart.Offset;
							chart.Y2Axis_AxisData[i] = ad;
						}
					}
				}
			}
			else
			{
				// All positive along X: every X entry, tick and point of both series moves right,
				// as does the Y2 axis start. The zero line and the Y axis start stay.
				if(chart.xDataType == DataType.Positive)
				{
					chart.xAxisLengthCalc += chart.Offset;
					AxisData ad;
					for(int i=0; i<chart.XAxisData.Count; i++)
					{
						ad = (AxisData) chart.XAxisData[i];
						ad.Coordinate.X += chart.Offset;
						chart.XAxisData[i] = ad;
					}
					for(int i=0; i<chart.XAxis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.XAxis_AxisData[i];
						ad.Coordinate.X += chart.Offset;
						chart.XAxis_AxisData[i] = ad;
					}
					for(int i=0; i<chart.Coordinates.Count; i++)
					{
						System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
						for(int j=0; j<coords.Length; j++)
						{
							coords[j].X += chart.Offset;
						}
						chart.Coordinates[i] = coords;
					}
					for(int i=0; i<chart.Coordinates2.Count; i++)
					{
						System.Drawing.PointF[] coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
						for(int j=0; j<coords2.Length; j++)
						{
							coords2[j].X += chart.Offset;
						}
						chart.Coordinates2[i] = coords2;
					}
					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
				else if(chart.xDataType == DataType.Negative)
				{
					// All negative along X: only the zero line and the Y and Y2 axis starts move
					// right; entries and points stay.
					chart.xAxisLengthCalc += chart.Offset;
					chart.zeroCoord.X += chart.Offset;
					chart.YAxis_StartCoord.X += chart.Offset;
					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
				else
				{
					// Mixed along X: primary points, entries and ticks at or right of the Y axis
					// start move right. Every secondary point and the Y2 axis start move as well.
					for(int i=0; i<chart.Coordinates.Count; i++)
					{
						System.Drawing.PointF[] coords = (System.Drawing.PointF[]) chart.Coordinates[i];
						for(int j=0; j<coords.Length; j++)
						{
							if(coords[j].X >= chart.YAxis_StartCoord.X)
							{
								coords[j].X += chart.Offset;
							}
						}
						chart.Coordinates[i] = coords;
					}
					chart.xAxisLengthCalc += chart.Offset;
					AxisData ad;
					for(int i=0; i<chart.XAxisData.Count; i++)
					{
						ad = (AxisData) chart.XAxisData[i];
						if(ad.Coordinate.X >= chart.YAxis_StartCoord.X)
						{
							ad.Coordinate.X += chart.Offset;
							chart.XAxisData[i] = ad;
						}
					}
					for(int i=0; i<chart.XAxis_AxisData.Count; i++)
					{
						ad = (AxisData) chart.XAxis_AxisData[i];
						if(ad.Coordinate.X >= chart.YAxis_StartCoord.X)
						{
							ad.Coordinate.X += chart.Offset;
							chart.XAxis_AxisData[i] = ad;
						}
					}
					for(int i=0; i<chart.Coordinates2.Count; i++)
					{
						System.Drawing.PointF[] coords2 = (System.Drawing.PointF[]) chart.Coordinates2[i];
						for(int j=0; j<coords2.Length; j++)
						{
							coords2[j].X += chart.Offset;
						}
						chart.Coordinates2[i] = coords2;
					}
					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
			}
		}

		/// <summary>
		/// Calculates the dimensions of a given string and returns a rectangle that holds these dimensions.
		/// </summary>
		/// <param name="text">Text that should be meauserd.</param>
		/// <param name="font">Font the measured text has.</param>
		/// <param name="angle">Angle the text is rotated.</param>
		/// <param name="vertical">True if the text should be rotated to 90°.</param>
		/// <param name="inColumn">True if the text should be aligned in column.</param>
		/// <returns>The dimensions of the text as RectangleF</returns>
		internal RectangleF measureString(string text, Font font, float angle, bool vertical, bool inColumn)
		{
			// Measures text with the chart's Graphics in one of three ways: plain horizontal
			// (optionally turned by angle), vertical, or stacked one character per row.
			Region[] theRegion = new Region[1];
			StringFormat theFormat = new StringFormat();
			
			RectangleF measurements = new RectangleF(0f, 0f, 0f, 0f);
            
			// Empty text returns an empty rectangle before any measuring. The column path below
			// reads text.Substring(0, 1), which needs at least one character.
			if(text.Length == 0)
			{
				theFormat.Dispose();
				return measurements;
			}

			if(!vertical && !inColumn)
			{
				CharacterRange[] theRange = {new CharacterRange(0, text.Length)};
				theFormat.SetMeasurableCharacterRanges(theRange);

				// MeasureString gives the layout box, and MeasureCharacterRanges then returns the
				// bounds of the characters themselves inside that box.
				SizeF size = chart.g.MeasureString(text, font);
				measurements = new RectangleF(0f, 0f, size.Width, size.Height);
				if(text.Length > 0)
				{
					theRegion = chart.g.MeasureCharacterRanges(text, font, measurements, theFormat);
					measurements = theRegion[0].GetBounds(chart.g);
					if(angle > 0)
					{
						// Same rotation approximation as in calculateLongestTextSize, used only
						// for a positive angle; the callers in this class pass 0.
						float tmpW = measurements.Width * (90-angle)/90;
						if(tmpW < measurements.Height)
							tmpW = measurements.Height;

						float tmpH = measurements.Width + measurements.Height - tmpW;
						measurements.Width = tmpW;
						measurements.Height = tmpH;
					}
				}
			}
			else if(vertical)
			{
				// Vertical text swaps the width and height of the plain horizontal measure, so the
				// result is as tall as the text is long.
				CharacterRange[] theRange = {new CharacterRange(0, text.Length)};
				theFormat.SetMeasurableCharacterRanges(theRange);
				theFormat.FormatFlags = StringFormatFlags.DirectionVertical;
				SizeF size = chart.g.MeasureString(text, font);
				measurements = new RectangleF(0f, 0f, size.Height, size.Width);
			}
			else if(inColumn)
			{
				// In a column only the first character is measured, and its height is multiplied
				// by the character count. Example: a five-letter caption whose first letter is 8
				// by 14 gives 8 by 70.
				CharacterRange[] theRange = {new CharacterRange(0, 1)};
				theFormat.SetMeasurableCharacterRanges(theRange);

				SizeF size = chart.g.MeasureString(text.Substring(0, 1), font);
				measurements = new RectangleF(0f, 0f, size.Width, size.Height);

				if(text.Length > 0)
				{
					theRegion = chart.g.MeasureCharacterRanges(text.Substring(0, 1), font, measurements, theFormat);
					measurements = theRegion[0].GetBounds(chart.g);
					measurements.Height *= text.Length;
				}
			}
			// Only the horizontal and column paths fill theRegion; the vertical path leaves the
			// slot null, so it is checked before disposing.
			if(theRegion[0] != null)
				theRegion[0].Dispose();
			theFormat.Dispose();
			return measurements;
		}

		/// <summary>
		/// Lays out a legend from (0,0): one square and one text per label, top to bottom, with 5
		/// pixels between and around them and between each square and its text. Labels wider than
		/// MaxLegendWidth are wrapped. Each square gets the chart brush that its series (line) or
		/// point (bar) is drawn with: the brush of its index when MultiColored, else the first.
		/// </summary>
		internal void prepareAndCalculateLegend(ref Legend legend)
		{
			// Positions start at (0,0), so correctLegendCoordsWithOffset can later move the whole
			// legend by one offset.
			legend.TopLeftPoint = new PointF(0, 0);
			legend.LabelsTopLeftPoints = new ArrayList(legend.Labels.Count);
			legend.Brushes = new BrushList();
			// Each square is one legend-font line high.
			legend.SquareHeight = chart.LegendFont.GetHeight(chart.ChartGraphics);

			ArrayList labels = new ArrayList(legend.Labels.Count);
			float textWidth = 0;
			// y starts at the 5-pixel top margin and grows by each row's height, the taller of
			// text and square, plus 5. Example with square height 15 and labels 14 and 28 high:
			// rows start at 5 and 25, and the total height is 58.
			float y = 5;
			for(int i=0; i<legend.Labels.Count; i++)
			{
				string label = legend.Labels[i].ToString();
				SizeF labelSize = calculateTextSize(label, chart.LegendFont);
				if(labelSize.Width > chart.MaxLegendWidth)
				{
					// An empty result means nothing fits; the label is kept then.
					string wrapped = splitWordsInLongTexts(label, (int)chart.MaxLegendWidth, chart.LegendFont);
					if(wrapped.Length > 0)
					{
						label = wrapped;
						labelSize = calculateTextSize(label, chart.LegendFont);
					}
				}
				labels.Add(label);
				legend.LabelsTopLeftPoints.Add(new PointF(5, y));
				legend.Brushes.Add(chart.MultiColored ?
					chart.ChartBrushes[i % chart.ChartBrushes.Count] : chart.ChartBrushes[0]);

				if(labelSize.Width > textWidth)
					textWidth = labelSize.Width;
				y += Math.Max(labelSize.Height, legend.SquareHeight) + 5;
			}
			legend.Labels = labels;
			// Width is the square plus the widest text plus 15 pixels: margins of 5 on the left
			// and right, and 5 between square and text.
			legend.Size = new SizeF(legend.SquareHeight + textWidth + 15, y);
		}

		/// <summary>
		/// Correcting the legend coordinates with applied offset of axes.
		/// </summary>
		internal void correctLegendCoordsWithOffset(float xOffset, float yOffset, ref Legend legend)
		{
			// Translates the label corners and the legend corner by the same offsets; SquareHeight
			// and Size are unaffected.
			for(int i=0; i<legend.LabelsTopLeftPoints.Count; i++)
			{
				PointF pt = (PointF)legend.LabelsTopLeftPoints[i];
				pt.X += xOffset;
				pt.Y += yOffset;
				legend.LabelsTopLeftPoints[i] = pt;
			}
			legend.TopLeftPoint.X += xOffset;
			legend.TopLeftPoint.Y += yOffset;
		}

		/// <summary>
		/// Generates some data in the background for the DateTime axis labels if there are not any original chart data.
		/// </summary>
		internal void setDateTimeValues()
		{
			// Fills the date label lists for each axis whose label type is DateTime, one formatted
			// date per data point. When that axis has no values of its own, it creates index data.
			bool isBarComplex = false;
			bool yData = false;
			//PREPARE DATA
			if(chart.ChartType == ChartTypes.Bar)
			{
				// Clustered and data-group bars, and line charts, take all series through the
				// get...DataArray methods; other charts label only the first series.
				if(((BarChart)chart).BarType == BarType.Clustered3D || ((BarChart)chart).BarType == BarType.Clustered2D || ((BarChart)chart).BarType == BarType.DataGroups3D || ((BarChart)chart).BarType == BarType.DataGroups2D)
				{
					isBarComplex = true;
				}
			}
			else if(chart.ChartType == ChartTypes.Line)
			{
				isBarComplex = true;
			}
			
		
		
			yData = false;
			if(chart.xAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				System.DateTime dtStart = chart.XAxisSettings.StartDateTime;
				
				ArrayList datas = new ArrayList();
				// Series come from the X data, or from the Y data when there is no X data. With
				// neither, no dates are made.
				if(chart.XData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getXDataArray();
					else
						datas.Add(chart.XData[0]);
				}
				else if(chart.YData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getYDataArray();
					else
						datas.Add(chart.YData[0]);
					yData = true;
				}
				// When the Y data is borrowed, each series gets X values 0, 1, 2 and so on, so
				// every point has a number that prepareXDateTimeData can match.
				if(yData)
				{
					ArrayList tmp;
					for(int i=0; i<datas.Count; i++)
					{
						tmp = new ArrayList(((ArrayList)datas[i]).Count);
						for(int j=0; j<((ArrayList)datas[i]).Count; j++)
						{
							tmp.Add(double.Parse(j.ToString()));
						}
						chart.XData.Add(tmp);
					}
				}
				// dtStart is not reset between series, so dates continue across them. Example: two
				// series of 3 points get the start plus 0, 1 and 2 spans, then 3, 4 and 5 spans.
				// Each date is formatted with the axis' DateTimeFormat.
				for(int k=0; k<datas.Count; k++)
				{
					ArrayList tmp = (ArrayList)datas[k];
					ArrayList tmpDT = new ArrayList(tmp.Count);
					for(int i=0; i<tmp.Count; i++)
					{
						tmpDT.Add(dtStart.ToString(chart.XAxisSettings.DateTimeFormat));
						dtStart = dtStart.Add(chart.XAxisSettings.TimeSpan);
					}
					chart.xDateTime.Add(tmpDT);
				}
			}
			
			//YDateTime
			yData = false;
			// Y follows the same steps: it borrows X data and creates Y indices when the Y data is
			// empty.
			if(chart.yAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				ArrayList datas = new ArrayList();
				
				System.DateTime dtStart = chart.YAxisSettings.StartDateTime;
				if(chart.YData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getYDataArray();
					else
						datas.Add(chart.YData[0]);
				}
				else if(chart.XData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getXDataArray();
					else
						datas.Add(chart.XData[0]);
					yData = true;
				}
				if(yData)
				{
					System.Collections.ArrayList labels;
					for(int i=0; i<datas.Count; i++)
					{
						labels = new ArrayList(((ArrayList)datas[i]).Count);
						for(int j=0; j<((ArrayList)datas[i]).Count; j++)
						{
							labels.Add(double.Parse(j.ToString()));
						}
						chart.YData.Add(labels);
					}
				}
				for(int k=0; k<datas.Count; k++)
				{
					ArrayList tmp = (ArrayList)datas[k];
					ArrayList tmpDT = new ArrayList(tmp.Count);
					for(int i=0; i<tmp.Count; i++)
					{
						tmpDT.Add(dtStart.ToString(chart.YAxisSettings.DateTimeFormat));
						dtStart = dtStart.Add(chart.YAxisSettings.TimeSpan);
					}
					chart.yDateTime.Add(tmpDT);
				}
			}
			
			//Y2DateTime
			yData = false;
			// Y2 borrows Y data first and X data second. When it borrows, it also rebuilds
			// Coordinates2 with one point array per generated series, sized to that series' count.
			if(chart.Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				ArrayList datas = new ArrayList();
				
				System.DateTime dtStart = chart.Y2AxisSettings.StartDateTime;
				if(chart.Y2Data.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getY2DataArray();
					else
						datas.Add(chart.Y2Data[0]);
				}
				else if(chart.YData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getYDataArray();
					else
						datas.Add(chart.YData[0]);
					yData = true;
				}
				else if(chart.XData.Count > 0)
				{
					if(isBarComplex)
						datas = chart.getXDataArray();
					else
						datas.Add(chart.XData[0]);
					yData = true;
				}
				if(yData)
				{
					System.Collections.ArrayList labels;
					for(int i=0; i<datas.Count; i++)
					{
						labels = new ArrayList(((ArrayList)datas[i]).Count);
						for(int j=0; j<((ArrayList)datas[i]).Count; j++)
						{
							labels.Add(double.Parse(j.ToString()));
						}
						chart.Y2Data.Add(labels);
					}
					chart.Coordinates2 = new ArrayList(chart.Y2Data.Count);
					foreach(ArrayList al in chart.Y2Data)
					{
						System.Drawing.PointF[] pts = new System.Drawing.PointF[al.Count];
						chart.Coordinates2.Add(pts);
					}
				}
				for(int k=0; k<datas.Count; k++)
				{
					ArrayList tmp = (ArrayList)datas[k];
					ArrayList tmpDT = new ArrayList(tmp.Count);
					for(int i=0; i<tmp.Count; i++)
					{
						tmpDT.Add(dtStart.ToString(chart.Y2AxisSettings.DateTimeFormat));
						dtStart = dtStart.Add(chart.Y2AxisSettings.TimeSpan);
					}
					chart.y2DateTime.Add(tmpDT);
				}
			}
		}
		/// <summary>
		/// Empty in this class; the ref arguments of addDepth3DSpace come back unchanged unless a
		/// subclass overrides it.
		/// </summary>
		internal protected virtual void calcWidthCorrection(bool legendAboveXAxis){}
		internal protected virtual void performAddCalculation(){}
		public virtual void addDepth3DSpace(ref float topSpace, ref float rightSpace){}
		}
}
