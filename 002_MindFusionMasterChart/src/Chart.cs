/*
 * Turns series of doubles, label lists and axis settings into a drawn chart frame: axis scales,
 * axis lines, axis texts, title, summaries and legend. Derived chart types supply data completion
 * and the plotting itself through virtual hooks. DrawChart drives every draw: it swaps the user's
 * lists for working copies and resets per-draw state, generates function data, fills pens and
 * brushes and adds summary values. It then scales the X, Y and Y2 axes in that order with
 * calculateAutoScaleCoords, which stores AxisData entries and point offsets relative to each axis.
 * The measuring helpers and calculateCoords turn these into absolute positions before anything is
 * drawn, and at the end the user's lists, the text rendering hint and any temporary Graphics are
 * restored or released.
 */
using System;
using System.Collections;

using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;

namespace MindFusion.MasterChart
{
	public abstract partial class Chart
	{
		#region protected fields

		// Hold all colors that are loaded
		protected SortedList colors;

		//Background brush
		protected Brush backgroundBrush;
		protected Brush chartBackgroundBrush;

		protected Summary[] summaries;

        // Size of the control
		protected internal SizeF size;

	    // Holds the summary values for displaying
		protected internal ArrayList summaryValues;

        /// <summary>
        /// When true, summaries are computed from the X data and drawn along the X axis; when
        /// false, from the Y data along the Y axis. For bar charts addSummaryValues overwrites it
        /// from horizontal on every draw.
        /// </summary>
        protected bool summarizeXData;

		//hold the user assigned NumberFormat object
		private SortedList numberFormats;

        protected bool horizontalGrid;
        protected bool verticalGrid;
		/// <summary>
		/// Used here only by bar-chart rules: it picks which axis keeps unrounded bounds in
		/// calculateBiggerRoundNumber and which axis carries the summaries in addSummaryValues.
		/// </summary>
		protected bool horizontal;
		/// <summary>
		/// Any positive value makes DrawChart call chartMeasurer.correctCoordsWithOffset once all
		/// axes are scaled; zero or a negative value skips that step.
		/// </summary>
		protected float offset;
		/// <summary>
		/// Exposed read-only through ChartType; only the Bar value changes the rounding and summary
		/// rules in this class.
		/// </summary>
		protected ChartTypes ChType;

		protected System.Drawing.Font titleFont;
		protected System.Drawing.Font subTitleFont;
		protected System.Drawing.Font legendFont;
		protected System.Drawing.Font labelFont;

		protected Brush titleBrush;
		protected Brush subTitleBrush;
		protected Brush legendBrush;
		protected Brush dataBrush;
        /// <summary>
        /// When true, each axis and summary label is drawn with the brush stored in its own
        /// AxisData entry instead of dataBrush.
        /// </summary>
        protected bool multiColoredText;

		/// <summary>
		/// A NaN MinValue, MaxValue or AxisDelta lets the scale be derived from the data, and an
		/// AxisLength of 0 lets the length be measured. Y2 keeps its own limits but shares the
		/// length calculated for Y.
		/// </summary>
		internal AxisSettings y2AxisSettings;
		internal AxisSettings xAxisSettings;
		internal AxisSettings yAxisSettings;
		protected Pen axisPen;

		//labels for legend
		protected System.Collections.ArrayList  legendLabels;

		protected string titleText;
		protected string subTitleText;

		/// <summary>
		/// Each entry is one series, an ArrayList of boxed doubles; the scaling and summary code
		/// unboxes every element as double. While DrawChart runs, this field holds a shallow copy
		/// and the user's list is put back at the end.
		/// </summary>
		protected ArrayList xData;
        protected ArrayList yData;
		protected ArrayList y2Data;
		/// <summary>
		/// Its point count competes with xData's in fillPensAndBrushes to decide how many default
		/// colors are made.
		/// </summary>
		protected ArrayList data;

		/// <summary>
		/// Per-axis label lists; for the length of a draw DrawChart replaces them with lists of
		/// string lists built by validateTextArray.
		/// </summary>
		protected ArrayList xLabels;
		protected ArrayList yLabels;
		protected ArrayList y2Labels;

		/// <summary>
		/// Pens and brushes survive between draws, because InitializeData does not clear them, so
		/// defaults made on the first draw are reused by later draws.
		/// </summary>
		protected PenList ChPens;
		protected PenList Y2ChPens;
		protected BrushList ChBrushes;
		protected BrushList Y2ChBrushes;
		protected BrushList summaryBrushes;
		protected PenList summaryPens;
		/// <summary>
		/// When true, fillY2PensAndBrushes makes one Y2 pen and brush per Y2 point instead of a
		/// single one.
		/// </summary>
		protected bool multiColored;
		private float maxLegendWidth;
		/// <summary>
		/// Supplies StartValue, EndValue and FunctionDelta to calculateDelegateFuncValues; it has
		/// to be set whenever CalculateFunction is set.
		/// </summary>
		protected FunctionArgs args ;

		/// <summary>
		/// Title and subtitle are centered on this point's X plus half the chart width and placed
		/// below its Y.
		/// </summary>
		protected PointF topLeftPosition;

		protected bool drawZero;
		/// <summary>
		/// Applied to the Graphics only while DrawChart runs; the caller's hint is restored
		/// afterwards.
		/// </summary>
		private TextRenderingHint txtRenderingHint;
		/// <summary>
		/// Axis lengths in drawing units. Zero means not yet known for this draw:
		/// calculateAutoScaleCoords measures or copies a length only then. The Y2 axis reuses
		/// yAxisLengthCalc.
		/// </summary>
		protected internal float xAxisLengthCalc;
		protected internal float yAxisLengthCalc;

		internal ArrayList xDateTime;
		internal ArrayList yDateTime;
        internal ArrayList y2DateTime;

		/// <summary>
		/// Step between two neighbouring scale delimiters, written by calculateInterval and read by
		/// the delimiter loop in calculateAutoScaleCoords. calculateInterval never leaves it at
		/// zero and falls back to 0.00001 instead.
		/// </summary>
		private double xAxisDeltaCalc;
		private double yAxisDeltaCalc;
        private double y2AxisDeltaCalc;

        //Space between Charts. Used mainly in 3D stacked charts. 
        internal float depth3DSpace;

		// Coordinates
        protected internal PointF XAxis_StartCoord;
        /// <summary>
        /// Axis start points. The X pass of the scale sets YAxis_StartCoord.X at the zero value and
        /// the Y pass sets XAxis_StartCoord.Y there, so the axes cross at zero. The Y axis line is
        /// drawn downward from its start, so that start is its top.
        /// </summary>
        protected internal PointF YAxis_StartCoord;
        protected internal PointF Y2Axis_StartCoord;
        /// <summary>
        /// Position of the value zero: X comes from the X scale and Y from the Y scale.
        /// drawZeroNumber draws the 0 label here.
        /// </summary>
        protected internal PointF zeroCoord;

		protected double[] axesDelimetersX;
		protected double[] axesDelimetersY;
        protected double[] axesDelimetersY2;

		/// <summary>
		/// Each entry is a PointF array for one series. The points stay offsets until
		/// calculateCoords adds the X axis start X and the Y axis start Y; Coordinates2 takes the
		/// Y2 start Y instead.
		/// </summary>
		internal ArrayList Coordinates;
        internal ArrayList Coordinates2;

		/// <summary>
		/// Sign class of each axis' values, set by setDataType; it decides whether the first or the
		/// last delimiter is pinned to exactly zero.
		/// </summary>
		internal DataType xDataType;
        internal DataType yDataType;
        internal DataType y2DataType;

        // Hold the data for the xAxis labels and delimeters
		internal ArrayList XAxis_AxisData;
		/// <summary>
		/// Delimiter entries of each axis scale, created by calculateAutoScaleCoords and drawn by
		/// DrawAutoScaleData when the axis uses AutoScale labels.
		/// </summary>
		internal ArrayList YAxis_AxisData;
		internal ArrayList Y2Axis_AxisData;
		/// <summary>
		/// Entries for the actual data values of each axis, placed in proportion on the scale;
		/// DrawAxisTextData draws them for CustomText, ChartData and DateTime labels. Repeated data
		/// values give repeated entries.
		/// </summary>
		internal ArrayList XAxisData;
		internal ArrayList YAxisData;
        internal ArrayList Y2AxisData;

        /// <summary>
        /// Measured extents of the axis label texts; calculateCoords uses XDataSize and YDataSize
        /// together with summarySize to place summary labels next to the axis labels.
        /// </summary>
        protected internal SizeF XDataSize;
		protected internal SizeF YDataSize;
		protected internal SizeF Y2DataSize;
		protected internal SizeF summarySize;
		protected internal SizeF titleAndSubtitleSize;
		protected internal SizeF xExplLabelsSize;
		protected internal SizeF yExplLabelsSize;
        protected internal SizeF y2ExplLabelsSize;

		/// <summary>
		/// One AxisData per summary that passed checkSummaryValue, holding its value, text, brush
		/// and, once scaled, its coordinate.
		/// </summary>
		protected internal ArrayList summaryValuesHolder;
		/// <summary>
		/// Flat list read in pairs: a double value followed by its text, as appended by
		/// AddCustomSummary.
		/// </summary>
		internal ArrayList customSummaries;
		/// <summary>
		/// Only the first entry is drawn, by DrawLegend().
		/// </summary>
		internal System.Collections.ArrayList legends;

		/// <summary>
		/// When null at the start of DrawChart, a Graphics on a temporary 100 by 100 bitmap is used
		/// for that draw, and this field is set back to null afterwards.
		/// </summary>
		internal Graphics g;

		/// <summary>
		/// Neither helper is created in this class. DrawChart calls both without a null check, so
		/// they have to be assigned before the first draw.
		/// </summary>
		internal ChartMeasurer chartMeasurer;
		internal SpaceCalculator spaceCalculator;
		#endregion

		#region public fields
		/// <summary>
		/// The function used for y=f(x).
		/// This function is a function mapping abscissa -> ordinate.
		/// </summary>
        public CalculateFunctionDelegate CalculateFunction;
		#endregion

		#region initialize
		/// <summary>
		/// Creates the lists, settings, palette, pens, brushes and number formats every chart
		/// reads. Fonts and brushes get the defaults of the Windows Forms controls. The background
		/// brushes stay null, so no background is painted until one is set.
		/// </summary>
		protected Chart()
		{
			// A SortedList keeps the palette ordered by color name, and the default pens and
			// brushes pick colors by index position in that order.
			colors = new SortedList();
			fillColors(ref colors);
			initalizeArraysData();

			xData = new ArrayList();
			yData = new ArrayList();
			y2Data = new ArrayList();
			data = new ArrayList();
			xLabels = new ArrayList();
			yLabels = new ArrayList();
			y2Labels = new ArrayList();
			legendLabels = new ArrayList();
			summaryValues = new ArrayList();
			customSummaries = new ArrayList();

			xAxisSettings = new AxisSettings();
			yAxisSettings = new AxisSettings();
			y2AxisSettings = new AxisSettings();
			axisPen = new Pen(Color.Black);

			titleText = "";
			subTitleText = "";
			titleFont = new Font("Times New Roman", 16, GraphicsUnit.Point);
			subTitleFont = new Font("Times New Roman", 14, FontStyle.Regular, GraphicsUnit.Point);
			// The label font is sized in pixels while the other fonts use points; its GetHeight is
			// the step used when axis labels are stacked one character per line.
			labelFont = new Font("Times New Roman", 12, FontStyle.Regular, GraphicsUnit.Pixel);
			legendFont = new Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point);
			titleBrush = new SolidBrush(Color.Black);
			subTitleBrush = new SolidBrush(Color.Black);
			dataBrush = new SolidBrush(Color.Black);
			legendBrush = new SolidBrush(Color.Black);
			maxLegendWidth = 100;

			// The per-draw lists exist before the first draw too, for the derived constructors
			// and for ClearData.
			InitializeData();
		}

		/// <summary>
		/// Resets what a draw adds to or calculates: legends, summary and axis label data, point
		/// coordinates, dates, the size and the axis positions and lengths. The user's data,
		/// settings, pens and brushes are kept.
		/// </summary>
		protected void InitializeData()
		{
			legends = new ArrayList();
			summaryValuesHolder = new ArrayList();

			XAxis_AxisData = new ArrayList();
			YAxis_AxisData = new ArrayList();
			Y2Axis_AxisData = new ArrayList();
			XAxisData = new ArrayList();
			YAxisData = new ArrayList();
			Y2AxisData = new ArrayList();
			// Fresh lists matter because calculateCoords adds the axis start to every stored
			// entry, and entries left from an earlier draw would be shifted a second time.
			Coordinates = new ArrayList();
			Coordinates2 = new ArrayList();
			xDateTime = new ArrayList();
			yDateTime = new ArrayList();
			y2DateTime = new ArrayList();

			// An empty size makes ChartRect fall back to a 1000 by 1000 rectangle until the layout
			// stores a real size.
			size = SizeF.Empty;
			XAxis_StartCoord = PointF.Empty;
			YAxis_StartCoord = PointF.Empty;
			Y2Axis_StartCoord = PointF.Empty;
			zeroCoord = PointF.Empty;
			// Zero lengths tell calculateAutoScaleCoords to measure or copy each axis length again
			// for this draw.
			xAxisLengthCalc = 0;
			yAxisLengthCalc = 0;
			depth3DSpace = 0;
			Y2DataSize = SizeF.Empty;
			y2ExplLabelsSize = SizeF.Empty;
		}

		/// <summary>
		/// Starts every pen and brush list empty; the fill methods add colors during the first
		/// draw.
		/// </summary>
		protected void initalizeArraysData()
		{
			ChPens = new PenList();
			Y2ChPens = new PenList();
			ChBrushes = new BrushList();
			Y2ChBrushes = new BrushList();
			summaryBrushes = new BrushList();
			summaryPens = new PenList();

			// Maps standard numeric format strings to NumberFormat values. formatNumber searches
			// by value to find the key and passes that key to double.ToString, so
			// Fixed_point_0Digits gives "F0" and 3.7 becomes "4". The empty key belongs to None,
			// which keeps the default ToString text. The capacity of 14 equals the number of
			// entries.
			numberFormats = new SortedList(14);
			numberFormats.Add("C", NumberFormat.Currency);
			numberFormats.Add("F", NumberFormat.Fixed_point);
			numberFormats.Add("F0", NumberFormat.Fixed_point_0Digits);
			numberFormats.Add("F6", NumberFormat.Fixed_point_6Digits);
			numberFormats.Add("G", NumberFormat.General);
			numberFormats.Add("G2", NumberFormat.General_2Digits);
			numberFormats.Add("G7", NumberFormat.General_7Digits);
			numberFormats.Add("", NumberFormat.None);
			numberFormats.Add("N", NumberFormat.Number);
			numberFormats.Add("N4", NumberFormat.Number_4Digits);
			numberFormats.Add("P", NumberFormat.Percent);
			numberFormats.Add("E", NumberFormat.Scientific);
			numberFormats.Add("E10", NumberFormat.Scientific_10Digits);
			numberFormats.Add("E4", NumberFormat.Scientific_4Digits);
		}
		#endregion

		#region properties

		#region common
		/// <summary>
		/// Read by calculateDelegateFuncValues during a draw; set it together with
		/// CalculateFunction.
		/// </summary>
		public FunctionArgs FunctionArguments
		{
			get { return args; }
			set { args = value; }
		}
				
		/// <summary>
		/// Reset to empty at the start of every draw; it then holds whatever size that draw's
		/// layout stores. CalculateSize draws once to fill it.
		/// </summary>
		public SizeF ChartSize
		{
			get
			{
				return size;
			}
		}

		public ChartTypes ChartType
		{
			get
			{
				return ChType;
			}
		}
				
		/// <summary>
		/// Takes effect only for the length of DrawChart.
		/// </summary>
		public TextRenderingHint TextRenderingHint
		{
			get{ return txtRenderingHint;}
			set{ txtRenderingHint=value;}
		}
		
