using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// The different bar types.
	/// </summary>
	public enum BarType
	{
		/// <summary>
		/// A chart with a single 2D bar for each X-axis value.
		/// </summary>
		Single2D,
        /// <summary>
        /// A chart with a single 3D bar for each X-axis value.
        /// </summary>
		Single3D,
        /// <summary>
        /// A chart with 2 or more data sets and a 2D bar for each data set
        /// located at a particular X-axis value.
        /// </summary>
		DataGroups2D,
        /// <summary>
        /// A chart with 2 or more data sets and a 3D bar for each data set
        /// located at a particular X-axis value.
        /// </summary>
		DataGroups3D,
        /// <summary>
        /// A single data set is divided uniformly into groups with a 2D bar
        /// for each group.
        /// </summary>
		Groups2D,
        /// <summary>
        /// A single data set is divided uniformly into groups with a 3D bar
        /// for each group.
        /// </summary>
		Groups3D,
        /// <summary>
        /// A single data set with 2D bars. Each bar is divided among several
        /// summary values.
        /// </summary>
		Summary2D,
        /// <summary>
        /// A single data set with 3D bars. Each bar is divided among several
        /// summary values.
        /// </summary>
        Summary3D,
        /// <summary>
        /// A single data set with 3D bars. Each bar is divided among several summary values.
        /// The summary values are shown one on top of the other as a cube.
        /// </summary>
		Summary3DStacked,
        /// <summary>
        /// 2 or more data sets and a single 2D bar for each data set located
        /// at a particular X-axis value.
        /// </summary>
		Clustered2D,
        /// <summary>
        /// 2 or more data sets and a single 3D bar for each data set located
        /// at a particular X-axis value.
        /// </summary>
		Clustered3D
	}

	/// <summary>
	/// Represents a bar chart. The bars are 2D or 3D, horizontal or vertical.
	/// </summary>
	public class BarChart : Chart
	{
		/// <summary>
		/// The type of the bars.
		/// </summary>
		private BarType barType;

		/// <summary>
		/// The width of the bars set by the user.
		/// </summary>
		protected float barWidth;

		/// <summary>
		/// The distance between bars set by the user.
		/// </summary>
		protected float distBtwBars;

		/// <summary>
		/// The width of the grid, in pixels. This value is zero if there is no 
		/// grid.
		/// </summary>
		protected float gridWidth;

		/// <summary>
		/// You use this field to set the offset of the 3D bars.
		/// </summary>
		private float depth3D;

		/// <summary>
		/// You use this field to set the brush, used for filling the axes.
		/// </summary>
		private Brush axisShadowBrush;

		/// <summary>
		/// The type of the top coordinate labels.
		/// </summary>
		private BarLabelType topLabelType;

		/// <summary>
		/// The type of the inner bar labels.
		/// </summary>
		private BarLabelType innerLabelType;

		/// <summary>
		/// The inner labels for the bars.
		/// </summary>
		private ArrayList innerLabels;

		/// <summary>
		/// the top coordinate labels.
		/// </summary>
		private ArrayList topLabels;

		/// <summary>
		/// The cluster labels.
		/// </summary>
		private ArrayList clusterLabels;

		/// <summary>
		/// The alignment of the cluster labels.
		/// </summary>
		private StringAlignment clustLabelAlignment;

		/// <summary>
		/// The angle, at which the top labels are drawn.
		/// </summary>
		private float topLabelRotAngle;

		/// <summary>
		/// The offset of the top labels from the bars.
		/// </summary>
		private float topLabelOffset;

		/// <summary>
		/// The alignment of the inner labels.
		/// </summary>
		private StringAlignment innerLabelAlignment;

		/// <summary>
		/// The alignment of the top labels.
		/// </summary>
		private StringAlignment topLabelAlignment;

		/// <summary>
		/// The type of the grid.
		/// </summary>
		private GridType gridType;

		/// <summary>
		/// The calculated width of one bar.
		/// </summary>
        internal float barWidthCalc;

		/// <summary>
		/// The calculated distance between the bars.
		/// </summary>
        internal float distBtwBarsCalc;

		/// <summary>
		/// The calculated width of the bar series.
		/// </summary>
        internal float distBtwBarSeriesCalc;

		/// <summary>
		/// This field is specific for the Cluster types. Is set to true, if we have 2 or more data sets.
		/// </summary>
        internal bool bothDataSet;

		/// <summary>
		/// An array, containing all bars that will be drawn in the current order.
		/// </summary>
		internal ArrayList bars;

		/// <summary>
		/// An array, containing all x ticks coordinates.
		/// </summary>
		internal ArrayList xGridCoords;

		/// <summary>
		/// An array, containing all y ticks coordinates.
		/// </summary>
		internal ArrayList yGridCoords;

		/// <summary>
		/// The bar chart measurer, associated with this bar chart.
		/// </summary>
		private BarChartMeasurer barMeasurer;

		/// <summary>
		/// The space calculator for this bar chart.
		/// </summary>
		private BarSpaceCalculator barSpaceCalculator;

		/// <summary>
		/// The distance between the bar series.
		/// </summary>
		private float distBtwBarSeries;

		/// <summary>
		/// The constructor of the class.
		/// </summary>
		/// <param name="type">The type of the bars.</param>
		public BarChart(BarType type) 
		{
			ChType = ChartTypes.Bar;
			this.barType = type; 
			this.multiColored = false;
			this.bothDataSet = false;
			this.barWidth = 0; 
			this.distBtwBars = 0;
			this.barWidthCalc = 0;
			this.distBtwBarSeries = 0;
			this.distBtwBarsCalc = 0;
			this.distBtwBarSeriesCalc = 0;
			this.gridWidth = 0; 
			this.topLabelType = BarLabelType.Empty;
			this.innerLabelType = BarLabelType.Empty;
			this.topLabelRotAngle = 0;
			this.xGridCoords = new ArrayList(1);
			this.yGridCoords = new ArrayList(1);
			this.clusterLabels = new ArrayList(1);
			this.clustLabelAlignment = StringAlignment.Far;
			this.bars = new ArrayList();
			this.barMeasurer = new BarChartMeasurer(this);
			this.barSpaceCalculator = new BarSpaceCalculator(this);
			this.chartMeasurer = barMeasurer;
			this.depth3D = 10;
			this.gridType = GridType.None;
			// The axis shadow is the axis colour at alpha 100, so it appears semi-transparent.
			this.axisShadowBrush = new SolidBrush(Color.FromArgb(100, this.axisPen.Color));
			this.topLabelOffset = 5;
			this.innerLabelAlignment = StringAlignment.Far;
			this.topLabelAlignment = StringAlignment.Near;
			this.innerLabels = new ArrayList();
			this.topLabels = new ArrayList();
		}

		/// <summary>
		/// Initializes the bar data.
		/// </summary>
		private void InitializeBarData() 
		{
			this.bars = new ArrayList();
			this.xGridCoords = new ArrayList();
			this.yGridCoords = new ArrayList();
			this.bothDataSet = false;
		}

        public override void ClearData()
        {
            this.barSpaceCalculator.clearData();
        }
		#region public properties

		/// <summary>
		/// Gets or sets the bar type of the bar chart.
		/// </summary>
		public BarType BarType
		{
			get { return barType; }
			// Changing the bar type redraws at once, since it affects the layout and how every bar
			// is drawn.
			set { barType = value; DrawChart(); }
		}

		/// <summary>
		/// Gets or sets the grid type.
		/// </summary>
		public GridType GridType
		{
			get { return gridType; }
			set { gridType = value; } 
		}

		/// <summary>
		/// Gets or sets the offset of the labels.
		/// </summary>
		public float TopLabelOffset
		{
			get { return topLabelOffset; }
			set { topLabelOffset = value; } 
		}

		/// <summary>
		/// Gets or sets the top label rotation angle.
		/// </summary>
		public float TopLabelRotAngle
		{
			get { return topLabelRotAngle; }
			set 
			{ 
				// Angles are folded into the range 0 to 90 by subtracting a multiple of 90.
				// Example: 135 becomes 45. Values of 360 and above become 0, and negative values
				// are kept as they are.
				if(value > 90 && value < 180) 
				{ 
					value -= 90; 
				} 
				else if(value >= 180 && value < 270) 
				{ 
					value -= 180; 
				} 
				else if(value >= 270 && value < 360) 
				{ 
					value -= 270; 
				} 
				else if(value >= 360) 
				{ 
					value = 0; 
				} 
				
				topLabelRotAngle = value; 
			} 
		}

		/// <summary>
		/// Gets or sets the alignment of the inner labels.
		/// </summary>
		public StringAlignment InnerLabelAlignment
		{
			get { return innerLabelAlignment; }
			set { innerLabelAlignment = value; } 
		}

		/// <summary>
		/// Gets or sets the alignment of the top labels.
		/// </summary>
		public StringAlignment TopLabelAlignment
		{
			get { return topLabelAlignment; }
			set { topLabelAlignment = value; } 
		}
		
		/// <summary>
		/// Gets or sets inner labels.
		/// </summary>
		public IList InnerLabels
		{
			get { return innerLabels; }
			// The list is copied, so changes the caller makes later do not affect the chart.
			set { innerLabels = Utilities.copyToArrayList(value); } 
		}

		/// <summary>
		/// Provides direct access to the inner labels.
		/// </summary>
		/// <returns>Returns an ArrayList holding the inner labels. Use with care.</returns>
		internal ArrayList getInnerLabelsArray()
		{
			return this.innerLabels;
		}

		/// <summary>
		/// Provides direct access to the inner labels.
		/// </summary>
		/// <param name="newData">A new ArrayList holding the inner labels.</param>
		internal void setInnerLabelsArray(ArrayList newData)
		{
			this.innerLabels = newData;
		}
		
		/// <summary>
		/// Gets or sets cluster labels.
		/// </summary>
		public IList ClusterLabels
		{
			get { return clusterLabels; }
			set { clusterLabels = Utilities.copyToValueList(value); } 
		}

		/// <summary>
		/// Gets or sets cluster labels alignment.
		/// </summary>
		public StringAlignment ClustLabelAlignment
		{
			get { return clustLabelAlignment; }
			set { clustLabelAlignment = value; } 
		}
		
		/// <summary>
		/// Gets or sets top labels.
		/// </summary>
		public IList TopLabels
		{
			get { return topLabels; }
			set { topLabels = Utilities.copyToArrayList(value); } 
		}
		
		/// <summary>
		/// Provides direct access to the top labels.
		/// </summary>
		/// <returns>Returns an ArrayList holding the top labels. Use with care.</returns>
		internal ArrayList getTopLabelsArray()
		{
			return this.topLabels;
		}

		/// <summary>
		/// Provides direct access to the top labels.
		/// </summary>
		/// <param name="newData">A new ArrayList holding the top labels.</param>
		internal void setTopLabelsArray(ArrayList newData)
		{
			this.topLabels = newData;
		}

        
		/// <summary>
		/// Gets or sets the inner type's type of labeling.
		/// </summary>
		public BarLabelType InnerLabelType
		{
			get { return innerLabelType; }
			set { innerLabelType = value; } 
		}
		
		/// <summary>
		/// Gets or sets the top type's type of labeling.
		/// </summary>
		public BarLabelType TopLabelType
		{
			get { return topLabelType; }
			set { topLabelType = value; } 
		}

		/// <summary>
		/// Gets or sets the grid width.
		/// </summary>
		public float GridWidth
		{
			get { return gridWidth; }
			set { gridWidth = value; } 
		}

		/// <summary>
		/// Gets or sets the distance between the series of bars.
		/// </summary>
		public float DistBtwBarSeries 
		{ 
			get { return distBtwBarSeries; } 
			set{ distBtwBarSeries = value; } 
		}

        /// <summary>
		/// Gets or sets the X Data to be visualized. The data is of type object and can be any
		/// object that implements IConvertible (generally all primitive system types) and that 
		/// can be sorted (implements IComparable). The collection passed should not be null.
		/// If the first value isn't of a system primitive type, it will be ignored.
		/// </summary>
        public IList Data
		{
			get { return data; }
            set { data = Utilities.copyToArrayList(value); } 
		}

		/// <summary>
		/// Provides a direct access to the X Data to be visualized. 
		/// </summary>
		/// <returns>Returns an ArrayList with the data. Use with care.</returns>
		internal ArrayList getDataArray()
		{
			return this.data;
		}
		
		/// <summary>
		/// Provides direct access to the X Data in array format.
		/// </summary>
		/// <param name="newData">A new ArrayList holding the data.</param>
		internal void setDataArray(ArrayList newData)
		{
			this.data = newData;
		}

		/// <summary>
		/// Gets or sets the brush that will be used to fill the axes.
		/// </summary>
		public Brush AxisShadowBrush
		{
			get { return axisShadowBrush; }
			set { axisShadowBrush = value; }
		}

		/// <summary>
		/// Gets or sets the offset of the 3D bars.
		/// </summary>
		public float Depth3D
		{
			get { return depth3D; }
			set { depth3D = value; }
		}

		/// <summary>
		/// Gets or sets the width of the bar. 
		/// </summary>
		public float BarWidth
		{
			get { return barWidth; }
			set { barWidth = value; }
		}

		/// <summary>
		/// Gets or sets the distance between the bars. If the this field and BarWidth field
		/// are not set, the chart tries to calculate automaticaly the space between the bars
		/// to fit the bars correctly on the axes.
		/// </summary>
		public float DistBtwBars 
		{ 
			get { return distBtwBars; }
			set { distBtwBars = value; }
		}
		#endregion // public properties

		private void setAndDrawBarChart() 
		{

		}

		/// <summary>
		/// Draws the bar chart.
		/// </summary>
		override protected void DrawTheChart()
		{  
			// prepare the bars - with the coordinates for the other charts.
			InitializeBarData();

			barMeasurer.prepareBars();

			// add empty bars
			barMeasurer.performAddCalculation();

			if(this.gridType != GridType.None)
				barMeasurer.calculateGridCoords();

			// draw the background of the chart
			if(backgroundBrush != null) 
			{
				RectangleF r = new RectangleF(topLeftPosition, size);
				System.Drawing.Brush newBrush = backgroundBrush.CreateGdiBrush(r); 
				g.FillRectangle(newBrush, r);
                newBrush.Dispose();
			}

			if(chartBackgroundBrush != null && !chartBackgroundBrush.Equals(backgroundBrush)) 
			{
				drawChartBackground();
			}

            // draw the back of the grid, based on the grid type
            if (this.gridType != GridType.None)
			    drawGridBack();
			
			// draw the bars - they are from back to front.
			if(horizontal) 
			{
				drawHorBars();
			}
			else 
			{
				drawVertBars();
			}

			// reset the calculated fields
			this.barWidthCalc = 0;
			this.distBtwBarsCalc = 0;
			this.distBtwBarSeriesCalc = 0;

            // The trial notice is drawn at the bottom left of the drawing area, last, so it sits
            // above the bars.
            if (ChartSize.Height > 0)
            {
                System.Drawing.Font font = new System.Drawing.Font("Arial", 10, GraphicsUnit.Pixel);
                StringFormat strformat = new StringFormat();
                strformat.Alignment = StringAlignment.Near;
                strformat.LineAlignment = StringAlignment.Far;
                System.Drawing.Brush brush = new System.Drawing.SolidBrush(Color.Red);
                g.DrawString("MasterChart Trial Version", font, brush, 0, ChartSize.Height, strformat);
                brush.Dispose();
                font.Dispose();
            }
		}
		
		/// <summary>
		/// Calculate the space for the axes, based on the settings of the bar chart. This
		/// is the part that makes the chart looks best.
		/// </summary>
		private void calculateVertChartSettings() 
		{
			int totalCoords = 0;
			int barSeriesCount = 0;
			if( this.barType == BarType.DataGroups2D || this.barType == BarType.DataGroups3D) 
			{
				foreach(ArrayList element in yData) 
				{
					totalCoords += element.Count;
				}
				barSeriesCount = yData.Count;
			}
			else if(this.barType == BarType.Clustered2D ||  
				this.barType == BarType.Clustered3D) 
			{
				foreach(ArrayList element in yData) 
				{
					totalCoords += element.Count;
				}
				foreach(ArrayList element in yData) 
				{
					if(barSeriesCount < element.Count) 
					{
						barSeriesCount = element.Count;
					}
				}
			}
			else if(barType == BarType.Groups2D || 
				barType == BarType.Groups3D )  
			{
				totalCoords = ((ArrayList)(yData[0])).Count;
				barSeriesCount = totalCoords;
				// Groups layouts draw one bar per value, per summary value, per custom summary,
				// and one extra. The value count is also the series count.
				totalCoords *= this.summaryValues.Count + 1 + this.customSummaries.Count;
			}
			else  
			{
				totalCoords = ((ArrayList)(yData[0])).Count; 
			}

			if(this.barWidth > 0) 
			{
				this.barWidthCalc = this.barWidth;
			}

			if(this.distBtwBars > 0) 
			{
				this.distBtwBarsCalc = this.distBtwBars;
			}

			if(this.distBtwBarSeries > 0) 
			{
				this.distBtwBarSeriesCalc = this.distBtwBarSeries;
			}

			if(this.barType == BarType.DataGroups3D ||
				barType == BarType.Groups3D ||
				barType == BarType.Single3D || 
				barType == BarType.Summary3D ||
				barType == BarType.Summary3DStacked ||
				barType == BarType.Clustered3D) 
			{
				// The 3D layouts need a nonzero depth, so 0 is reset to the default of 10.
				if(this.depth3D == 0) 
				{
					this.depth3D = 10;
				}
			}

			// now based on the given settings, calculate the space needed for the bars and 
			// their distance, in order to visualize the chart nicely.
			if(barWidthCalc > 0 && barSeriesCount == 0)  
			{ 
				if(distBtwBarsCalc == 0) 
				{
					distBtwBarsCalc = barWidthCalc / 2;
				}

				// The axis length is derived from the bar width and gap. Example: width 20,
				// default gap 10 and 8 bars give 240.
				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(barWidthCalc > 0 && barSeriesCount > 0) 
			{
				if(distBtwBarsCalc == 0) 
				{
					distBtwBarsCalc = barWidthCalc / 2;
				}

				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}

				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				// Each series adds one series gap to the axis length. Example: width 20, gap 10, 6
				// bars and 2 series give 180 + 40 = 220.
				xAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
			else if(distBtwBarsCalc > 0 && barSeriesCount == 0) 
			{
				if(barWidthCalc == 0) 
				{
					barWidthCalc = distBtwBarsCalc * 2;
				}

				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(distBtwBarsCalc > 0 && barSeriesCount > 0) 
			{
				if(barWidthCalc == 0) 
				{
					barWidthCalc = distBtwBarsCalc * 2;
				}

				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}

				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				xAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
			else if(xAxisSettings.AxisLength > 0) 
			{
				// The axis holds 1.5 widths per bar, one bar plus half a gap, plus one extra width
				// per series. Example: a length of 300 with 10 bars and no series gives 15 units,
				// so the bar width is 20 and the gap is 10.
				totalCoords = totalCoords + totalCoords / 2;
				if(barSeriesCount > 0) 
				{
					totalCoords += barSeriesCount;
				}

				barWidthCalc = xAxisSettings.AxisLength / totalCoords;
				distBtwBarsCalc = barWidthCalc / 2;
				if(barSeriesCount > 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}
				
				this.xAxisLengthCalc = xAxisSettings.AxisLength;
			}
			else if(xAxisSettings.AxisLength == 0 && distBtwBarsCalc == 0 &&
				barWidthCalc == 0 && barSeriesCount == 0) 
			{
				// some default settings
				barWidthCalc = 20;
				distBtwBarsCalc = 10;
				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(xAxisSettings.AxisLength == 0 && distBtwBarsCalc == 0 &&
				barWidthCalc == 0 && barSeriesCount > 0) 
			{
				// some default settings
				barWidthCalc = 20;
				distBtwBarsCalc = 10;
				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = 10;
				}
				xAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				xAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
		}

		/// <summary>
		/// Calculate the space for the axes, based on the settings of the bar chart. This
		/// is the part that makes the chart looks best.
		/// </summary>
		private void calculateHorChartSettings() 
		{
			int totalCoords = 0;
			int barSeriesCount = 0;
			if( this.barType == BarType.DataGroups2D || this.barType == BarType.DataGroups3D) 
			{
				foreach(ArrayList element in xData) 
				{
					totalCoords += element.Count;
				}
				barSeriesCount = xData.Count; 
			}
			else if(this.barType == BarType.Clustered2D ||  
				this.barType == BarType.Clustered3D) 
			{
				foreach(ArrayList element in xData) 
				{
					totalCoords += element.Count;
				}
				foreach(ArrayList element in xData) 
				{
					if(barSeriesCount < element.Count) 
					{
						barSeriesCount = element.Count;
					}
				}
			}
			else if(barType == BarType.Groups2D || 
				barType == BarType.Groups3D )  
			{
				totalCoords = ((ArrayList)(xData[0])).Count;
				barSeriesCount = totalCoords;
				// Groups layouts draw one bar per value, per summary value, per custom summary,
				// and one extra. The value count is also the series count.
				totalCoords *= this.summaryValues.Count + 1 + this.customSummaries.Count; 
			}
			else
			{ 
				totalCoords = ((ArrayList)(xData[0])).Count; 
			}

			if(this.barWidth > 0) 
			{
				this.barWidthCalc = this.barWidth;
			}

			if(this.distBtwBars > 0) 
			{
				this.distBtwBarsCalc = this.distBtwBars;
			}

			if(this.distBtwBarSeries > 0) 
			{
				this.distBtwBarSeriesCalc = this.distBtwBarSeries;
			}

			if(this.barType == BarType.DataGroups3D ||
				barType == BarType.Groups3D ||
				barType == BarType.Single3D || 
				barType == BarType.Summary3D ||
				barType == BarType.Summary3DStacked ||
				barType == BarType.Clustered3D)
			{
				if(this.depth3D == 0) 
				{
					this.depth3D = 10;
				}
			}

			// now based on the given settings, calculate the space needed for the bars and 
			// their distance, in order to visualize the chart nicely.
			if(barWidthCalc > 0 && barSeriesCount == 0)  
			{ 
				if(distBtwBarsCalc == 0) 
				{
					distBtwBarsCalc = barWidthCalc / 2;
				}

				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(barWidthCalc > 0 && barSeriesCount > 0) 
			{
				if(distBtwBarsCalc == 0) 
				{
					distBtwBarsCalc = barWidthCalc / 2;
				}

				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}

				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				yAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
			else if(distBtwBarsCalc > 0 && barSeriesCount == 0) 
			{
				if(barWidthCalc == 0) 
				{
					barWidthCalc = distBtwBarsCalc * 2;
				}

				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(distBtwBarsCalc > 0 && barSeriesCount > 0) 
			{
				if(barWidthCalc == 0) 
				{
					barWidthCalc = distBtwBarsCalc * 2;
				}

				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}

				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				yAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
			else if(yAxisSettings.AxisLength > 0) 
			{
				// The axis holds 1.5 widths per bar, one bar plus half a gap, plus one extra width
				// per series. Example: a length of 300 with 10 bars and no series gives 15 units,
				// so the bar width is 20 and the gap is 10.
				totalCoords = totalCoords + totalCoords / 2;
				if(barSeriesCount > 0) 
				{
					totalCoords += barSeriesCount;
				}

				barWidthCalc = yAxisSettings.AxisLength / totalCoords;
				distBtwBarsCalc = barWidthCalc / 2;
				if(barSeriesCount > 0) 
				{
					distBtwBarSeriesCalc = barWidthCalc;
				}
				
				this.yAxisLengthCalc = yAxisSettings.AxisLength;
			}
			else if(yAxisSettings.AxisLength == 0 && distBtwBarsCalc == 0 &&
				barWidthCalc == 0 && barSeriesCount == 0) 
			{
				// some default settings
				barWidthCalc = 20;
				distBtwBarsCalc = 10;
				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
			}
			else if(yAxisSettings.AxisLength == 0 && distBtwBarsCalc == 0 &&
				barWidthCalc == 0 && barSeriesCount > 0) 
			{
				// some default settings
				barWidthCalc = 20;
				distBtwBarsCalc = 10;
				if(distBtwBarSeriesCalc == 0) 
				{
					distBtwBarSeriesCalc = 10;
				}
				yAxisLengthCalc = (barWidthCalc + distBtwBarsCalc) * totalCoords;
				yAxisLengthCalc += distBtwBarSeriesCalc * barSeriesCount;
			}
		}

		/// <summary>
		/// Correct the chart settings, so it looks best.
		/// </summary>
		override protected void correctChartSettings() 
		{ 
			if(horizontal) 
			{
				calculateHorChartSettings();
			}
			else 
			{
				calculateVertChartSettings();
			}
		}

		/// <summary>
		/// Draws the horizontal bars.
		/// </summary>
		private void drawHorBars() 
		{
			PointF p;
			Bar currentBar = new Bar();
			currentBar.InitializeBar();
			if(bars.Count > 0) 
			{
				currentBar = (Bar)bars[0];
			}

			// draw the right data below (and partly on) the left y axis
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.X < YAxis_StartCoord.X && p.Y >= XAxis_StartCoord.Y) 
					{
						drawHorBar(currentBar, i);
					}
				}
			}

			// draw the left y - axis
            draw3DAxes(AxisType.YAxis,
                new PointF(YAxis_StartCoord.X, YAxis_StartCoord.Y + yAxisLengthCalc), zeroCoord);
			
			// draw the left data on the left y axis
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.X >= YAxis_StartCoord.X && p.Y >= XAxis_StartCoord.Y) 
					{
						drawHorBar(currentBar, i);
					}
				}
			}

			// draw the x-axis
            draw3DAxes(AxisType.XAxis, XAxis_StartCoord, 
                new PointF(XAxis_StartCoord.X + xAxisLengthCalc, XAxis_StartCoord.Y));
			
			// draw the bottom data
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.X < YAxis_StartCoord.X && p.Y < XAxis_StartCoord.Y) 
					{
						drawHorBar(currentBar, i);
					}
				}
			}

			// draw the right y - axis
			draw3DAxes(AxisType.YAxis, zeroCoord, YAxis_StartCoord);
			
			// draw the data in the upper right space
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.X >= YAxis_StartCoord.X && p.Y < XAxis_StartCoord.Y) 
					{
						drawHorBar(currentBar, i);
					}
				}
			}

            // draw the second y - axis
            if (y2Data.Count > 0)
            {
                draw3DAxes(AxisType.Y2Axis,
                    new PointF(Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y + yAxisLengthCalc),
                    Y2Axis_StartCoord);
            }
			// draw the inner labels
			if(innerLabelType != BarLabelType.Empty || topLabelType != BarLabelType.Empty) 
			{
				drawInnerAndTopLabel(); 
			}
		}

		/// <summary>
		/// Draws the vertical bars.
		/// </summary>
		private void drawVertBars() 
		{
			PointF p;
			Bar currentBar = new Bar();
			currentBar.InitializeBar();
			if(bars.Count > 0) 
			{
				currentBar = (Bar)bars[0];
			}

			// draw the upper data
			for(int i = 0; i < bars.Count; i++)
			{
				currentBar = (Bar)bars[i];
				for(int j = 0; j < currentBar.topLeftPoints.Count; j++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[j];
					if(p.Y >= XAxis_StartCoord.Y && p.X < YAxis_StartCoord.X) 
					{
						drawVertBar(currentBar, j);
					}
				}
			}

			// draw the x axis
            draw3DAxes(AxisType.XAxis, XAxis_StartCoord, zeroCoord);
			
			// draw the left data below the below axis
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.Y < XAxis_StartCoord.Y && p.X < YAxis_StartCoord.X) 
					{
						drawVertBar(currentBar, i);
					}
				}
			}

			// draw the left y - axis
            draw3DAxes(AxisType.YAxis, 
                new PointF(YAxis_StartCoord.X, YAxis_StartCoord.Y + yAxisLengthCalc), YAxis_StartCoord);
			
			// draw the bottom data after the left y axis
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.Y >= XAxis_StartCoord.Y && p.X >= YAxis_StartCoord.X) 
					{
						drawVertBar(currentBar, i);
					}
				}
			}

			// draw the right x - axis
            draw3DAxes(AxisType.XAxis, zeroCoord,
                new PointF(XAxis_StartCoord.X + xAxisLengthCalc, XAxis_StartCoord.Y));

			// draw the upper data after the right axis
			for(int j = 0; j < bars.Count; j++)
			{
				currentBar = (Bar)bars[j];
				for(int i = 0; i < currentBar.topLeftPoints.Count; i++) 
				{ 
					p = (PointF)currentBar.topLeftPoints[i];
					if(p.Y < XAxis_StartCoord.Y && p.X >= YAxis_StartCoord.X) 
					{
						drawVertBar(currentBar, i);
					}
				}
			}

            // draw the second y - axis
            if (y2Data.Count > 0)
            {
                draw3DAxes(AxisType.Y2Axis,
                    new PointF(Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y + yAxisLengthCalc),
                    Y2Axis_StartCoord);
            }

			// draw the inner labels
			if(innerLabelType != BarLabelType.Empty || topLabelType != BarLabelType.Empty) 
			{
				drawInnerAndTopLabel(); 
			}
		}

		/// <summary>
		/// Draws one single horizontal bar.
		/// </summary>
		/// <param name="bar">The coordinates of the bar.</param>
		/// <param name="index">The point lieing on the bar.</param>
		private void drawHorBar(Bar bar, int index) 
		{
			PointF p = (PointF)bar.topLeftPoints[index];
			PointF bottom;
			float barLength = (float)bar.heights[index];
			Brush drawBrush = bar.brushes[index];
            System.Drawing.Brush newDrawBrush = drawBrush.CreateGdiBrush(new RectangleF(p.X, p.Y, barLength, bar.width));

			System.Drawing.Pen newAxisPen = axisPen.CreateGdiPen();

			// check for bar types.
			if(this.barType == BarType.Summary3D) 
			{
				bottom = (PointF)bar.tops[index];
				float sinus = (float)Math.Sin(Math.PI / 4);

				// barsBehind counts the bars behind this one in the Summary3D row, so the last
				// index gets no shift. Example: with 3 tops and depth3D 10, index 0 moves by 10 in
				// X and about 7.07 up in Y.
				int barsBehind = bar.tops.Count - 1 - index;

				bottom = (PointF)bar.tops[index];
				bottom.X += barsBehind * this.depth3D/2;
				p.X += barsBehind * this.depth3D/2;
                
				bottom.Y -= barsBehind * sinus * this.depth3D/2;
				p.Y -= barsBehind * sinus * this.depth3D/2;

                // The brush is created again because the rectangle has moved. A gradient must span
                // the shifted rectangle, not the original one.
                newDrawBrush.Dispose();
                newDrawBrush = drawBrush.CreateGdiBrush(new RectangleF(p.X, p.Y, barLength, bar.width));
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
				drawHor3DSidePart(drawBrush, p, bar.width, barLength);
				drawHor3DTop(drawBrush, bottom, bar.width);
			}
			else if(this.barType == BarType.Single2D ||
				this.barType == BarType.DataGroups2D ||
				this.barType == BarType.Clustered2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
			}
			else if(this.barType == BarType.Single3D ||
				this.barType == BarType.DataGroups3D ||
				this.barType == BarType.Clustered3D) 
			{
				bottom = (PointF)bar.tops[index];
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
				drawHor3DSidePart(drawBrush, p, bar.width, barLength);
				drawHor3DTop(drawBrush, bottom, bar.width);
			}
			else if(this.barType == BarType.Groups2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
			}
			
			// This is a separate if, not an else branch, so it runs after the chain above. Only
			// one branch can match anyway, because the bar types do not overlap.
			if(this.barType == BarType.Groups3D) 
			{
				bottom = (PointF)bar.tops[index];
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
				drawHor3DSidePart(drawBrush, p, bar.width, barLength);
				drawHor3DTop(drawBrush, bottom, bar.width);
			}
			else if(this.barType == BarType.Summary2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
			}
			else if(this.barType == BarType.Summary3DStacked) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, barLength, bar.width);
				g.DrawRectangle(newAxisPen, p.X, p.Y, barLength, bar.width);
				drawHor3DSidePart(drawBrush, p, bar.width, barLength);
				// draw the top, if this bar is the top bar.
				if(index == bar.topPosition) 
				{
					bottom = (PointF)bar.tops[0];
					drawBrush = (Brush)bar.topBrushes[0];
					drawHor3DTop(drawBrush, bottom, bar.width);
				}
			}

            newDrawBrush.Dispose();
			newAxisPen.Dispose();
		}

		/// <summary>
		/// Draws the upper side of a horizontal 3D bar, along its length.
		/// </summary>
		/// <param name="brush">The brush of the bar.</param>
		/// <param name="topLeft">The top left point of the bar.</param>
		/// <param name="width">The width of the bar.</param>
		/// <param name="length">The length of the bar.</param>
		private void drawHor3DSidePart(Brush brush, PointF topLeft, float width, float length) 
		{
			// the same face as a vertical bar's top, as wide as the bar is long
			drawVert3DTop(brush, topLeft, length);
		}

		/// <summary>
		/// Draws the end of a horizontal 3D bar.
		/// </summary>
		/// <param name="brush">The brush of the bar.</param>
		/// <param name="end">The top point of the bar's end.</param>
		/// <param name="width">The width of the bar.</param>
		private void drawHor3DTop(Brush brush, PointF end, float width) 
		{
			// the same face as a vertical bar's side at its end, as long as the bar is wide
			drawVert3DSidePart(brush, end, 0, width);
		}

		/// <summary>
		/// Draws the inner and top labels.
		/// </summary>
		private void drawInnerAndTopLabel() 
		{
			Bar currentBar = new Bar();
			currentBar.InitializeBar();
			System.Drawing.Brush drawBrush = this.LabelBrush.CreateGdiBrush(this.ChartRect);
			
			if(horizontal) 
			{
				for(int i = 0; i < bars.Count; i++) 
				{
					currentBar = (Bar)bars[i];
					PointF p = currentBar.topLabelCoord;
					StringFormat format = new StringFormat();
					format.LineAlignment = StringAlignment.Center;
					
					// fix the alignment of the inner labels, if it's not
					// set by the user
					if(this.InnerLabelAlignment == StringAlignment.Near 
						&& p.X < YAxis_StartCoord.X ) 
					{ 
						format.Alignment = StringAlignment.Far;
					} 
					else if(this.InnerLabelAlignment == StringAlignment.Near 
						&& p.X >= YAxis_StartCoord.X) 
					{
						format.Alignment = StringAlignment.Near;
					}
					else if(this.InnerLabelAlignment == StringAlignment.Far 
						&& p.X < YAxis_StartCoord.X) 
					{ 
						format.Alignment = StringAlignment.Near;
					} 
					else if(this.InnerLabelAlignment == StringAlignment.Far 
						&& p.X >= YAxis_StartCoord.X) 
					{
						format.Alignment = StringAlignment.Far;
					}
					else 
					{
						format.Alignment = this.innerLabelAlignment;
					}
					
					g.DrawString(currentBar.innerLabel, 
						this.labelFont, 
						drawBrush,
						currentBar.innerLabelCoord, 
						format);
					
					if(p.X < YAxis_StartCoord.X) 
					{
						format.Alignment = StringAlignment.Far;
					}
					else 
					{
						format.Alignment = StringAlignment.Near;
					}
					
					g.DrawString(currentBar.topLabel, 
						labelFont, 
						drawBrush,
						currentBar.topLabelCoord, 
						format);
					format.Dispose();
				}
			}
			else 
			{
				for(int i = 0; i < bars.Count; i++) 
				{
					currentBar = (Bar)bars[i];
					PointF p = currentBar.topLabelCoord;
					StringFormat format = new StringFormat();
					format.LineAlignment = StringAlignment.Center;
					
					// fix the alignment of the inner labels, if it's not
					// set by the user
					if(this.InnerLabelAlignment == StringAlignment.Near 
						&& p.Y >= XAxis_StartCoord.Y ) 
					{ 
						format.Alignment = StringAlignment.Far;
					} 
					else if(this.InnerLabelAlignment == StringAlignment.Far 
						&& p.Y < XAxis_StartCoord.Y) 
					{ 
						format.Alignment = StringAlignment.Far;
					}
					else if(this.InnerLabelAlignment == StringAlignment.Far 
						&& p.Y >= XAxis_StartCoord.Y) 
					{
						format.Alignment = StringAlignment.Near;
					} 
					else if(this.InnerLabelAlignment == StringAlignment.Near 
						&& p.Y >= XAxis_StartCoord.Y) 
					{
						format.Alignment = StringAlignment.Near;
					}
					else 
					{
						format.Alignment = this.innerLabelAlignment;
					}
					
					{ // draw the inner labels with correct font.	
						System.Drawing.Drawing2D.GraphicsState currentState = null;
						currentState = g.Save();
						g.TranslateTransform(currentBar.innerLabelCoord.X,
							currentBar.innerLabelCoord.Y);
						// Vertical bars get their inner labels rotated 270 degrees so the text
						// runs along the bar. The saved state is restored so later drawing is not
						// rotated.
						g.RotateTransform(270);
						g.DrawString(currentBar.innerLabel, 
							this.labelFont, 
							drawBrush,
							new PointF(0, 0), 
							format);
						g.Restore(currentState);
					}
					// fix the alignment
					if(p.Y < XAxis_StartCoord.Y) 
					{ 
						if(this.TopLabelRotAngle == 0) 
						{
							format.Alignment = this.TopLabelAlignment;
							format.LineAlignment = StringAlignment.Far;
						}
						else 
						{
							format.Alignment = StringAlignment.Near;
						}
					}
					else 
					{
						if(this.TopLabelRotAngle == 0) 
						{
							format.Alignment = this.TopLabelAlignment;
							format.LineAlignment = StringAlignment.Near;
						}
						else 
						{
							format.Alignment = StringAlignment.Far;
							format.LineAlignment = StringAlignment.Far;
						}
					}
					
					// draw the top labels.
					if(this.TopLabelRotAngle != 0) 
					{
						System.Drawing.Drawing2D.GraphicsState currentState = null;
						currentState = g.Save();
						g.TranslateTransform(currentBar.topLabelCoord.X 
							+ labelFont.Height / 2f, 
							currentBar.topLabelCoord.Y);
						// 90 - angle + 270 equals 360 - angle, so the label is rotated
						// counter-clockwise by the set angle.
						g.RotateTransform(90 - topLabelRotAngle + 270);
						g.DrawString(currentBar.topLabel, 
							labelFont, 
							drawBrush,
							new PointF(0, 0), 
							format);
						g.Restore(currentState);
					}
					else 
					{
						g.DrawString(currentBar.topLabel, 
							this.labelFont, 
							drawBrush,
							new PointF(currentBar.topLabelCoord.X, 
							currentBar.topLabelCoord.Y), 
							format);
					}
					format.Dispose();
				}
			}
			drawBrush.Dispose();
		}

		/// <summary>
		/// Draws one single vertical bar.
		/// </summary>
		/// <param name="bar">The coordinates of the bar.</param>
		/// <param name="index">The index of the bar.</param>
		private void drawVertBar(Bar bar, int index) 
		{
			PointF p = (PointF)bar.topLeftPoints[index];
			PointF top;
			float barLength = (float)bar.heights[index];
			Brush drawBrush = bar.brushes[index];
            System.Drawing.Brush newDrawBrush = drawBrush.CreateGdiBrush(new RectangleF(p.X, p.Y, bar.width, barLength));
			System.Drawing.Pen newAxisPen = axisPen.CreateGdiPen();

			if(this.barType == BarType.Summary3D) 
			{
				float sinus = (float)Math.Sin(Math.PI / 4);

				// barsBehind counts the bars behind this one in the Summary3D row, so the last
				// index gets no shift. Example: with 3 tops and depth3D 10, index 0 moves by 10 in
				// X and about 7.07 up in Y.
				int barsBehind = bar.tops.Count - 1 - index;
				top = (PointF)bar.tops[index];
				top.X += barsBehind * this.depth3D/2;
				p.X += barsBehind * this.depth3D/2;
				top.Y -= barsBehind * sinus * this.depth3D/2;
				p.Y -= barsBehind * sinus * this.depth3D/2;

                newDrawBrush.Dispose();
                newDrawBrush = drawBrush.CreateGdiBrush(new RectangleF(p.X, p.Y, bar.width, barLength));
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
				drawVert3DSidePart(drawBrush, p, bar.width, barLength);
				drawVert3DTop(drawBrush, top, bar.width);
			}
			else if(this.barType == BarType.Single2D ||
				this.barType == BarType.DataGroups2D ||
				this.barType == BarType.Clustered2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
			}
			else if(this.barType == BarType.Single3D ||
				this.barType == BarType.DataGroups3D ||
				this.barType == BarType.Clustered3D) 
			{
				top = (PointF)bar.tops[index];
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
				drawVert3DSidePart(drawBrush, p, bar.width, barLength);
				drawVert3DTop(drawBrush, top, bar.width);
			}
			else if(this.barType == BarType.Groups2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
			}
			
			if(this.barType == BarType.Groups3D) 
			{
				top = (PointF)bar.tops[index];
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
				drawVert3DSidePart(drawBrush, p, bar.width, barLength);
				drawVert3DTop(drawBrush, top, bar.width);
			}
			else if(this.barType == BarType.Summary2D) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
			}
			if(this.barType == BarType.Summary3DStacked) 
			{
				g.FillRectangle(newDrawBrush, p.X, p.Y, bar.width, barLength);
				g.DrawRectangle(newAxisPen, p.X, p.Y, bar.width, barLength);
				drawVert3DSidePart(drawBrush, p, bar.width, barLength);
				// draw the top only, if this is the top bar.
				if(index == bar.topPosition) 
				{
					top = (PointF)bar.tops[0];
					drawBrush = (Brush)bar.topBrushes[0];
					drawVert3DTop(drawBrush, top, bar.width);
				}
			}

            newDrawBrush.Dispose();
			newAxisPen.Dispose();
		}

		/// <summary>
		/// Draws the right side of a vertical 3D bar.
		/// </summary>
		/// <param name="brush">The brush of the bar.</param>
		/// <param name="topLeft">The top left point of the bar.</param>
		/// <param name="width">The width of the bar.</param>
		/// <param name="length">The length of the bar.</param>
		private void drawVert3DSidePart(Brush brush, PointF topLeft, float width, float length) 
		{
			float depth = depth3D / 2;
			float sinus = (float)Math.Sin(Math.PI / 4);
			drawFace(new SolidBrush(ControlPaint.Dark(getBrushColor(brush))), new PointF[] {
				new PointF(topLeft.X + width, topLeft.Y),
				new PointF(topLeft.X + width + depth, topLeft.Y - sinus * depth),
				new PointF(topLeft.X + width + depth, topLeft.Y + length - sinus * depth),
				new PointF(topLeft.X + width, topLeft.Y + length)});
		}

		/// <summary>
		/// Draws the top of a vertical 3D bar.
		/// </summary>
		/// <param name="brush">The brush of the bar.</param>
		/// <param name="top">The top left point of the bar's top.</param>
		/// <param name="width">The width of the bar.</param>
		private void drawVert3DTop(Brush brush, PointF top, float width) 
		{
			float depth = depth3D / 2;
			float sinus = (float)Math.Sin(Math.PI / 4);
			drawFace(new SolidBrush(ControlPaint.Light(getBrushColor(brush))), new PointF[] {
				top,
				new PointF(top.X + width, top.Y),
				new PointF(top.X + width + depth, top.Y - sinus * depth),
				new PointF(top.X + depth, top.Y - sinus * depth)});
		}

		/// <summary>
		/// Gets a color from the given brush.
		/// </summary>
		/// <param name="brush">The brush to get a color from.</param>
		/// <returns>A color.</returns>
		internal Color getBrushColor(Brush brush) 
		{ 
			Color drawColor;
		
			// Picks a single colour that represents the brush. Brush types not listed fall back to
			// the axis pen colour.
			if(brush is HatchBrush)
				drawColor = ((HatchBrush)brush).ForegroundColor; 
			else if(brush is LinearGradientBrush) 
				drawColor = ((LinearGradientBrush)brush).LinearColors[0];
			else if(brush is PathGradientBrush) 
				drawColor = ((PathGradientBrush)brush).CenterColor; 
			else if(brush is SolidBrush) 
				drawColor = ((SolidBrush)brush).Color; 
			else 
				drawColor = this.axisPen.Color; 
			
			return drawColor; 
		}

		/// <summary>
		/// Draws the axis data.
		/// </summary>
		internal override void DrawAxisTextData() 
		{
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Far;
			format.LineAlignment = StringAlignment.Center;

			// draw the x axis data.
			Bar currentBar = new Bar();

			StringFormat xForm = new StringFormat();
			if(xAxisSettings.RotationAngle > 0) 
			{
				xForm.Alignment = StringAlignment.Near;
				xForm.LineAlignment = StringAlignment.Center;
			}
			else 
			{
				xForm.Alignment = StringAlignment.Center;
			}

			// With custom text and cluster labels present, the X labels use the cluster-label
			// alignment.
			if(xAxisSettings.AxisLabelType == AxisLabelType.CustomText)
			{
				if(this.clusterLabels.Count > 0) 
				{
                    xForm.Alignment = this.clustLabelAlignment;
				}
			}

			if(xAxisSettings.AxisLabelType == AxisLabelType.CustomText
				||xAxisSettings.AxisLabelType == AxisLabelType.ChartData
				||xAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				for(int i = 0; i < bars.Count; i++)
				{
					currentBar = (Bar)bars[i];
                    System.Drawing.Brush drawBrush;
                    // multiColoredText draws each label in its bar's first brush. Bars with no
                    // brushes fall back to the data brush.
                    if (this.multiColoredText && currentBar.brushes.Count > 0)
                        drawBrush = currentBar.brushes[0].CreateGdiBrush(this.ChartRect);
                    else
                        drawBrush = this.dataBrush.CreateGdiBrush(this.ChartRect);
                        
					// draw the x axis labels
					if(xAxisSettings.RotationAngle > 0) 
					{ 
						System.Drawing.Drawing2D.GraphicsState currentState = null;
						currentState = g.Save();
						g.TranslateTransform(currentBar.xLabelCoord.X, currentBar.xLabelCoord.Y);
						g.RotateTransform(xAxisSettings.RotationAngle);
                        g.DrawString(currentBar.xLabel, this.labelFont, drawBrush,
							new PointF(0, (labelFont.GetHeight())/ 2),
							xForm);
						g.Restore(currentState);
					}
					else 
					{
						g.DrawString(currentBar.xLabel, 
							this.labelFont, 
							drawBrush,
							currentBar.xLabelCoord, 
							xForm);
					}
                    drawBrush.Dispose();
				}
			}
			
			// draw the y axis data
			if(yAxisSettings.AxisLabelType == AxisLabelType.CustomText
				||yAxisSettings.AxisLabelType == AxisLabelType.ChartData
				||yAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				for(int i = 0; i < bars.Count; i++)
				{
					currentBar = (Bar)bars[i];
                    System.Drawing.Brush drawBrush;
                    if (this.multiColoredText && currentBar.brushes.Count > 0)
                        drawBrush = currentBar.brushes[0].CreateGdiBrush(this.ChartRect);
                    else
                        drawBrush = this.dataBrush.CreateGdiBrush(this.ChartRect);
					g.DrawString(currentBar.yLabel, 
						this.labelFont, 
						drawBrush,
						currentBar.yLabelCoord, 
						format);
                    drawBrush.Dispose();
				}
			}
			format.Alignment = StringAlignment.Near;

            // draw the second y axis' labels
            if (Y2AxisSettings.AxisLabelType == AxisLabelType.CustomText
                || Y2AxisSettings.AxisLabelType == AxisLabelType.ChartData
                || Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
            {
                System.Drawing.Brush drawBrush;
                PointF drawPoint;
                foreach (AxisData element in Y2AxisData)
                {
                    if (multiColoredText)
                        drawBrush = element.AxisDataBrush.CreateGdiBrush(this.ChartRect);
                    else
                        drawBrush = this.dataBrush.CreateGdiBrush(this.ChartRect);
                    drawPoint = spaceCalculator.calculateLabelPosition(element.Coordinate);
                    g.DrawString(element.Text, this.labelFont, drawBrush, drawPoint, format);
                    drawBrush.Dispose();
                }
            }
		}

		/// <summary>
		/// Draws the 3D wall of the x, y or y2 axis, filled with the axis shadow brush, and 
		/// its grid.
		/// </summary>
		/// <param name="axisType">The type of the axis.</param>
		/// <param name="startPoint">The start point.</param>
		/// <param name="endPoint">The end point.</param>
		private void draw3DAxes(AxisType axisType, PointF startPoint, PointF endPoint) 
		{
			// the wall is as deep as the grid drawn on it
			float distToDraw = depth3D/2;
			if(barType == BarType.Summary3D) 
			{ 
				distToDraw *= summaryValuesHolder.Count + 1;
			}
			float sinus = (float)Math.Sin(Math.PI / 4);
			drawFace(axisShadowBrush, new PointF[] {
				startPoint,
				endPoint,
				new PointF(endPoint.X + distToDraw, endPoint.Y - sinus * distToDraw),
				new PointF(startPoint.X + distToDraw, startPoint.Y - sinus * distToDraw)});

			drawGridAxis(axisType, startPoint, endPoint);
		}

		/// <summary>
		/// Fills a face of a 3D bar or axis and outlines it with the axis pen.
		/// </summary>
		/// <param name="brush">The brush to fill the face with.</param>
		/// <param name="points">The corners of the face.</param>
		private void drawFace(Brush brush, PointF[] points) 
		{
			System.Drawing.Brush newBrush = brush.CreateGdiBrush(ChartRect);
			System.Drawing.Pen newAxisPen = axisPen.CreateGdiPen();
			g.FillPolygon(newBrush, points);
			g.DrawPolygon(newAxisPen, points);
			newBrush.Dispose();
			newAxisPen.Dispose();
		}

		/// <summary>
		/// Draws the grid axes of the x, y or xy axes.
		/// </summary>
		/// <param name="axisType">The type of the axes - x, y or xy.</param>
		/// <param name="startPoint">The start point.</param>
		/// <param name="endPoint">The end point.</param>
		private void drawGridAxis(AxisType axisType, PointF startPoint, PointF endPoint) 
		{
			PointF drawEndPoint;
			
			// The receding 3D edges are drawn at 45 degrees. Each unit of depth moves right by 1
			// and up by sin(45°), about 0.707.
			float sinus = (float)Math.Sin(Math.PI / 4);
			// Half of depth3D is the depth of one 3D slab. Summary3D stacks one slab per summary
			// value plus one, so the grid must reach back that far.
			float distToDraw = depth3D/2;
			if(barType == BarType.Summary3D) 
			{ 
				distToDraw *= summaryValuesHolder.Count + 1;
			}

			System.Drawing.Pen drawPen = axisPen.CreateGdiPen();

            // draw the grid ticks
            if (axisType == AxisType.Y2Axis)
            {
                foreach (PointF element in xGridCoords)
                {
                    if (element.Y < startPoint.Y && element.Y > endPoint.Y)
                    {
                        drawEndPoint = new PointF(Y2Axis_StartCoord.X + distToDraw,
                            element.Y - sinus * distToDraw);
                        g.DrawLine(drawPen, new PointF(Y2Axis_StartCoord.X, element.Y), drawEndPoint);
                    }
                }
            }
			if(axisType == AxisType.YAxis) 
			{
				foreach(PointF element in xGridCoords) 
				{
					if(element.Y < startPoint.Y && element.Y > endPoint.Y) 
					{
						drawEndPoint = new PointF(YAxis_StartCoord.X + distToDraw, element.Y - sinus * distToDraw);
						g.DrawLine(drawPen, new PointF(YAxis_StartCoord.X, element.Y), drawEndPoint);
					}
				}
			} 
			else if(axisType == AxisType.XAxis) 
			{
				foreach(PointF element in yGridCoords) 
				{
					if(element.X > startPoint.X && element.X < endPoint.X) 
					{
						drawEndPoint = new PointF(element.X + distToDraw, XAxis_StartCoord.Y - sinus * distToDraw);
						g.DrawLine(drawPen, new PointF(element.X, XAxis_StartCoord.Y), drawEndPoint);
					}
				}
			}

			// draw the grid axes
			bool paint = true;
			// The gridType setting controls which planes show depth lines. A vertical scale skips
			// the X plane, and a horizontal scale skips the Y planes.
			if (gridType == GridType.VertScale && axisType == AxisType.XAxis)
			{
				paint = false;
			}
			else if (gridType == GridType.HorScale && axisType == AxisType.YAxis)
			{
				paint = false;
			}
            else if (gridType == GridType.HorScale && axisType == AxisType.Y2Axis)
            {
                paint = false;
            }

			if(distToDraw > this.gridWidth && this.gridWidth > 0) 
			{
				if(paint)
				{
					// Draws one grid line per gridWidth step inside the depth band. Example:
					// depth3D 10 gives distToDraw 5; with gridWidth 2 the lines sit at offsets 2
					// and 4.
					for(int i = 1; i * gridWidth < distToDraw; i++) 
					{
						if(axisType == AxisType.YAxis) 
						{
							g.DrawLine(drawPen, new PointF(YAxis_StartCoord.X + i * gridWidth, startPoint.Y - sinus * i * gridWidth),
								new PointF(YAxis_StartCoord.X + i * gridWidth, endPoint.Y - i * gridWidth * sinus));
						} 
						else if(axisType == AxisType.XAxis) 
						{
							g.DrawLine(drawPen, new PointF(startPoint.X +  i * gridWidth, 
								XAxis_StartCoord.Y - sinus * i * gridWidth),
								new PointF(endPoint.X +  i * gridWidth, 
								XAxis_StartCoord.Y - sinus * i * gridWidth));
						}
                        else if (axisType == AxisType.Y2Axis)
                        {
                            g.DrawLine(drawPen, new PointF(Y2Axis_StartCoord.X + i * gridWidth, startPoint.Y - sinus * i * gridWidth),
                                new PointF(Y2Axis_StartCoord.X + i * gridWidth, endPoint.Y - i * gridWidth * sinus));
                        }
					}
				}
			}

			drawPen.Dispose(); 
		}

		/// <summary>
		/// Draws the back of the grid.
		/// </summary>
		private void drawGridBack() 
		{
			PointF p;
			float distToDraw = depth3D/2;
			float sinus = (float)Math.Sin(Math.PI / 4);
			if(barType == BarType.Summary3D) 
			{ 
				distToDraw *= summaryValuesHolder.Count + 1;
			}

			System.Drawing.Pen drawPen = axisPen.CreateGdiPen();
			foreach(PointF element in xGridCoords) 
			{
				p = new PointF(XAxis_StartCoord.X + xAxisLengthCalc + distToDraw,
					element.Y - sinus * distToDraw); 
				g.DrawLine(drawPen, new PointF(element.X + distToDraw, element.Y - sinus * distToDraw), p);
			}

			foreach(PointF element in yGridCoords) 
			{
				p = new PointF(element.X + distToDraw, 
					YAxis_StartCoord.Y + yAxisLengthCalc - sinus * distToDraw); 
				g.DrawLine(drawPen, new PointF(element.X + distToDraw, element.Y - sinus * distToDraw), p);
			}

			drawPen.Dispose(); 
		}

		/// <summary>
		/// Draws the background of the chart.
		/// </summary>
		private void drawChartBackground() 
		{
			RectangleF newTopLeftPoint = new RectangleF(XAxis_StartCoord.X , YAxis_StartCoord.Y, xAxisLengthCalc, yAxisLengthCalc);

			if(depth3D > 0) 
			{
				float sinus = (float)Math.Sin(Math.PI / 4);
				int multi = 1;
				if(this.barType == BarType.Summary3D ) 
				{
					if(horizontal) 
					{
						// Summary3D moves the back plane further by one depth step for each data
						// set and summary value.
						multi = this.xData.Count + this.summaryValuesHolder.Count;
					}
					else 
					{
						multi = this.yData.Count + summaryValues.Count;
					}
				}
				newTopLeftPoint.X += depth3D/2 * multi;
				newTopLeftPoint.Y -= depth3D/2 * sinus * multi;
			}

            System.Drawing.Brush newBrush = chartBackgroundBrush.CreateGdiBrush(ChartRect);
            System.Drawing.Pen newAxisPen = axisPen.CreateGdiPen(ChartRect);
			g.FillRectangle(newBrush, 
				newTopLeftPoint);
			g.DrawRectangle(newAxisPen, 
				newTopLeftPoint.X,
				newTopLeftPoint.Y,
				newTopLeftPoint.Width,
				newTopLeftPoint.Height);
            newBrush.Dispose();
            newAxisPen.Dispose();
		}

		/// <summary>
		/// Completes and parses the data.
		/// </summary>
		override protected void CompleteAndParseData() 
		{
			Legend newLegend;
			foreach(ArrayList element in this.legendLabels) 
			{
				newLegend = new Legend();
				newLegend.InitalizeLegendData();

				newLegend.Labels = element;
				this.legends.Add(newLegend);
			}

			// now remove all elements with null set.
			int i,j;
			for( i = 0; i < xData.Count; i++) 
			{
				if(xData[i] == null) 
				{
					xData.RemoveAt(i--);
				}
				else 
				{
					ArrayList arr = (ArrayList)xData[i];
					// Removes items from the back so that earlier indexes stay valid.
					for(j = arr.Count - 1; j >= 0; j--) 
					{
						if(arr[j] == null) 
						{
							arr.RemoveAt(j);
						}
					}
					xData[i] = arr;
				}
			}

			for( i = 0; i < yData.Count; i++) 
			{
				if(yData[i] == null) 
				{
					yData.RemoveAt(i--);
				}
				else 
				{
					ArrayList arr = (ArrayList)yData[i];
					for(j = arr.Count - 1; j >= 0; j--) 
					{
						if(arr[j] == null) 
						{
							arr.RemoveAt(j);
						}
					}
					yData[i] = arr;
				}
			}
		
			for( i = 0; i < data.Count; i++) 
			{
				if(data[i] == null) 
				{
					data.RemoveAt(i--);
				}
				else 
				{
					ArrayList arr = (ArrayList)data[i];
					for(j = arr.Count - 1; j >= 0; j--) 
					{
						if(arr[j] == null) 
						{
							arr.RemoveAt(j);
						}
					}
					data[i] = arr;
				}
			}

			// do the same with the labels
			for( i = 0; i < xLabels.Count; i++) 
			{
				if(xLabels[i] == null) 
				{
					xLabels.RemoveAt(i--);
				}
				else 
				{
					ArrayList arr = (ArrayList)xLabels[i];
					for(j = arr.Count - 1; j >= 0; j--) 
					{
						if(arr[j] == null) 
						{
							arr.RemoveAt(j);
						}
					}
					xLabels[i] = arr;
				}
			}

			for( i = 0; i < yLabels.Count; i++) 
			{
				if(yLabels[i] == null) 
				{
					yLabels.RemoveAt(i--);
				}
				else 
				{
					ArrayList arr = (ArrayList)yLabels[i];
					for(j = arr.Count - 1; j >= 0; j--) 
					{
						if(arr[j] == null) 
						{
							arr.RemoveAt(j);
						}
					}
					yLabels[i] = arr;
				}
			}

			// now check, if the horizontal = false, the YData is zero, but data is not
			// Add the data to the YData
			if(horizontal && xData.Count == 0 && data.Count > 0) 
			{
				// When there is no axis data, the plain Data list is used as the value axis for
				// the current orientation.
				xData = (ArrayList)data.Clone();
			}

			if(!horizontal && yData.Count == 0 && data.Count > 0) 
			{
				yData = (ArrayList)data.Clone();
			}

			// flip the axis' minimum/maximum values if required
			if (!double.IsNaN(xAxisSettings.MinValue) &&
				!double.IsNaN(xAxisSettings.MaxValue) &&
				xAxisSettings.MinValue > xAxisSettings.MaxValue)
			{
				double swap = xAxisSettings.MinValue;
				xAxisSettings.MinValue = xAxisSettings.MaxValue;
				xAxisSettings.MaxValue = swap;
			}

			if (!double.IsNaN(yAxisSettings.MinValue) &&
				!double.IsNaN(yAxisSettings.MaxValue) &&
				yAxisSettings.MinValue > yAxisSettings.MaxValue)
			{
				double swap = yAxisSettings.MinValue;
				yAxisSettings.MinValue = yAxisSettings.MaxValue;
				yAxisSettings.MaxValue = swap;
			}

			// bothDataSet is set when both axes have data. Later layout code checks it for the
			// Cluster types.
			if(xData.Count > 0 && yData.Count > 0) 
			{
				this.bothDataSet = true;
			}

			// The value axis is parsed first, because the second axis uses its counts to fill or
			// trim its own data.
			if(horizontal) 
			{
				// first parse the data for the axes - this is the simple case
				this.CompleteAndParseXData();
				this.CompleteAndParseYData();
			}
			else 
			{
				// first parse the data for the axes - this is the simple case
				this.CompleteAndParseYData();
				this.CompleteAndParseXData();
			}

            // check for a second y axis
            if (y2Data.Count > 0)
            {
                this.CompleteAndParseY2Data();
                PointF[] newCoords2;
                foreach (ArrayList element in this.YData)
                {
                    newCoords2 = new PointF[element.Count];
                    this.Coordinates2.Add(newCoords2);
                }
            }

			if(!horizontal) 
			{
				// add data to the coordinates
				PointF[] newCoords;
				foreach(ArrayList element in this.YData) 
				{
					newCoords = new PointF[element.Count];
					this.Coordinates.Add(newCoords);
				}
			}
			else 
			{
				// add data to the coordinates
				PointF[] newCoords;
				foreach(ArrayList element in this.XData) 
				{
					newCoords = new PointF[element.Count];
					this.Coordinates.Add(newCoords);
				}
			}

			if(innerLabelType == BarLabelType.CustomText) 
			{
				// copy from the same type of axis
				ArrayList temp;
				ArrayList data;
				for(i = 0; i < xData.Count; i++) 
				{
					if(horizontal) 
					{
						data = (ArrayList)xData[i];
					}
					else 
					{
						data = (ArrayList)yData[i];
					}
					if(i < innerLabels.Count) 
					{
						temp = (ArrayList)innerLabels[i]; 
					}
					else 
					{
						temp = new ArrayList(data.Count);
						innerLabels.Add(temp); 
					}

					// Custom labels become strings and are padded with empty strings up to the
					// data count. This keeps one label per bar.
					for(j = 0; j < temp.Count; j++) 
					{ 
						temp[j] = temp[j].ToString();
					}
					for(j = temp.Count; j < data.Count; j++) 
					{ 
						temp.Add("");
					}
					innerLabels[i] = temp;
				}   
			}

			if(topLabelType == BarLabelType.CustomText) 
			{
				// copy from the same type of axis
				ArrayList temp;
				ArrayList data;
				for(i = 0; i < xData.Count; i++) 
				{
					if(horizontal) 
					{
						data = (ArrayList)xData[i];
					}
					else 
					{
						data = (ArrayList)yData[i];
					}
					if(i < topLabels.Count) 
					{
						temp = (ArrayList)topLabels[i]; 
					}
					else 
					{
						temp = new ArrayList(data.Count);
						topLabels.Add(temp); 
					}

					for(j = 0; j < temp.Count; j++) 
					{ 
						temp[j] = temp[j].ToString();
					}
					for(j = temp.Count; j < data.Count; j++) 
					{ 
						temp.Add("");
					}
					topLabels[i] = temp;
				}   
			}

			if(xAxisSettings.AxisLabelType == AxisLabelType.DateTime ||
				yAxisSettings.AxisLabelType == AxisLabelType.DateTime ||
                Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				// Date-time labels need the parsed numeric values, so this runs last.
				this.chartMeasurer.setDateTimeValues();
			}
		}

		private void CompleteAndParseY2DataAndCoordinates()
		{
			// remove all elements with null set.
			int i;
			for(i = 0; i < y2Data.Count; i++) 
			{
				if(y2Data[i] == null) 
				{
					y2Data.RemoveAt(i--);
				}
			}
			for(i = 0; i < y2Labels.Count; i++) 
			{
				if(y2Labels[i] == null) 
				{
					y2Labels.RemoveAt(i--);
				}

			}
			double swap;
			if (!double.IsNaN(Y2AxisSettings.MinValue) &&
				!double.IsNaN(Y2AxisSettings.MaxValue) &&
				Y2AxisSettings.MinValue > Y2AxisSettings.MaxValue)
			{
                swap = Y2AxisSettings.MinValue;
                Y2AxisSettings.MinValue = Y2AxisSettings.MaxValue;
                Y2AxisSettings.MaxValue = swap;
			}

			// remove all doubles less than minvalue and greater than maxvalue
			int j;
			ArrayList newY2Data;
			int k;
			if (!double.IsNaN(Y2AxisSettings.MinValue) ) 
			{
				for(j = 0; j < y2Data.Count; j++) 
				{
					// remove all values that are less than min value.
					newY2Data = (ArrayList)y2Data[j];
					for(k = 0; k < newY2Data.Count; k++) 
					{
						// delete the element, and decrease the counter
						if((double)y2Data[k] < Y2AxisSettings.MinValue) 
						{
							y2Data.RemoveAt(k);
						}
					}
					y2Data[j] = newY2Data;
				}
			}

			if (!double.IsNaN(Y2AxisSettings.MaxValue) ) 
			{
				for(j = 0; j < y2Data.Count; j++) 
				{
					// remove all values that are greater than max value.
					newY2Data = (ArrayList)y2Data[j];
					for(k = 0; k < newY2Data.Count; k++) 
					{
						// delete the element, and decrease the counter
						if((double)y2Data[k] > Y2AxisSettings.MaxValue) 
						{
							y2Data.RemoveAt(k);
						}
					}
					y2Data[j] = newY2Data;
				}
			}

			// complete the labels
			ArrayList tmp;
			ArrayList newY2Labels;
			if(Y2AxisSettings.AxisLabelType == AxisLabelType.CustomText) 
			{
				tmp = new ArrayList(1);
				newY2Labels = new ArrayList(1);
				for(i = 0; i < y2Data.Count; i++) 
				{
					if(i < y2Labels.Count) 
					{
						tmp = (ArrayList)y2Labels[i]; 
					}
					else 
					{
						tmp = new ArrayList(newY2Labels.Count);
						y2Labels.Add(tmp); 
					}

					for(k = 0; k < tmp.Count; k++) 
					{ 
						tmp[k] = tmp[k].ToString();
					}
					for(k = tmp.Count; k < newY2Labels.Count; k++) 
					{ 
						tmp.Add("");
					}
					y2Labels[i] = tmp;
				}  
			}	

			// add data to the coordinates
			PointF[] newCoords;
			foreach(ArrayList element in this.Y2Data) 
			{
				newCoords = new PointF[element.Count];
				this.Coordinates2.Add(newCoords);
			}
		}

		/// <summary>
		///read and parse the data for the x-axis;
		/// </summary>
		private void CompleteAndParseXData() 
		{
			ArrayList newXData = new ArrayList(1);
			ArrayList newYData = new ArrayList(1);
			ArrayList newLabels = new ArrayList(1);

			int dif = 0;
			int moreLoops = 1; // used for the case of the data group, where we have more loops
			bool clustered = false;
			if(this.barType == BarType.Clustered2D || 
				this.barType == BarType.Clustered3D) 
			{
				clustered = true;
			}
			if(horizontal && xData.Count > 0) 
			{ 
				dif = ((ArrayList)xData[0]).Count;
			} 
			else if(yData.Count > 0) 
			{
				dif = ((ArrayList)yData[0]).Count;
			}
			if(this.barType == BarType.DataGroups2D ||
				barType == BarType.DataGroups3D) 
			{
				if(horizontal) 
				{
					dif = 0;
					foreach(ArrayList element in xData) 
					{
						dif += element.Count;
					}
					moreLoops = xData.Count;
				}
				else 
				{
					dif = 0;
					foreach(ArrayList element in yData) 
					{
						dif += element.Count;
					}
					moreLoops = yData.Count;
				}
			}
			else if(this.barType == BarType.Clustered2D ||
				this.barType == BarType.Clustered3D) 
			{ 
				if(horizontal) 
				{ 
					dif = 0;
					foreach(ArrayList element in xData) 
					{
						if(element.Count > dif) 
						{
							dif = element.Count;
						}
					}
					dif = xData.Count * dif;
					moreLoops = xData.Count;
				}
				else 
				{
					dif = 0;
					foreach(ArrayList element in yData) 
					{
						if(element.Count > dif) 
						{
							dif = element.Count;
						}
					}
					dif = yData.Count * dif;
					moreLoops = yData.Count;
				}
			}

			double minValue = 1;
			double distance = 0;
			if(!Double.IsNaN(xAxisSettings.MinValue) && 
				!Double.IsNaN(xAxisSettings.MaxValue)) 
			{
				minValue = xAxisSettings.MinValue;
				double maxDist = 0;
				if(xAxisSettings.MinValue > 0 && xAxisSettings.MaxValue > 0) 
				{
					maxDist = xAxisSettings.MaxValue - xAxisSettings.MinValue;
				}
				else if(xAxisSettings.MinValue < 0 && xAxisSettings.MaxValue > 0) 
				{
					maxDist = xAxisSettings.MaxValue + Math.Abs(xAxisSettings.MinValue);
				}
				else 
				{
					maxDist = Math.Abs(xAxisSettings.MinValue) - Math.Abs(xAxisSettings.MaxValue);
				}
				maxDist = Math.Abs(maxDist);
				// Missing values are spread evenly across the set range. Example: Min 0, Max 10
				// and dif 6 give a step of 2.
				if(dif > 1) 
				{
					distance = maxDist / (dif - 1);
				}
			}
			else if(!Double.IsNaN(xAxisSettings.MinValue) && Double.IsNaN(xAxisSettings.MaxValue))
			{
				minValue = xAxisSettings.MinValue;
				distance = 1;
			}
			else if(!Double.IsNaN(xAxisSettings.MaxValue) && Double.IsNaN(xAxisSettings.MinValue))
			{
				// With only a maximum set, generated values count down from it in steps of 1.
				minValue = xAxisSettings.MaxValue;
				distance = -1;
			}
			else 
			{
				distance = 1;
			}

			int totalDif = dif;
			for(int count = 0; count < moreLoops; count++) 
			{   
				// clone xData, in order not to change the xData array
				if(count < xData.Count) 
				{
					newXData = (ArrayList)((ArrayList)xData[count]).Clone();
				}
				else 
				{
					newXData = new ArrayList();
				}

				// take the nearest not null YData and xData
				if(count < yData.Count) 
				{
					newYData = (ArrayList)yData[count];
				}
				else 
				{
					newYData = new ArrayList();
				}

				// take the nearest not null labels and parse it
				if(count < this.xLabels.Count) 
				{
					newLabels = (ArrayList)((ArrayList)this.xLabels[count]).Clone();
				}
				else 
				{
					newLabels = new ArrayList();
				}

				if(horizontal && !clustered)
				{
					dif = newXData.Count;
				}
				else if(horizontal && clustered) 
				{
					// Clustered data sets are padded to the longest set, so each set gets an equal
					// share of the total count.
					dif = totalDif / XData.Count;
				}
				else if(!horizontal && !clustered) 
				{
					dif = newYData.Count;
				}
				else 
				{
					dif = totalDif / YData.Count;
				}

				for(int i = 0; i < newXData.Count; i++) 
				{
					newXData[i] = Double.Parse(newXData[i].ToString());
				}

				for(int i = 0; i < newLabels.Count; i++) 
				{
					newLabels[i] = newLabels[i].ToString();
				}

				// check whether the data is usable
				if(!Double.IsNaN(xAxisSettings.MinValue) && !Double.IsNaN(xAxisSettings.MaxValue)) 
				{
					if(newXData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newXData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newXData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newXData.Count; i++) 
						{
							// remove all values that are out of the range.
							if((double)newXData[i] > xAxisSettings.MaxValue 
								|| (double)newXData[i] < xAxisSettings.MinValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							// toDelete holds ascending indexes. Each earlier removal shifts later
							// items left by one, so the i-th index is reduced by i.
							newXData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(xAxisSettings.MinValue) && Double.IsNaN(xAxisSettings.MaxValue)) 
				{
					if(newXData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newXData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newXData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newXData.Count; i++) 
						{
							// remove all values that are less than min value.
							if((double)newXData[i] < xAxisSettings.MinValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newXData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(xAxisSettings.MaxValue) && Double.IsNaN(xAxisSettings.MinValue)) 
				{
					if(newXData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newXData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newXData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newXData.Count; i++) 
						{
							// remove all values that are more than max value.
							if((double)newXData[i] > xAxisSettings.MaxValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newXData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else 
				{   
					// calculate the min val and the distance
					if(newXData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newXData.Add(minValue);
							minValue += distance;
						}
					}
				}

				if(horizontal) 
				{
					if(!Double.IsNaN(xAxisSettings.MinValue) || 
						!Double.IsNaN(xAxisSettings.MaxValue)) 
					{
						dif = newXData.Count;
					}
				}

				// create empty data.
				for(int i = newXData.Count; i < dif; i++)
				{
					newXData.Add(0.0);
				}

				// remove all items with indexes more than dif.
				for(int i = newXData.Count - 1; i >= dif; i--) 
				{
					newXData.RemoveAt(i);
				}

				// if there are not enough labels, create empty space for it
				for(int i = newLabels.Count; i < dif; i++) 
				{
					newLabels.Add("");
				}

				// delete additional labels
				for(int i = newLabels.Count - 1; i >= dif; i--) 
				{
					newLabels.RemoveAt(i);
				}

				// replace the xData with the new one
				if(xData.Count > count) 
				{
					xData[count] = newXData;
				} 
				else 
				{
					xData.Add(newXData);
				}

				// replace the xLabels with the new one
				if(xLabels.Count > count) 
				{
					xLabels[count] = newLabels;
				} 
				else 
				{
					xLabels.Add(newLabels);
				}
			}

			// remove residing datas.
			if(moreLoops < xData.Count) 
			{
				xData.RemoveRange(moreLoops, xData.Count - moreLoops);
			}
		}

		/// <summary>
		///read and parse the data for the y-axis;
		/// </summary>
		private void CompleteAndParseYData() 
		{
			ArrayList newXData = new ArrayList(1);
			ArrayList newYData = new ArrayList(1);
			ArrayList newLabels = new ArrayList(1);

			int dif = 0;
			int moreLoops = 1; // used for the case of the data group, where we have more loops
			bool clustered = false;
			if(this.barType == BarType.Clustered2D || 
				this.barType == BarType.Clustered3D) 
			{
				clustered = true;
			}
			if(horizontal && xData.Count > 0) 
			{ 
				dif = ((ArrayList)xData[0]).Count;
			} 
			else if(yData.Count > 0) 
			{
				dif = ((ArrayList)yData[0]).Count;
			}
			
			if(this.barType == BarType.DataGroups2D ||
				barType == BarType.DataGroups3D) 
			{
				if(horizontal) 
				{
					dif = 0;
					foreach(ArrayList element in xData) 
					{
						dif += element.Count;
					}
					moreLoops = xData.Count;
				} 
				else 
				{
					dif = 0;
					foreach(ArrayList element in yData) 
					{
						dif += element.Count;
					}
					moreLoops = yData.Count;
				}
			}
			else if(this.barType == BarType.Clustered2D ||
				this.barType == BarType.Clustered3D) 
			{ 
				if(horizontal) 
				{ 
					dif = 0;
					foreach(ArrayList element in xData) 
					{
						if(element.Count > dif) 
						{
							dif = element.Count;
						}
					}
					dif = xData.Count * dif;
					moreLoops = xData.Count;
				}
				else 
				{
					dif = 0;
					foreach(ArrayList element in yData) 
					{
						if(element.Count > dif) 
						{
							dif = element.Count;
						}
					}
					dif = yData.Count * dif;
					moreLoops = yData.Count;
				}
			}

			double minValue = 1;
			double distance = 0;
			if(!Double.IsNaN(yAxisSettings.MinValue) && 
				!Double.IsNaN(yAxisSettings.MaxValue)) 
			{
				minValue = yAxisSettings.MinValue;
				double maxDist = 0;
				if(yAxisSettings.MinValue > 0 && yAxisSettings.MaxValue > 0) 
				{
					maxDist = yAxisSettings.MaxValue - yAxisSettings.MinValue;
				}
				else if(yAxisSettings.MinValue < 0 && yAxisSettings.MaxValue > 0) 
				{
					maxDist = yAxisSettings.MaxValue + Math.Abs(yAxisSettings.MinValue);
				}
				else 
				{
					maxDist = Math.Abs(yAxisSettings.MinValue) - Math.Abs(yAxisSettings.MaxValue);
				}
				maxDist = Math.Abs(maxDist);
				if(dif > 1) 
				{
					distance = maxDist / (dif - 1);
				}
			}
			else if(!Double.IsNaN(yAxisSettings.MinValue) && Double.IsNaN(yAxisSettings.MaxValue))
			{
				minValue = yAxisSettings.MinValue;
				distance = 1;
			}
			else if(!Double.IsNaN(yAxisSettings.MaxValue) && Double.IsNaN(yAxisSettings.MinValue))
			{
				minValue = yAxisSettings.MaxValue;
				distance = -1;
			}
			else 
			{
				distance = 1;
			}

			int totalDif = dif;
			for(int count = 0; count < moreLoops; count++) 
			{   
				// take the nearest not null XData and ydata
				if(count < yData.Count) 
				{
					// clone yData, just like xData - to avoid binding
					newYData = (ArrayList)((ArrayList)yData[count]).Clone();
				}
				else 
				{
					newYData = new ArrayList();
				}

				if(count < xData.Count) 
				{
					newXData = (ArrayList)xData[count];
				}
				else 
				{
					newXData = new ArrayList();
				}

				// take the nearest not null labels and parse it
				if(count < this.yLabels.Count) 
				{
					// clone yData, just like xData - to avoid binding
					newLabels = (ArrayList)((ArrayList)this.yLabels[count]).Clone();
				}
				else 
				{
					newLabels = new ArrayList();
				}

				if(horizontal && !clustered)
				{
					dif = newXData.Count;
				}
				else if(horizontal && clustered) 
				{
					dif = totalDif / XData.Count;
				}
				else if(!horizontal && !clustered) 
				{
					dif = newYData.Count;
				}
				else 
				{
					dif = totalDif / YData.Count;
				}

				for(int i = 0; i < newYData.Count; i++) 
				{
					newYData[i] = Double.Parse(newYData[i].ToString());
				}

				for(int i = 0; i < newLabels.Count; i++) 
				{
					newLabels[i] = newLabels[i].ToString();
				}

				// check whether the data is usable
				if(!Double.IsNaN(yAxisSettings.MinValue) && !Double.IsNaN(yAxisSettings.MaxValue)) 
				{
					if(newYData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newYData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newYData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newYData.Count; i++) 
						{
							// remove all values that are out of the range.
							if((double)newYData[i] > yAxisSettings.MaxValue 
								|| (double)newYData[i] < yAxisSettings.MinValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							// toDelete holds ascending indexes. Each earlier removal shifts later
							// items left by one, so the i-th index is reduced by i.
							newYData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(yAxisSettings.MinValue) && Double.IsNaN(yAxisSettings.MaxValue)) 
				{
					if(newYData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newYData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newYData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newYData.Count; i++) 
						{
							// remove all values that are less than min value.
							if((double)newYData[i] < yAxisSettings.MinValue ) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newYData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(yAxisSettings.MaxValue) && Double.IsNaN(yAxisSettings.MinValue)) 
				{
					if(newYData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newYData.Add(minValue);
							minValue += distance;
						}
					}
					else if(newYData.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newYData.Count; i++) 
						{
							// remove all values that are more than max value.
							if((double)newYData[i] > yAxisSettings.MaxValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newYData.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else 
				{
					// calculate the min val and the distance
					if(newYData.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newYData.Add(minValue);
							minValue += distance;
						}
					}
				}

				if(!horizontal) 
				{
					if(!Double.IsNaN(yAxisSettings.MinValue) || !Double.IsNaN(yAxisSettings.MaxValue)) 
					{
						dif = newYData.Count;
					}
				}

				// create empty data.
				for(int i = newYData.Count; i < dif; i++)
				{
					newYData.Add(0.0);
				}

				// remove all items with indexes more than dif.
				for(int i = newYData.Count - 1; i >= dif; i--) 
				{
					newYData.RemoveAt(i);
				}

				// if there is not enough labels, create empty space for it
				for(int i = newLabels.Count; i < dif; i++) 
				{
					newLabels.Add("");
				}

				// delete additional labels
				for(int i = newLabels.Count - 1; i >= dif; i--) 
				{
					newLabels.RemoveAt(i);
				}

				// replace the yData with the new one
				if(yData.Count > count) 
				{
					yData[count] = newYData;
				} 
				else 
				{
					yData.Add(newYData);
				}
				
				// replace the yLabels with the new one
				if(yLabels.Count > count) 
				{
					yLabels[count] = newLabels;
				} 
				else 
				{
					yLabels.Add(newLabels);
				}
			}

			// remove residing datas
			if(moreLoops < yData.Count) 
			{
				yData.RemoveRange(moreLoops, yData.Count - moreLoops);
			}
		}

		/// <summary>
		///read and parse the data for the second y-axis;
		/// </summary>
		private void CompleteAndParseY2Data() 
		{
			ArrayList newY2Data = new ArrayList(1);
			ArrayList newYData = new ArrayList(1);
			ArrayList newLabels = new ArrayList(1);

			int dif = 0;
			int moreLoops = 1; // used for the case of the data group, where we have more loops
			bool clustered = false;
			if(this.barType == BarType.Clustered2D || 
				this.barType == BarType.Clustered3D) 
			{
				clustered = true;
			}
			if(yData.Count > 0) 
			{
				dif = ((ArrayList)yData[0]).Count;
			}
			
			if(this.barType == BarType.DataGroups2D ||
				barType == BarType.DataGroups3D) 
			{
				dif = 0;
				foreach(ArrayList element in yData) 
				{
					dif += element.Count;
				}
				moreLoops = yData.Count;
			}
			else if(this.barType == BarType.Clustered2D ||
				this.barType == BarType.Clustered3D) 
			{ 
				dif = 0;
				foreach(ArrayList element in yData) 
				{
					if(element.Count > dif) 
					{
						dif = element.Count;
					}
				}
				dif = yData.Count * dif;
				moreLoops = yData.Count;
			}

			double minValue = 1;
			double distance = 0;
			if(!Double.IsNaN(Y2AxisSettings.MinValue) && 
				!Double.IsNaN(Y2AxisSettings.MaxValue)) 
			{
				minValue = Y2AxisSettings.MinValue;
				double maxDist = 0;
				if(Y2AxisSettings.MinValue > 0 && Y2AxisSettings.MaxValue > 0) 
				{
					maxDist = Y2AxisSettings.MaxValue - Y2AxisSettings.MinValue;
				}
				else if(Y2AxisSettings.MinValue < 0 && Y2AxisSettings.MaxValue > 0) 
				{
					maxDist = Y2AxisSettings.MaxValue + Math.Abs(Y2AxisSettings.MinValue);
				}
				else 
				{
					maxDist = Math.Abs(Y2AxisSettings.MinValue) - Math.Abs(Y2AxisSettings.MaxValue);
				}
				maxDist = Math.Abs(maxDist);
				if(dif > 1) 
				{
					distance = maxDist / (dif - 1);
				}
			}
			else if(!Double.IsNaN(Y2AxisSettings.MinValue) && Double.IsNaN(Y2AxisSettings.MaxValue))
			{
				minValue = Y2AxisSettings.MinValue;
				distance = 1;
			}
			else if(!Double.IsNaN(Y2AxisSettings.MaxValue) && Double.IsNaN(Y2AxisSettings.MinValue))
			{
				minValue = Y2AxisSettings.MaxValue;
				distance = -1;
			}
			else 
			{
				distance = 1;
			}

			int totalDif = dif;
			for(int count = 0; count < moreLoops; count++) 
			{   
				// take the nearest not null y2Data and ydata
				if(count < y2Data.Count) 
				{
					// clone y2Data, just like xData - to avoid binding
					newY2Data = (ArrayList)((ArrayList)y2Data[count]).Clone();
				}
				else 
				{
					newY2Data = new ArrayList();
				}

				if(count < yData.Count) 
				{
					newYData = (ArrayList)yData[count];
				}
				else 
				{
					newYData = new ArrayList();
				}

				// take the nearest not null labels and parse it
				if(count < this.y2Labels.Count) 
				{
					// clone the labels, just like xData - to avoid binding
					newLabels = (ArrayList)((ArrayList)this.y2Labels[count]).Clone();
				}
				else 
				{
					newLabels = new ArrayList();
				}

				if(!clustered)
				{
					dif = newYData.Count;
				}
				else 
				{
					dif = totalDif / YData.Count;
				}

				for(int i = 0; i < newY2Data.Count; i++) 
				{
					newY2Data[i] = Double.Parse(newY2Data[i].ToString());
				}

				for(int i = 0; i < newLabels.Count; i++) 
				{
					newLabels[i] = newLabels[i].ToString();
				}

				// check whether the data is usable
				if(!Double.IsNaN(Y2AxisSettings.MinValue) && !Double.IsNaN(Y2AxisSettings.MaxValue)) 
				{
					if(newY2Data.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newY2Data.Add(minValue);
							minValue += distance;
						}
					}
					else if(newY2Data.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newY2Data.Count; i++) 
						{
							// remove all values that are out of the range.
							if((double)newY2Data[i] > Y2AxisSettings.MaxValue 
								|| (double)newY2Data[i] < Y2AxisSettings.MinValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							// toDelete holds ascending indexes. Each earlier removal shifts later
							// items left by one, so the i-th index is reduced by i.
							newY2Data.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(Y2AxisSettings.MinValue) && Double.IsNaN(Y2AxisSettings.MaxValue)) 
				{
					if(newY2Data.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newY2Data.Add(minValue);
							minValue += distance;
						}
					}
					else if(newY2Data.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newY2Data.Count; i++) 
						{
							// remove all values that are less than min value.
							if((double)newY2Data[i] < Y2AxisSettings.MinValue ) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newY2Data.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else if(!Double.IsNaN(Y2AxisSettings.MaxValue) && Double.IsNaN(Y2AxisSettings.MinValue)) 
				{
					if(newY2Data.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newY2Data.Add(minValue);
							minValue += distance;
						}
					}
					else if(newY2Data.Count > 0) 
					{
						ArrayList toDelete = new ArrayList(3);
						for(int i = 0; i < newY2Data.Count; i++) 
						{
							// remove all values that are more than max value.
							if((double)newY2Data[i] > Y2AxisSettings.MaxValue) 
							{
								toDelete.Add(i);
							}
						}

						// delete the elements, and delete deleted counter
						for(int i = 0; i < toDelete.Count; i++) 
						{
							newY2Data.RemoveAt((int)toDelete[i] - i);
						}
					}
				}
				else 
				{
					// calculate the min val and the distance
					if(newY2Data.Count == 0) 
					{
						for(int i = 0; i < dif; i++) 
						{
							newY2Data.Add(minValue);
							minValue += distance;
						}
					}
				}

				if(!horizontal) 
				{
					if(!Double.IsNaN(Y2AxisSettings.MinValue) || 
                        !Double.IsNaN(Y2AxisSettings.MaxValue)) 
					{
						dif = newY2Data.Count;
					}
				}

				// create empty data.
				for(int i = newY2Data.Count; i < dif; i++)
				{
					newY2Data.Add(0.0);
				}

				// remove all items with indexes more than dif.
				for(int i = newY2Data.Count - 1; i >= dif; i--) 
				{
					newY2Data.RemoveAt(i);
				}

				// if there is not enough labels, create empty space for it
				for(int i = newLabels.Count; i < dif; i++) 
				{
					newLabels.Add("");
				}

				// delete additional labels
				for(int i = newLabels.Count - 1; i >= dif; i--) 
				{
					newLabels.RemoveAt(i);
				}

				// replace the y2Data with the new one
				if(y2Data.Count > count) 
				{
					y2Data[count] = newY2Data;
				} 
				else 
				{
					y2Data.Add(newY2Data);
				}
				
				// replace the y2Labels with the new one
				if(y2Labels.Count > count) 
				{
					y2Labels[count] = newLabels;
				} 
				else 
				{
					y2Labels.Add(newLabels);
				}
			}

			// remove residing datas
			if(moreLoops < y2Data.Count) 
			{
				y2Data.RemoveRange(moreLoops, y2Data.Count - moreLoops);
			}
		}
	}
}
