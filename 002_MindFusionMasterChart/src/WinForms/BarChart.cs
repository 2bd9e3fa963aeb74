/*
 * Wraps an inner MasterChart bar chart in a WinForms control so that it can be set up in the
 * designer property grid and filled from a data source. Most properties forward their get and set
 * to the private chart field. When a setter changes a value it calls updateChart and then
 * Invalidate, so the next paint shows the change. The axis settings objects are exposed read-only,
 * and their inner changes come back through InnerValueChanged events that the constructor wires to
 * the same updateChart and Invalidate pair. The string *Fields properties hold data-source field
 * names, and dataBind or their own setters use them to fill Data, the label lists and
 * ClusterLabels by assigning the public properties, which triggers the same refresh.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Resources;

namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// The attribute names the license provider type used by .NET component licensing for this
	/// control.
	/// </summary>
	[LicenseProvider(typeof(WinForms.RegistryLicenseProvider))]
	public class BarChart : Chart
	{
		#region Editor properties

		/// <summary>
		/// The DefaultValue of Single3D matches the type passed to the inner chart in the
		/// constructor, so an untouched control writes no designer code for this property.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(typeof(BarType), "Single3D"),
		Description("Gets or sets a value specifying the appearance of bars.")]
		public BarType BarType
		{
			get { return chart.BarType; }

			set
			{ 
				// Most forwarding setters below follow this shape: compare with the inner value,
				// and only on a difference assign, call updateChart, then Invalidate. Assigning
				// the current value does nothing.
				if (chart.BarType != value)
				{
					chart.BarType = value;
					updateChart();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Hidden from the grid and from designer serialization, so this list and the other data
		/// and label lists are set only from code or by data binding.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList YLabels
		{ 
			get { return chart.YLabels; }

			set
			{ 
				// For IList the != compares references. A new list with the same contents still
				// refreshes, while changing the returned list in place never reaches this setter
				// and triggers no refresh.
				if (chart.YLabels != value)
				{
					chart.YLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList XLabels
		{ 
			// Holds one inner list per series. The constructor seeds it with a single ArrayList of
			// four month names.
			get { return chart.XLabels; }

			set
			{ 
				if (chart.XLabels != value)
				{
					chart.XLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList ClusterLabels
		{
			// The inner ClusterLabels is a flat list, one label per cluster.
			get { return chart.ClusterLabels; }

			// Unlike most setters, this one has no equality check, so assigning the same list
			// still rebuilds and repaints the chart.
			set
			{ 
				chart.ClusterLabels = value;
				updateChart();
				Invalidate();
			}
		}

		
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList Y2Labels
		{ 
			get { return chart.Y2Labels; }

			set
			{ 
				if (chart.Y2Labels != value)
				{
					chart.Y2Labels = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList Data
		{ 
			// Data is a list of series, each an inner list of values. The constructor seeds one
			// series of four doubles to pair with the four XLabels entries.
			get { return chart.Data; }

			set
			{ 
				if (chart.Data != value)
				{
					chart.Data = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList Y2Data
		{ 
			get { return chart.Y2Data; }

			set
			{
				if (chart.Y2Data != value)
				{
					chart.Y2Data = value;
					updateChart();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Content serialization makes the designer write the sub-properties of the existing object
		/// rather than assign a new one, which suits a getter-only property.
		/// ExpandableObjectConverter lets the grid expand it.
		/// </summary>
		[Category("Appearance"),
		Description("Specifies the settings for the second Y axis."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter))]
		public AxisSettings Y2AxisSettings
		{
			// Edits to this object reach the control through the InnerValueChanged handler wired
			// in the constructor, not through a setter here.
			get { return chart.Y2AxisSettings; }
		}


		[Category("Appearance"),
		Description("Specifies the settings for the Y axis."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter))]
		public AxisSettings YAxisSettings
		{
			get { return chart.YAxisSettings; }
		}


		[Category("Appearance"),
		Description("Specifies the settings for the X axis."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter))]
		public AxisSettings XAxisSettings
		{
			get { return chart.XAxisSettings; }
		}


		[Category("Appearance"),
		DefaultValue(typeof(GridType), "None"),
		Description("Specifies the type of the background grid.")]
		public GridType GridType
		{
			get {return chart.GridType;}
			
			set 
			{
				if (chart.GridType != value)
				{
					chart.GridType = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(typeof(StringAlignment), "Center"),
		Description("Gets or sets the alignment of labels displayed at bar clusters.")]
		public StringAlignment ClustLabelAlignment
		{
			get { return chart.ClustLabelAlignment; }

			set
			{
				if (chart.ClustLabelAlignment != value)
				{
					chart.ClustLabelAlignment = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(typeof(StringAlignment), "Center"),
		Description("Gets or sets the alignment of labels displayed inside chart bars.")]
		public StringAlignment InnerLabelAlignment
		{
			get { return chart.InnerLabelAlignment; }

			set
			{
				if (chart.InnerLabelAlignment != value)
				{
					chart.InnerLabelAlignment = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(typeof(StringAlignment), "Near"),
		Description("Gets or sets the alignment of labels displayed at the top of chart bars.")]
		public StringAlignment TopLabelAlignment
		{
			get { return chart.TopLabelAlignment; }

			set
			{
				if (chart.TopLabelAlignment != value)
				{
					chart.TopLabelAlignment = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList InnerLabels
		{ 
			// Bound from InnerLabelsFields as a list of lists, the same shape as Data.
			get { return chart.InnerLabels; }

			set
			{ 
				if (chart.InnerLabels != value)
				{
					chart.InnerLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList TopLabels
		{ 
			get { return chart.TopLabels; }

			set
			{ 
				if (chart.TopLabels != value)
				{
					chart.TopLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(5.0f),
		Description("Specifies the offset from the top label to the edge of the bar.")]
		public float TopLabelOffset
		{
			get { return chart.TopLabelOffset; }

			set
			{
				// The float comparison is exact, so assigning 5.0f over 5.0f does nothing, while
				// 5.0001f refreshes.
				if (chart.TopLabelOffset != value)
				{
					chart.TopLabelOffset = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(0.0f),
		Description("Gets or sets the angle of rotation of the top labels.")]
		public float TopLabelRotAngle
		{
			get { return chart.TopLabelRotAngle; }

			set
			{
				if (chart.TopLabelRotAngle != value)
				{
					chart.TopLabelRotAngle = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(typeof(BarLabelType), "Empty"),
		Description("Gets or sets the type of labels displayed inside chart bars.")]
		public BarLabelType InnerLabelType
		{
			get { return chart.InnerLabelType; }

			set
			{
				if (chart.InnerLabelType != value)
				{
					chart.InnerLabelType = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(typeof(BarLabelType), "Empty"),
		Description("Gets or sets the type of labels displayed at the top of chart bars.")]
		public BarLabelType TopLabelType
		{
			get { return chart.TopLabelType; }
			
			set
			{
				if (chart.TopLabelType != value)
				{
					chart.TopLabelType = value;
					updateChart();
					Invalidate();
				}
			}
		}

		[Category("Appearance"), 
		DefaultValue(10.0f),
		Description("Specifies the depth of 3D bars.")]
		public float Depth3D
		{
			get { return chart.Depth3D; }

			set
			{ 
				if (chart.Depth3D != value)
				{
					chart.Depth3D = value;
					updateChart();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Hidden serialization keeps the brush out of designer code even though it still shows in
		/// the property grid under Appearance.
		/// </summary>
		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Description("Gets or sets the brush used to paint axes' 3D shadow.")]
		public Brush AxisShadowBrush
		{ 
			get { return chart.AxisShadowBrush; }

			set
			{ 
				if (chart.AxisShadowBrush != value)
				{
					chart.AxisShadowBrush = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		Description("Gets or sets the brush used to paint the area between the axes.")]
		public Brush ChartBackgroundBrush
		{
			get { return chart.ChartBackgroundBrush; }
			set
			{
				// Only the assignment is guarded. updateChart and Invalidate run on every set,
				// including when the same brush is assigned again.
				if (chart.ChartBackgroundBrush != value)
					chart.ChartBackgroundBrush = value;
				updateChart();
				Invalidate();
			}
		}

		/// <summary>
		/// The designer finds Reset and ShouldSerialize methods by this naming convention. This one
		/// writes null straight to the inner chart, so it bypasses the public setter and its
		/// updateChart and Invalidate calls.
		/// </summary>
		private void ResetChartBackgroundBrush()
		{
			chart.ChartBackgroundBrush = null;
		}

		/// <summary>
		/// Returns true only for a non-null brush, so the designer persists the property once a
		/// brush is assigned and omits it while it is null.
		/// </summary>
		private bool ShouldSerializeChartBackgroundBrush()
		{
			return ! (chart.ChartBackgroundBrush == null);
		}

		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList XData
		{ 
			get { return chart.XData; }

			set
			{ 
				if (chart.XData != value)
				{
					chart.XData = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList YData
		{ 
			get { return chart.YData; }

			set
			{ 
				if (chart.YData != value)
				{
					chart.YData = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Labels"), 
		DefaultValue(0.0f),
		Description("Gets or sets the rotation angle of X axis labels.")]
		public float XTextRotationAngle
		{
			// Shares storage with XAxisSettings.RotationAngle, so both always read the same value.
			// The constructor sets it to 0, matching DefaultValue.
			get { return chart.XAxisSettings.RotationAngle; }
			
			set
			{ 
				if (chart.XAxisSettings.RotationAngle != value)
				{
					chart.XAxisSettings.RotationAngle = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public PenList SummaryPens
		{ 
			get { return chart.SummaryPens; }

			set
			{ 
				if (chart.SummaryPens != value)
				{
					chart.SummaryPens = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public BrushList SummaryBrushes
		{ 
			get { return chart.SummaryBrushes; }

			set
			{ 
				if (chart.SummaryBrushes != value)
				{
					chart.SummaryBrushes = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList SummaryValues
		{ 
			get { return chart.SummaryValues; }

			set
			{ 
				if (chart.SummaryValues != value)
				{
					chart.SummaryValues = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Browsable(false),
		Category("Appearance"), 
		Description("Gets or sets the legend labels."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList LegendLabels
		{
			// A read on an empty outer list inserts an ArrayList, so reading has a side effect
			// on the inner chart. The getter returns only the first inner list.
			get 
			{
				// If the first element is not an ArrayList, this cast throws InvalidCastException.
				if (chart.LegendLabels.Count > 0)
					return (ArrayList) (chart.LegendLabels[0]);
				else
				{
					chart.LegendLabels.Add(new ArrayList(3));
					return (ArrayList) (chart.LegendLabels[0]);
				}
			}

			set
			{ 
				// The setter takes the outer list as a whole and has no equality check, while the
				// getter returns only element 0 of that outer list.
				chart.LegendLabels = value;
				updateChart();
				Invalidate();
			}
		}


		[Category("Appearance"), 
		DefaultValue(false),
		Description("Specifies whether bars are horizontal or vertical.")]
		public bool Horizontal
		{
			get { return chart.Horizontal; }

			set
			{
				if (chart.Horizontal != value)
				{
					chart.Horizontal = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Labels"), 
		DefaultValue(false),
		Description("Specifies whether the zero label is painted, even if " + 
			"there isn't a zero value in the chart's data.")]
		public bool DrawZero
		{
			get { return chart.DrawZero; }

			set
			{
				if (chart.DrawZero != value)
				{
					chart.DrawZero = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(30.0f),
		Description("Gets or sets the width of the chart bars.")]
		public float BarWidth
		{
			// The constructor sets BarWidth to 30 and DistBtwBars to 20, matching their
			// DefaultValue attributes, so a newly placed control serializes neither.
			get { return chart.BarWidth; }

			set
			{
				if (chart.BarWidth != value)
				{
					chart.BarWidth = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"),
		DefaultValue(20.0f),
		Description("Gets or sets the distance between adjacent bars.")]
		public float DistBtwBars
		{
			get { return chart.DistBtwBars; }

			set
			{
				if (chart.DistBtwBars != value)
				{
					chart.DistBtwBars = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(0.0f),
		Description("Gets or sets the distance between series of bars.")]
		public float DistBtwBarSeries
		{
			get { return chart.DistBtwBarSeries; }

			set
			{
				if (chart.DistBtwBarSeries != value)
				{
					chart.DistBtwBarSeries = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(0.0f),
		Description("Gets or sets the distance between the first bar and the axis.")]
		public float Offset
		{
			get { return chart.Offset; }

			set
			{
				if (chart.Offset != value)
				{
					chart.Offset = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Description("Gets or sets the pen used to paint the chart axes.")]
		public Pen AxisPen
		{
			// Unlike the other properties, this one goes through theChart, the base-class
			// reference that the constructor points at the same inner chart object.
			get { return theChart.AxisPen; }
	
			set
			{ 
				if (theChart.AxisPen != value)
				{
					theChart.AxisPen = value;
					updateChart();
					Invalidate();
				}
			}
		}


		[Category("Appearance"), 
		DefaultValue(0.0f),
		Description("Specifies the density of the chart grid.")]
		public float GridWidth
		{
			get { return chart.GridWidth; }
			
			set
			{ 
				if (chart.GridWidth != value)
				{
					chart.GridWidth = value;
					updateChart();
					Invalidate();
				}
			}
		}

		#endregion

		#region Initialization

		/// <summary>
		/// Each string holds data-source field names for one target list. The constructor starts
		/// them at the empty string and the setters map null to it, so an empty value means that
		/// target is not bound.
		/// </summary>
		private string dataFields;
		private string xLabelsFields;
		private string yLabelsFields;
		private string topLabelsFields;
		private string innerLabelsFields;
		private string y2DataFields;
		private string y2LabelsFields;
		private string clusterLabelsField;
		/// <summary>
		/// Every wrapper property reads and writes this inner chart, and the constructor also
		/// stores it in theChart.
		/// </summary>
		private MindFusion.MasterChart.BarChart chart = null;


		public BarChart()
		{
			dataFields = "";
			y2DataFields = "";
			xLabelsFields = "";
			yLabelsFields = "";
			topLabelsFields = "";
			innerLabelsFields = "";
			y2LabelsFields = "";
			clusterLabelsField = "";

			// The inner chart is created before anything else because every following line and the
			// base class's theChart reference depend on it.
			chart = new MindFusion.MasterChart.BarChart(
				MindFusion.MasterChart.BarType.Single3D);
			theChart = chart;

			// give up default values
			chart.BackgroundBrush = 
				new SolidBrush(Color.FromArgb(255, 255, 240));
			// Four brushes are added in order to ChartBrushes, as many as the four sample values
			// seeded below.
			chart.MultiColored = true;
			chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(12, 176, 12)));
			chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 64, 64)));
			chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 255, 64)));
			chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(17, 17, 255)));
			chart.DistBtwBars = 20.0f;
			chart.BarWidth = 30.0f;
			chart.XAxisSettings.AxisLabelType = AxisLabelType.CustomText;
			// Labels and data are each wrapped in an inner ArrayList, giving one series: March,
			// April, May and June paired with 100, 60, 90.5 and 73.33.
			chart.XLabels.Add(new ArrayList(new string[] {"March", "April", 
															 "May", "June"}));
			chart.XAxisSettings.RotationAngle = 0.0f;
			chart.YAxisSettings.AxisLabelType = AxisLabelType.AutoScale;
			chart.Data.Add(new ArrayList(new double[] {100, 60, 90.5, 73.33}));
			chart.LabelFont = new Font("Times New Roman", 12, GraphicsUnit.Pixel);
			resizeType = ResizeType.Fit;

			// The writes above go straight to chart, not through the wrapper setters, so nothing
			// has refreshed yet. This single call applies all the defaults together.
			updateChart();

			// no scroll bars
			hScrollBar = null;
			vScrollBar = null;

			// The handlers are attached only after the defaults and updateChart, so any
			// InnerValueChanged raised by the axis writes above reaches no handler here. From this
			// point an inner change to any of the three axis settings calls updateChart and
			// Invalidate.
			chart.Y2AxisSettings.InnerValueChanged += 
				new EventHandler(y2SettingChanged);
			chart.YAxisSettings.InnerValueChanged += 
				new EventHandler(ySettingChanged);
			chart.XAxisSettings.InnerValueChanged += 
				new EventHandler(xSettingChanged);
		}

		
		/// <summary>
		/// Returns at once when DataSource is null and leaves every list as it is. Each bound
		/// target is assigned through its public setter, so with all eight field names set, one
		/// bind can call updateChart and Invalidate up to eight times, once per target.
		/// </summary>
		protected override void dataBind()
		{
			if (DataSource == null) 
				return;

			// Data and Y2Data are bound before the label lists. ClusterLabels, bound last, uses
			// the flat arrayListFromData, while the other seven use arrayListArrayFromData.
			if (dataFields != null && dataFields != "")
				Data = arrayListArrayFromData(dataFields);
				
			if (y2DataFields != null && y2DataFields != "")
				Y2Data = arrayListArrayFromData(y2DataFields);

			if (xLabelsFields != null && xLabelsFields != "")
				XLabels = arrayListArrayFromData(xLabelsFields);
			
			if (yLabelsFields != null && yLabelsFields != "")
				YLabels = arrayListArrayFromData(yLabelsFields);

			if (topLabelsFields != null && topLabelsFields != "")
				TopLabels = arrayListArrayFromData(topLabelsFields);

			if (innerLabelsFields != null && innerLabelsFields != "")
				InnerLabels = arrayListArrayFromData(innerLabelsFields);

			if (y2LabelsFields != null && y2LabelsFields != "")
				Y2Labels = arrayListArrayFromData(y2LabelsFields);

			if (clusterLabelsField != null && clusterLabelsField != "")
				ClusterLabels = arrayListFromData(clusterLabelsField);

		} // dataBind

		
		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the Data array.")]
		public string DataFields
		{
			get { return dataFields; }
			
			set
			{ 
				// After this mapping the null test below always passes, so only the empty check
				// matters. Clearing the name leaves the previously bound Data in place. Unlike
				// dataBind, this setter does not test DataSource before it binds.
				dataFields = (value == null) ? "" : value;

				if (dataFields != null && dataFields != "")
					Data = arrayListArrayFromData(dataFields);
			}
		}
		

		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the XLabels array.")]
		public string XLabelsFields
		{
			get { return xLabelsFields; }

			set
			{ 
				xLabelsFields = (value == null) ? "" : value;

				if (xLabelsFields != null && xLabelsFields != "")
					XLabels = arrayListArrayFromData(xLabelsFields);
			}
		}


		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the YLabels array.")]
		public string YLabelsFields
		{
			get { return yLabelsFields; }
			
			set
			{
				yLabelsFields = (value == null) ? "" : value;
				
				if (yLabelsFields != null && yLabelsFields != "")
					YLabels = arrayListArrayFromData(yLabelsFields);
			}
		}

		
		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the TopLabels collection.")]
		public string TopLabelsFields
		{
			get { return topLabelsFields; }
			
			set
			{
				topLabelsFields = (value == null) ? "" : value;
				
				if (topLabelsFields != null && topLabelsFields != "")
					TopLabels = arrayListArrayFromData(topLabelsFields);
			}
		}
		

		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the InnerLabels collection.")]
		public string InnerLabelsFields
		{
			get { return innerLabelsFields; }
			
			set
			{
				innerLabelsFields = (value == null) ? "" : value;
				
				if (innerLabelsFields != null && innerLabelsFields != "")
					InnerLabels = arrayListArrayFromData(innerLabelsFields);
			}
		}
		

		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the name of fields in the data source used to populate the Y2Data array.")]
		public string Y2DataFields
		{
			get { return y2DataFields; }
			
			set
			{
				// As with DataFields, assigning null or the empty string only clears the name and
				// leaves Y2Data as it was last bound.
				y2DataFields = (value == null) ? "" : value;

				if (y2DataFields != null && y2DataFields != "")
					Y2Data = arrayListArrayFromData(y2DataFields);
			}
		}


		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the names of fields in the data source used to populate the Y2Labels array.")]
		public string Y2LabelsFields
		{
			get { return y2LabelsFields; }
			
			set
			{
				y2LabelsFields = (value == null) ? "" : value;

				if (y2LabelsFields != null && y2LabelsFields != "")
					Y2Labels = arrayListArrayFromData(y2LabelsFields);
			}
		}


		[Category("Data"), 
		DefaultValue(""),
		TypeConverter(typeof(ChartTypeConverter)),
		Description("Gets or sets the field of the data source used to populate the ClusterLabels array.")]
		public string ClusterLabelsField
		{
			get { return clusterLabelsField; }
			
			set
			{
				// ClusterLabels takes a flat list, one label per cluster, so this setter reads the
				// field with arrayListFromData rather than the list-of-lists helper.
				clusterLabelsField = (value == null) ? "" : value;
				
				if (clusterLabelsField != null && clusterLabelsField != "")
					ClusterLabels = arrayListFromData(clusterLabelsField);
			}
		}
		#endregion

		#region Event handlers

		/// <summary>
		/// The three axis handlers are identical. Each is wired to one AxisSettings object, so an
		/// edit made through its expandable grid entry, which has no wrapper setter, still
		/// refreshes the control.
		/// </summary>
		private void y2SettingChanged(object sender, EventArgs e)
		{
			updateChart();
			Invalidate();
		}

		private void ySettingChanged(object sender, EventArgs e)
		{
			updateChart();
			Invalidate();
		}

		private void xSettingChanged(object sender, EventArgs e)
		{
			updateChart();
			Invalidate();
		}

		#endregion


	} // BarChart
}