		/// <summary>
		/// Title and subtitle are positioned relative to this point.
		/// </summary>
		public PointF TopLeftPosition	
		{
			get{ return topLeftPosition;}
			set{ topLeftPosition = value;}
		}

	
		public AxisSettings Y2AxisSettings
		{
			get{ return y2AxisSettings;}
			set{ y2AxisSettings = value;}
		}
  
		public AxisSettings YAxisSettings
		{
			get{ return yAxisSettings;}
			set{ yAxisSettings = value;}
		}
		
		public AxisSettings XAxisSettings
		{
			get{ return xAxisSettings;}
			set{ xAxisSettings = value;}
		}

		public float MaxLegendWidth
		{
			get
			{
				return maxLegendWidth;
			}
			set
			{
				maxLegendWidth = value;
			}
		}

		/// <summary>
		/// Changes how many Y2 pens and brushes fillY2PensAndBrushes makes.
		/// </summary>
		public bool MultiColored
		{
			get
			{
				return multiColored;
			}
			set
			{
				multiColored = value;
			}
		}

		/// <summary>
		/// Switches axis and summary labels from LabelBrush to the brush of each label's own entry.
		/// </summary>
		public bool MultiColoredLabels
		{
			get
			{
				return multiColoredText;
			}
			set
			{
				multiColoredText = value;
			}
		}

		/// <summary>
		/// Palette for default pens and brushes. The fill methods start reading it at the index of
		/// the current second, 0 to 59, so a replacement list needs at least 60 entries for that
		/// first lookup to stay in range.
		/// </summary>
		public SortedList Colors
		{
			get
			{
				return colors;
			}
			set
			{
				colors = value;
			}
		}

		/// <summary>
		/// For bar charts it also decides where summaries go: true puts them on the X axis.
		/// </summary>
		public bool Horizontal
		{
			get	
			{
				return horizontal;
			}
			set
			{
				horizontal = value;
			}
				
		}

		/// <summary>
		/// When true the 0 label is drawn by drawZeroNumber; the AutoScale label loop leaves zero
		/// out on the Y axes and on a rotated X axis.
		/// </summary>
		public bool DrawZero
		{
			get
			{
				return drawZero;
			}
			set
			{
				drawZero = value;
			}
		}	
		#endregion
		/// <summary>
		/// The setter stores what Utilities.copyToArrayList returns. The getter hands out the
		/// stored list, so edits through it reach the next draw; during a draw it returns the
		/// working copy.
		/// </summary>
		public IList XData
		{
			set
			{
				xData = Utilities.copyToArrayList(value);
			}
			get
			{
				return this.xData;
			}
		}

		/// <summary>
		/// Internal access to the stored list without going through Utilities.
		/// </summary>
		internal ArrayList getXDataArray()
		{
			return xData;
		}
		internal void setXDataArray(ArrayList newData)
		{
			xData = newData;
		}

		public IList YData
		{
			set
			{
				this.yData = Utilities.copyToArrayList(value);
			}
			get
			{
				return this.yData;
			}
		}
		internal ArrayList getYDataArray()
		{
			return yData;
		}

		public IList Y2Data
		{
			set
			{
				this.y2Data = Utilities.copyToArrayList(value);
			}
			get
			{
				return this.y2Data;
			}
		}

		internal ArrayList getY2DataArray()
		{
			return y2Data;
		}
		internal void setYDataArray(ArrayList newData)
		{
			yData = newData;
		}

     

		public IList XLabels
		{
			set
			{
				xLabels = Utilities.copyToArrayList(value);
			}
			get{return this.xLabels;}
		}
		internal ArrayList getXLabelsArray()
		{
			return xLabels;
		}
		internal void setXLabelsArray(ArrayList newData)
		{
			xLabels = newData;
		}

        
		public IList YLabels
		{
			set
			{
			    this.yLabels = Utilities.copyToArrayList(value);
			}
			get{return this.yLabels;}
		}
		internal ArrayList getYLabelsArray()
		{
			return yLabels;
		}

	
		public IList Y2Labels
		{
			set
			{
			    this.y2Labels = Utilities.copyToArrayList(value);
			}
			get{return this.y2Labels;}
		}
		internal ArrayList getY2LabelsArray()
		{
			return y2Labels;
		}
		internal void setYLabelsArray(ArrayList newData)
		{
			yLabels = newData;
		}

		/// <summary>
		/// Gets or sets the font of the chart title
		/// </summary>
		public System.Drawing.Font TitleFont
		{
			get{return this.titleFont;}
			set{this.titleFont = value;}
		}
		public Font LegendFont
		{
			get{return this.legendFont;}
			set{this.legendFont = value;}
		}
		public Font SubTitleFont
		{
			get{return this.subTitleFont;}
			set{this.subTitleFont = value;}
		}
		public Font LabelFont
		{
			get{return this.labelFont;}
			set{this.labelFont = value;}
		}

		public Pen AxisPen
		{
			get{return axisPen;}
			set{axisPen=value;}
		}

		public Brush TitleBrush
		{
			get{return titleBrush;}
			set{titleBrush=value;}
		}
		public Brush SubTitleBrush
		{
			get{return subTitleBrush;}
			set{subTitleBrush=value;}
		}
		public Brush LegendBrush
		{
			get{return legendBrush;}
			set{legendBrush=value;}
		}
		public Brush LabelBrush
		{
			get{return dataBrush;}
			set{dataBrush=value;}
		}

		public IList LegendLabels
		{
			set
			{
                this.legendLabels= Utilities.copyToArrayList(value);
			}
			get{return this.legendLabels;}
		}
		internal ArrayList getLegendLabelsArray()
		{
			return legendLabels;
		}
		internal void setLegendLabelsArray(ArrayList newData)
		{
			legendLabels = newData;
		}



		public string TitleText
		{
			get{return this.titleText;}
			set
			{   
				this.titleText	= value;
			}
		}
		public string SubTitleText
		{
			get{return this.subTitleText;}
			set{this.subTitleText = value;}
		}

		/// <summary>
		/// Gets list of all pens used to draw the summary lines
		/// </summary>
		public PenList SummaryPens
		{
			get
			{
				return this.summaryPens;
			}
			set
			{
				this.summaryPens = value;
			}
		}
		public BrushList SummaryBrushes
		{
			get
			{
				return this.summaryBrushes;
			}
			set
			{
				this.summaryBrushes = value;
			}
		}

		/// <summary>
		/// Gets the graphics object of the chart
		/// </summary>
		public Graphics ChartGraphics
		{
			get
			{
				return this.g;
			}
			set
			{
				this.g=value;
			}
		}

		/// <summary>
		/// Gets list of all pens used to draw the chart lines
		/// </summary>
		public PenList ChartPens
		{
			get
			{
				return this.ChPens;
			}
			set
			{
				this.ChPens = value;
			}
		}

		/// <summary>
		/// Gets list of all brushes used to draw the chart columns or areas
		/// </summary>
		/// 
		public BrushList ChartBrushes
		{
			get
			{
				return this.ChBrushes;
			}
			set
			{
				this.ChBrushes = value;
			}
		}

		/// <summary>
		/// Gets list of all pens used to draw the Y2 chart lines
		/// </summary>

		public PenList Y2ChartPens
		{
			get
			{
				return this.Y2ChPens;
			}
			set
			{
				this.Y2ChPens = value;
			}
		}

		/// <summary>
		/// Gets list of all brushes used to draw the Y2 chart columns or areas
		/// </summary>

		public BrushList Y2ChartBrushes
		{
			get
			{
				return this.Y2ChBrushes;
			}
			set
			{
				this.Y2ChBrushes = value;
			}
		}
		
		/// <summary>
		/// Each element has to be a Summary value, since addSummaryValues casts every entry to
		/// Summary and removes repeated entries from this stored list itself.
		/// </summary>
		public IList SummaryValues
		{
			set
			{
				this.summaryValues = Utilities.copyToValueList(value);
			}
			get{return this.summaryValues;}
		}
		internal ArrayList getSummaryValuesArray()
		{
			return summaryValues;
		}
		internal void setSummaryValuesArray(ArrayList newData)
		{
			summaryValues = newData;
		}
		
		/// <summary>
		/// On bar charts addSummaryValues overwrites it on every draw with the value of Horizontal.
		/// </summary>
		public bool SummarizeXData
		{
			set
			{
				this.summarizeXData = value;
			}
			get
			{
				return this.summarizeXData;
			}
		}

		/// <summary>
		/// Only stored; nothing in this class paints with it.
		/// </summary>
		public Brush BackgroundBrush
		{
			set
			{
				backgroundBrush = value;
			}
			get
			{
				return backgroundBrush;
			}
		}

		public Brush ChartBackgroundBrush
		{
			set
			{
				chartBackgroundBrush = value;
			}
			get
			{
				return chartBackgroundBrush;
			}
		}

		/// <summary>
		/// Positive values trigger the offset correction in DrawChart.
		/// </summary>
		public float Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		#endregion properties

		#region public functions
		/// <summary>
		/// Removes all data from the chart
		/// </summary>
	    public virtual void ClearData()
        {

        }
		/// <summary>
		/// Adds custom summary line to the chart
		/// </summary>
		/// <param name="summaryValue">value for drawing the line</param>
	 	/// <param name="summaryText">text for the info</param>
		public void AddCustomSummary(int summaryValue, string summaryText)
		{
			// The int reaches the list as a double through its text form. Value and text are
			// appended as a pair, with null text stored as "", so the pairs stay aligned for
			// addSummaryValues.
			customSummaries.Add(double.Parse(summaryValue.ToString()));
			if (summaryText!=null)
			{
				customSummaries.Add(summaryText);
			}
			else
			{
				customSummaries.Add("");
			}
		}

		/// <summary>
		/// Adds custom summary line to the chart
		/// </summary>
		/// <param name="summaryValue">value for drawing the line</param>
	 	/// <param name="summaryText">text for the info</param>
		public void AddCustomSummary(double summaryValue, string summaryText)
		{
			customSummaries.Add(summaryValue);
			if (summaryText!=null)
			{
				customSummaries.Add(summaryText);
			}
			else
			{
				customSummaries.Add("");
			}
		}	

		/// <summary>
		/// Adds custom summary line to the chart
		/// </summary>
		/// <param name="summaryValue">value for drawing the line</param>
	 	/// <param name="summaryText">text for the info</param>
		public void AddCustomSummary(long summaryValue, string summaryText)
		{
			// Same text round trip for long; magnitudes beyond 2^53 lose their lowest digits in
			// the double.
			customSummaries.Add(double.Parse(summaryValue.ToString()));
			if (summaryText!=null)
			{
				customSummaries.Add(summaryText);
			}
			else
			{
				customSummaries.Add("");
			}
		}

		/// <summary>
		/// Adds custom summary line to the chart
		/// </summary>
		/// <param name="summaryValue">value for drawing the line</param>
	 	/// <param name="summaryText">text for the info</param>
		public void AddCustomSummary(float summaryValue, string summaryText)
		{
			// The round trip goes through the float's text, so 0.1f is stored as the double 0.1
			// rather than the widened value 0.100000001490116.
			customSummaries.Add(double.Parse(summaryValue.ToString()));
			if (summaryText!=null)
			{
				customSummaries.Add(summaryText);
			}
			else
			{
				customSummaries.Add("");
			}
		}


		/// <summary>
		/// This function updates all changed data and after all checks all remaining data.
		/// Visualizes Chart.
		/// </summary>
		public virtual void DrawChart()
		{
			//save original user settings for the proper visualization in the xcase
			//the user changes something in the data

            ArrayList userLegendLabels = legendLabels;
			// References to the user's lists are kept so they can be put back at the end;
			// everything in between works on validated text lists and shallow copies.
			ArrayList userxLabels = xLabels;
			ArrayList useryLabels = yLabels;
			ArrayList usery2Labels = y2Labels;
			ArrayList userxData = xData;
			ArrayList userYData = yData;
			ArrayList userY2Data = y2Data;

			//enlarge the number of the table items holding the settings according to the number of the charts
			//that have to be visualized
			this.legendLabels = validateTextArray(legendLabels);

			// validateTextArray turns each entry into a list of strings, turns null entries into
			// empty lists and drops anything that is not an ArrayList.
			this.xLabels = validateTextArray(xLabels);
			this.yLabels = validateTextArray(yLabels);
			this.y2Labels = validateTextArray(y2Labels);
			// Clone copies only the outer list, so series added during the draw, such as those
			// from CalculateFunction, vanish when the user's list is restored; the inner series
			// lists are still shared with the user.
			this.xData = (ArrayList)xData.Clone();
			this.yData = (ArrayList)yData.Clone();
			this.y2Data = (ArrayList)y2Data.Clone();

			//create new graphics according to the way of visualization
			bool noGraphics = false;
			Bitmap bmp=null;
			// Without a target Graphics the draw runs on a 100 by 100 bitmap that gives text
			// measurement a device in pixels; whatever it paints is thrown away.
			if (g==null)
			{							
				bmp= new Bitmap(100, 100);
				g = Graphics.FromImage(bmp); 
				g.PageUnit=GraphicsUnit.Pixel;
				noGraphics = true;
			}
			// The caller's hint is saved so the chart's own hint applies to this draw only.
			System.Drawing.Text.TextRenderingHint savedHint = g.TextRenderingHint;
			g.TextRenderingHint = txtRenderingHint;

			InitializeData();

			//calucates function values if the function for calculation is set
			if(CalculateFunction!=null)
			{
				// Adds one generated X series and one Y series to the working copies.
				calculateDelegateFuncValues();
			}
			// complete the data and fill the pens, brushes and points tables according to the count of gathered data
			CompleteAndParseData();

			//fill with colours all pens, brushes table not fullfy filled by the user
			fillPensAndBrushes();
			// Sized from summaryValues before addSummaryValues removes repeated kinds, so the
			// count can exceed the summaries actually drawn.
			fillSummaryPensAndBrushes();
			// Counts series, so the Y2 steps run as soon as one Y2 series exists, even an empty
			// one.
			if(y2Data.Count>0)
			{
				fillY2PensAndBrushes();	
			}
			
			//important - can be changed according to the chart type
			correctChartSettings();

            
			//adjust the summary values to be in the chart data range
			addSummaryValues();
			
			// This calculations takes the min and max values and calculates
			// the interval and delta
		
			calculateAutoScaleCoords(AxisType.XAxis);
			// X is scaled before Y2 because the Y2 pass places its axis at XAxis_StartCoord.X plus
			// xAxisLengthCalc, and Y before Y2 because Y2 reuses yAxisLengthCalc. Summaries are
			// already in summaryValuesHolder, so they enter the scale.
			calculateAutoScaleCoords(AxisType.YAxis);

			if(y2Data.Count>0)
			{
				calculateAutoScaleCoords(AxisType.Y2Axis);
			}
            
			if(this.offset>0)
			{
				chartMeasurer.correctCoordsWithOffset();
			}
			//calculte the size for drawing the titles and subtltles
			titleAndSubtitleSize= chartMeasurer.CalculateTitleAndSubtitleSize();
			xExplLabelsSize = chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace(AxisType.XAxis);
			
			yExplLabelsSize = chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace(AxisType.YAxis);

			if(y2Data.Count>0)
			{
				y2ExplLabelsSize = chartMeasurer.CalculateAxisLabelAndDivisionTextsSpace(AxisType.Y2Axis);
			}
			//calculate the space for the user labels and explanation texts
			spaceCalculator.addLabelsAndAxesSize();
			
			// Turns every axis-relative offset into an absolute position. calculateCoords adds the
			// axis starts, so it runs once and after the layout steps above.
			calculateCoords();

			//draw the chart
			DrawTheChart();

			//draw the axes and the axes delimeters
			System.Drawing.Pen drawingPen = axisPen.CreateGdiPen(); 

			// The X axis runs right from its start for xAxisLengthCalc; the Y axis runs down from
			// its start for yAxisLengthCalc.
			g.DrawLine(drawingPen, XAxis_StartCoord.X, XAxis_StartCoord.Y, XAxis_StartCoord.X+xAxisLengthCalc,XAxis_StartCoord.Y);
			g.DrawLine(drawingPen, YAxis_StartCoord.X, YAxis_StartCoord.Y, YAxis_StartCoord.X,YAxis_StartCoord.Y+yAxisLengthCalc);
			if(y2Data.Count>0)
			{
				// The Y2 axis uses the Y axis length, so both vertical axes have the same extent.
				g.DrawLine(drawingPen, Y2Axis_StartCoord.X,Y2Axis_StartCoord.Y, Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y+yAxisLengthCalc);
			}
			drawingPen.Dispose();

			//draw the title of the chart
			DrawTitleAndSubtitle();

			//draw the Texts fo the axes
			DrawAxesExplLabels();
			//draw the delimeters coordinates 
			DrawAutoScaleData();
			//draw the user hold data
			DrawAxisTextData();
			
			//draw the number 0 if the setting is to be drawn
			if(drawZero) drawZeroNumber();
			
			//draw summary
			
			DrawSummary();
			//draw the legends of the charts
			DrawLegend();

			// Puts the user's lists back, dropping the validated and cloned working lists together
			// with any generated function series.
			legendLabels = userLegendLabels;
			xData = userxData;
			yData = userYData;
			y2Data = userY2Data;
			xLabels = userxLabels;
			yLabels = useryLabels;
			y2Labels = usery2Labels;
		
			g.TextRenderingHint = savedHint;

			// Only the temporary Graphics is disposed; a Graphics set by the caller stays open and
			// assigned.
			if(noGraphics)
			{
				g.Dispose();
				g=null;
				bmp.Dispose();
			}
		}
		#endregion

