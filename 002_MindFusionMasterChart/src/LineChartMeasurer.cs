/*
 * Turns a LineChart's already computed pixel coordinates into drawable Line objects and fits the
 * layout around them. Series points are sorted, the point where a series crosses an axis is
 * inserted, and each line gets pens, brushes, marker settings and the sum and maximum of its
 * values. The lines can then be reordered by sum or maximum, or offset for a 3D cascade. Separate
 * steps build the grid point lists, reserve 3D depth space, and widen the chart so markers fit,
 * shifting the stored axis and data coordinates by the added left and bottom margins. All methods
 * read and change the chart's lists in place. prepareVertLines also sorts Coordinates2, which
 * prepareVert2Lines depends on, and cascading and sorting act only on lines already in
 * chart.lines.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Provides access to resources needed to evaluate charts coordinates.
	/// </summary>
	public class LineChartMeasurer: ChartMeasurer
	{
		/// <summary>
		/// Same object the base class receives, kept with its LineChart type so line-specific lists
		/// and settings can be read and changed; the methods below work on it in place.
		/// </summary>
		private LineChart chart;

		/// <summary>
		/// Measure of LineChart creates all needed elements and evaluates their sizes.
		/// </summary>
		/// <param name="theChart">Chart which will be measured.</param>
		public LineChartMeasurer(LineChart theChart):base(theChart)
		{
			chart = theChart;
		}


		/// <summary>
		/// Builds an opaque solid brush that is 50 darker on each RGB channel than the color
		/// getBrushColor picks, clamping at 0; for example (120, 30, 200) gives (70, 0, 150). Any
		/// alpha of the source color is dropped, as the three-argument FromArgb sets it to 255.
		/// </summary>
		private Brush createShadowBrush(Brush brush)
		{
			int tempR = getBrushColor(brush).R;
			int tempG = getBrushColor(brush).G;
			int tempB = getBrushColor(brush).B;
			if(tempR > 50)
			{
				tempR -= 50;
			}
			else
			{
				tempR = 0;
			}
			if(tempG > 50)
			{
				tempG -= 50;
			}
			else
			{
				tempG = 0;
			}
			if(tempB > 50)
			{
				tempB -= 50;
			}
			else
			{
				tempB = 0;
			}

			return new SolidBrush(Color.FromArgb(tempR, tempG, tempB));
		}

		/// <summary>
		/// Finds the first segment that runs from left to right across the Y axis X and sets
		/// insertIndex to the slot the new point must take. Only increasing X is detected, so the
		/// points must be sorted by X first. If an endpoint lies exactly on the axis before any
		/// crossing is found, nothing is inserted and containsZero is set instead. With no crossing
		/// it returns (0, 0) and leaves the ref values as passed.
		/// </summary>
		private PointF calculateYAxisCrossPoint(PointF[] coords, ref int insertIndex, ref bool containsZero)
		{
			PointF tmpPoint = new PointF(0, 0);
			for(int j=0;j<coords.Length - 1;j++)
			{
				if(coords[j].X < chart.YAxis_StartCoord.X && coords[j+1].X > chart.YAxis_StartCoord.X)
				{
					insertIndex = j + 1;
					// Slope and intercept of the line through both points: (10, 100) and (30, 60)
					// give a = -2 and b = 120, so at an axis X of 20 the crossing Y is 80.
					float tempA = (coords[j].Y - coords[j+1].Y) / (coords[j].X - coords[j+1].X);
					float tempB = (coords[j].X * coords[j+1].Y - coords[j+1].X * coords[j].Y) / (coords[j].X - coords[j+1].X);
					tmpPoint.X = chart.YAxis_StartCoord.X; 
					tmpPoint.Y = tempA * tmpPoint.X + tempB;
					break;
				}
				else if(coords[j].X == chart.YAxis_StartCoord.X
					||coords[j+1].X == chart.YAxis_StartCoord.X)
				{
					// Length + 1 is never below coords.Length, so createLine inserts nothing.
					insertIndex = coords.Length + 1;
					containsZero = true;
					break;
				}
			}

			return tmpPoint;
		}

		/// <summary>
		/// Same search as calculateYAxisCrossPoint, but against the X axis Y and on the series at
		/// coordsIndex in chart.Coordinates. A segment counts only when Y falls from above the axis
		/// to below it, the order sortHorCoords leaves, and X is solved from the same slope and
		/// intercept.
		/// </summary>
		private PointF calculateXAxisCrossPoint(int coordsIndex, ref int insertIndex, ref bool containsZero)
		{
			PointF tmpPoint = new PointF(0, 0);
			PointF[] coords = (PointF[])chart.Coordinates[coordsIndex];
			
			for(int j = 0; j < coords.Length - 1; j++)
			{
				if(coords[j].Y > chart.XAxis_StartCoord.Y && coords[j + 1].Y < chart.XAxis_StartCoord.Y)
				{
					insertIndex = j + 1;
					float tempA = (coords[j].Y - coords[j+1].Y) / (coords[j].X - coords[j+1].X);
					float tempB = (coords[j].X * coords[j+1].Y - coords[j+1].X * coords[j].Y) / (coords[j].X - coords[j+1].X);
					tmpPoint.Y = chart.XAxis_StartCoord.Y; 
					// Example: (40, 100) and (80, 20) give a = -2 and b = 180, so at an axis Y of
					// 60 the crossing X is (60 - 180) / -2 = 60.
					tmpPoint.X = (tmpPoint.Y - tempB) / tempA;
					break;
				}
				else if(coords[j].Y == chart.XAxis_StartCoord.Y
					|| coords[j+1].Y == chart.XAxis_StartCoord.Y)
				{
					insertIndex = coords.Length + 1;
					containsZero = true;
					break;
				}
			}

			return tmpPoint;
		}

		internal void prepareCascadingAreas()
		{
			Line l;
			float sinAlfa = (float)Math.Sin(0.25*Math.PI);
			
			for(int i=chart.lines.Count-1; i>=0; i--)
			{
				l = (Line)chart.lines[chart.lines.Count - 1 - i];
				for(int j=0; j<l.coords.Length; j++)
				{
					l.coords[j].X += i*chart.Depth3D/2f;
					l.coords[j].Y -= i*chart.Depth3D/2f*sinAlfa;
				}
				
			}
			
		}

		/// <summary>
		/// Makes one line for each series of a vertical chart, points sorted by X and the point
		/// where the series crosses the Y axis inserted, so that both halves end on the axis.
		/// </summary>
		internal void prepareVertLines()
		{
			// Sorting comes first because the crossing search only sees left-to-right segments; it
			// also sorts Coordinates2 for prepareVert2Lines.
			sortVertCoords();
			int shapeIndex = 0;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				PointF[] coords = (PointF[])chart.Coordinates[i];
				// Length + 1 means no insertion unless a crossing sets a smaller index.
				int insertIndex = coords.Length + 1;
				bool containsZero = false;
				PointF crossPoint = calculateYAxisCrossPoint(coords, ref insertIndex, ref containsZero);
				// Without MultiColored, colorIndex stays 0, so every series takes the first pen
				// and brush; with MultiColoredShapes the marker index runs on across series.
				chart.lines.Add(createLine(coords, crossPoint, insertIndex, containsZero, (ArrayList)chart.YData[i],
					i, chart.MultiColored ? i : 0, chart.ChartPens, chart.ChartBrushes,
					chart.MultiColoredShapes ? shapeIndex : i, chart.Shapes, chart.ShapeSizes, chart.ShapeBrushes, chart.ShapePens));
				// Counts the points before any insertion, so series of 4 and 3 points start their
				// marker colors at 0 and 4.
				shapeIndex += coords.Length;
			}
		}

		/// <summary>
		/// Makes one line for each series of a horizontal chart, points sorted from the bottom up
		/// and the point where the series crosses the X axis inserted.
		/// </summary>
		internal void prepareHorLines()
		{
			// Only the main Coordinates are sorted, largest Y first, which is the order
			// calculateXAxisCrossPoint needs.
			sortHorCoords();
			int shapeIndex = 0;
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				PointF[] coords = (PointF[])chart.Coordinates[i];
				int insertIndex = coords.Length + 1;
				bool containsZero = false;
				// Reads the same array from chart.Coordinates by index, so coords here is exactly
				// what it searches.
				PointF crossPoint = calculateXAxisCrossPoint(i, ref insertIndex, ref containsZero);
				chart.lines.Add(createLine(coords, crossPoint, insertIndex, containsZero, (ArrayList)chart.XData[i],
					i, chart.MultiColored ? i : 0, chart.ChartPens, chart.ChartBrushes,
					chart.MultiColoredShapes ? shapeIndex : i, chart.Shapes, chart.ShapeSizes, chart.ShapeBrushes, chart.ShapePens));
				shapeIndex += coords.Length;
			}
		}

		/// <summary>
		/// Adds one line for each Y2 series of a vertical chart after the main lines. The points
		/// were sorted by prepareVertLines.
		/// </summary>
		internal void prepareVert2Lines()
		{
			int shapeIndex = 0;
			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				PointF[] coords = (PointF[])chart.Coordinates2[i];
				int insertIndex = coords.Length + 1;
				bool containsZero = false;
				PointF crossPoint = calculateYAxisCrossPoint(coords, ref insertIndex, ref containsZero);
				chart.lines.Add(createLine(coords, crossPoint, insertIndex, containsZero, (ArrayList)chart.Y2Data[i],
					i, chart.MultiColored ? i : 0, chart.Y2ChartPens, chart.Y2ChartBrushes,
					chart.MultiColoredShapes ? shapeIndex : i, chart.Y2Shapes, chart.Y2ShapeSizes, chart.Y2ShapeBrushes, chart.Y2ShapePens));
				shapeIndex += coords.Length;
			}
		}

		/// <summary>
		/// Adds one line for each Y2 series of a horizontal chart after the main lines. Coordinates2
		/// follows the X series here, so a series may have no Y2 values; no crossing point is
		/// inserted, as calculateXAxisCrossPoint reads the main coordinates only.
		/// </summary>
		internal void prepareHor2Lines()
		{
			int shapeIndex = 0;
			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				PointF[] coords = (PointF[])chart.Coordinates2[i];
				chart.lines.Add(createLine(coords, PointF.Empty, coords.Length + 1, false,
					i < chart.Y2Data.Count ? (ArrayList)chart.Y2Data[i] : new ArrayList(),
					i, chart.MultiColored ? i : 0, chart.Y2ChartPens, chart.Y2ChartBrushes,
					chart.MultiColoredShapes ? shapeIndex : i, chart.Y2Shapes, chart.Y2ShapeSizes, chart.Y2ShapeBrushes, chart.Y2ShapePens));
				shapeIndex += coords.Length;
			}
		}

		/// <summary>
		/// Adds one horizontal line across the plot for each summary of Y values, at its value,
		/// with the point where it crosses the Y axis inserted. Each summary has two points, so
		/// with MultiColoredShapes it takes two marker colors.
		/// </summary>
		internal void prepareVertSummaryVals()
		{
			for(int i=0; i<chart.summaryValuesHolder.Count; i++)
			{
				AxisData ad = (AxisData)chart.summaryValuesHolder[i];
				// A horizontal segment spanning the whole X axis at the summary value's Y; its
				// slope is 0, so the crossing found keeps that Y.
				PointF[] coords = new PointF[] {new PointF(chart.XAxis_StartCoord.X, ad.Coordinate.Y),
					new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, ad.Coordinate.Y)};
				int insertIndex = coords.Length + 1;
				bool containsZero = false;
				PointF crossPoint = calculateYAxisCrossPoint(coords, ref insertIndex, ref containsZero);
				// colorIndex is i whether or not MultiColored is set, and the single value becomes
				// both the sum and the candidate maximum.
				chart.lines.Add(createLine(coords, crossPoint, insertIndex, containsZero, new double[] {ad.Number},
					i, i, chart.SummaryPens, chart.SummaryBrushes,
					chart.MultiColoredShapes ? 2 * i : i, chart.SummaryShapes, chart.SummaryShapeSizes, chart.SummaryShapeBrushes, chart.SummaryShapePens));
			}
		}

		/// <summary>
		/// Adds one vertical line up across the plot for each summary of X values, at its value,
		/// with the point where it crosses the X axis inserted as calculateXAxisCrossPoint does.
		/// </summary>
		internal void prepareHorSummaryVals()
		{
			for(int i=0; i<chart.summaryValuesHolder.Count; i++)
			{
				AxisData ad = (AxisData)chart.summaryValuesHolder[i];
				// A vertical segment from the top of the Y axis down to its start, at the summary
				// value's X.
				PointF[] coords = new PointF[] {new PointF(ad.Coordinate.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc),
					new PointF(ad.Coordinate.X, chart.YAxis_StartCoord.Y)};
				int insertIndex = coords.Length + 1;
				// The crossing is worked out here and not by calculateXAxisCrossPoint, which reads
				// series from chart.Coordinates and whose slope divides by the X difference, zero
				// for a vertical segment. The crossing sits at the summary X on the X axis,
				// between the two ends.
				if(coords[0].Y > chart.XAxis_StartCoord.Y && coords[1].Y < chart.XAxis_StartCoord.Y)
					insertIndex = 1;
				// An end lying exactly on the X axis sets containsZero, and insertIndex then stays
				// past the end.
				bool containsZero = coords[0].Y == chart.XAxis_StartCoord.Y || coords[1].Y == chart.XAxis_StartCoord.Y;
				chart.lines.Add(createLine(coords, new PointF(ad.Coordinate.X, chart.XAxis_StartCoord.Y), insertIndex, containsZero,
					new double[] {ad.Number}, i, i, chart.SummaryPens, chart.SummaryBrushes,
					chart.MultiColoredShapes ? 2 * i : i, chart.SummaryShapes, chart.SummaryShapeSizes, chart.SummaryShapeBrushes, chart.SummaryShapePens));
			}
		}

		/// <summary>
		/// Makes a line of the given points with crossPoint inserted at insertIndex when that lies
		/// inside the array. Pen and brush are those at colorIndex, shape and size those at index
		/// (Circle and 10 otherwise), marker brushes and pens those at shapeIndex, or one a point
		/// from shapeIndex on with MultiColoredShapes; every list index wraps at its count. Sum
		/// and maxNum are taken from the values.
		/// </summary>
		private Line createLine(PointF[] coords, PointF crossPoint, int insertIndex, bool containsZero, IList values,
			int index, int colorIndex, PenList pens, BrushList brushes,
			int shapeIndex, IList shapes, IList shapeSizes, BrushList shapeBrushes, PenList shapePens)
		{
			Line line = new Line();
			line.InitalizeLine();
			line.coords = coords;
			// Example: 3 points with insertIndex 1 give [p0, cross, p1, p2]; the first copy takes
			// insertIndex points and the second copies the rest shifted by one. Otherwise
			// line.coords is the caller's array itself.
			if(insertIndex < coords.Length)
			{
				line.coords = new PointF[coords.Length + 1];
				Array.Copy(coords, 0, line.coords, 0, insertIndex);
				line.coords[insertIndex] = crossPoint;
				Array.Copy(coords, insertIndex, line.coords, insertIndex + 1, coords.Length - insertIndex);
			}
			line.containsZero = containsZero;
			// Both lists need at least one entry, as the modulo by a zero count throws
			// DivideByZeroException; colorIndex 5 with 3 pens takes pen 2.
			line.pen = pens[colorIndex % pens.Count];
			line.brush = brushes[colorIndex % brushes.Count];
			line.shadowBrush = createShadowBrush(line.brush);

			// With an empty value list, sum and maxNum stay as InitalizeLine left them.
			foreach(double value in values)
			{
				line.sum += value;
				if(value > line.maxNum)
					line.maxNum = value;
			}

			// An index past the end of a list keeps the line's default shape or size.
			if(index < shapes.Count)
				line.shape = (Shape)shapes[index];
			// Sizes pass through their text and float.Parse, so any element whose string parses
			// under the current culture is accepted.
			if(index < shapeSizes.Count)
				line.shapeSize = float.Parse(shapeSizes[index].ToString());

			// Marker lists stay empty while the chart has no marker brushes or pens (those are
			// made for scatter types). The inserted crossing point is no data point, so the points
			// after it keep the colors of their values.
			for(int j=0; j<line.coords.Length && shapeBrushes.Count > 0 && shapePens.Count > 0; j++)
			{
				// Example with MultiColoredShapes: shapeIndex 4, 3 points and a crossing inserted
				// at 1 give k = 4, 5, 5, 6, so the crossing shares its marker color with the data
				// point after it. Without MultiColoredShapes every point takes the color at
				// shapeIndex.
				int k = shapeIndex;
				if(chart.MultiColoredShapes)
					k += (line.coords.Length > coords.Length && j > insertIndex) ? j - 1 : j;
				line.shapeBrushes.Add(shapeBrushes[k % shapeBrushes.Count]);
				line.shapePens.Add(shapePens[k % shapePens.Count]);
			}

			return line;
		}

		/// <summary>
		/// Picks one color to stand for a brush: a hatch's foreground, a linear gradient's first
		/// color, a path gradient's center or a solid color. Any other brush type, such as a
		/// texture brush, falls back to the axis pen's color.
		/// </summary>
		private Color getBrushColor(Brush brush)
		{
			Color col;
			if(brush is HatchBrush)
			{
				col = ((HatchBrush)brush).ForegroundColor;
			}
			else if(brush is LinearGradientBrush)
			{
				col = ((LinearGradientBrush)brush).LinearColors[0];
			}
			else if(brush is PathGradientBrush)
			{
				col = ((PathGradientBrush)brush).CenterColor;
			}
			else if(brush is SolidBrush)
			{
				col = ((SolidBrush)brush).Color;
			}
			else
			{
				col = chart.AxisPen.Color;
			}

			return col;
		}

		/// <summary>
		/// Appends grid points to xGridCoords (positions along the Y axis) and yGridCoords
		/// (positions along the X axis) for the chosen grid type, on top of whatever the lists
		/// already hold; any other GridType value adds nothing.
		/// </summary>
		internal void calculateGridCoords()
		{
			if(chart.GridType == GridType.HorScale)
			{
				// HorScale takes one point per Y tick, then more at the tick spacing out to both
				// ends of the Y axis. Ticks at Y 180, 130, 80 with axis start 20 and length 200
				// give 220, 180, 130, 80, 30, 20.
				foreach(AxisData axd in chart.YAxis_AxisData)
				{
					chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, axd.Coordinate.Y));
				}

				// Spacing comes from the ticks at indices 1 and 2; with two or fewer ticks it
				// stays 1.
				float distance = 1;
				if(chart.YAxis_AxisData.Count > 2)
				{
					distance = Math.Abs(((AxisData)chart.YAxis_AxisData[2]).Coordinate.Y - ((AxisData)chart.YAxis_AxisData[1]).Coordinate.Y);
				}
				
				// PointF is a struct, so stepping xx leaves the stored entries unchanged and each
				// Add stores a new value. Reading the last entry needs the list to be non-empty.
				PointF xx = (PointF)chart.xGridCoords[chart.xGridCoords.Count - 1];
				while(xx.Y - distance > chart.YAxis_StartCoord.Y)
				{
					xx.Y -= distance;
					chart.xGridCoords.Add(xx);
				}
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));

				// Walks the other way from the first entry, inserting at the front so the list
				// keeps running from the top down.
				PointF yy = (PointF)chart.xGridCoords[0];
				while(yy.Y + distance < chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc)
				{
					yy.Y += distance;
					chart.xGridCoords.Insert(0, yy);
				}
				chart.xGridCoords.Insert(0, new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));
				
				// yGridCoords gets only the two ends of the X axis.
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));
			}
			else if(chart.GridType == GridType.VertScale)
			{
				// VertScale mirrors HorScale along the X axis: tick X positions, extended right to
				// the axis end and left to its start, with spacing from ticks 1 and 2.
				foreach(AxisData axd in chart.XAxis_AxisData)
				{
					chart.yGridCoords.Add(new PointF(axd.Coordinate.X, chart.YAxis_StartCoord.Y));
				}

				float distance = 1;
				if(chart.XAxis_AxisData.Count > 2)
				{
					distance = Math.Abs(((AxisData)chart.XAxis_AxisData[2]).Coordinate.X - ((AxisData)chart.XAxis_AxisData[1]).Coordinate.X);
				}
				
				PointF yy = (PointF)chart.yGridCoords[chart.yGridCoords.Count - 1];
				while(yy.X + distance < chart.XAxis_StartCoord.X + chart.xAxisLengthCalc)
				{
					yy.X += distance;
					chart.yGridCoords.Add(yy);
				}
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));

				PointF xx = (PointF)chart.yGridCoords[0];
				while(xx.X - distance > chart.XAxis_StartCoord.X)
				{
					xx.X -= distance;
					chart.yGridCoords.Insert(0, xx);
				}
				chart.yGridCoords.Insert(0, new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
				
				// xGridCoords gets only the top and bottom ends of the Y axis.
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
			}
			else if(chart.GridType == GridType.Crossed)
			{
				// Crossed places points every GridWidth, from the top of the Y axis down and from
				// the left of the X axis across, each run closed by its end point. Top 220, bottom
				// 20 and GridWidth 60 give 220, 160, 100, 40, 20; a GridWidth of 0 or less gives
				// only the two ends.
				PointF startXpoint = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
				PointF endXpoint = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);
				PointF currPoint = startXpoint;
				int nextPoint = 1;

				chart.xGridCoords.Add(startXpoint);
				if(chart.GridWidth > 0)
				{
					while(currPoint.Y - chart.GridWidth > endXpoint.Y)
					{
						currPoint = new PointF(startXpoint.X, startXpoint.Y - (nextPoint * chart.GridWidth));
						chart.xGridCoords.Add(currPoint);
						nextPoint++;
					}
				}
				chart.xGridCoords.Add(endXpoint);
				
				startXpoint = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);
				endXpoint = new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y);
				currPoint = startXpoint;
				nextPoint = 1;
				
				chart.yGridCoords.Add(startXpoint);
				if(chart.GridWidth > 0)
				{
					while(currPoint.X + chart.GridWidth < endXpoint.X)
					{
						currPoint = new PointF(chart.XAxis_StartCoord.X + (nextPoint * chart.GridWidth), chart.YAxis_StartCoord.Y);
						chart.yGridCoords.Add(currPoint);
						nextPoint++;
					}
				}
				chart.yGridCoords.Add(endXpoint);
			}
		}

		/// <summary>
		/// Orders chart.lines in place by ascending sum, with equal sums putting the line with
		/// fewer points first. Each pass swaps in any later line that beats the one at i, so
		/// position i ends with the smallest remaining; sums 7, 3, 5 become 3, 5, 7.
		/// </summary>
		internal void sortLinesBySum()
		{
			Line temp;
			for(int i=0;i<=chart.lines.Count-1;i++)
			{
				temp = (Line)chart.lines[i];
				for(int j = i+1; j < chart.lines.Count; j++)
				{
					if(((Line)chart.lines[j]).sum < temp.sum)
					{
						temp = (Line)chart.lines[j];
						chart.lines[j] = chart.lines[i];
						chart.lines[i] = temp;
					}
					// After a swap, the line at j holds a larger sum, so this tie test only acts
					// when no swap happened.
					if(((Line)chart.lines[j]).sum == temp.sum)
					{
						if(((Line)chart.lines[j]).coords.Length < temp.coords.Length)
						{
							temp = (Line)chart.lines[j];
							chart.lines[j] = chart.lines[i];
							chart.lines[i] = temp;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same in-place exchange as sortLinesBySum, but by descending maxNum; ties again put the
		/// line with fewer points first.
		/// </summary>
		internal void sortLinesByMax()
		{
			Line temp;
			for(int i=0;i<=chart.lines.Count-1;i++)
			{
				temp = (Line)chart.lines[i];
				for(int j = i+1; j < chart.lines.Count; j++)
				{
					if(((Line)chart.lines[j]).maxNum > temp.maxNum)
					{
						temp = (Line)chart.lines[j];
						chart.lines[j] = chart.lines[i];
						chart.lines[i] = temp;
					}
					if(((Line)chart.lines[j]).maxNum == temp.maxNum)
					{
						if(((Line)chart.lines[j]).coords.Length < temp.coords.Length)
						{
							temp = (Line)chart.lines[j];
							chart.lines[j] = chart.lines[i];
							chart.lines[i] = temp;
						}
					}
				}
			}
		}

		/// <summary>
		/// Sorts every series of Coordinates and Coordinates2 by ascending X with an exchange sort,
		/// in place; the store puts the same array back in its slot. Points with equal X may change
		/// order.
		/// </summary>
		private void sortVertCoords()
		{
			PointF[] tempCoords;
			PointF tPoint;
			//sort main data coords
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				tempCoords = (PointF[])chart.Coordinates[i];
				for(int j=0;j<tempCoords.Length-1;j++)
				{
					for(int k=j+1; k<tempCoords.Length; k++)
					{
						if(tempCoords[k].X < tempCoords[j].X)
						{
							tPoint = tempCoords[j];
							tempCoords[j] = tempCoords[k];
							tempCoords[k] = tPoint;
						}
					}
				}
				chart.Coordinates[i] = tempCoords;
			}
			//sort additional data coords
			for(int i=0; i<chart.Coordinates2.Count; i++)
			{
				tempCoords = (PointF[])chart.Coordinates2[i];
				for(int j=0;j<tempCoords.Length-1;j++)
				{
					for(int k=j+1; k<tempCoords.Length; k++)
					{
						if(tempCoords[k].X < tempCoords[j].X)
						{
							tPoint = tempCoords[j];
							tempCoords[j] = tempCoords[k];
							tempCoords[k] = tPoint;
						}
					}
				}
				chart.Coordinates2[i] = tempCoords;
			}
		}

		/// <summary>
		/// Same exchange sort on the main Coordinates only, by descending Y.
		/// </summary>
		private void sortHorCoords()
		{
			PointF[] tempCoords;
			PointF tPoint;
			//sort main data coords
			for(int i=0; i<chart.Coordinates.Count; i++)
			{
				tempCoords = (PointF[])chart.Coordinates[i];
				for(int j=0;j<tempCoords.Length-1;j++)
				{
					for(int k=j+1; k<tempCoords.Length; k++)
					{
						if(tempCoords[k].Y > tempCoords[j].Y)
						{
							tPoint = tempCoords[j];
							tempCoords[j] = tempCoords[k];
							tempCoords[k] = tPoint;
						}
					}
				}
				chart.Coordinates[i] = tempCoords;
			}
		}

		/// <summary>
		/// Returns the largest distance from a marker's center to its edge over the main, Y2 and
		/// summary shape settings, checked index by index up to the longest of the six lists.
		/// Missing entries default to Circle and 10. Half the size counts, or size × sin 45° for
		/// Rhombus, so a size-10 circle gives 5 and a size-10 rhombus about 7.07.
		/// </summary>
		private float calculateBiggestShapeSize()
		{
			float size = 0;
			float distToCenter = 0;
			//size of the shape
			int maxCount = chart.Shapes.Count;
			if(chart.Y2Shapes.Count > maxCount)
			{
				maxCount = chart.Y2Shapes.Count;
			}
			if(chart.SummaryShapes.Count > maxCount)
			{
				maxCount = chart.SummaryShapes.Count;
			}
			if(chart.ShapeSizes.Count > maxCount)
			{
				maxCount = chart.ShapeSizes.Count;
			}
			if(chart.Y2ShapeSizes.Count > maxCount)
			{
				maxCount = chart.Y2ShapeSizes.Count;
			}
			if(chart.SummaryShapeSizes.Count > maxCount)
			{
				maxCount = chart.SummaryShapeSizes.Count;
			}
			for(int i=0; i<maxCount; i++)
			{
				float tShapeSize = 10;
				Shape tShape = Shape.Circle;
				if(i < chart.Shapes.Count)
				{
					tShape = (Shape)chart.Shapes[i];
				}
				if(i < chart.ShapeSizes.Count)
				{
					tShapeSize = (float)chart.ShapeSizes[i];
				}
				distToCenter = tShapeSize / 2;
				if(tShape == Shape.Rhombus)
				{
					distToCenter = tShapeSize * (float)Math.Sin(0.25*Math.PI);
				}
				if(distToCenter > size)
				{
					size = distToCenter;
				}
				// Y2 and summary entries count only when that data exists; where their lists are
				// shorter than i, the shape and size just read carry over from the group before.
				if(chart.Y2Data.Count > 0)
				{//Y2 data
					if(i < chart.Y2Shapes.Count)
					{
						tShape = (Shape)chart.Y2Shapes[i];
					}
					if(i < chart.Y2ShapeSizes.Count)
					{
						tShapeSize = (float)chart.Y2ShapeSizes[i];
					}
					distToCenter = tShapeSize / 2;
					if(tShape == Shape.Rhombus)
					{
						distToCenter = tShapeSize * (float)Math.Sin(0.25*Math.PI);
					}
					if(distToCenter > size)
					{
						size = distToCenter;
					}
				}
				if(chart.summaryValues.Count > 0)
				{
					if(i < chart.SummaryShapes.Count)
					{
						tShape = (Shape)chart.SummaryShapes[i];
					}
					if(i < chart.SummaryShapeSizes.Count)
					{
						tShapeSize = (float)chart.SummaryShapeSizes[i];
					}
					distToCenter = tShapeSize / 2;
					if(tShape == Shape.Rhombus)
					{
						distToCenter = tShapeSize * (float)Math.Sin(0.25*Math.PI);
					}
					if(distToCenter > size)
					{
						size = distToCenter;
					}
				}
			}

			return size;
		}

		/// <summary>
		/// Adds space to the calculated chart size so that the data shapes fit inside it.
		/// </summary>
		protected internal override void performAddCalculation()
		{
			//axis checks:
			float topAdd = 0;
			float bottomAdd = 0;
			float rightAdd = 0;
			float leftAdd = 0;
			// Margins start at 0 and only grow, so this step never shrinks the chart.
			float biggestShapeSize = calculateBiggestShapeSize();
			
			// For markers on the data points (XYScatter), the margins grow by however far any data
			// point plus the marker extent reaches beyond the axis ends.
			if((chart.LineType & LineTypes.XYScatter) > 0)
			{
				// Example: an X axis from 50 with length 300 and a marker extent of 7 gives
				// rightAdd 2 for a point at X 345, and leftAdd 5 for a point at X 52.
				foreach(AxisData axd in chart.XAxisData)
				{
					if(axd.Coordinate.X + biggestShapeSize - chart.XAxis_StartCoord.X - chart.xAxisLengthCalc > rightAdd)
					{
						rightAdd = axd.Coordinate.X + biggestShapeSize - chart.XAxis_StartCoord.X - chart.xAxisLengthCalc;
					}
					if(chart.XAxis_StartCoord.X - axd.Coordinate.X + biggestShapeSize > leftAdd)
					{
						leftAdd = chart.XAxis_StartCoord.X - axd.Coordinate.X + biggestShapeSize;
					}
				}
				// Same along Y: top counts from YAxis_StartCoord.Y + yAxisLengthCalc, bottom from
				// YAxis_StartCoord.Y.
				foreach(AxisData axd in chart.YAxisData)
				{
					if(axd.Coordinate.Y + biggestShapeSize - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc > topAdd)
					{
						topAdd = axd.Coordinate.Y + biggestShapeSize - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc;
					}
					if(chart.YAxis_StartCoord.Y - axd.Coordinate.Y + biggestShapeSize > bottomAdd)
					{
						bottomAdd = chart.YAxis_StartCoord.Y - axd.Coordinate.Y + biggestShapeSize;
					}
				}
			}

			// For markers on the axes (XScatter, YScatter), only the part of the marker extent
			// that does not fit between the axis crossing and the plot edge is added. For example,
			// a marker extent of 12 with 4 px under the X axis adds 8.
			if(((chart.LineType & LineTypes.XScatter) > 0) || ((chart.LineType & LineTypes.YScatter) > 0))
			{
				float underXAxis = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
				if(biggestShapeSize - underXAxis > bottomAdd)
				{
					bottomAdd = biggestShapeSize - underXAxis;
				}

				float overXAxis = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
				if(biggestShapeSize - overXAxis > topAdd)
				{
					topAdd = biggestShapeSize - overXAxis;
				}

				float rightOfYAxis = chart.XAxis_StartCoord.X + chart.xAxisLengthCalc - chart.YAxis_StartCoord.X;
				if(biggestShapeSize - rightOfYAxis > rightAdd)
				{
					rightAdd = biggestShapeSize - rightOfYAxis;
				}

				float leftOfYAxis = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
				if(biggestShapeSize - leftOfYAxis > leftAdd)
				{
					leftAdd = biggestShapeSize - leftOfYAxis;
				}
			}
			

			// The chart grows by all four margins, and the origin points move by the left and
			// bottom ones so the plot sits inside them.
			chart.size.Height = chart.size.Height + topAdd;
			chart.size.Height = chart.size.Height + bottomAdd;
			chart.zeroCoord.Y += bottomAdd;
			chart.XAxis_StartCoord.Y += bottomAdd;
			chart.YAxis_StartCoord.Y += bottomAdd;
			chart.size.Width = chart.size.Width + rightAdd;
			chart.size.Width = chart.size.Width + leftAdd;
			chart.zeroCoord.X += leftAdd;
			chart.XAxis_StartCoord.X += leftAdd;
			chart.YAxis_StartCoord.X += leftAdd;
			// With Y2 data, the X axis length takes the right margin and the Y2 axis moves by both
			// side margins, which keeps it at the X axis's right end.
			if(chart.Y2Data.Count > 0)
			{
				chart.xAxisLengthCalc += rightAdd;
				chart.Y2Axis_StartCoord.Y += bottomAdd;
				chart.Y2Axis_StartCoord.X += leftAdd + rightAdd;
			}

			// Only the first legend is moved, horizontally by the sum of the side margins.
			if(chart.legends.Count > 0)
			{
				Legend tempLeg = (Legend)chart.legends[0];
				correctLegendCoordsWithOffset(rightAdd + leftAdd, 0f, ref tempLeg);
				chart.legends[0] = tempLeg;
			}

			// Every stored main-axis, data, summary and series point is shifted by the left and
			// bottom margins so it stays aligned with the moved axes.
			if(bottomAdd > 0f || leftAdd > 0f)
			{
				//main Y axis
				for(int i=0; i<chart.YAxis_AxisData.Count; i++)
				{
					AxisData ad = (AxisData)chart.YAxis_AxisData[i];
					ad.Coordinate.X += leftAdd;
					ad.Coordinate.Y += bottomAdd;
					chart.YAxis_AxisData[i] = ad;
				}
				//main X axis
				for(int i=0 ; i<chart.XAxis_AxisData.Count; i++)
				{
					AxisData ad = (AxisData)chart.XAxis_AxisData[i];
					ad.Coordinate.X += leftAdd;
					ad.Coordinate.Y += bottomAdd;
					chart.XAxis_AxisData[i] = ad;
				}
				//main Y coords
				for(int i=0 ; i<chart.YAxisData.Count; i++)
				{
					AxisData ad = (AxisData)chart.YAxisData[i];
					ad.Coordinate.X += leftAdd;
					ad.Coordinate.Y += bottomAdd;
					chart.YAxisData[i] = ad;
				}
				// main X coords
				for(int i=0 ; i<chart.XAxisData.Count; i++)
				{
					AxisData ad = (AxisData)chart.XAxisData[i];
					ad.Coordinate.X += leftAdd;
					ad.Coordinate.Y += bottomAdd;
					chart.XAxisData[i] = ad;
				}
				//summary values
				for(int i=0 ;i<chart.summaryValuesHolder.Count; i++)
				{
					AxisData ad = (AxisData)chart.summaryValuesHolder[i];
					ad.Coordinate.Y += bottomAdd;
					ad.Coordinate.X += leftAdd;
					chart.summaryValuesHolder[i] = ad;
				}
				//main coords
				for(int i=0 ; i<chart.Coordinates.Count; i++)
				{
					PointF[] tempCoords = (PointF[])chart.Coordinates[i];
					for(int j=0 ; j<tempCoords.Length; j++)
					{
						tempCoords[j].X += leftAdd;
						tempCoords[j].Y += bottomAdd;
					}
					chart.Coordinates[i] = tempCoords;
				}
			}
			//Y2 axis
			for(int i=0 ; i<chart.Y2Axis_AxisData.Count; i++)
			{
				AxisData ad = (AxisData)chart.Y2Axis_AxisData[i];
				ad.Coordinate.X += leftAdd + rightAdd;
				ad.Coordinate.Y += bottomAdd;
				chart.Y2Axis_AxisData[i] = ad;
			}
			//Y2 coords
			for(int i=0 ; i<chart.Coordinates2.Count; i++)
			{
				PointF[] tempCoords = (PointF[])chart.Coordinates2[i];
				for(int j=0 ; j<tempCoords.Length; j++)
				{
					tempCoords[j].X += leftAdd;
					tempCoords[j].Y += bottomAdd;
				}
				chart.Coordinates2[i] = tempCoords;
			}
			//Y2 data
			for(int i=0 ; i<chart.Y2AxisData.Count; i++)
			{
				AxisData ad = (AxisData)chart.Y2AxisData[i];
				ad.Coordinate.X += leftAdd + rightAdd;
				ad.Coordinate.Y += bottomAdd;
				chart.Y2AxisData[i] = ad;
			}
		}

		/// <summary>
		/// Add 3D space to the chart bounds
		/// </summary>
		/// <param name="topSpace">Space added at the top</param>
		/// <param name="rightSpace">Space added at the right</param>
		public override void addDepth3DSpace(ref float topSpace, ref float rightSpace)
		{
			// One layer of depth is half of Depth3D; with Area3D it is multiplied by the number of
			// lines the chart makes, meaning series plus summaries plus Y2 series. Depth3D 20 with
			// 3 series, 1 summary and no Y2 gives 40, adding about 28.28 at the top and 40 at the
			// right.
			chart.depth3DSpace = chart.Depth3D / 2f;
			bool lineCascaded = false;
			if((chart.LineType & LineTypes.Area3D) > 0)
			{
				lineCascaded = true;
			}
			// The series count comes from XData for horizontal charts and from YData otherwise,
			// the same lists prepareHorLines and prepareVertLines read.
			if(lineCascaded && chart.Horizontal)
			{
				chart.depth3DSpace *= (chart.XData.Count + chart.summaryValuesHolder.Count + chart.Y2Data.Count);
			}
			else if(lineCascaded && !(chart.Horizontal))
			{
				chart.depth3DSpace *= (chart.YData.Count + chart.summaryValuesHolder.Count + chart.Y2Data.Count);
			}
			float alfa = 0.25f*(float)Math.PI;
			float sinAlfa = (float)Math.Sin(alfa);

			topSpace = topSpace + chart.depth3DSpace * sinAlfa;
			rightSpace = rightSpace + chart.depth3DSpace;
		}

	}

}
