using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Takes care for estimating the amount of space the labels of the
	/// Chart will require.
	/// </summary>
	public abstract partial class SpaceCalculator
	{
		/// <summary>
		/// Set once by the constructor; every calculation below reads and writes layout state on
		/// this chart rather than on its own fields.
		/// </summary>
		private Chart chart;

		/// <summary>
		/// Default constructor. Sets the chart for which the space
		/// will be calculated.
		/// </summary>
		public SpaceCalculator(Chart theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Calculates the actual space for the chart's labels.
		/// </summary>
		internal void calculateChartLabelsSpace( ref float leftSpace,
			ref float topSpace, ref float rightSpace, ref float bottomSpace )
		{
			// Order matters: the X pass sets floors of half the widest X label on left and right,
			// and the Y and Y2 passes only raise those sides, never lower them.
			this.calculateXChartLabelsSpace( ref leftSpace, ref topSpace,
				ref rightSpace, ref bottomSpace );
			this.calculateYChartLabelsSpace( ref leftSpace, ref topSpace,
				ref rightSpace, ref bottomSpace );
			// The Y2 axis only claims space on the right when there is Y2 data; otherwise its
			// label sizes are ignored here.
			if ( chart.Y2Data.Count > 0 )
			{
				this.calculateY2ChartLabelsSpace( ref leftSpace, ref topSpace,
					ref rightSpace, ref bottomSpace );
			}
			// The 3D depth is added after all label passes so it stacks on top of the label space
			// instead of being absorbed by a larger label.
			chart.chartMeasurer.addDepth3DSpace( ref topSpace, ref rightSpace );
			// Subclasses get the last word on left and bottom space, after the depth has been
			// added.
			addSpaceCalculations( ref leftSpace, ref bottomSpace );
		}

		/// <summary>
		/// Calculates the actual space for the chart's labels
		/// depending on the signs of the chart's data.
		/// </summary>
		internal void calculateChartLabelsSpaceByDataSign( ref float leftSpace,
			ref float topSpace, ref float rightSpace, ref float bottomSpace )
		{
			// Calculations for positive x and y values

			if ( chart.xDataType == DataType.Positive &&
				chart.yDataType == DataType.Positive )
			{
				// Horizontal space calculaions
				
				leftSpace = chart.YDataSize.Width;
				if ( chart.yExplLabelsSize.Width > leftSpace )
					leftSpace = chart.yExplLabelsSize.Width;
				
				// Vertical space calculations

				topSpace = chart.yExplLabelsSize.Height;
				if ( chart.y2ExplLabelsSize.Height > topSpace )
					topSpace = chart.y2ExplLabelsSize.Height;

				rightSpace = chart.XDataSize.Width;
				if ( chart.Y2DataSize.Width > rightSpace )
					rightSpace = chart.Y2DataSize.Width;
				if ( chart.xExplLabelsSize.Width > rightSpace )
					rightSpace = chart.xExplLabelsSize.Width;
				if ( chart.y2ExplLabelsSize.Width > rightSpace )
					rightSpace = chart.y2ExplLabelsSize.Width;
				
				bottomSpace = chart.XDataSize.Height;
				if ( chart.xExplLabelsSize.Height > bottomSpace )
					bottomSpace = chart.xExplLabelsSize.Height;
			}
			// Calculations for positive x and Negative y values
			// Calculations for positive x and Mixed y values
			else if ( ( chart.yDataType == DataType.Negative || chart.yDataType == DataType.Mixed ) &&
				chart.xDataType == DataType.Positive )
			{
				// Horizontal space calculaions
				
				leftSpace = chart.YDataSize.Width;
				if ( chart.yExplLabelsSize.Width > leftSpace )
					leftSpace = chart.yExplLabelsSize.Width;
				
				// Vertical space calculations

				topSpace = chart.yExplLabelsSize.Height;
				if ( chart.y2ExplLabelsSize.Height > topSpace )
					topSpace = chart.y2ExplLabelsSize.Height;

				rightSpace = chart.XDataSize.Width;
				if ( chart.Y2DataSize.Width > rightSpace )
					rightSpace = chart.Y2DataSize.Width;
				if ( chart.xExplLabelsSize.Width > rightSpace )
					rightSpace = chart.xExplLabelsSize.Width;
				if ( chart.y2ExplLabelsSize.Width > rightSpace )
					rightSpace = chart.y2ExplLabelsSize.Width;
				
				bottomSpace = chart.XDataSize.Height;
				if ( chart.xExplLabelsSize.Height > bottomSpace )
					bottomSpace = chart.xExplLabelsSize.Height;

				// Distance from the X axis down to the end of the Y axis; labels hanging below the
				// X axis only need whatever part of their height does not fit in that stretch.
				float yAxisFreeSpaceBottom = chart.YAxis_StartCoord.Y +
					chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
				// Example: labels 30 high with 20 of Y axis below the X axis leave 10 of bottom
				// space.
				bottomSpace = bottomSpace - yAxisFreeSpaceBottom;
				if ( bottomSpace < 0 )
					bottomSpace = 0;
			}
			// Calculations for negative x and Negative or Mixed y values
			else if ( chart.xDataType == DataType.Negative &&
				( chart.yDataType == DataType.Negative || chart.yDataType == DataType.Mixed ) )
			{
				// Horizontal space calculaions
				
				leftSpace = chart.YDataSize.Width;
				if ( chart.yExplLabelsSize.Width > leftSpace )
					leftSpace = chart.yExplLabelsSize.Width;
				// With negative X the Y axis sits at the right end of the X axis, so the X axis
				// length already gives room for the Y labels; only the excess is kept.
				leftSpace = leftSpace - chart.xAxisLengthCalc;
				if ( leftSpace < 0 )
					leftSpace = 0;

				// Keeps at least half the widest X label at the far left, where the first X label
				// is centred on the axis end.
				if ( leftSpace < chart.XDataSize.Width / 2 )
					leftSpace = chart.XDataSize.Width / 2;

				// Vertical space calculations

				topSpace = chart.yExplLabelsSize.Height;
				if ( chart.y2ExplLabelsSize.Height > topSpace )
					topSpace = chart.y2ExplLabelsSize.Height;

				rightSpace = chart.Y2DataSize.Width;
				if ( chart.xExplLabelsSize.Width > rightSpace )
					rightSpace = chart.xExplLabelsSize.Width;
				if ( chart.y2ExplLabelsSize.Width > rightSpace )
					rightSpace = chart.y2ExplLabelsSize.Width;
				// The last X label is centred on the right end, so half its width may stick out
				// there.
				if ( chart.XDataSize.Width / 2 > rightSpace )
					rightSpace = chart.XDataSize.Width / 2;
				
				bottomSpace = chart.XDataSize.Height;
				if ( chart.xExplLabelsSize.Height > bottomSpace )
					bottomSpace = chart.xExplLabelsSize.Height;

				float yAxisFreeSpaceBottom = chart.YAxis_StartCoord.Y +
					chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
				bottomSpace = bottomSpace - yAxisFreeSpaceBottom;
				if ( bottomSpace < 0 )
					bottomSpace = 0;
			}
			// Calculations for negative x and positive y values
			else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Positive )
			{
				// Horizontal space calculaions
				
				leftSpace = chart.yExplLabelsSize.Width;
				if ( chart.YDataSize.Width > leftSpace )
					leftSpace = chart.YDataSize.Width;
				leftSpace = leftSpace - chart.xAxisLengthCalc;
				if ( leftSpace < 0 )
					leftSpace = 0;
				
				// Vertical space calculations

				topSpace = chart.yExplLabelsSize.Height;
				if ( chart.y2ExplLabelsSize.Height > topSpace )
					topSpace = chart.y2ExplLabelsSize.Height;

				rightSpace = chart.xExplLabelsSize.Width;
				if ( chart.XDataSize.Width > rightSpace )
					rightSpace = chart.XDataSize.Width;
				if ( chart.y2ExplLabelsSize.Width > rightSpace )
					rightSpace = chart.y2ExplLabelsSize.Width;
				if ( chart.Y2DataSize.Width > rightSpace )
					rightSpace = chart.Y2DataSize.Width;
				
				bottomSpace = chart.XDataSize.Height;
			}
			// Calculations for mixed x values
			else
			{
				// Horizontal space calculaions

				leftSpace = chart.yExplLabelsSize.Width;
				if ( chart.YDataSize.Width > leftSpace )
					leftSpace = chart.YDataSize.Width;
				// With mixed X the gap between the X axis start and the Y axis already holds part
				// of the Y labels; only the overflow is kept.
				leftSpace = leftSpace - ( chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X );
				if ( leftSpace < 0 )
					leftSpace = 0;
				// Added rather than taken as a maximum, so the half X label width always adds to
				// the Y label overflow.
				leftSpace = leftSpace + chart.XDataSize.Width / 2;

				// Vertical space calculations

				topSpace = chart.yExplLabelsSize.Height;
				if ( chart.y2ExplLabelsSize.Height > topSpace )
					topSpace = chart.y2ExplLabelsSize.Height;

				rightSpace = ( chart.y2ExplLabelsSize.Width > chart.Y2DataSize.Width ?
					chart.y2ExplLabelsSize.Width : chart.Y2DataSize.Width );
				if ( chart.xExplLabelsSize.Width > rightSpace )
					rightSpace = chart.xExplLabelsSize.Width;
				if ( rightSpace < chart.XDataSize.Width / 2 )
					rightSpace = chart.XDataSize.Width / 2;

				bottomSpace = chart.XDataSize.Height;
			}

			chart.chartMeasurer.addDepth3DSpace( ref topSpace, ref rightSpace );
		}

		/// <summary>
		/// Updates the coordinates of the lengends and axes to allow
		/// enough space for the lengend.
		/// </summary>
		internal void addLabelsAndAxesSize()
		{
			// The four spaces start at zero because the label passes only raise them through ref
			// parameters.
			float topSpace = 0;
			float leftSpace = 0;
			float rightSpace = 0;
			float bottomSpace = 0;

			// The default legend sets
			Legend legend = new Legend();
			// This legend is only created and initialised here; the legend that gets positioned is
			// read from chart.legends.
			legend.InitalizeLegendData();
			
			// Leave space for the title and subtitle
			if ( chart.titleAndSubtitleSize.Height > 0 )
			{
				// The whole chart size
				chart.size.Height += chart.titleAndSubtitleSize.Height;
				// Fixed 5 pixel gap between the title block and the plot.
				chart.size.Height += 5;
				// The axes and zero points starts
				chart.XAxis_StartCoord.Y += chart.titleAndSubtitleSize.Height;
				chart.YAxis_StartCoord.Y += chart.titleAndSubtitleSize.Height;
				chart.Y2Axis_StartCoord.Y += chart.titleAndSubtitleSize.Height;
				chart.zeroCoord.Y += chart.titleAndSubtitleSize.Height;
			}

			// Leave space for the control's borders,
			// so both chart and control bounderies to match
			chart.size.Width += 20;
			// Together with the 10 added to every start coordinate, this gives a 10 pixel border
			// on each side: 20 in total for width and height.
			chart.size.Height += 20;
			// The axes and zero points starts
			chart.XAxis_StartCoord.X += 10;
			chart.YAxis_StartCoord.X += 10;
			chart.Y2Axis_StartCoord.X += 10;
			chart.zeroCoord.X += 10;
			chart.XAxis_StartCoord.Y += 10;
			chart.YAxis_StartCoord.Y += 10;
			chart.Y2Axis_StartCoord.Y += 10;
			chart.zeroCoord.Y += 10;

			// Calculate the space needed for the chart's labels.
			// The function solves the x labels and y labels
			// positioning problems.
			calculateChartLabelsSpace( ref leftSpace, ref topSpace,
				ref rightSpace, ref bottomSpace );
			// The axes and zero points starts
			chart.XAxis_StartCoord.X += leftSpace;
			chart.YAxis_StartCoord.X += leftSpace;
			chart.Y2Axis_StartCoord.X += leftSpace;
			chart.zeroCoord.X += leftSpace;
			chart.XAxis_StartCoord.Y += topSpace;
			chart.YAxis_StartCoord.Y += topSpace;
			chart.Y2Axis_StartCoord.Y += topSpace;
			chart.zeroCoord.Y += topSpace;

			// Calculate the size of the chart, including the
			// size of the labels and axes
			chart.size.Width += leftSpace;
			chart.size.Width += rightSpace;
			chart.size.Height += topSpace;
			chart.size.Height += bottomSpace;
			// The chart size is the axis lengths plus the space on all four sides; the axis
			// lengths are added only once, here.
			chart.size.Height += chart.yAxisLengthCalc;
			chart.size.Width += chart.xAxisLengthCalc;
			
			// Calculate the space needed for the legend
			if ( chart.legends.Count > 0 )
			{
				// The right space is passed on so the legend can be placed beyond the Y2 labels
				// and any right-side overhang.
				addLegend( rightSpace );
			}

			// This second check is required.
			if ( chart.size.Width < chart.titleAndSubtitleSize.Width + 20 )
				chart.size.Width = chart.titleAndSubtitleSize.Width + 20;
			
			// Finally update the axes and zero points coordinates
			// according to the top left position of the chart
			chart.XAxis_StartCoord.X += chart.TopLeftPosition.X;
			chart.YAxis_StartCoord.X += chart.TopLeftPosition.X;
			chart.Y2Axis_StartCoord.X += chart.TopLeftPosition.X;
			chart.zeroCoord.X += chart.TopLeftPosition.X;
			chart.XAxis_StartCoord.Y += chart.TopLeftPosition.Y;
			chart.YAxis_StartCoord.Y += chart.TopLeftPosition.Y;
			chart.Y2Axis_StartCoord.Y += chart.TopLeftPosition.Y;
			chart.zeroCoord.Y += chart.TopLeftPosition.Y;
		}

		/// <summary>
		/// Updates the coordinates of the lengend to fit in the chart.
		/// </summary>
		private void addLegend( float rightSpace )
		{
			// Only the first legend is laid out, and it is written back at the end.
			Legend legend = (Legend)chart.legends[0];

			// Update some coordinates and sizes
			chart.chartMeasurer.prepareAndCalculateLegend( ref legend );

			// Starts at the right end of the X axis and the top of the Y axis.
			PointF legCoords = new PointF(chart.XAxis_StartCoord.X +
				chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y);

			// The axes and zero points starts
			legCoords.X += chart.TopLeftPosition.X;
			legCoords.Y += chart.TopLeftPosition.Y;

			// Leave space for the control's borders
			legCoords.X += 10;

			bool legendOnTop = false;
			
			// The legend goes above the plot only if it fits between the top of the Y axis and the
			// zero line, after the Y caption height.
			if ( chart.zeroCoord.Y - chart.yExplLabelsSize.Height -
				chart.YAxis_StartCoord.Y > legend.Size.Height )
				legendOnTop = true;

			// Update the legend position and space
			if ( legendOnTop && chart.depth3DSpace == 0 )
			{
				// Width space for the y2 labels
				float y2dataWidth = chart.Y2DataSize.Width;
				// The legend is placed after whichever is wider: the Y2 values or the Y2 caption.
				if ( chart.y2ExplLabelsSize.Width > y2dataWidth )
					y2dataWidth = chart.y2ExplLabelsSize.Width;
				
				// Finding out how much of the label's width will fit
				// in the already found space.
				// xExplLabelWidthOutCalc is space outside the detected
				// chart bounders
				float xExplLabelWidthOutCalc = 0;
				// Only the part of the X caption wider than the Y2 labels already adds width, and
				// the legend may reuse that part.
				if ( chart.xExplLabelsSize.Width > y2dataWidth )
					xExplLabelWidthOutCalc = chart.xExplLabelsSize.Width -
						y2dataWidth;

				// Calculating the remains outside the chart
				float legendWidthOutCalc = legend.Size.Width + 20 - xExplLabelWidthOutCalc;
				if ( legendWidthOutCalc < 0 )
					legendWidthOutCalc = 0;
				chart.size.Width += legendWidthOutCalc;

				// Position of the legend
				legCoords.X += y2dataWidth;
			}
			else
			{
				// Vertical correction
				float sinus = (float)(Math.Sin( Math.PI / 4 ));
				legCoords.X += rightSpace;
				// Lifts the legend by the vertical part of the 3D depth so it lines up with the
				// raised back plane.
				legCoords.Y -= chart.depth3DSpace * sinus;

				// Beside the plot the full legend width plus the 20 pixel border is always added.
				chart.size.Width += legend.Size.Width;
				chart.size.Width += 20;
			}
			chart.chartMeasurer.correctLegendCoordsWithOffset(
				legCoords.X, legCoords.Y, ref legend );

			// Update the space height
			if ( !legendOnTop )
			{
				// Room left below the legend's top edge; the chart grows if that is less than the
				// legend height plus a 10 pixel margin.
				float legBottomY = chart.size.Height - legCoords.Y;
				if ( legBottomY < legend.Size.Height + 10 )
				{
					chart.size.Height += legend.Size.Height + 10 - legBottomY;
				}
			}
			// The legend is written back after the measurer has updated it through ref.
			chart.legends[0] = legend;
		}

		/// <summary>
		/// Calculates the actual space for the
		/// labels on the X Axis.
		/// </summary>
		internal void calculateXChartLabelsSpace( ref float leftSpace,
			ref float topSpace, ref float rightSpace, ref float bottomSpace )
		{
			// Labels space should be half of the
			// lenght of the first label at least
			if ( leftSpace < chart.XDataSize.Width / 2 )
				leftSpace = chart.XDataSize.Width / 2;
			// The first and last X labels are centred on the axis ends, so half the widest label
			// can stick out on either side.
			if ( rightSpace < chart.XDataSize.Width / 2 )
				rightSpace = chart.XDataSize.Width / 2;

			// Under the axis
			if ( chart.XAxisSettings.LabelPosition == AxisLabelPosition.Begin )
			{
				// Captions below the axis stick out to the left and upward past the short Y axis;
				// the bottom takes the X value height.
				if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Positive )
				{
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for top aligned labels
					if ( chart.yAxisLengthCalc < chart.xExplLabelsSize.Height )
						topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
					// Extend for bottom aligned labels
					bottomSpace = chart.XDataSize.Height;
				}
				// ZERO
				// _|__|__|__
				//    |\ |\ |
				//    |_\|_\|
				//       | \|
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Positive )
				{
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for for top aligned labels
					if ( chart.yAxisLengthCalc < chart.xExplLabelsSize.Height )
						topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
					// Extend for bottom aligned labels
					bottomSpace = chart.XDataSize.Height;
				}
				//     ______
				// ____|__  |
				// ZERO|\ | |
				// ____|_\|_|
				//        |
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Negative )
				{
					// Extend en the top for for top aligned labels
					// xExplLabelsSize.Height size detection will always
					// come first when Y axis is always negative
					topSpace = chart.xExplLabelsSize.Height;
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					// Extend for bottom aligned labels
					if ( chart.yAxisLengthCalc < chart.XDataSize.Height )
						bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
				}
				// ZERO
				// _|__ __
				//  | |\| |
				//  |_|_\____
				//    |
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Negative )
				{
					// Extend en the top for for top aligned labels
					// xExplLabelsSize.Height size detection will always
					// come first when Y axis is always negative
					topSpace = chart.xExplLabelsSize.Height;
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					// Extend for bottom aligned labels
					if ( chart.yAxisLengthCalc < chart.XDataSize.Height )
						bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
				}
				//     ZERO
				//    __|__ 
				// ___|\ | |
				//    | \| |
				//     ZERO 
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Mixed )
				{
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					// Part of the Y axis above the X axis; only the caption height beyond it needs
					// top space.
					float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
					// The rest of the Y axis lies below the X axis; only the value height beyond
					// it needs bottom space.
					float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
					// Extend en the top for top aligned labels
					if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
						topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > axisFreeSpaceBottom )
						bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
				}
				//     ZERO
				//    __|__ __
				//   |  |\|  |
				//   |__|_\___
				//      | 
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Mixed )
				{
					// Extend on the left for righ-aligned labels
					if ( leftSpace < chart.xExplLabelsSize.Width )
						leftSpace = chart.xExplLabelsSize.Width;
					float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
					float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
					// Extend en the top for top aligned labels
					if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
						topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > axisFreeSpaceBottom )
						bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
				}
				else
				{
					if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Positive )
					{
						// Extend on the left for righ-aligned labels
						if ( leftSpace < chart.xExplLabelsSize.Width )
							leftSpace = chart.xExplLabelsSize.Width;
						// Extend en the top for top aligned labels
						if ( chart.yAxisLengthCalc < chart.xExplLabelsSize.Height )
							topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
						// Extend for bottom aligned labels
						bottomSpace = chart.XDataSize.Height;
					}
					else if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Negative )
					{
						// Extend en the top for for top aligned labels
						// xExplLabelsSize.Height size detection will always
						// come first when Y axis is always negative
						topSpace = chart.xExplLabelsSize.Height;
						// Extend on the left for righ-aligned labels
						if ( leftSpace < chart.xExplLabelsSize.Width )
							leftSpace = chart.xExplLabelsSize.Width;
						// Extend for bottom aligned labels
						if ( chart.XDataSize.Height > chart.yAxisLengthCalc )
							bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
					}
					else
					{
						// Extend on the left for righ-aligned labels
						if ( leftSpace < chart.xExplLabelsSize.Width )
							leftSpace = chart.xExplLabelsSize.Width;
						float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
						float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
						// Extend en the top for top aligned labels
						if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
							topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
						// Extend for bottom aligned labels
						if ( chart.XDataSize.Height > axisFreeSpaceBottom )
							bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
					}
				}
			}
			// Center
			else if ( chart.XAxisSettings.LabelPosition == AxisLabelPosition.Center )
			{
				// Width stays zero in this branch, so the size.Width checks below are false unless
				// the width is set.
				SizeF size = new SizeF( 0, 0 );
				// Incude the data length in the height, because they
				// are dawn positioned and they may extend outside the axis
				size.Height = chart.xExplLabelsSize.Height + chart.XDataSize.Height;

				// Centred captions are laid out under the axis, so their height and the value
				// height add up for the bottom.
				if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Positive )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Width - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					bottomSpace = size.Height;
				}
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Positive )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Width - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					bottomSpace = size.Height;
				}
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Negative )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Width - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					if ( size.Height > chart.yAxisLengthCalc )
						bottomSpace = size.Height - chart.yAxisLengthCalc;
				}
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Negative )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Height - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					if ( size.Height > chart.yAxisLengthCalc )
						bottomSpace = size.Height - chart.yAxisLengthCalc;
				}
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Mixed )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Height - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					float axisFreeSpaceBottom = chart.YAxis_StartCoord.Y +
						chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
					if ( size.Height > axisFreeSpaceBottom )
						bottomSpace = size.Height - axisFreeSpaceBottom;
				}
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Mixed )
				{
					if ( size.Width > chart.xAxisLengthCalc )
					{
						float width = size.Height - chart.xAxisLengthCalc;
						if ( leftSpace < width / 2 )
							leftSpace = width / 2;
						if ( rightSpace < width / 2 )
							rightSpace = width / 2;
					}
					float axisFreeSpaceBottom = chart.YAxis_StartCoord.Y +
						chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
					if ( size.Height > axisFreeSpaceBottom )
						bottomSpace = size.Height - axisFreeSpaceBottom;
				}
				else
				{
					if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Positive )
					{
						if ( size.Width > chart.xAxisLengthCalc )
						{
							float width = size.Height - chart.xAxisLengthCalc;
							if ( leftSpace < width / 2 )
								leftSpace = width / 2;
							if ( rightSpace < width / 2 )
								rightSpace = width / 2;
						}
						// Added to the bottom space already found instead of replacing it.
						bottomSpace = bottomSpace + size.Height;
					}
					else if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Negative )
					{
						if ( size.Width > chart.xAxisLengthCalc )
						{
							float width = size.Height - chart.xAxisLengthCalc;
							if ( leftSpace < width / 2 )
								leftSpace = width / 2;
							if ( rightSpace < width / 2 )
								rightSpace = width / 2;
						}
						if ( size.Height > chart.yAxisLengthCalc )
							bottomSpace = size.Height - chart.yAxisLengthCalc;
					}
					else
					{
						if ( size.Width > chart.xAxisLengthCalc )
						{
							float width = size.Height - chart.xAxisLengthCalc;
							if ( leftSpace < width / 2 )
								leftSpace = width / 2;
							if ( rightSpace < width / 2 )
								rightSpace = width / 2;
						}
						float axisFreeSpaceBottom = chart.YAxis_StartCoord.Y +
							chart.yAxisLengthCalc - chart.XAxis_StartCoord.Y;
						if ( size.Height > axisFreeSpaceBottom )
							bottomSpace = size.Height - axisFreeSpaceBottom;
					}
				}
			}
			// Over the axis
			else
			{
				// Calculations for positive x and y values
				if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Positive )
				{ 
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for top aligned labels
					if ( chart.yAxisLengthCalc < chart.xExplLabelsSize.Height )
						topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
					// Extend for bottom aligned labels
					bottomSpace = chart.XDataSize.Height;
				}
				// ZERO
				// _|__|__|__
				//    |\ |\ |
				//    |_\|_\|
				//       | \|
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Positive )
				{
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for for top aligned labels
					if ( chart.yAxisLengthCalc < chart.xExplLabelsSize.Height )
						topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
					// Extend for bottom aligned labels
					bottomSpace = chart.XDataSize.Height;
				}
				//     ______
				// ____|__  |
				// ZERO|\ | |
				// ____|_\|_|
				//        |
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Negative )
				{
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for for top aligned labels
					// xExplLabelsSize.Height size detection will always
					// come first when Y axis is always negative
					topSpace = chart.xExplLabelsSize.Height;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > chart.yAxisLengthCalc )
						bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
				}
				// ZERO
				// _|__ __
				//  | |\| |
				//  |_|_\____
				//    |
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Negative )
				{
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					// Extend en the top for for top aligned labels
					// xExplLabelsSize.Height size detection will always
					// come first when Y axis is always negative
					topSpace = chart.xExplLabelsSize.Height;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > chart.yAxisLengthCalc )
						bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
				}
				//     ZERO
				//    __|__ 
				// ___|\ | |
				//    | \| |
				//     ZERO 
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Mixed )
				{
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
					float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
					// Extend en the top for for top aligned labels
					if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
						topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > axisFreeSpaceBottom )
						bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
				}
				//     ZERO
				//    __|__ __
				//   |  |\|  |
				//   |__|_\___
				//      | 
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Mixed )
				{
					// Extend on the right for left-aligned labels
					if ( rightSpace < chart.xExplLabelsSize.Width )
						rightSpace = chart.xExplLabelsSize.Width;
					float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
					float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
					// Extend en the top for for top aligned labels
					if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
						topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
					// Extend for bottom aligned labels
					if ( chart.XDataSize.Height > axisFreeSpaceBottom )
						bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
				}
				else
				{
					if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Positive )
					{
						// Extend on the right for left-aligned labels
						if ( rightSpace < chart.xExplLabelsSize.Width )
							rightSpace = chart.xExplLabelsSize.Width;
						// Extend en the top for top aligned labels
						if ( chart.xExplLabelsSize.Height > chart.yAxisLengthCalc )
							topSpace = chart.xExplLabelsSize.Height - chart.yAxisLengthCalc;
						// Extend for bottom aligned labels
						bottomSpace = chart.XDataSize.Height;
					}
					else if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Negative )
					{
						// Extend on the right for left-aligned labels
						if ( rightSpace < chart.xExplLabelsSize.Width )
							rightSpace = chart.xExplLabelsSize.Width;
						// Extend en the top for for top aligned labels
						// xExplLabelsSize.Height size detection will always
						// come first when Y axis is always negative
						topSpace = chart.xExplLabelsSize.Height;
						// Extend for bottom aligned labels
						if ( chart.XDataSize.Height > chart.yAxisLengthCalc )
							bottomSpace = chart.XDataSize.Height - chart.yAxisLengthCalc;
					}
					else
					{
						// Extend on the right for left-aligned labels
						if ( rightSpace < chart.xExplLabelsSize.Width )
							rightSpace = chart.xExplLabelsSize.Width;
						float axisFreeSpaceTop = chart.XAxis_StartCoord.Y - chart.YAxis_StartCoord.Y;
						float axisFreeSpaceBottom = chart.yAxisLengthCalc - axisFreeSpaceTop;
						// Extend en the top for for top aligned labels
						if ( chart.xExplLabelsSize.Height > axisFreeSpaceTop )
							topSpace = chart.xExplLabelsSize.Height - axisFreeSpaceTop;
						// Extend for bottom aligned labels
						if ( chart.XDataSize.Height > axisFreeSpaceBottom )
							bottomSpace = chart.XDataSize.Height - axisFreeSpaceBottom;
					}
				}
			}
		}

		/// <summary>
		/// Calculates the actual space for the
		/// labels on the Y Axis.
		/// </summary>
		internal void calculateYChartLabelsSpace( ref float leftSpace,
			ref float topSpace, ref float rightSpace, ref float bottomSpace )
		{
			// Labels space should be half of the
			// lenght of the first label at least
			if ( topSpace < chart.YDataSize.Height / 2 )
				topSpace = chart.YDataSize.Height / 2;
			if ( bottomSpace < chart.YDataSize.Height / 2 )
				bottomSpace = chart.YDataSize.Height / 2;

			// The branches only fill these local values; they are merged at the end by taking
			// maximums, so a smaller value never shrinks a side.
			float top = 0;
			float bottom = 0;
			float space = 0;

			// Under the axis
			if ( chart.YAxisSettings.LabelPosition == AxisLabelPosition.Begin )
			{
				// Caption above the Y axis: it needs top space, and the widest Y text needs space
				// on the left.
				if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Positive )
				{
					top = chart.yExplLabelsSize.Height;
					space = chart.yExplLabelsSize.Width;
					if ( chart.YDataSize.Width > space )
						space = chart.YDataSize.Width;
				}
				// ZERO
				// | |\      
				// |_|_\     
				// | | |  
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Positive )
				{
					top = chart.yExplLabelsSize.Height;
					// With negative X the Y axis is at the right end of the X axis; the X axis
					// length counts as room on the left, so only the excess counts.
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					// The first test keeps the difference from going negative before it is
					// compared.
					if ( (chart.YDataSize.Width > chart.xAxisLengthCalc) && (chart.YDataSize.Width -
						chart.xAxisLengthCalc > space) )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				//      ______
				//  ZERO  |\ |
				//  ______|_\|
				// 
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Negative )
				{
					top = chart.yExplLabelsSize.Height;
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					if ( (chart.YDataSize.Width > chart.xAxisLengthCalc) && (chart.YDataSize.Width -
						chart.xAxisLengthCalc > space) )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				// ZERO
				// _ |\    
				//  ?_|_\   
				//    |  \ 
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Negative )
				{
					top = chart.yExplLabelsSize.Height;
					space = chart.yExplLabelsSize.Width;
					if ( chart.YDataSize.Width > space )
						space = chart.YDataSize.Width;
				}
				// ZERO
				// _|__ 
				// _|\| 
				//  | | 
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Mixed )
				{
					top = chart.yExplLabelsSize.Height;
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					if ( chart.YDataSize.Width - chart.xAxisLengthCalc > space )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				//    ZERO
				//   __|__ 
				//  |  |\| 
				//  |__|_|_
				//      | 
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Mixed )
				{
					top = chart.yExplLabelsSize.Height;
					space = chart.yExplLabelsSize.Width;
					if ( chart.YDataSize.Width > space )
						space = chart.YDataSize.Width;
				}
				else
				{
					if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Positive )
					{
						top = chart.yExplLabelsSize.Height;
						// The horizontal gap from the X axis start to the Y axis; only Y label
						// width beyond it needs left space.
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width > chart.yExplLabelsSize.Width )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
					else if ( chart.xDataType == DataType.Mixed &&
						chart.yDataType == DataType.Negative )
					{
						top = chart.yExplLabelsSize.Height;
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width > chart.yExplLabelsSize.Width )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
					else
					{
						top = chart.yExplLabelsSize.Height;
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width > chart.yExplLabelsSize.Width )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
				}
			}
			// Center
			else if ( chart.YAxisSettings.LabelPosition == AxisLabelPosition.Center )
			{
				SizeF size = new SizeF( 0, 0 );
				// Centred Y captions are placed beside the values, so their widths add up, and any
				// excess height is split evenly above and below.
				size.Height = chart.yExplLabelsSize.Height;
				size.Width += chart.yExplLabelsSize.Width;
				size.Width += chart.YDataSize.Width;

				if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Positive )
				{
					space = size.Width;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						// Example: a caption 120 high on a 100 long Y axis gives 10 above and 10
						// below.
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Positive )
				{
					if ( size.Width > chart.xAxisLengthCalc )
						space = size.Width - chart.xAxisLengthCalc;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Negative )
				{
					if ( size.Width > chart.xAxisLengthCalc )
						space = size.Width - chart.xAxisLengthCalc;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Negative )
				{
					space = size.Width;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Mixed )
				{
					if ( size.Width > chart.xAxisLengthCalc )
						space = size.Width - chart.xAxisLengthCalc;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Mixed )
				{
					space = size.Width;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Positive )
				{
					float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
					if ( size.Width > axisFreeSpaceHorizontal )
						space = size.Width - axisFreeSpaceHorizontal;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Negative )
				{
					float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
					if ( size.Width > axisFreeSpaceHorizontal )
						space = size.Width - axisFreeSpaceHorizontal;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
				else
				{
					float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
					if ( size.Width > axisFreeSpaceHorizontal )
						space = size.Width - axisFreeSpaceHorizontal;
					if ( size.Height > chart.yAxisLengthCalc )
					{
						float height = size.Height - chart.yAxisLengthCalc;
						top = height / 2;
						bottom = height / 2;
					}
				}
			}
			// Over the axis
			else
			{
				// Caption below the Y axis: it needs bottom space instead of top space.
				if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Positive )
				{
					bottom = chart.yExplLabelsSize.Height;
					space = chart.yExplLabelsSize.Width;
					if ( space < chart.YDataSize.Width )
						space = chart.YDataSize.Width;
				}
				// ZERO
				// | |\      
				// |_|_\     
				// | | |  
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Positive )
				{
					bottom = chart.yExplLabelsSize.Height;
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					if ( chart.YDataSize.Width - chart.xAxisLengthCalc > space )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				//      ______
				//  ZERO  |\ |
				//  ______|_\|
				// 
				else if ( chart.xDataType == DataType.Negative && chart.yDataType == DataType.Negative )
				{
					bottom = chart.yExplLabelsSize.Height;
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					if ( chart.YDataSize.Width - chart.xAxisLengthCalc > space )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				// ZERO
				// _ |\    
				//  ?_|_\   
				//    |  \ 
				else if ( chart.xDataType == DataType.Positive &&
					chart.yDataType == DataType.Negative )
				{
					bottom = chart.yExplLabelsSize.Height;
					space = ( chart.yExplLabelsSize.Width > chart.YDataSize.Width ?
						chart.yExplLabelsSize.Width : chart.YDataSize.Width );
				}
				// ZERO
				// _|__ 
				// _|\| 
				//  | | 
				else if ( chart.xDataType == DataType.Negative &&
					chart.yDataType == DataType.Mixed )
				{
					bottom = chart.yExplLabelsSize.Height;
					if ( chart.yExplLabelsSize.Width > chart.xAxisLengthCalc )
						space = chart.yExplLabelsSize.Width - chart.xAxisLengthCalc;
					if ( chart.YDataSize.Width - chart.xAxisLengthCalc > space )
						space = chart.YDataSize.Width - chart.xAxisLengthCalc;
				}
				//    ZERO
				//   __|__ 
				//  |  |\| 
				//  |__|_|_
				//      | 
				else if ( chart.xDataType == DataType.Positive && chart.yDataType == DataType.Mixed )
				{
					bottom = chart.yExplLabelsSize.Height;
					space = ( chart.yExplLabelsSize.Width > chart.YDataSize.Width ?
						chart.yExplLabelsSize.Width : chart.YDataSize.Width );
				}
				else
				{
					if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Positive )
					{
						bottom = chart.yExplLabelsSize.Height;
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width - axisFreeSpaceHorizontal > space )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
					else if ( chart.xDataType == DataType.Mixed && chart.yDataType == DataType.Negative )
					{
						bottom = chart.yExplLabelsSize.Height;
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width - axisFreeSpaceHorizontal > space )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
					else
					{
						bottom = chart.yExplLabelsSize.Height;
						float axisFreeSpaceHorizontal = chart.YAxis_StartCoord.X - chart.XAxis_StartCoord.X;
						if ( chart.yExplLabelsSize.Width > axisFreeSpaceHorizontal )
							space = chart.yExplLabelsSize.Width - axisFreeSpaceHorizontal;
						if ( chart.YDataSize.Width - axisFreeSpaceHorizontal > space )
							space = chart.YDataSize.Width - axisFreeSpaceHorizontal;
					}
				}
			}

			// Each side only grows; the space the X pass set stays unless the Y labels need more.
			if ( space > leftSpace )
				leftSpace = space;
			if ( bottom > bottomSpace )
				bottomSpace = bottom;
			if ( top > topSpace )
				topSpace = top;
		}

		/// <summary>
		/// Calculates the actual space for the
		/// labels on the Y2 Axis.
		/// </summary>
		internal void calculateY2ChartLabelsSpace( ref float leftSpace,
			ref float topSpace, ref float rightSpace, ref float bottomSpace )
		{
			// Labels space should be half of the
			// lenght of the first label at least
			if ( topSpace < chart.Y2DataSize.Height / 2 )
				topSpace = chart.Y2DataSize.Height / 2;
			if ( bottomSpace < chart.Y2DataSize.Height / 2 )
				bottomSpace = chart.Y2DataSize.Height / 2;

			float top = 0;
			float bottom = 0;
			float space = 0;

			// Under the axis
			if ( chart.Y2AxisSettings.LabelPosition == AxisLabelPosition.Begin )
			{
				// The Y2 axis is handled the same way for every data sign; its labels always go on
				// the right.
				top = chart.y2ExplLabelsSize.Height;
				space = ( chart.y2ExplLabelsSize.Width > chart.Y2DataSize.Width ?
					chart.y2ExplLabelsSize.Width : chart.Y2DataSize.Width );
			}
			// Center
			else if ( chart.Y2AxisSettings.LabelPosition == AxisLabelPosition.Center )
			{
				SizeF size = new SizeF( 0, 0 );
				size.Height = chart.y2ExplLabelsSize.Height;
				size.Width += chart.y2ExplLabelsSize.Width;
				size.Width += chart.Y2DataSize.Width;
				space = size.Width;
				// The Y2 axis has the same length as the Y axis, so yAxisLengthCalc is used here
				// as well.
				if ( size.Height > chart.yAxisLengthCalc )
				{
					float height = size.Height - chart.yAxisLengthCalc;
					top = height / 2;
					bottom = height / 2;
				}
			}
			// Over the axis
			else
			{
				bottom = chart.y2ExplLabelsSize.Height;
				space = ( chart.y2ExplLabelsSize.Width > chart.Y2DataSize.Width ?
					chart.y2ExplLabelsSize.Width : chart.Y2DataSize.Width );
			}

			// Only the right side is raised here, never lowered.
			if ( space > rightSpace )
				rightSpace = space;
			if ( bottom > bottomSpace )
				bottomSpace = bottom;
			if ( top > topSpace )
				topSpace = top;
		}

		/// <summary>
		/// Fills the chart's specified axis data with data.
		/// </summary>
		/// <param name="type">The axis type.</param>
		private void calculateDataSize( AxisType type )
		{
			if ( type == AxisType.XAxis )
			{
				// The longest formatted string is measured, on the assumption that more characters
				// means wider text; with no axis data the empty string is measured.
				string str = "";

				foreach ( AxisData data in chart.XAxis_AxisData )
				{
					string str2 = chart.formatNumber( data.Number, AxisType.XAxis );
					// Strictly longer only: among equal lengths the first string wins.
					if ( str2.Length > str.Length )
						str = str2;
				}

				chart.XDataSize = (SizeF)chart.chartMeasurer.calculateTextSize( str, chart.LabelFont );
			}
			else if ( type == AxisType.YAxis )
			{
				string str = "";

				foreach ( AxisData data in chart.YAxis_AxisData )
				{
					string str2 = chart.formatNumber( data.Number, AxisType.YAxis );
					if ( str2.Length > str.Length )
						str = str2;
				}
				chart.YDataSize = (SizeF)chart.chartMeasurer.calculateTextSize( str, chart.LabelFont );
			}
			else
			{
				string str = "";

				foreach ( AxisData data in chart.Y2Axis_AxisData )
				{
					string str2 = chart.formatNumber( data.Number, AxisType.Y2Axis );
					if ( str2.Length > str.Length )
						str = str2;
				}
				chart.Y2DataSize = (SizeF)chart.chartMeasurer.calculateTextSize( str, chart.LabelFont );
			}
		}

		/// <summary>
		/// Recalculates the size and the axis start points of a cleared chart from the axis
		/// lengths and ticks of the last draw. Only auto-scale labels and the emptied captions
		/// are measured; the axes and their ticks move to the new start points.
		/// </summary>
		private void calculateChartSize()
		{
			float leftSpace = 0;
			float topSpace = 0;
			float rightSpace = 0;
			float bottomSpace = 0;

			chart.XDataSize = SizeF.Empty;
			chart.YDataSize = SizeF.Empty;
			chart.Y2DataSize = SizeF.Empty;
			if ( chart.XAxisSettings.AxisLabelType == AxisLabelType.AutoScale )
				calculateDataSize( AxisType.XAxis );
			if ( chart.YAxisSettings.AxisLabelType == AxisLabelType.AutoScale )
				calculateDataSize( AxisType.YAxis );
			if ( chart.Y2AxisSettings.AxisLabelType == AxisLabelType.AutoScale )
				calculateDataSize( AxisType.Y2Axis );
			chart.xExplLabelsSize = chart.chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace( AxisType.XAxis );
			chart.yExplLabelsSize = chart.chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace( AxisType.YAxis );
			chart.y2ExplLabelsSize = chart.chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace( AxisType.Y2Axis );

			calculateChartLabelsSpaceByDataSign( ref leftSpace, ref topSpace,
				ref rightSpace, ref bottomSpace );

			// The top left corner of the plot goes where addLabelsAndAxesSize puts it, after the
			// border, the title and the label space.
			float top = chart.TopLeftPosition.Y + 10 + topSpace;
			if ( chart.titleAndSubtitleSize.Height > 0 )
				top += chart.titleAndSubtitleSize.Height;
			PointF move = new PointF( chart.TopLeftPosition.X + 10 + leftSpace - chart.XAxis_StartCoord.X,
				top - chart.YAxis_StartCoord.Y );

			chart.XAxis_StartCoord.X += move.X;
			chart.XAxis_StartCoord.Y += move.Y;
			chart.YAxis_StartCoord.X += move.X;
			chart.YAxis_StartCoord.Y += move.Y;
			chart.Y2Axis_StartCoord.X += move.X;
			chart.Y2Axis_StartCoord.Y += move.Y;
			chart.zeroCoord.X += move.X;
			chart.zeroCoord.Y += move.Y;
			foreach ( System.Collections.ArrayList axisData in new System.Collections.ArrayList[] { chart.XAxis_AxisData,
				chart.YAxis_AxisData, chart.Y2Axis_AxisData } )
			{
				for ( int i = 0; i < axisData.Count; i++ )
				{
					AxisData data = (AxisData)axisData[i];
					data.Coordinate.X += move.X;
					data.Coordinate.Y += move.Y;
					axisData[i] = data;
				}
			}

			chart.size.Width = 20 + leftSpace + rightSpace + chart.xAxisLengthCalc;
			chart.size.Height = 20 + topSpace + bottomSpace + chart.yAxisLengthCalc;
			if ( chart.titleAndSubtitleSize.Height > 0 )
				chart.size.Height += chart.titleAndSubtitleSize.Height + 5;
			if ( chart.size.Width < chart.titleAndSubtitleSize.Width + 20 )
				chart.size.Width = chart.titleAndSubtitleSize.Width + 20;
		}

		/// <summary>
		/// Used when CLEAR is pressed.
		/// </summary>
		protected virtual void clearChartSpecificData(){}

		/// <summary>
		/// Clears chart data, when CLEAR button is pressed.
		/// </summary>
		internal void clearData()
		{
			// Keep the current graphics
			Graphics cleanGraphics = chart.ChartGraphics;
			// A small off-screen surface, so label settings changed below cannot draw onto the
			// real graphics.
			Bitmap bmp = new Bitmap( 64, 64 );
			Graphics g = Graphics.FromImage( bmp );
			g.PageUnit = GraphicsUnit.Pixel;
			// Must be restored before the chart size is recalculated and the axes are drawn, which
			// use chart.ChartGraphics.
			chart.ChartGraphics = g;
			
			// Clear the axis labels
			if ( chart.XAxisSettings.AxisLabelType != AxisLabelType.AutoScale )
				chart.XAxisSettings.AxisLabelType = AxisLabelType.Empty;
			// Captions are emptied in any case; a label type of AutoScale is kept.
			chart.XAxisSettings.AxisLabel = "";
			chart.XAxisSettings.DivisionLabel = "";

			if ( chart.YAxisSettings.AxisLabelType != AxisLabelType.AutoScale )
				chart.YAxisSettings.AxisLabelType = AxisLabelType.Empty;
			chart.YAxisSettings.AxisLabel = "";
			chart.YAxisSettings.DivisionLabel = "";

			if ( chart.Y2AxisSettings.AxisLabelType != AxisLabelType.AutoScale )
				chart.Y2AxisSettings.AxisLabelType = AxisLabelType.Empty;
			chart.Y2AxisSettings.AxisLabel = "";
			chart.Y2AxisSettings.DivisionLabel = "";
			
			// Restore the real graphics
			g.Dispose();
			bmp.Dispose();
			chart.ChartGraphics = cleanGraphics;

			// Recalculation of the chart size
			this.calculateChartSize();

			// Draw the clean chart with their axes
			System.Drawing.Pen pen = chart.AxisPen.CreateGdiPen();
			// Only the bare axes are drawn after the size recalculation, so they use the new
			// coordinates.
			chart.g.DrawLine( pen,
				chart.XAxis_StartCoord.X, chart.XAxis_StartCoord.Y,
				chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.XAxis_StartCoord.Y );
			chart.g.DrawLine( pen,
				chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y,
				chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc );
			// The Y2 axis is drawn only while there is still Y2 data; this runs before the data
			// lists are cleared.
			if ( chart.Y2Data.Count > 0 )
				chart.g.DrawLine( pen, chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y, chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc );
			pen.Dispose();

			// Redraw title
			chart.DrawTitleAndSubtitle();

			// Redraw the auto scale data, if any
			chart.DrawAutoScaleData();

			// Clear the data
			chart.XData.Clear();
			// Data is cleared after the redraw, so DrawAutoScaleData still sees the old values.
			chart.YData.Clear();
			chart.Y2Data.Clear();

			// Clear the labels
			chart.XLabels.Clear();
			chart.YLabels.Clear();
			chart.Y2Labels.Clear();
			chart.LegendLabels.Clear();

			// Clear the axes data
			chart.XAxisData.Clear();
			chart.YAxisData.Clear();
			chart.Y2AxisData.Clear();

			// Clear the summary data
			chart.SummaryValues.Clear();

			// Clear chart specific data
			this.clearChartSpecificData();
		}

		/// <summary>
		/// Takes care for extracting the color of the provided brush.
		/// </summary>
		private Color getBrushColor( Brush brush )
		{
			if ( brush is HatchBrush )
			{
				return ((HatchBrush)brush).ForegroundColor;
			}
			else if ( brush is LinearGradientBrush )
			{
				// A gradient is represented by its start colour.
				return ((LinearGradientBrush)brush).LinearColors[0];
			}
			else if ( brush is PathGradientBrush )
			{
				return ((PathGradientBrush)brush).CenterColor;
			}
			else if ( brush is SolidBrush )
			{
				return ((SolidBrush)brush).Color;
			}
			
			// Brushes of any other type fall back to the axis pen colour.
			return chart.AxisPen.Color;
		}

		/// <summary>
		/// Gives the label the chance to calculate its
		/// top left rendering position. This depends only
		/// from chart specifics.
		/// </summary>
		protected internal virtual PointF calculateLabelPosition(
			PointF lblPoint )
		{
			// By default the point is used as given; subclasses adjust it for their own chart
			// type.
			return lblPoint;
		}
		
		/// <summary>
		/// Addition to the calculateChartLabelsSpace.
		/// </summary>
		protected internal virtual void addSpaceCalculations(
			ref float leftSpace, ref float bottomSpace )
		{
		}
	}
}