		/// <summary>
		/// Bounds passed when creating brushes; before a size is known it is a 1000 by 1000 square
		/// at the origin.
		/// </summary>
		internal RectangleF ChartRect
		{
			get
			{
				if(!size.IsEmpty)
				{
					return new RectangleF(new PointF(0,0), this.size);
				}
				else
				{
					return new RectangleF(0,0,1000,1000);
				}
			}
		}

		/// <summary>
		/// The title starts 5 units below TopLeftPosition.Y, and the subtitle starts 10 units plus
		/// the title height below it: for a title 25 high the subtitle starts at TopLeftPosition.Y
		/// + 35.
		/// </summary>
		internal void DrawTitleAndSubtitle()
		{
			StringFormat myFormat = new StringFormat();
			myFormat.Alignment = StringAlignment.Center;
			System.Drawing.Brush myBrush = this.titleBrush.CreateGdiBrush(this.ChartRect); 
			g.DrawString(titleText, titleFont, myBrush, this.topLeftPosition.X+this.size.Width/2, this.topLeftPosition.Y+5, myFormat);
            
			myBrush.Dispose();
			SizeF strSize = (SizeF)this.chartMeasurer.calculateTextSize(this.titleText, this.titleFont);
			myBrush = this.subTitleBrush.CreateGdiBrush(this.ChartRect);
			g.DrawString(subTitleText, this.subTitleFont ,myBrush, this.topLeftPosition.X+this.size.Width/2, this.topLeftPosition.Y+10+strSize.Height, myFormat);
			myBrush.Dispose();
		}
		/// <summary>
		/// Draws each axis' AxisLabel and DivisionLabel by its LabelPosition: Begin, Center, or any
		/// other value, which places them at the axis end. Texts that stack are separated by their
		/// measured height plus 5.
		/// </summary>
		private void DrawAxesExplLabels()
		{
			SizeF divisionLabelSize= (SizeF)chartMeasurer.calculateTextSize(xAxisSettings.DivisionLabel, labelFont);
			SizeF axisLabelSize= (SizeF)chartMeasurer.calculateTextSize(xAxisSettings.AxisLabel, labelFont);
						
			System.Drawing.Brush myBrush = this.dataBrush.CreateGdiBrush(this.ChartRect);

			StringFormat myFormat;
			PointF drawingCoord;

			// Begin: right-aligned so the text ends 5 left of the X axis start, with the division
			// label under the axis label.
			if(xAxisSettings.LabelPosition == AxisLabelPosition.Begin)
			{
				myFormat = new StringFormat();
				myFormat.Alignment = StringAlignment.Far;

				drawingCoord = new PointF(this.XAxis_StartCoord.X-5, XAxis_StartCoord.Y);

				g.DrawString(xAxisSettings.AxisLabel, this.labelFont, myBrush, drawingCoord, myFormat);
				if(xAxisSettings.DivisionLabel.Length>0)
				{
					drawingCoord.Y += axisLabelSize.Height;
					drawingCoord.Y+= 5;
					g.DrawString(xAxisSettings.DivisionLabel, this.labelFont, myBrush, drawingCoord, myFormat);
				}

			}
			else if(xAxisSettings.LabelPosition == AxisLabelPosition.Center)
			{
				// Center: under the middle of the X axis, below the X data labels plus 5.
				drawingCoord = new PointF(this.XAxis_StartCoord.X+xAxisLengthCalc/2, XAxis_StartCoord.Y);
				drawingCoord.Y += this.XDataSize.Height;
				drawingCoord.Y+= 5;
				myFormat = new StringFormat();
				myFormat.Alignment = StringAlignment.Center;
                g.DrawString(xAxisSettings.AxisLabel, this.labelFont, myBrush, drawingCoord, myFormat);
				if(xAxisSettings.DivisionLabel.Length>0)
				{
					drawingCoord.Y += axisLabelSize.Height;
					drawingCoord.Y+= 5;
					g.DrawString(xAxisSettings.DivisionLabel, this.labelFont, myBrush, drawingCoord, myFormat);
				}
			}
			else
			{
				// End: the point at the axis end goes through
				// spaceCalculator.calculateLabelPosition before drawing.
				PointF positionToDraw = new PointF(this.XAxis_StartCoord.X+this.xAxisLengthCalc, XAxis_StartCoord.Y);

				positionToDraw = this.spaceCalculator.calculateLabelPosition(positionToDraw);
		
				g.DrawString(xAxisSettings.AxisLabel, this.labelFont, myBrush, positionToDraw);
				if(xAxisSettings.DivisionLabel.Length>0)
				{
					positionToDraw.Y += axisLabelSize.Height;
					positionToDraw.Y+= 5;
					g.DrawString(xAxisSettings.DivisionLabel, this.labelFont, myBrush, positionToDraw);
				}
			}

			// Begin on the Y axis stacks upward from the top of the axis, each step subtracting a
			// text height plus 5, so the division label sits nearest the axis and the axis label
			// above it.
			if(yAxisSettings.LabelPosition == AxisLabelPosition.Begin)
			{
				divisionLabelSize= (SizeF)chartMeasurer.calculateTextSize(yAxisSettings.DivisionLabel, labelFont);
				axisLabelSize= (SizeF)chartMeasurer.calculateTextSize(yAxisSettings.AxisLabel, labelFont);
				myFormat = new StringFormat();
				myFormat.Alignment=StringAlignment.Far;

				//mirror
				drawingCoord = this.YAxis_StartCoord;

				if(yAxisSettings.DivisionLabel.Length>0)
				{
					drawingCoord.Y -= divisionLabelSize.Height;
					drawingCoord.Y-=5;
					g.DrawString(yAxisSettings.DivisionLabel, this.labelFont, myBrush, drawingCoord, myFormat);
				}

				drawingCoord.Y -= axisLabelSize.Height;
				drawingCoord.Y -= 5;
				g.DrawString(yAxisSettings.AxisLabel, this.labelFont, myBrush, drawingCoord, myFormat);
			}
			else if(yAxisSettings.LabelPosition == AxisLabelPosition.Center)
			{
				// Center starts left of the Y data labels, at the vertical middle of the axis.
				PointF startCoordinate = new PointF(this.YAxis_StartCoord.X - this.YDataSize.Width, this.YAxis_StartCoord.Y+yAxisLengthCalc/2);
				myFormat = new StringFormat();
				myFormat.Alignment = StringAlignment.Center;
				myFormat.LineAlignment=StringAlignment.Center;
				if(yAxisSettings.LabelOrientation == AxisLabelOrientation.Vertical)
				{
					// DirectionVertical draws the text turned; the division label ends right at
					// the data labels and the axis label sits further left by its own width.
					myFormat.FormatFlags = StringFormatFlags.DirectionVertical;
					//mirrors
					RectangleF drawingSize = chartMeasurer.measureString(yAxisSettings.DivisionLabel, labelFont, 0, true, false);
					startCoordinate.X-= drawingSize.Width;
					drawingSize.Location = new PointF(startCoordinate.X, startCoordinate.Y-drawingSize.Height/2);
					g.DrawString(yAxisSettings.DivisionLabel, this.labelFont, myBrush, drawingSize, myFormat );

					drawingSize = chartMeasurer.measureString(yAxisSettings.AxisLabel, labelFont, 0, true, false);
					//mirror
					drawingSize.Location = new PointF(startCoordinate.X - drawingSize.Width, startCoordinate.Y-drawingSize.Height/2);
					g.DrawString(yAxisSettings.AxisLabel, this.labelFont, myBrush, drawingSize, myFormat );
				}
				else
				{
					// Any other orientation draws one character per line, each a line height below
					// the previous one; with a line height of 14 the letters of "kg" sit at
					// offsets 0 and 14. The division label keeps 10 units from the data labels,
					// and each text is centered vertically on the axis.
					float letterHeight=labelFont.GetHeight();
					RectangleF divisionLabelSizeForVertical = chartMeasurer.measureString(yAxisSettings.DivisionLabel, labelFont, 0, false, true);
					RectangleF axisLabelSizeForVertical = chartMeasurer.measureString(yAxisSettings.AxisLabel, labelFont, 0, false, true);
					startCoordinate = new PointF(this.YAxis_StartCoord.X - this.YDataSize.Width-divisionLabelSizeForVertical.Width-10, this.YAxis_StartCoord.Y+yAxisLengthCalc/2-divisionLabelSizeForVertical.Height/2);

					int i=0;

					foreach(char letter in yAxisSettings.DivisionLabel)
					{
						g.DrawString(letter.ToString(), this.labelFont, myBrush, startCoordinate.X , (startCoordinate.Y+i*letterHeight));
						i++;
					}
					//mirror
					startCoordinate.X -= axisLabelSizeForVertical.Width;
					startCoordinate.Y = this.YAxis_StartCoord.Y+yAxisLengthCalc/2-axisLabelSizeForVertical.Height/2;
					i=0;
				
					
					foreach(char letter in yAxisSettings.AxisLabel)
					{
						g.DrawString(letter.ToString(), this.labelFont, myBrush, startCoordinate.X, (startCoordinate.Y+i*letterHeight));
						i++;
					}

				}
			}
			else
			{
				// End draws below the bottom of the Y axis, right-aligned to its X. A division
				// label comes first and pushes the axis label down by its height plus 5, and the
				// axis label gets another 5.
				divisionLabelSize= (SizeF)chartMeasurer.calculateTextSize(yAxisSettings.DivisionLabel, labelFont);
				axisLabelSize= (SizeF)chartMeasurer.calculateTextSize(yAxisSettings.AxisLabel, labelFont);
				PointF positionToDraw = new PointF(this.YAxis_StartCoord.X, this.YAxis_StartCoord.Y+yAxisLengthCalc);
				
				myFormat = new StringFormat();
				myFormat.Alignment=StringAlignment.Far;
				if(yAxisSettings.DivisionLabel.Length>0)
				{
					g.DrawString(yAxisSettings.DivisionLabel, this.labelFont, myBrush, positionToDraw, myFormat);
					positionToDraw.Y += divisionLabelSize.Height;
					positionToDraw.Y+= 5;
				}
				positionToDraw.Y+= 5;
				g.DrawString(yAxisSettings.AxisLabel, this.labelFont, myBrush, positionToDraw, myFormat);
			}
			
			// The Y2 texts mirror the Y branch on the right side and always pass through
			// calculateLabelPosition. In the Begin and End cases they use a default StringFormat,
			// so they are left-aligned.
			if(y2Data.Count>0)
			{
				divisionLabelSize= (SizeF)chartMeasurer.calculateTextSize(y2AxisSettings.DivisionLabel, labelFont);
				axisLabelSize= (SizeF)chartMeasurer.calculateTextSize(y2AxisSettings.AxisLabel, labelFont);
                if(y2AxisSettings.LabelPosition == AxisLabelPosition.Begin)
                {
				myFormat = new StringFormat();

				PointF positionToDraw = this.Y2Axis_StartCoord;
				positionToDraw = this.spaceCalculator.calculateLabelPosition(positionToDraw);

				if(y2AxisSettings.DivisionLabel.Length>0)
				{
					positionToDraw.Y -= divisionLabelSize.Height;
					positionToDraw.Y-=5;
					g.DrawString(y2AxisSettings.DivisionLabel, this.labelFont, myBrush, positionToDraw, myFormat);
				}

				positionToDraw.Y -= axisLabelSize.Height;
				positionToDraw.Y -= 5;
				g.DrawString(y2AxisSettings.AxisLabel, this.labelFont, myBrush, positionToDraw, myFormat);
				
                }
                else if(y2AxisSettings.LabelPosition==AxisLabelPosition.Center)
                {
					// Center on Y2 starts right of the Y2 data labels; the turned variant puts the
					// axis label further right by its own width.
					PointF startCoordinate = new PointF(this.Y2Axis_StartCoord.X+this.Y2DataSize.Width, this.Y2Axis_StartCoord.Y+yAxisLengthCalc/2);
					startCoordinate = this.spaceCalculator.calculateLabelPosition(startCoordinate);

					myFormat = new StringFormat();
					myFormat.Alignment = StringAlignment.Center;
					myFormat.LineAlignment=StringAlignment.Center;
					if(y2AxisSettings.LabelOrientation == AxisLabelOrientation.Vertical)
					{
						myFormat.FormatFlags = StringFormatFlags.DirectionVertical;
						//mirrors
						RectangleF drawingSize = chartMeasurer.measureString(y2AxisSettings.DivisionLabel, labelFont, 0, true, false);
						drawingSize.Location = new PointF(startCoordinate.X, startCoordinate.Y-drawingSize.Height/2);
						g.DrawString(y2AxisSettings.DivisionLabel, this.labelFont, myBrush, drawingSize, myFormat );

						drawingSize = chartMeasurer.measureString(y2AxisSettings.AxisLabel, labelFont, 0, true, false);
						//mirror
						drawingSize.Location = new PointF(startCoordinate.X + drawingSize.Width, startCoordinate.Y-drawingSize.Height/2);
						g.DrawString(y2AxisSettings.AxisLabel, this.labelFont, myBrush, drawingSize, myFormat );
					}
					else
					{
						// Same one-character-per-line stacking as on the Y side, moving rightward
						// from the division label to the axis label.
						float letterHeight=labelFont.GetHeight();
						RectangleF divisionLabelSizeForVertical = chartMeasurer.measureString(y2AxisSettings.DivisionLabel, labelFont, 0, false, true);
						RectangleF axisLabelSizeForVertical = chartMeasurer.measureString(y2AxisSettings.AxisLabel, labelFont, 0, false, true);
						startCoordinate = new PointF(this.Y2Axis_StartCoord.X + this.Y2DataSize.Width+divisionLabelSizeForVertical.Width, this.Y2Axis_StartCoord.Y+yAxisLengthCalc/2-divisionLabelSizeForVertical.Height/2);
						startCoordinate = this.spaceCalculator.calculateLabelPosition(startCoordinate);
						int i=0;
						
						foreach(char letter in y2AxisSettings.DivisionLabel)
						{
							g.DrawString(letter.ToString(), this.labelFont, myBrush, startCoordinate.X , (startCoordinate.Y+i*letterHeight));
							i++;
						}
						startCoordinate.X += axisLabelSizeForVertical.Width;

						startCoordinate.Y = this.Y2Axis_StartCoord.Y+yAxisLengthCalc/2-axisLabelSizeForVertical.Height/2;
						i=0;
						
						foreach(char letter in y2AxisSettings.AxisLabel)
						{
							g.DrawString(letter.ToString(), this.labelFont, myBrush, startCoordinate.X, (startCoordinate.Y+i*letterHeight));
							i++;
						}

					}
                    }
					else
					{
                        divisionLabelSize= (SizeF)chartMeasurer.calculateTextSize(y2AxisSettings.DivisionLabel, labelFont);
                        axisLabelSize= (SizeF)chartMeasurer.calculateTextSize(y2AxisSettings.AxisLabel, labelFont);
						PointF positionToDraw = new PointF(this.Y2Axis_StartCoord.X, this.Y2Axis_StartCoord.Y+yAxisLengthCalc);
						positionToDraw = this.spaceCalculator.calculateLabelPosition(positionToDraw);
				
						myFormat = new StringFormat();
                        if(y2AxisSettings.DivisionLabel.Length>0)
						{
							g.DrawString(y2AxisSettings.DivisionLabel, this.labelFont, myBrush, positionToDraw, myFormat);
							positionToDraw.Y += divisionLabelSize.Height;
							positionToDraw.Y+= 5;
						}
						positionToDraw.Y+= 5;
						g.DrawString(y2AxisSettings.AxisLabel, this.labelFont, myBrush, positionToDraw, myFormat);
					}
				}
			
			// One GDI brush serves every text of this method and is released at the end.
			myBrush.Dispose();
		}

		/// <summary>
		/// Example: [null, ["a", 3], "x"] gives [[], ["a", "3"]]; the string entry is dropped
		/// because only ArrayList entries are kept. Kept entries stay in order, and inner elements
		/// must not be null, since each one is turned into text with ToString.
		/// </summary>
		protected ArrayList validateTextArray(ArrayList data)
		{
			ArrayList validatedData = new ArrayList();

			foreach(object o in data)
			{
				if(o==null)
				{
					validatedData.Add(new ArrayList(1));

				}
				else if(o is ArrayList)
				{
					ArrayList strData = (ArrayList)o;
					ArrayList validatedStrData = new ArrayList();
					foreach(object d in strData)
					{
						validatedStrData.Add(d.ToString());	
					}
					validatedData.Add(validatedStrData);
					
					
				}
			}

			return validatedData;
		}

		/// <summary>
		/// Draws the 0 label at zeroCoord. It uses the X axis format when the X labels are numeric
		/// (AutoScale or ChartData), else the Y format when the Y labels are numeric, else the X
		/// format again. It complements DrawAutoScaleData, which leaves zero out on the Y axes and
		/// on a rotated X axis.
		/// </summary>
		protected void drawZeroNumber()
		{
			System.Drawing.Brush myBrush = this.dataBrush.CreateGdiBrush(ChartRect);
			StringFormat myFormat = new StringFormat();
			
			if(xAxisSettings.AxisLabelType == AxisLabelType.AutoScale ||
				xAxisSettings.AxisLabelType == AxisLabelType.ChartData)
			{
				if(xAxisSettings.RotationAngle>0)
				{
					myFormat.Alignment = StringAlignment.Near;
					myFormat.LineAlignment= StringAlignment.Center;
					
					// For rotated X labels the Graphics is moved to zeroCoord and turned by
					// RotationAngle, the text is centered half a line below the new origin, and
					// the saved state is restored so later drawing is unaffected.
					System.Drawing.Drawing2D.GraphicsState myState=null;
					myState=g.Save();
					g.TranslateTransform(zeroCoord.X, zeroCoord.Y );
					g.RotateTransform(xAxisSettings.RotationAngle);
					
					g.DrawString(formatNumber(0, AxisType.XAxis), this.labelFont, myBrush, new PointF(0, this.labelFont.GetHeight()/2), myFormat);
					g.Restore(myState);
				}
				else
				{
					myFormat.Alignment = StringAlignment.Center;
					g.DrawString(formatNumber(0, AxisType.XAxis), this.labelFont, myBrush, zeroCoord, myFormat);
				}
			}
			else if(yAxisSettings.AxisLabelType== AxisLabelType.AutoScale||
				yAxisSettings.AxisLabelType == AxisLabelType.ChartData)
			{
				// Y labels end at zeroCoord and are centered on it vertically.
				myFormat.Alignment=StringAlignment.Far;
				myFormat.LineAlignment= StringAlignment.Center;
				g.DrawString(formatNumber(0, AxisType.YAxis), this.labelFont, myBrush, zeroCoord, myFormat);
			}
			else
			{
				myFormat.Alignment = StringAlignment.Center;
				g.DrawString(formatNumber(0, AxisType.XAxis), this.labelFont, myBrush, zeroCoord, myFormat);
			}
			
			myBrush.Dispose();
		}

		/// <summary>
		/// Draws the scale numbers stored in the *_AxisData lists for each axis whose label type is
		/// AutoScale; each entry's Text was formatted when the scale was built.
		/// </summary>
		internal void DrawAutoScaleData()
		{
			StringFormat myFormat=new StringFormat();
			myFormat.Alignment=StringAlignment.Far;
			myFormat.LineAlignment=StringAlignment.Center;

			StringFormat myFormat1 = new StringFormat();
			// With a positive RotationAngle, X labels are left-aligned and vertically centered, so
			// the text starts at the rotated origin.
			if(xAxisSettings.RotationAngle>0)
			{
				myFormat1.Alignment = StringAlignment.Near;
				myFormat1.LineAlignment= StringAlignment.Center;
			}
			else
			{
				myFormat1.Alignment=StringAlignment.Center;
			}
			System.Drawing.Brush myBrush = this.dataBrush.CreateGdiBrush(ChartRect);

			if(xAxisSettings.AxisLabelType==AxisLabelType.AutoScale)
			{
				foreach(AxisData axisData in XAxis_AxisData)
				{
					if(xAxisSettings.RotationAngle>0)
					{
						System.Drawing.Drawing2D.GraphicsState myState=null;
						myState=g.Save();
						g.TranslateTransform(axisData.Coordinate.X, axisData.Coordinate.Y );
						g.RotateTransform(xAxisSettings.RotationAngle);
						// Zero is left out only in the rotated case; unrotated X labels draw every
						// delimiter, 0 included.
						if(axisData.Number!=0)
							g.DrawString(axisData.Text, this.labelFont, myBrush, new PointF(0, this.labelFont.GetHeight()/2), myFormat1);
						g.Restore(myState);
					}
					else
					{
						g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat1);
					}
				}
			}

			if(yAxisSettings.AxisLabelType==AxisLabelType.AutoScale)
			{
				foreach(AxisData axisData in YAxis_AxisData)
				{
					// Y numbers are right-aligned against the axis, and zero is left out.
					if(axisData.Number!=0)
						g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat);
				}
			}

			// The same format object switches to left alignment for Y2, so this line has to stay
			// after the Y loop.
			myFormat.Alignment=StringAlignment.Near;
			
			if(y2AxisSettings.AxisLabelType == AxisLabelType.AutoScale)
			{
				foreach(AxisData axisData in Y2Axis_AxisData)
				{
					// Y2 positions go through calculateLabelPosition before drawing.
					PointF positionToDraw = this.spaceCalculator.calculateLabelPosition(axisData.Coordinate);
					if(axisData.Number!=0)
						g.DrawString(axisData.Text, this.labelFont, myBrush, positionToDraw, myFormat);
				}
			}

			myBrush.Dispose();
		}
	
		/// <summary>
		/// Draws the data-value labels in XAxisData, YAxisData and Y2AxisData for axes whose label
		/// type is CustomText, ChartData or DateTime. One GDI brush is made and disposed per label,
		/// taken from the entry's own brush when MultiColoredLabels is on.
		/// </summary>
		internal virtual void DrawAxisTextData()
		{
			StringFormat myFormat = new StringFormat();
			myFormat.Alignment=StringAlignment.Far;
			myFormat.LineAlignment=StringAlignment.Center;

			StringFormat myFormat1 = new StringFormat();
			if(xAxisSettings.RotationAngle>0)
			{
				myFormat1.Alignment = StringAlignment.Near;
				myFormat1.LineAlignment= StringAlignment.Center;
			}
			else
			{
				myFormat1.Alignment=StringAlignment.Center;
			}

			if(xAxisSettings.AxisLabelType==AxisLabelType.CustomText || xAxisSettings.AxisLabelType== AxisLabelType.ChartData
				|| xAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				foreach(AxisData axisData in XAxisData)
				{
					System.Drawing.Brush myBrush = this.multiColoredText ? axisData.AxisDataBrush.CreateGdiBrush(ChartRect) : this.dataBrush.CreateGdiBrush(ChartRect);

					if(xAxisSettings.RotationAngle>0)
					{
						System.Drawing.Drawing2D.GraphicsState myState=null;
						myState=g.Save();
						g.TranslateTransform(axisData.Coordinate.X, axisData.Coordinate.Y );
						g.RotateTransform(xAxisSettings.RotationAngle);
						g.DrawString(axisData.Text, this.labelFont, myBrush, new PointF(0, this.labelFont.GetHeight()/2), myFormat1);
						g.Restore(myState);
					}
					else
					{
						g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat1);
					}
 
					myBrush.Dispose();
				}
			}
            

			if(yAxisSettings.AxisLabelType==AxisLabelType.CustomText || yAxisSettings.AxisLabelType == AxisLabelType.ChartData
				|| yAxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				foreach(AxisData axisData in YAxisData)
				{
					System.Drawing.Brush myBrush = this.multiColoredText ? axisData.AxisDataBrush.CreateGdiBrush(ChartRect): this.dataBrush.CreateGdiBrush(ChartRect);
					g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat);
					myBrush.Dispose();
				}
			}

			// Y2 labels reuse the Y format switched to left alignment and pass through
			// calculateLabelPosition.
			myFormat.Alignment=StringAlignment.Near;

			if(y2AxisSettings.AxisLabelType == AxisLabelType.CustomText || y2AxisSettings.AxisLabelType == AxisLabelType.ChartData
				|| y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
			{
				foreach(AxisData axisData in Y2AxisData)
				{
					System.Drawing.Brush myBrush = this.multiColoredText? axisData.AxisDataBrush.CreateGdiBrush(ChartRect): this.dataBrush.CreateGdiBrush(ChartRect);
					PointF positionToDraw = spaceCalculator.calculateLabelPosition(axisData.Coordinate);
					g.DrawString(axisData.Text, this.labelFont, myBrush, positionToDraw, myFormat);
					myBrush.Dispose();
				}
			}
		}

		/// <summary>
		/// Draws the summary labels in summaryValuesHolder: along the X axis, rotated like the
		/// other X labels, when summarizeXData is set, otherwise right-aligned beside the Y axis.
		/// Their coordinates come from setSummaryCoordinate and calculateCoords.
		/// </summary>
		protected virtual void DrawSummary()
		{
			StringFormat myFormat=new StringFormat();
			myFormat.Alignment=StringAlignment.Far;
			myFormat.LineAlignment=StringAlignment.Center;

			StringFormat myFormat1 = new StringFormat();
			if(xAxisSettings.RotationAngle>0)
			{
				myFormat1.Alignment = StringAlignment.Near;
				myFormat1.LineAlignment= StringAlignment.Center;
			}
			else
			{
				myFormat1.Alignment=StringAlignment.Center;
			}

			//draw the summary values
			if(summarizeXData)
			{
				foreach(AxisData axisData in this.summaryValuesHolder)
				{
					System.Drawing.Brush myBrush = this.multiColoredText? axisData.AxisDataBrush.CreateGdiBrush(ChartRect): this.dataBrush.CreateGdiBrush(ChartRect);

					if(xAxisSettings.RotationAngle>0)
					{
						System.Drawing.Drawing2D.GraphicsState myState=null;
						myState=g.Save();
						g.TranslateTransform(axisData.Coordinate.X, axisData.Coordinate.Y );
						g.RotateTransform(xAxisSettings.RotationAngle);
						g.DrawString(axisData.Text, this.labelFont, myBrush, new PointF(0, this.labelFont.GetHeight()/2), myFormat1);
						g.Restore(myState);
					}
					else
					{
						g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat1);
					}
					
					myBrush.Dispose();
				}
			}
			else
			{
				foreach(AxisData axisData in this.summaryValuesHolder)
				{
					System.Drawing.Brush myBrush = this.multiColoredText? axisData.AxisDataBrush.CreateGdiBrush(ChartRect): this.dataBrush.CreateGdiBrush(ChartRect);
					g.DrawString(axisData.Text, this.labelFont, myBrush, axisData.Coordinate, myFormat);
					myBrush.Dispose();
				}
			}
		}

		/// <summary>
		/// Runs a complete draw and returns the size it left behind; with no Graphics set, the draw
		/// happens on the temporary bitmap, so nothing visible is painted.
		/// </summary>
		public virtual SizeF CalculateSize()
		{
			this.DrawChart();
			return size;
		}


		/// <summary>
		/// Hook called after pens and brushes are filled and before summaries and scaling, so
		/// overrides can still change settings the scale reads.
		/// </summary>
		protected virtual void correctChartSettings()
		{
		}

		/// <summary>
		/// Hook called after function values are generated and before pens are filled; the number
		/// of default colors depends on the data it leaves.
		/// </summary>
		protected virtual void CompleteAndParseData()
		{
		}

		/// <summary>
		/// Hook called once coordinates are absolute and before the axes are drawn, so axis lines
		/// and texts paint over the chart.
		/// </summary>
		protected virtual void DrawTheChart()
		{
		}
		/// <summary>
		/// Called for each data value while a scale is built. Every summary entry whose Number
		/// equals val exactly gets this coordinate, but only on its summary axis: X when
		/// summarizeXData is set, Y otherwise.
		/// </summary>
		private void setSummaryCoordinate(double val, float coordinate, AxisType axisType)
		{
			
			AxisData data;
			
			for(int j=0; j<summaryValuesHolder.Count; j++)
			{
				data = (AxisData) summaryValuesHolder[j];

				if(val == data.Number)
				{

					if((axisType == AxisType.XAxis)&&(summarizeXData))
					{
						data.Coordinate.X = coordinate;
						if(xAxisSettings.AxisLabelType == AxisLabelType.AutoScale||
							xAxisSettings.AxisLabelType == AxisLabelType.ChartData)
						{
							// Numeric label types replace the summary's name with the formatted
							// value, and Empty clears it; other types keep names such as "Max".
							data.Text = formatNumber(data.Number, AxisType.XAxis);
						}
						else if(xAxisSettings.AxisLabelType == AxisLabelType.Empty)
						{
							data.Text ="";
						}
					}
					else if((axisType == AxisType.YAxis)&&(!summarizeXData))
					{
						// Screen Y grows downward, so the offset is taken from the axis length:
						// with a length of 200 and an offset of 50 the label sits at 150.
						data.Coordinate.Y = yAxisLengthCalc- coordinate;
						if(yAxisSettings.AxisLabelType == AxisLabelType.AutoScale||
							yAxisSettings.AxisLabelType == AxisLabelType.ChartData)
						{
							data.Text = formatNumber(data.Number, AxisType.YAxis);
						}
						else if(yAxisSettings.AxisLabelType == AxisLabelType.Empty)
						{
							data.Text ="";
						}
					}
						
					// Writes the changed entry back into the list.
					summaryValuesHolder[j] = data;
				}
			}
		}


		/// <summary>
		/// Expects values sorted ascending and containing 0, as calculateAutoScaleCoords supplies
		/// them. A 0 at the end then means no value is above zero (Negative), a 0 at the start
		/// means none is below (Positive), and anything else is Mixed. An explicit minimum below
		/// zero turns Positive into Mixed, and an explicit maximum above zero turns Negative into
		/// Mixed; [0, 2, 7] is Positive and [-3, 0, 5] is Mixed.
		/// </summary>
		private void setDataType(AxisType axisType, System.Collections.ArrayList Data)
		{
			if(axisType == AxisType.XAxis)
			{
				if((double)Data[Data.Count-1] == 0)
				{
					xDataType = DataType.Negative;
				}
				else
				{
					if((double)Data[0] == 0)
					{	
						xDataType = DataType.Positive;
					}
					else
					{
						xDataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(xAxisSettings.MinValue))
				{
					if((xAxisSettings.MinValue<0)&&(xDataType == DataType.Positive))
					{
						xDataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(xAxisSettings.MaxValue))
				{
					if((xAxisSettings.MaxValue>0)&&(xDataType == DataType.Negative))
					{
						xDataType = DataType.Mixed;
					}
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				// The Y and Y2 branches repeat the same rules with their own settings.
				if((double)Data[Data.Count-1] == 0)
				{
					yDataType = DataType.Negative;
				}
				else
				{
					if((double)Data[0] == 0)
					{	
						yDataType = DataType.Positive;
					}
					else
					{
						yDataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(yAxisSettings.MinValue))
				{
					if((yAxisSettings.MinValue<0)&&(yDataType == DataType.Positive))
					{
						yDataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(yAxisSettings.MaxValue))
				{
					if((yAxisSettings.MaxValue>0)&&(yDataType == DataType.Negative))
					{
						yDataType = DataType.Mixed;
					}
				}
			}
			else
			{
				if((double)Data[Data.Count-1] == 0)
				{
					y2DataType = DataType.Negative;
				}
				else
				{
					if((double)Data[0] == 0)
					{	
						y2DataType = DataType.Positive;
					}
					else
					{
						y2DataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(y2AxisSettings.MinValue))
				{
					if((y2AxisSettings.MinValue<0)&&(y2DataType == DataType.Positive))
					{
						y2DataType = DataType.Mixed;
					}
				}
				if(!double.IsNaN(y2AxisSettings.MaxValue))
				{
					if((y2AxisSettings.MaxValue>0)&&(y2DataType == DataType.Negative))
					{
						y2DataType = DataType.Mixed;
					}
				}
			}
		}

		/// <summary>
		/// Builds one axis scale. It gathers every value of the axis' series plus zero and any
		/// summaries, sorts them, picks bounds and a step, and settles the axis length. It then
		/// records delimiter entries in the *_AxisData list and data-value entries in the *AxisData
		/// list as offsets along the axis, and places the zero point and the axis crossing.
		/// </summary>
		private void calculateAutoScaleCoords(AxisType axisType)
		{
			System.Collections.ArrayList axisValues = new System.Collections.ArrayList();
			bool zeroLineSet = false;
			AxisData data;

			System.Collections.ArrayList chartData = new System.Collections.ArrayList();

			if(axisType==AxisType.XAxis)
			{
				chartData = this.xData;
			}
			else if(axisType==AxisType.YAxis)
			{
				chartData = this.yData;
			}
			else
			{
				chartData = this.y2Data;
			}

			// Every series element is unboxed as double, so boxed ints or other types fail the
			// cast.
			foreach(System.Collections.ArrayList innerData in chartData)
			{
				foreach(double dt in innerData)
				{
					axisValues.Add(dt);
				}
			}

			// Zero always joins the values so the scale spans it and setDataType can rely on it;
			// zeroLineSet records whether zero was real data, which decides below whether a data
			// label is made for it.
			if(axisValues.Contains(0.0))
			{
				zeroLineSet = true;
			}
			else
			{
				axisValues.Add(0.0);
			}

			// Summary values join only the axis that carries summaries, so that scale stretches to
			// include them.
			if(((axisType == AxisType.XAxis)&&(summarizeXData))||((axisType == AxisType.YAxis)&&(!summarizeXData)))
			{
				foreach(AxisData axisDt in this.summaryValuesHolder)
				{
					if(!axisValues.Contains(axisDt.Number))
					{
						axisValues.Add(axisDt.Number);
					}
				}
			}
			axisValues.Sort();

			setDataType(axisType, axisValues);

            double minValue = 0.0;
			double maxValue = 0.0;

			// Explicit MinValue and MaxValue win over the data. The data maximum is taken only
			// when there are at least two values, so with zero alone the maximum stays 0.
			if(axisType == AxisType.XAxis&&(!double.IsNaN(xAxisSettings.MinValue)))
				minValue = xAxisSettings.MinValue;
			else if(axisType==AxisType.YAxis&&(!double.IsNaN(yAxisSettings.MinValue)))
				minValue=yAxisSettings.MinValue;
			else if(axisType==AxisType.Y2Axis&&(!double.IsNaN(y2AxisSettings.MinValue)))
				minValue=y2AxisSettings.MinValue;
			else if(axisValues.Count>0)
				minValue = (double)axisValues[0];

			if(axisType == AxisType.XAxis&&(!double.IsNaN(xAxisSettings.MaxValue)))
				maxValue=xAxisSettings.MaxValue;
			else if(axisType==AxisType.YAxis&&(!double.IsNaN(yAxisSettings.MaxValue)))
				maxValue=yAxisSettings.MaxValue;
			else if(axisType==AxisType.Y2Axis&&(!double.IsNaN(y2AxisSettings.MaxValue)))
				maxValue=y2AxisSettings.MaxValue;
			else if(axisValues.Count>1)
				maxValue=(double)axisValues[axisValues.Count-1];

			// The bounds are clamped so the range always includes zero: data from 20 to 80 gives a
			// range from 0 to 80.
			if(maxValue<0)
				maxValue=0;

			//correction because if the minimal value is greater than zero
			//the start point of the chart is generated to zero.
			if(minValue>0)
			{
				minValue=0;
			}


			double startNumber=0;

			// Sets startNumber and this axis' step. When both bounds are equal, one step is forced
			// next, so at least two delimiters exist.
			this.calculateInterval(minValue, maxValue, ref startNumber, axisType);

			// The first value of both coords
			// is the same.  The are both minNum
			int maxDelimeterNum = 0;

			//zero check is important cause zero number must be always displayed
			if(minValue == maxValue)
				maxDelimeterNum++;

			if(axisType == AxisType.XAxis)
			{
				// Counts steps until the last delimiter reaches the maximum. On a non-bar chart
				// with no AxisDelta, a range from 0 to 80 gives a step of 8; the loop stops at 10
				// steps, giving delimiters 0, 8, ..., 80.
				while(startNumber + xAxisDeltaCalc*maxDelimeterNum < maxValue)
				{
					maxDelimeterNum++;
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				while(startNumber + yAxisDeltaCalc*maxDelimeterNum < maxValue)
				{
					maxDelimeterNum++;
				}
				
			}
			else
			{
				while(startNumber + y2AxisDeltaCalc*maxDelimeterNum < maxValue)
				{
					maxDelimeterNum++;
				}
			}

			double[] tempDelimeters = new double[maxDelimeterNum+1];
			tempDelimeters[0] = startNumber;

			if(axisType == AxisType.XAxis)
			{
				for(int i=1; i<=maxDelimeterNum; i++)
				{
					tempDelimeters[i] = startNumber + xAxisDeltaCalc*i;
				}

				// For one-signed data the delimiter next to zero is set to exactly 0, whether the
				// steps overshot it or missed it by rounding: a minimum of -110 gives a start of
				// -120 and a step of 13, so the last delimiter would be 10 and becomes 0.
				if(xDataType == DataType.Negative)
				{
					tempDelimeters[tempDelimeters.Length-1] = 0;
				}
				else if(xDataType == DataType.Positive)
				{
					tempDelimeters[0] = 0;
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				for(int i=1; i<=maxDelimeterNum; i++)
				{
					tempDelimeters[i] = startNumber + yAxisDeltaCalc*i;
				}

				if(yDataType == DataType.Negative)
				{
					tempDelimeters[tempDelimeters.Length-1] = 0;
				}
				else if(yDataType == DataType.Positive)
				{
					tempDelimeters[0] = 0;
				}
			}
			else
			{
				for(int i=1; i<=maxDelimeterNum; i++)
				{
					tempDelimeters[i] = startNumber + y2AxisDeltaCalc*i;
				}

				if(y2DataType == DataType.Negative)
				{
					tempDelimeters[tempDelimeters.Length-1] = 0;
				}
				else if(y2DataType == DataType.Positive)
				{
					tempDelimeters[0] = 0;
				}
			}

			//finds the labels for the scale data and the space they take
			chartMeasurer.calculateDataSize(axisType, tempDelimeters);

			// An explicit AxisLength wins; otherwise a length is measured only if this draw has
			// none yet. The Y2 pass measures only while yAxisLengthCalc is still 0, so after the Y
			// pass it keeps the Y length.
			if(axisType == AxisType.XAxis && xAxisLengthCalc == 0 && xAxisSettings.AxisLength == 0)
			{
				xAxisLengthCalc = chartMeasurer.calculateAxisSize(axisType, tempDelimeters, axisValues);
			}
			else if(axisType == AxisType.XAxis && xAxisSettings.AxisLength > 0)
			{
				xAxisLengthCalc = xAxisSettings.AxisLength;
			}
			else if(axisType == AxisType.YAxis && yAxisSettings.AxisLength == 0 && yAxisLengthCalc == 0)
			{
				yAxisLengthCalc = chartMeasurer.calculateAxisSize(axisType, tempDelimeters, axisValues);
			}
			else if(axisType == AxisType.YAxis && yAxisSettings.AxisLength > 0)
			{
				yAxisLengthCalc = yAxisSettings.AxisLength;
			}
			else if(axisType == AxisType.Y2Axis && y2AxisSettings.AxisLength == 0 && yAxisLengthCalc == 0)
			{
				yAxisLengthCalc = chartMeasurer.calculateAxisSize(axisType, tempDelimeters, axisValues);
			
			}
			double orgNum = 0;
			float xOrYCoord = 0;
			float distBtwTwoAxisNums = 0;

			AxisData ad;

			// The first delimiter sits at offset 0 on the X axis and at the full length on the
			// vertical axes, which is their bottom in screen coordinates.
			ad = new AxisData();
			ad.Initialize();

			// With a HatchBrush as LabelBrush, labels get a solid brush of its foreground color;
			// other brushes are used as they are.
			if(this.dataBrush is HatchBrush)
			{
				ad.AxisDataBrush=new SolidBrush((((HatchBrush)this.dataBrush).ForegroundColor));
			}
			else
			{
				ad.AxisDataBrush = this.dataBrush;
			}

			if(axisType == AxisType.XAxis && tempDelimeters.Length > 0)
			{
				ad.Number = tempDelimeters[0];
				ad.Text = formatNumber(ad.Number, axisType);
				XAxis_AxisData.Add(ad);	
			}
			else if(axisType == AxisType.YAxis && tempDelimeters.Length > 0)
			{
				ad.Number = tempDelimeters[0];
				ad.Text = formatNumber(ad.Number, axisType);
				ad.Coordinate.Y = yAxisLengthCalc;
				YAxis_AxisData.Add(ad);	
			}
			else
			{
				ad.Number = tempDelimeters[0];
				ad.Text = formatNumber(ad.Number, axisType);
				ad.Coordinate.Y = yAxisLengthCalc;
				Y2Axis_AxisData.Add(ad);	
			}
			//end of fill start data for the axis position
			//fills data about the AutoScale data to be measured proper for drawing the two axes
			for(int i=1; i<tempDelimeters.Length; i++)
			{	
				//fill the data for drawing on the two axes
				ad = new AxisData();
				ad.Initialize();

				ad.Number = tempDelimeters[i];

				if(this.dataBrush is HatchBrush)
				{
					ad.AxisDataBrush=new SolidBrush((((HatchBrush)this.dataBrush).ForegroundColor));
				}
				else
				{
					ad.AxisDataBrush = this.dataBrush;
				}

				if(axisType == AxisType.XAxis)
				{
					// The offset is proportional to the distance from the first delimiter: with
					// delimiters 0 to 80 and a length of 400, delimiter 24 lands at 120 on X and
					// at 400 - 120 = 280 on Y.
					distBtwTwoAxisNums = this.calculateDistBtwTwoAxisNums(ad.Number-tempDelimeters[0], tempDelimeters[tempDelimeters.Length-1]-tempDelimeters[0], xAxisLengthCalc);
					ad.Text = formatNumber(ad.Number, axisType);
					ad.Coordinate.X = distBtwTwoAxisNums;
					XAxis_AxisData.Add(ad);
				}
				else if(axisType == AxisType.YAxis)
				{
					distBtwTwoAxisNums = this.calculateDistBtwTwoAxisNums(ad.Number-tempDelimeters[0], tempDelimeters[tempDelimeters.Length-1]-tempDelimeters[0], yAxisLengthCalc);
					ad.Text = formatNumber(ad.Number, axisType);
					ad.Coordinate.Y = yAxisLengthCalc- distBtwTwoAxisNums;
					YAxis_AxisData.Add(ad);
				}
				else
				{
					distBtwTwoAxisNums = this.calculateDistBtwTwoAxisNums(ad.Number-tempDelimeters[0], tempDelimeters[tempDelimeters.Length-1]-tempDelimeters[0], yAxisLengthCalc);
					ad.Text = formatNumber(ad.Number, axisType);
					ad.Coordinate.Y = yAxisLengthCalc- distBtwTwoAxisNums;
					Y2Axis_AxisData.Add(ad);
				}

				//finds the position for the summaryValues
				for(int j=0; j<axisValues.Count; j++)
				{
					orgNum = (double)axisValues[j];
					if((orgNum>=tempDelimeters[i-1] && orgNum<tempDelimeters[i])||
						(orgNum==tempDelimeters[i] && i==tempDelimeters.Length-1))	
					{
						data = new AxisData();
						data.Initialize();
						
						// The value is placed by its share of the distance up to this delimiter:
						// with the numbers above, 20 in the interval ending at 24 lands at 20 / 24
						// * 120 = 100, the same as 20 / 80 * 400. If this delimiter equals the
						// first one, the previous position is kept.
						if(tempDelimeters[0]!=tempDelimeters[i])
						{
							// Coordinate value
							xOrYCoord = this.calculateDistBtwTwoAxisNums((orgNum-tempDelimeters[0]), (tempDelimeters[i]-tempDelimeters[0]), distBtwTwoAxisNums);
						}

						//sets the proper summary values only if the summaries which indicates for axis tops are set
						this.setSummaryCoordinate(orgNum, xOrYCoord, axisType);
						// Non-zero values become data-label entries; with a DivisionCoef above 1
						// they also get ShortNumber, so 2500 with a coefficient of 1000 gives 2.5.
						if(orgNum!=0)
						{
							//that condition is really important because I have to hold the data with the
							//proper coordinates to be printed
							if(axisType == AxisType.XAxis)
							{
								data.Number = orgNum;
								data.Coordinate.X = xOrYCoord;
								data.Text = "";
								if(this.xAxisSettings.DivisionCoef>1)
									data.ShortNumber = orgNum / xAxisSettings.DivisionCoef;
								XAxisData.Add(data);
							}
							else if(axisType == AxisType.YAxis)
							{
								data.Number = orgNum;
								data.Coordinate.Y = yAxisLengthCalc - xOrYCoord;
								data.Text = "";
								if(this.yAxisSettings.DivisionCoef>1)
									data.ShortNumber = orgNum / yAxisSettings.DivisionCoef;
								YAxisData.Add(data);
							}
							else
							{
								data.Number = orgNum;
								data.Coordinate.Y = yAxisLengthCalc - xOrYCoord;
								data.Text = "";
								if(this.y2AxisSettings.DivisionCoef>1)
									data.ShortNumber = orgNum / y2AxisSettings.DivisionCoef;
								Y2AxisData.Add(data);
							}
						}
						else
						{
							if(axisType == AxisType.XAxis)
							{	
								// Zero fixes the crossing: the X pass puts the Y axis at zero's X
								// offset, and the Y pass below puts the X axis at zero's Y offset.
								zeroCoord.X = xOrYCoord;
								YAxis_StartCoord.X = zeroCoord.X;
								if(zeroLineSet)
								{
									data.Number = orgNum;
									data.Coordinate.X = xOrYCoord;
									XAxisData.Add(data);
								}
							}
							else if(axisType == AxisType.YAxis)
							{
								zeroCoord.Y = yAxisLengthCalc - xOrYCoord;
								XAxis_StartCoord.Y = zeroCoord.Y;

								if(zeroLineSet)
								{
									data.Number = orgNum;
									data.Coordinate.Y = yAxisLengthCalc - xOrYCoord;
									YAxisData.Add(data);
								}
							}
							else
							{
								// The Y2 pass places its axis at the right end of the X axis,
								// level with the start of the Y axis.
								Y2Axis_StartCoord.X = XAxis_StartCoord.X+xAxisLengthCalc;
								Y2Axis_StartCoord.Y =YAxis_StartCoord.Y;
								
								if(zeroLineSet)
								{
									data.Number = orgNum;
									data.Coordinate.Y = yAxisLengthCalc- xOrYCoord;
									Y2AxisData.Add(data);
								}
							}
						}
					}
				}
			}
			chartMeasurer.prepareAxisData(axisType);
		}

		/// <summary>
		/// Finds the first delimiter and the step of an axis. A negative minimum starts the scale
		/// at its rounded magnitude, negated; otherwise the scale starts at 0. The step is
		/// AxisDelta when set, else a tenth of the rounded span: a minimum of -23 and a maximum of
		/// 80 give a start of -25 and a rounded maximum of 80, and the span of 105 rounds to 110,
		/// so the step is 11.
		/// </summary>
		internal void calculateInterval(double minValue, double maxValue, ref double startNumber, AxisType axisType)
		{
			double roundMaxNum=0;

			//findsthe start number for the scale of the chart
			if(minValue>=0)
			{
				startNumber = 0;
			}
			else
			{
				//findsthe biggest number which can be used for start point of the scale of the chart
				startNumber =  calculateBiggerRoundNumber(minValue, axisType);
				startNumber = startNumber*-1;
			}

			//calculate the biggest number for the scale of the chart
			if(maxValue<=0)
			{
				roundMaxNum=0;
			}
			else
			{
				//finds the biggest possible number for end of the scale
				roundMaxNum = calculateBiggerRoundNumber(maxValue, axisType);
			}
			//finds the delta of the scale by dividing the difference between
			//the biggest and the smallest number to 10
			if((axisType == AxisType.XAxis) && (!double.IsNaN(xAxisSettings.AxisDelta)))
			{
				xAxisDeltaCalc = xAxisSettings.AxisDelta;
			}
			else if((axisType == AxisType.YAxis) && (!double.IsNaN(yAxisSettings.AxisDelta)))
			{
				yAxisDeltaCalc = yAxisSettings.AxisDelta;
			}
			else if((axisType == AxisType.Y2Axis) && (!double.IsNaN(y2AxisSettings.AxisDelta)))
			{
				y2AxisDeltaCalc = y2AxisSettings.AxisDelta;
			}
			else if(((axisType == AxisType.XAxis) && (double.IsNaN(xAxisSettings.AxisDelta)))||
				((axisType == AxisType.YAxis) && (double.IsNaN(yAxisSettings.AxisDelta)))||
				(axisType == AxisType.Y2Axis) && (double.IsNaN(y2AxisSettings.AxisDelta)))
			{
				double minMaxDiff = Math.Abs(startNumber)+Math.Abs(roundMaxNum);
				minMaxDiff = calculateBiggerRoundNumber(minMaxDiff, axisType);
				if(axisType == AxisType.XAxis)
				{
					xAxisDeltaCalc = minMaxDiff/10;
				}
				else if(axisType == AxisType.YAxis)
				{
					yAxisDeltaCalc = minMaxDiff/10;
				}
				else
				{
					y2AxisDeltaCalc = minMaxDiff/10;
				}

			}

			if(axisType == AxisType.XAxis)
			{
				// A zero step would keep the delimiter loop from ever reaching the maximum, so it
				// falls back to 0.00001.
				if(xAxisDeltaCalc == 0)
				{
					xAxisDeltaCalc = .00001;
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				if(yAxisDeltaCalc == 0)
				{
					yAxisDeltaCalc = .00001;
				}
			}
			else
			{
				if(y2AxisDeltaCalc == 0)
				{
					y2AxisDeltaCalc = .00001;
				}
			}
		}

		/// <summary>
		/// Rounds a magnitude up to a round number. Up to 10 it takes the ceiling (3.2 gives 4). Up
		/// to 100 it goes to the next 5 or 10 (23 gives 25, 27 gives 30) and keeps multiples of 10.
		/// Above 100 the value is divided by 10 until it is at most 100, truncated, raised by one
		/// and scaled back (234 gives 240, 1234 gives 1300), while multiples of 100 stay as they
		/// are.
		/// </summary>
		private double calculateBiggerRoundNumber(double minValue, AxisType type)
		{
			if(ChType==ChartTypes.Bar)
			{
                // For bar charts, X when vertical and Y when horizontal keep the exact magnitude
                // without rounding.
                if(type==AxisType.XAxis && horizontal==false)
				{
					return Math.Abs(minValue);
				}
                else if (type == AxisType.YAxis && horizontal == true)
				{
					return Math.Abs(minValue);
				}
			}

			double roundMinNum=0;

			minValue = Math.Abs(minValue);

			if(minValue<=10)
			{
				// Math.Round rounds half to even, so the check after it turns any remaining
				// fraction into the next integer: 2.5 rounds to 2 and then becomes 3.
				roundMinNum = Math.Round(minValue);
				if(minValue>roundMinNum)
				{
					roundMinNum= roundMinNum+1;
				}
			}
			else if(minValue<=100 && minValue%10!=0)
			{
				roundMinNum = (int)(minValue/10);
				if(minValue%10<=5)
				{
					roundMinNum*=10;
					roundMinNum+=5;
				}
				else
				{
					roundMinNum= roundMinNum+1;
					roundMinNum*=10;
				}
			}
			else if(minValue<=100 && minValue%10==0)
			{
				roundMinNum = minValue;
			}
			else if(minValue>100 && minValue%100!=0)
			{
				int deg = 1;
				roundMinNum = minValue;
				while(roundMinNum>100)
				{
					roundMinNum = roundMinNum/10;
					deg *=10;
				}
				roundMinNum = (int)roundMinNum;
				roundMinNum= roundMinNum+1;
				roundMinNum *=deg;
			}
			else if(minValue>100 && minValue%100==0)
			{
				roundMinNum = minValue;
			}

			return roundMinNum;
		}

				
		/// <summary>
		/// Draws only the first legend in legends; nothing happens when there is none.
		/// </summary>
		protected void DrawLegend()
		{
			if(legends.Count > 0)
			{
				this.DrawLegend((Legend)legends[0]);
			}
		}

		/// <summary>
		/// Draws a frame around the legend and, for each label point, a square SquareHeight wide
		/// filled with the matching brush, its outline, and the label text 5 units to its right.
		/// Brushes and Labels are read with the index of LabelsTopLeftPoints, so they need at least
		/// as many entries.
		/// </summary>
		internal void DrawLegend(Legend legend)
		{
			System.Drawing.Pen drawingPen = axisPen.CreateGdiPen();
			g.DrawRectangle(drawingPen, legend.TopLeftPoint.X, legend.TopLeftPoint.Y, legend.Size.Width, legend.Size.Height);

			for(int i=0; i < legend.LabelsTopLeftPoints.Count; ++i)
			{
				PointF labelPoint = (PointF)legend.LabelsTopLeftPoints[i];
				RectangleF brushRect = new RectangleF(labelPoint.X, labelPoint.Y, legend.SquareHeight, legend.SquareHeight);
				System.Drawing.Brush fillingBrush = legend.Brushes[i].CreateGdiBrush(brushRect);
				g.FillRectangle(fillingBrush, brushRect);
				g.DrawRectangle(drawingPen, labelPoint.X, labelPoint.Y, legend.SquareHeight, legend.SquareHeight);

				string label = legend.Labels[i].ToString();
				System.Drawing.Brush legBrush = legendBrush.CreateGdiBrush(ChartRect);
				g.DrawString(label, legendFont, legBrush, labelPoint.X+legend.SquareHeight+5, labelPoint.Y);
				legBrush.Dispose();
				fillingBrush.Dispose();
			}

			drawingPen.Dispose();
		}

        //for all data depending on the kind of chart
		protected void calculateCoords()
		{
			// Turns offsets into positions by adding the axis start points. Most coordinates are
			// added to rather than set, so this has to run exactly once per draw after
			// InitializeData, as DrawChart does.
			int tIterator = 0;

			for(tIterator=0; tIterator<XAxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)XAxisData[tIterator];
				data.Coordinate.X += XAxis_StartCoord.X;
				data.Coordinate.Y += XAxis_StartCoord.Y;
				XAxisData[tIterator] = data;
			}
			for(tIterator=0; tIterator<YAxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)YAxisData[tIterator];
				data.Coordinate.X += YAxis_StartCoord.X;
				data.Coordinate.Y += YAxis_StartCoord.Y;
				YAxisData[tIterator] = data;
			}
			// Y2 data labels start at the right end of the X axis.
			for(tIterator=0; tIterator<Y2AxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)Y2AxisData[tIterator];
				data.Coordinate.X += XAxis_StartCoord.X;
				data.Coordinate.X += xAxisLengthCalc;
				data.Coordinate.Y += Y2Axis_StartCoord.Y;
				Y2AxisData[tIterator] = data;
			}
			// Series points take their X from the X axis start and their Y from the Y axis start;
			// Y2 series below use the Y2 axis start Y.
			for(tIterator=0; tIterator<Coordinates.Count; tIterator++)
			{
				PointF[] dataCoord = (PointF[])Coordinates[tIterator];
				for(int i=0; i<dataCoord.Length; i++)
				{

                    dataCoord[i].X += XAxis_StartCoord.X;
                    dataCoord[i].Y += YAxis_StartCoord.Y;
				}

                Coordinates[tIterator] = dataCoord;
			}

			for(tIterator=0; tIterator<Coordinates2.Count; tIterator++)
			{
				PointF[] dataCoord = (PointF[])Coordinates2[tIterator];
				for(int i=0; i<dataCoord.Length; i++)
				{
					dataCoord[i].X += XAxis_StartCoord.X;
					dataCoord[i].Y += Y2Axis_StartCoord.Y;
				}

				Coordinates2[tIterator] = dataCoord;
			}

            for(tIterator=0; tIterator<summaryValuesHolder.Count; tIterator++)
			{
				AxisData data = (AxisData)summaryValuesHolder[tIterator];
				// X-axis summaries move down by the X label height less their own height; Y-axis
				// summaries move left by the Y label width less their own width.
				if(summarizeXData)
				{
					data.Coordinate.X += XAxis_StartCoord.X;
					data.Coordinate.Y += XAxis_StartCoord.Y;
					data.Coordinate.Y += XDataSize.Height;
					data.Coordinate.Y -= summarySize.Height;
					summaryValuesHolder[tIterator] = data;
				}
				else
				{
					data.Coordinate.X += YAxis_StartCoord.X;
					data.Coordinate.Y += YAxis_StartCoord.Y;
					data.Coordinate.X -= YDataSize.Width;
					data.Coordinate.X += summarySize.Width;
					summaryValuesHolder[tIterator] = data;
				}
			}
			// For delimiter entries the coordinate across the axis is set to the axis position
			// rather than added.
			for(tIterator=0; tIterator<XAxis_AxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)XAxis_AxisData[tIterator];
				data.Coordinate.X += XAxis_StartCoord.X;
				data.Coordinate.Y = XAxis_StartCoord.Y;
                XAxis_AxisData[tIterator] = data;
			}
			for(tIterator=0; tIterator<YAxis_AxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)YAxis_AxisData[tIterator];
				data.Coordinate.X = YAxis_StartCoord.X;
				data.Coordinate.Y += YAxis_StartCoord.Y;
				YAxis_AxisData[tIterator] = data;
			}
			for(tIterator=0; tIterator<Y2Axis_AxisData.Count; tIterator++)
			{
				AxisData data = (AxisData)Y2Axis_AxisData[tIterator];
				data.Coordinate.X = Y2Axis_StartCoord.X;
				data.Coordinate.Y += Y2Axis_StartCoord.Y;
				Y2Axis_AxisData[tIterator] = data;
			}			
		}

		/// <summary>
		/// Scales a length by NumDifference / MinMaxDifference, so 24 of 80 over 400 gives 120. A
		/// zero range returns 0 instead of dividing by zero.
		/// </summary>
		private float calculateDistBtwTwoAxisNums(double NumDifference, double MinMaxDifference, float intervalLength)
		{
			double distNum=0;
			
			if(MinMaxDifference!=0)
			{
				distNum = NumDifference/MinMaxDifference;
			}
		
			return (float)(distNum * intervalLength);
		}

		/// <summary>
		/// Builds a label: finds the format string of the axis' NumberFormat, divides by
		/// DivisionCoef when it is above 1, formats unless the format is None, then appends a space
		/// and the currency code and prepends the currency mark and a space. 2500 with coefficient
		/// 1000, Fixed_point, mark "$" and code "USD" gives "$ 2.50 USD" under a culture with two
		/// default decimals. CurrencyMark and CurrencyCode must not be null, since Equals is called
		/// on them.
		/// </summary>
		internal string formatNumber(double Number, AxisType axisType)
		{    
			string result, temp;

			temp= Number.ToString();

			result = temp;

			NumberFormat NumFormat;			

			if(axisType == AxisType.XAxis)
			{
				NumFormat = xAxisSettings.NumberFormat;	
			}
			else if(axisType == AxisType.YAxis)
			{
				NumFormat = yAxisSettings.NumberFormat;	
			}
			else
			{
				NumFormat = y2AxisSettings.NumberFormat;	
			}

			// Reverse lookup: IndexOfValue finds the entry for the axis format, and GetKey gives
			// its format string.
			int index = numberFormats.IndexOfValue(NumFormat);			
			string indexKey = numberFormats.GetKey(index).ToString();

			string currencyMark;

			if(axisType == AxisType.XAxis)
			{
				currencyMark = xAxisSettings.CurrencyMark;
			}
			else if(axisType == AxisType.YAxis)
			{
				currencyMark = yAxisSettings.CurrencyMark;
			}
			else
			{
				currencyMark = y2AxisSettings.CurrencyMark;
			}

			string currencyCode;

			if(axisType == AxisType.XAxis)
			{
				currencyCode = xAxisSettings.CurrencyCode;
			}
			else if(axisType == AxisType.YAxis)
			{
				currencyCode = yAxisSettings.CurrencyCode;
			}
			else
			{
				currencyCode = y2AxisSettings.CurrencyCode;
			}


			if(axisType == AxisType.XAxis && xAxisSettings.DivisionCoef > 1)
			{
				Number /= xAxisSettings.DivisionCoef;
			}
			else if(axisType == AxisType.YAxis && yAxisSettings.DivisionCoef > 1)
			{
				Number /= yAxisSettings.DivisionCoef;
			}
			else if(axisType == AxisType.Y2Axis && y2AxisSettings.DivisionCoef > 1)
			{
				Number /= y2AxisSettings.DivisionCoef;
			}

			if (NumFormat != NumberFormat.None)
			{
				result = Number.ToString(indexKey);
			}

			if (!(currencyCode.Equals("")))
			{
				temp = result.Insert(result.Length,	" " + currencyCode);
				result = temp;
			}

			if (!(currencyMark.Equals("")))
			{
				temp = result.Insert(0, currencyMark	+ " ");
				result = temp;
			}			
			return result;

		}


		/// <summary>
		/// Accepts a summary unless it lies outside an explicit minimum or maximum of its own
		/// summary axis. NaN limits are ignored, and the other axis' limits never apply: with Y
		/// limits 0 and 100 and summaries on Y, 120 is rejected.
		/// </summary>
		private bool checkSummaryValue(double summaryNumber)
		{
			bool checker = true;
			if(!double.IsNaN(xAxisSettings.MinValue))
			{
				if((summarizeXData)&&(summaryNumber<xAxisSettings.MinValue))
				{
					checker = false;
				}
			}
			if(!double.IsNaN(xAxisSettings.MaxValue))
			{
				if((summarizeXData)&&(summaryNumber>xAxisSettings.MaxValue))
				{
					checker = false;
				}
			}
			if(!double.IsNaN(yAxisSettings.MinValue))
			{
				if((!summarizeXData)&&(summaryNumber<yAxisSettings.MinValue))
				{
					checker = false;
				}
			}
			if(!double.IsNaN(yAxisSettings.MaxValue))
			{
				if((!summarizeXData)&&(summaryNumber>yAxisSettings.MaxValue))
				{
					checker = false;
				}
			}
			return checker;

		}
	
		/// <summary>
		/// Turns summaryValues and customSummaries into AxisData entries in summaryValuesHolder,
		/// each with a computed number, a name and the next summary brush.
		/// </summary>
		protected void addSummaryValues()
		{
			// For bar charts the summary axis follows Horizontal.
			if(this.ChType==ChartTypes.Bar)
			{
				if(this.horizontal == true)
				{
					this.summarizeXData = true;
				}
				else
				{
					this.summarizeXData = false;
				}
			}

			int brushIterator = 0;
			double summaryValue = 0.0;
			
		 	int cnt;
			// Removes repeated kinds in place from the stored summaryValues list, which DrawChart
			// does not copy: [Max, Min, Max] becomes [Max, Min].
			for(int i=0; i<this.summaryValues.Count; i++)
			{
				cnt=0;
				Summary iSum;
				iSum = (Summary)this.summaryValues[i];
				for(int j=0; j<this.summaryValues.Count; j++)
				{
					Summary jSum;
					jSum = (Summary)this.summaryValues[j];
					if(jSum==iSum)
					{
						cnt++;
					}
					if(cnt==2)
					{
						this.summaryValues.RemoveAt(j);
						cnt=0;
					}
				}
			}

			AxisData dt;
			dt = new AxisData();
			dt.Considered=false;
			if(this.summaryPens.Count == 0 || this.summaryBrushes.Count == 0)
			{
				this.fillSummaryPensAndBrushes();
			}

			for(int i=0; i<this.summaryValues.Count; i++)
			{
				Summary summVal = (Summary)summaryValues[i];
				// Brushes are handed out in turn and wrap around, so with two brushes and three
				// summaries the third reuses the first; custom summaries continue the same
				// sequence.
				if(brushIterator == this.summaryBrushes.Count)
				{
					brushIterator = 0;
				}

				switch(summVal)
				{
					case Summary.Average:
						summaryValue = 0;
						
						// Average over every value of every series of the summary data: series [2,
						// 4] and [6] give 12 / 3 = 4. With no values the count becomes 1, giving
						// 0.
						int count=0;
						double temp=0;
						if(summarizeXData)
						{
							dt= new AxisData();
							dt.Considered=false;
							foreach(System.Collections.ArrayList subData in this.xData)
							{
								temp=0;
								count += subData.Count;
								foreach(double data in subData)
								{
									temp+=data;
								}
								summaryValue+= temp;
							}
						}
						else
						{
							count = 0;
							foreach(System.Collections.ArrayList subData in this.yData)
							{
								temp=0;
								count += subData.Count;
								foreach(double data in subData)
								{
									temp+=data;
								}
								summaryValue+= temp;
							}
						}

						if(count ==0) count++;
	
						summaryValue /=  count;
						dt.Number = summaryValue;

						dt.Text = "Average";	
						dt.AxisDataBrush= this.summaryBrushes[brushIterator];

						if(checkSummaryValue(summaryValue))
						{
							this.summaryValuesHolder.Add(dt);	
						}

						break;
					
					case Summary.Max:

						dt = new AxisData();
						dt.Considered=false;
						if(summarizeXData)
						{
							// Max and Min start from the first value of the first series, when
							// there is one, and then compare every value.
							if(xData.Count>0)
							{
								System.Collections.ArrayList inner = (System.Collections.ArrayList)xData[0];
								if(inner!=null&& inner.Count>0)
									summaryValue = (double)inner[0];
							}
							foreach(System.Collections.ArrayList subData in this.xData)
							{
								foreach(double data in subData)
								{
									if(summaryValue < data)
									{
										summaryValue = data;
									}
								}
							}
						}
						else
						{
							if(yData.Count>0)
							{
								System.Collections.ArrayList inner = (System.Collections.ArrayList)yData[0];
								if(inner!=null&& inner.Count>0)
									summaryValue = (double)inner[0];
							}
							foreach(System.Collections.ArrayList subData in this.yData)
							{
								foreach(double data in subData)
								{
									if(summaryValue < data)
									{
										summaryValue = data;
									}
								}
							}
						}
						dt.Number = summaryValue;
						dt.Text = "Max";	
						dt.AxisDataBrush = this.summaryBrushes[brushIterator];
						
						if(checkSummaryValue(summaryValue))
						{
							this.summaryValuesHolder.Add(dt);	
						}
						break;
					
					case Summary.Min:
                        
						dt = new AxisData();
						dt.Considered=false;
						if(summarizeXData)
						{
							if(xData.Count>0)
							{
								System.Collections.ArrayList inner = (System.Collections.ArrayList)xData[0];
								if(inner!=null&& inner.Count>0)
									summaryValue = (double)inner[0];
							}
							foreach(System.Collections.ArrayList subData in this.xData)
							{
								foreach(double data in subData)
								{
									if(summaryValue > data)
									{
										summaryValue = data;
									}
								}
							}
						}
						else
						{					
							if(yData.Count>0)
							{
								System.Collections.ArrayList inner = (System.Collections.ArrayList)yData[0];
								if(inner!=null&& inner.Count>0)
									summaryValue = (double)inner[0];
							}
							foreach(System.Collections.ArrayList subData in this.yData)
							{
								foreach(double data in subData)
								{
									if(summaryValue > data)
									{
										summaryValue = data;
									}
								}
							}
						}
						dt.Number = summaryValue;
						dt.Text = "Min";	
						dt.AxisDataBrush = this.summaryBrushes[brushIterator];
						
						if(checkSummaryValue(summaryValue))
						{
							this.summaryValuesHolder.Add(dt);	
						}
						break;
					
					case Summary.Sum:
						dt = new AxisData();
						dt.Considered=false;
						// Sum adds every value of every series of the summary data.
						summaryValue =0;
						if(summarizeXData)
						{
							foreach(System.Collections.ArrayList subData in this.xData)
							{
								foreach(double data in subData)
								{
									summaryValue += data;
								}
							}
						}
						else
						{
							foreach(System.Collections.ArrayList subData in this.yData)
							{
								foreach(double data in subData)
								{
									summaryValue += data;
								}
							}
						}

						dt.Number = summaryValue;
						dt.Text = "Sum";
						dt.AxisDataBrush = this.summaryBrushes[brushIterator];

						if(checkSummaryValue(summaryValue))
						{
							this.summaryValuesHolder.Add(dt);
						}

						break;

					default:
						break;

				}
				brushIterator++;
			}
			
			
			// Custom summaries are read as value and text pairs and pass the same range check.
			for(int i=0; i<this.customSummaries.Count; i+=2)
			{
				if(brushIterator == this.summaryBrushes.Count)
				{
					brushIterator = 0;
				}

				dt = new AxisData();
				dt.Initialize();
				dt.Number = (double)customSummaries[i];
				dt.Text = customSummaries[i+1].ToString();
				dt.AxisDataBrush = this.summaryBrushes[brushIterator];
				
				if(checkSummaryValue((double)customSummaries[i]))
				{	
					this.summaryValuesHolder.Add(dt);
				}

				brushIterator++;
			}
		}

        //Fills the color list with values. Can be changed by the user.
        private void fillColors(ref SortedList colors)
		{
			// Adds 137 named colors keyed by name; SortedList.Add would throw on a repeated name,
			// so each name appears once.
			colors.Add(System.Drawing.Color.AliceBlue.Name, System.Drawing.Color.AliceBlue);
			colors.Add(System.Drawing.Color.AntiqueWhite.Name, System.Drawing.Color.AntiqueWhite);
			colors.Add(System.Drawing.Color.Aqua.Name, System.Drawing.Color.Aqua);
			colors.Add(System.Drawing.Color.Aquamarine.Name, System.Drawing.Color.Aquamarine);
			colors.Add(System.Drawing.Color.Azure.Name, System.Drawing.Color.Azure);
			colors.Add(System.Drawing.Color.Beige.Name, System.Drawing.Color.Beige);
			colors.Add(System.Drawing.Color.Bisque.Name, System.Drawing.Color.Bisque);
			colors.Add(System.Drawing.Color.Black.Name, System.Drawing.Color.Black);
			colors.Add(System.Drawing.Color.BlanchedAlmond.Name, System.Drawing.Color.BlanchedAlmond);
			colors.Add(System.Drawing.Color.Blue.Name, System.Drawing.Color.Blue);
			colors.Add(System.Drawing.Color.BlueViolet.Name, System.Drawing.Color.BlueViolet);
			colors.Add(System.Drawing.Color.Brown.Name, System.Drawing.Color.Brown);
			colors.Add(System.Drawing.Color.BurlyWood.Name, System.Drawing.Color.BurlyWood);
			colors.Add(System.Drawing.Color.CadetBlue.Name, System.Drawing.Color.CadetBlue);
			colors.Add(System.Drawing.Color.Chartreuse.Name, System.Drawing.Color.Chartreuse);
			colors.Add(System.Drawing.Color.Chocolate.Name, System.Drawing.Color.Chocolate);
			colors.Add(System.Drawing.Color.Coral.Name, System.Drawing.Color.Coral);
			colors.Add(System.Drawing.Color.CornflowerBlue.Name, System.Drawing.Color.CornflowerBlue);
			colors.Add(System.Drawing.Color.Cornsilk.Name, System.Drawing.Color.Cornsilk);

			colors.Add(System.Drawing.Color.Crimson.Name, System.Drawing.Color.Crimson);
			colors.Add(System.Drawing.Color.Cyan.Name, System.Drawing.Color.Cyan);
			colors.Add(System.Drawing.Color.DarkBlue.Name, System.Drawing.Color.DarkBlue);
			colors.Add(System.Drawing.Color.DarkCyan.Name, System.Drawing.Color.DarkCyan);
			colors.Add(System.Drawing.Color.DarkGoldenrod.Name, System.Drawing.Color.DarkGoldenrod);
			colors.Add(System.Drawing.Color.DarkGray.Name, System.Drawing.Color.DarkGray);
			colors.Add(System.Drawing.Color.DarkGreen.Name, System.Drawing.Color.DarkGreen);
			colors.Add(System.Drawing.Color.DarkKhaki.Name, System.Drawing.Color.DarkKhaki);
			colors.Add(System.Drawing.Color.DarkMagenta.Name, System.Drawing.Color.DarkMagenta);
			colors.Add(System.Drawing.Color.DarkOliveGreen.Name, System.Drawing.Color.DarkOliveGreen);
			colors.Add(System.Drawing.Color.DarkOrange.Name, System.Drawing.Color.DarkOrange);
			colors.Add(System.Drawing.Color.DarkOrchid.Name, System.Drawing.Color.DarkOrchid);
			colors.Add(System.Drawing.Color.DarkRed.Name, System.Drawing.Color.DarkRed);
			colors.Add(System.Drawing.Color.DarkSalmon.Name, System.Drawing.Color.DarkSalmon);
			colors.Add(System.Drawing.Color.DarkSeaGreen.Name, System.Drawing.Color.DarkSeaGreen);
			colors.Add(System.Drawing.Color.DarkSlateBlue.Name, System.Drawing.Color.DarkSlateBlue);
			colors.Add(System.Drawing.Color.DarkSlateGray.Name, System.Drawing.Color.DarkSlateGray);
			colors.Add(System.Drawing.Color.DarkTurquoise.Name, System.Drawing.Color.DarkTurquoise);
			colors.Add(System.Drawing.Color.DarkViolet.Name, System.Drawing.Color.DarkViolet);

			colors.Add(System.Drawing.Color.DeepPink.Name, System.Drawing.Color.DeepPink);
			colors.Add(System.Drawing.Color.DeepSkyBlue.Name, System.Drawing.Color.DeepSkyBlue);
			colors.Add(System.Drawing.Color.DimGray.Name, System.Drawing.Color.DimGray);
			colors.Add(System.Drawing.Color.DodgerBlue.Name, System.Drawing.Color.DodgerBlue);
			colors.Add(System.Drawing.Color.Firebrick.Name, System.Drawing.Color.Firebrick);
			colors.Add(System.Drawing.Color.FloralWhite.Name, System.Drawing.Color.FloralWhite);
			colors.Add(System.Drawing.Color.ForestGreen.Name, System.Drawing.Color.ForestGreen);
			colors.Add(System.Drawing.Color.Fuchsia.Name, System.Drawing.Color.Fuchsia);
			colors.Add(System.Drawing.Color.Gainsboro.Name, System.Drawing.Color.Gainsboro);
			colors.Add(System.Drawing.Color.Gold.Name, System.Drawing.Color.Gold);
			colors.Add(System.Drawing.Color.Goldenrod.Name, System.Drawing.Color.Goldenrod);
			colors.Add(System.Drawing.Color.Gray.Name, System.Drawing.Color.Gray);
			colors.Add(System.Drawing.Color.Green.Name, System.Drawing.Color.Green);
			colors.Add(System.Drawing.Color.GreenYellow.Name, System.Drawing.Color.GreenYellow);
			colors.Add(System.Drawing.Color.Honeydew.Name, System.Drawing.Color.Honeydew);

			colors.Add(System.Drawing.Color.HotPink.Name, System.Drawing.Color.HotPink);
			colors.Add(System.Drawing.Color.IndianRed.Name, System.Drawing.Color.IndianRed);
			colors.Add(System.Drawing.Color.Indigo.Name, System.Drawing.Color.Indigo);
			colors.Add(System.Drawing.Color.Ivory.Name, System.Drawing.Color.Ivory);
			colors.Add(System.Drawing.Color.Khaki.Name, System.Drawing.Color.Khaki);
			colors.Add(System.Drawing.Color.Lavender.Name, System.Drawing.Color.Lavender);
			colors.Add(System.Drawing.Color.LavenderBlush.Name, System.Drawing.Color.LavenderBlush);
			colors.Add(System.Drawing.Color.LawnGreen.Name, System.Drawing.Color.LawnGreen);
			colors.Add(System.Drawing.Color.LemonChiffon.Name, System.Drawing.Color.LemonChiffon);
			colors.Add(System.Drawing.Color.LightBlue.Name, System.Drawing.Color.LightBlue);
			colors.Add(System.Drawing.Color.LightCoral.Name, System.Drawing.Color.LightCoral);
			colors.Add(System.Drawing.Color.LightCyan.Name, System.Drawing.Color.LightCyan);
			colors.Add(System.Drawing.Color.LightGoldenrodYellow.Name, System.Drawing.Color.LightGoldenrodYellow);
			colors.Add(System.Drawing.Color.LightGray.Name, System.Drawing.Color.LightGray);
			colors.Add(System.Drawing.Color.LightPink.Name, System.Drawing.Color.LightPink);
			colors.Add(System.Drawing.Color.LightSalmon.Name, System.Drawing.Color.LightSalmon);
			colors.Add(System.Drawing.Color.LightSeaGreen.Name, System.Drawing.Color.LightSeaGreen);
			colors.Add(System.Drawing.Color.LightSkyBlue.Name, System.Drawing.Color.LightSkyBlue);
			colors.Add(System.Drawing.Color.LightSlateGray.Name, System.Drawing.Color.LightSlateGray);
			colors.Add(System.Drawing.Color.LightSteelBlue.Name, System.Drawing.Color.LightSteelBlue);
			colors.Add(System.Drawing.Color.LightYellow.Name, System.Drawing.Color.LightYellow);
			colors.Add(System.Drawing.Color.Lime.Name, System.Drawing.Color.Lime);

			colors.Add(System.Drawing.Color.LimeGreen.Name, System.Drawing.Color.LimeGreen);
			colors.Add(System.Drawing.Color.Linen.Name, System.Drawing.Color.Linen);
			colors.Add(System.Drawing.Color.Magenta.Name, System.Drawing.Color.Magenta);
			colors.Add(System.Drawing.Color.Maroon.Name, System.Drawing.Color.Maroon);
			colors.Add(System.Drawing.Color.MediumAquamarine.Name, System.Drawing.Color.MediumAquamarine);
			colors.Add(System.Drawing.Color.MediumBlue.Name, System.Drawing.Color.MediumBlue);
			colors.Add(System.Drawing.Color.MediumPurple.Name, System.Drawing.Color.MediumPurple);
			colors.Add(System.Drawing.Color.MediumSeaGreen.Name, System.Drawing.Color.MediumSeaGreen);
			colors.Add(System.Drawing.Color.MediumSlateBlue.Name, System.Drawing.Color.MediumSlateBlue);
			colors.Add(System.Drawing.Color.MediumSpringGreen.Name, System.Drawing.Color.MediumSpringGreen);
			colors.Add(System.Drawing.Color.MediumTurquoise.Name, System.Drawing.Color.MediumTurquoise);

			colors.Add(System.Drawing.Color.MediumVioletRed.Name, System.Drawing.Color.MediumVioletRed);
			colors.Add(System.Drawing.Color.MidnightBlue.Name, System.Drawing.Color.MidnightBlue);
			colors.Add(System.Drawing.Color.MintCream.Name, System.Drawing.Color.MintCream);
			colors.Add(System.Drawing.Color.MistyRose.Name, System.Drawing.Color.MistyRose);
			colors.Add(System.Drawing.Color.Moccasin.Name, System.Drawing.Color.Moccasin);
			colors.Add(System.Drawing.Color.NavajoWhite.Name, System.Drawing.Color.NavajoWhite);
			colors.Add(System.Drawing.Color.Navy.Name, System.Drawing.Color.Navy);
			colors.Add(System.Drawing.Color.OldLace.Name, System.Drawing.Color.OldLace);
			colors.Add(System.Drawing.Color.Olive.Name, System.Drawing.Color.Olive);
			colors.Add(System.Drawing.Color.OliveDrab.Name, System.Drawing.Color.OliveDrab);
			colors.Add(System.Drawing.Color.Orange.Name, System.Drawing.Color.Orange);
			colors.Add(System.Drawing.Color.Orchid.Name, System.Drawing.Color.Orchid);
			colors.Add(System.Drawing.Color.PaleGoldenrod.Name, System.Drawing.Color.PaleGoldenrod);
			colors.Add(System.Drawing.Color.PaleGreen.Name, System.Drawing.Color.PaleGreen);
			colors.Add(System.Drawing.Color.PaleTurquoise.Name, System.Drawing.Color.PaleTurquoise);
			colors.Add(System.Drawing.Color.PaleVioletRed.Name, System.Drawing.Color.PaleVioletRed);
			colors.Add(System.Drawing.Color.PapayaWhip.Name, System.Drawing.Color.PapayaWhip);
			colors.Add(System.Drawing.Color.PeachPuff.Name, System.Drawing.Color.PeachPuff);
			colors.Add(System.Drawing.Color.Peru.Name, System.Drawing.Color.Peru);
			colors.Add(System.Drawing.Color.Pink.Name, System.Drawing.Color.Pink);
			colors.Add(System.Drawing.Color.Plum.Name, System.Drawing.Color.Plum);
			colors.Add(System.Drawing.Color.PowderBlue.Name, System.Drawing.Color.PowderBlue);
			colors.Add(System.Drawing.Color.Purple.Name, System.Drawing.Color.Purple);
			colors.Add(System.Drawing.Color.Red.Name, System.Drawing.Color.Red);
			colors.Add(System.Drawing.Color.RosyBrown.Name, System.Drawing.Color.RosyBrown);
			colors.Add(System.Drawing.Color.RoyalBlue.Name, System.Drawing.Color.RoyalBlue);
			colors.Add(System.Drawing.Color.SaddleBrown.Name, System.Drawing.Color.SaddleBrown);
			colors.Add(System.Drawing.Color.Salmon.Name, System.Drawing.Color.Salmon);
			colors.Add(System.Drawing.Color.SandyBrown.Name, System.Drawing.Color.SandyBrown);
			colors.Add(System.Drawing.Color.SeaGreen.Name, System.Drawing.Color.SeaGreen);
			colors.Add(System.Drawing.Color.SeaShell.Name, System.Drawing.Color.SeaShell);
			colors.Add(System.Drawing.Color.Sienna.Name, System.Drawing.Color.Sienna);
			colors.Add(System.Drawing.Color.Silver.Name, System.Drawing.Color.Silver);
			colors.Add(System.Drawing.Color.SkyBlue.Name, System.Drawing.Color.SkyBlue);
			colors.Add(System.Drawing.Color.SlateBlue.Name, System.Drawing.Color.SlateBlue);
			colors.Add(System.Drawing.Color.SlateGray.Name, System.Drawing.Color.SlateGray);
			colors.Add(System.Drawing.Color.Snow.Name, System.Drawing.Color.Snow);
			colors.Add(System.Drawing.Color.SpringGreen.Name, System.Drawing.Color.SpringGreen);
			colors.Add(System.Drawing.Color.SteelBlue.Name, System.Drawing.Color.SteelBlue);
			colors.Add(System.Drawing.Color.Tan.Name, System.Drawing.Color.Tan);
			colors.Add(System.Drawing.Color.Teal.Name, System.Drawing.Color.Teal);
			colors.Add(System.Drawing.Color.Thistle.Name, System.Drawing.Color.Thistle);
			colors.Add(System.Drawing.Color.Tomato.Name, System.Drawing.Color.Tomato);
			colors.Add(System.Drawing.Color.Transparent.Name, System.Drawing.Color.Transparent);
			colors.Add(System.Drawing.Color.Turquoise.Name, System.Drawing.Color.Turquoise);
			colors.Add(System.Drawing.Color.Violet.Name, System.Drawing.Color.Violet);
			colors.Add(System.Drawing.Color.Wheat.Name, System.Drawing.Color.Wheat);
			colors.Add(System.Drawing.Color.White.Name, System.Drawing.Color.White);
			colors.Add(System.Drawing.Color.WhiteSmoke.Name, System.Drawing.Color.WhiteSmoke);
			colors.Add(System.Drawing.Color.Yellow.Name, System.Drawing.Color.Yellow);
			colors.Add(System.Drawing.Color.YellowGreen.Name, System.Drawing.Color.YellowGreen);
		} 

        // Fills the necessary brushes and pens.
		protected void fillPensAndBrushes()
		{
			// Makes ChPens and ChBrushes usable together. If both are empty, default colors come
			// from the palette; if only brushes exist, each gets a pen; if only pens exist, each
			// gets its own brush or a solid brush of its color; if both exist, the shorter list is
			// padded to the longer one's length. Unless the lists are replaced, defaults are made
			// on the first draw only.
			int colorIterator=0;

			if(this.ChPens.Count == 0 && this.ChBrushes.Count == 0)
			{
				// The start index is the current second, 0 to 59, so default colors differ from
				// run to run; each further color is 5 positions on, and the index returns to 0
				// past the end.
				colorIterator= System.DateTime.Now.Second;
				Color col = (System.Drawing.Color)colors.GetByIndex(colorIterator);
				// One pen is added before the loop, so in this branch ChPens ends up one longer
				// than ChBrushes.
				this.ChPens.Add(new Pen(col));
			
				int size=0;

				// The number of default colors is the point count of xData when it has more series
				// than data, else that of data, and at least 1: xData series of 3 and 4 points
				// with empty data give 7 brushes and 8 pens.
				if(this.xData.Count>this.data.Count)
				{
					foreach(System.Collections.ArrayList list in xData)
					{
						size+=list.Count;
					}
				}
				else
				{
					foreach(System.Collections.ArrayList list in data)
					{
						size+=list.Count;
					}
				}

				if(size==0)
					size=1;

				for(int i=0; i<size; i++)
				{				
					colorIterator += 5;
					if(colorIterator < colors.Count)
					{
						col = (Color)colors.GetByIndex(colorIterator);
					}
					else
					{
						colorIterator=0;
					}
					this.ChPens.Add(new Pen(col));
					this.ChBrushes.Add(new SolidBrush(col));
				}
			}
			else if(ChPens.Count == 0 && ChBrushes.Count>0)
			{
				for(int i=0; i < ChBrushes.Count; i++)
				{
					ChPens.Add(new Pen(ChBrushes[i]));
				}
			}
			else if(ChPens.Count > 0 && ChBrushes.Count == 0)
			{
				for(int i=0; i<ChPens.Count; i++)
				{
					Brush colBr = ChPens[i].Brush;
					if(colBr!=null)
					{
						ChBrushes.Add(colBr);
					}
					else
					{
						colBr = new SolidBrush(ChPens[i].Color);
						ChBrushes.Add(colBr);
					}
				}
			}
			else if(ChPens.Count > 0 && ChBrushes.Count > 0)
			{
				if(ChPens.Count > ChBrushes.Count)
				{
					for(int i=ChBrushes.Count; i<ChPens.Count; i++)
					{
						ChBrushes.Add(ChBrushes[i-ChBrushes.Count]);
					}
				}
				else
				{
					for(int i=ChPens.Count; i<ChBrushes.Count; i++)
					{
						ChPens.Add(ChPens[i-ChPens.Count]);
					}
				}
			}
		}

		/// <summary>
		/// Same completion rules for the Y2 lists, sized to one pen and brush per Y2 point under
		/// MultiColored and to a single one otherwise.
		/// </summary>
		protected void fillY2PensAndBrushes()
		{
			int colorIterator=0;
			int y2DataCount = 0;

			if(this.multiColored)
			{
				foreach(ArrayList arr in y2Data)
				{
					y2DataCount+= arr.Count;
				}
			}
			if(y2DataCount == 0)
			{
				y2DataCount = 1;
			}

			// With both Y2 lists empty they borrow the main pens and brushes in turn: 3 main pens
			// and 5 Y2 points give pens 0, 1, 2, 0, 1. Palette colors are made only when the main
			// lists are empty too.
			if(this.Y2ChPens.Count == 0 && this.Y2ChBrushes.Count == 0)
			{
				int tempInt = 0;
				if(ChPens.Count>0)
				{
					tempInt = 0;
					for(int i=0; i<y2DataCount; i++)
					{
						Y2ChPens.Add(ChPens[tempInt]);
						tempInt++;
						if(tempInt>=ChPens.Count)
						{
							tempInt = 0;
						}
					}
				}

				if(ChBrushes.Count>0)
				{
					tempInt = 0;
					for(int i=0; i<y2DataCount; i++)
					{
						Y2ChBrushes.Add(ChBrushes[tempInt]);
						tempInt++;
						if(tempInt>=ChBrushes.Count)
						{
							tempInt = 0;
						}
					}
				}
				if(ChPens.Count==0 && ChBrushes.Count == 0)
				{
					colorIterator = System.DateTime.Now.Second;
					Color col = (System.Drawing.Color)colors.GetByIndex(colorIterator);

					this.Y2ChPens.Add(new Pen(col));

					for(int i=0; i<y2DataCount; i++)
					{				
						colorIterator += 5;
						if(colorIterator < colors.Count)
						{
							col = (Color)colors.GetByIndex(colorIterator);
						}
						else
						{
							colorIterator = 0;
						}
						this.Y2ChPens.Add(new Pen(col));
						this.Y2ChBrushes.Add(new SolidBrush(col));
					}
				}
			}
			else if(Y2ChPens.Count == 0 && Y2ChBrushes.Count > 0)
			{
				for(int i=0; i < Y2ChBrushes.Count; i++)
				{
					Y2ChPens.Add(new Pen(Y2ChBrushes[i]));
				}
			}
			else if(Y2ChPens.Count > 0 && Y2ChBrushes.Count == 0)
			{
				for(int i=0; i<Y2ChPens.Count; i++)
				{
					Brush colBr = Y2ChPens[i].Brush;
					if(colBr!=null)
					{
						Y2ChBrushes.Add(colBr);
					}
					else
					{
						colBr = new SolidBrush(Y2ChPens[i].Color);
						Y2ChBrushes.Add(colBr);
					}
				}
			}
			else if(Y2ChPens.Count > 0 && Y2ChBrushes.Count > 0)
			{
				if(Y2ChPens.Count > Y2ChBrushes.Count)
				{
					for(int i=Y2ChBrushes.Count; i<Y2ChPens.Count; i++)
					{
						Y2ChBrushes.Add(Y2ChBrushes[i-Y2ChBrushes.Count]);
					}
				}
				else
				{
					for(int i=Y2ChPens.Count; i<Y2ChBrushes.Count; i++)
					{
						Y2ChPens.Add(Y2ChPens[i-Y2ChPens.Count]);
					}
				}
			}
		}

		/// <summary>
		/// One default color per summary kind plus one per custom pair: two kinds and one custom
		/// summary give three pens and three brushes. Otherwise the same completion rules as for
		/// the chart lists apply.
		/// </summary>
		protected void fillSummaryPensAndBrushes()
		{
			int colorIterator=0;
			if(this.summaryPens.Count == 0 && this.summaryBrushes.Count == 0)
			{
				colorIterator= System.DateTime.Now.Second;
				Color col = (System.Drawing.Color)colors.GetByIndex(colorIterator);

				for(int i=0; i<summaryValues.Count+this.customSummaries.Count/2; i++)
				{				
					colorIterator += 5;
					if(colorIterator < colors.Count)
					{
						col = (Color)colors.GetByIndex(colorIterator);
					}
					else
					{
						colorIterator=0;
					}
					this.summaryPens.Add(new Pen(col));
					this.summaryBrushes.Add(new SolidBrush(col));
				}
			}
			else if(this.summaryPens.Count == 0 && this.summaryBrushes.Count > 0)
			{
				for(int i=0; i < this.summaryBrushes.Count; i++)
				{
					this.summaryPens.Add(new Pen(this.summaryBrushes[i]));
				}
			}
			else if(this.summaryPens.Count > 0 && this.summaryBrushes.Count == 0)
			{
				for(int i=0; i<this.summaryPens.Count; i++)
				{
					Brush colBr = this.summaryPens[i].Brush;

					if(colBr!=null)
					{
						this.summaryBrushes.Add(colBr);
					}
					else
					{
						colBr = new SolidBrush(this.summaryPens[i].Color);
						this.summaryBrushes.Add(colBr);
					}
				}
			}
			else if(this.summaryPens.Count > 0 && this.summaryBrushes.Count > 0)
			{
				if(this.summaryPens.Count > this.summaryBrushes.Count)
				{
					for(int i=this.summaryBrushes.Count; i<this.summaryPens.Count; i++)
					{
						this.summaryBrushes.Add(this.summaryBrushes[i-this.summaryBrushes.Count]);
					}
				}
				else
				{
					for(int i=this.summaryPens.Count; i<this.summaryBrushes.Count; i++)
					{
						this.summaryPens.Add(this.summaryPens[i-this.summaryPens.Count]);
					}
				}
			}
		}
		/// <summary>
		/// Samples CalculateFunction from StartValue to EndValue inclusive in float steps of
		/// FunctionDelta and appends the inputs as one X series and the results as one Y series.
		/// Start 0, end 1 and step 0.25 give five points: 0, 0.25, 0.5, 0.75 and 1. Steps that are
		/// not exact in binary accumulate float rounding, which can decide whether EndValue itself
		/// is sampled. The series go into the working copies of the current draw.
		/// </summary>
		void calculateDelegateFuncValues()
		{   

			float iter = args.StartValue; 
      
			ArrayList xVal = new ArrayList(5);

			for(;iter<=args.EndValue; iter+=(float)args.FunctionDelta)
			{ 
				xVal.Add((double)iter);
			}
			xData.Add(xVal);
			ArrayList yVal = new ArrayList(5);
			
			foreach(double xValue in xVal)
			{ 
				yVal.Add((double)CalculateFunction((float)xValue, args));
			}
			this.yData.Add(yVal);
		}
	}
}
