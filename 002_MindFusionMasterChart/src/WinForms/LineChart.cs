using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;

using MindFusion.MasterChart;
using MindFusion.MasterChart.WinForms;

namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// Represents a line chart.
	/// </summary>
	[
		LicenseProvider(typeof(RegistryLicenseProvider))
	]
	public class LineChart : Chart
	{
 		/// <summary>
		/// Gets or sets FunctionArgs from XData and YData.
		/// </summary>
		[
			Browsable(false),
			DefaultValue(null)
		]
 		public FunctionArgs FunctionArguments
		{
			get
			{
				return chart.FunctionArguments;
			}
			set
			{
				// The comparison is by reference. Assigning the same instance again after changing
				// its contents does not trigger a rebuild.
				if( chart.FunctionArguments != value )
				{
					chart.FunctionArguments = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the labels of values in the Y array.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList YLabels
		{
			get
			{
				return chart.YLabels;
			}
			set
			{
				// As with the other list properties, editing the returned list in place does not
				// refresh the chart. Assigning a different list instance does.
				if( chart.YLabels != value )
				{
					chart.YLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets labels for values in the second list of Y-values.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList Y2Labels
		{
			get
			{
				return chart.Y2Labels;
			}
			set
			{
				if( chart.Y2Labels != value )
				{
					chart.Y2Labels = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the labels for values in the X array.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList XLabels
		{
			get
			{
				return chart.XLabels;
			}
			set
			{
				if( chart.XLabels != value )
				{
					chart.XLabels = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating how the areas are sorted in the Z-axis.
		/// </summary>
		[
			DefaultValue(SortAreasBy.Nothing),
			Description("Specifies how areas are sorted in Z order.")
		]
		public SortAreasBy SortAreasBy
		{
			get
			{
				return chart.SortAreasBy;
			}
			set
			{
				if( chart.SortAreasBy != value )
				{
					chart.SortAreasBy = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the summary pens list.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public PenList SummaryPens
		{
			get
			{
				return chart.SummaryPens;
			}
			set
			{
				if( chart.SummaryPens != value )
				{
					chart.SummaryPens = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the summary brushes list.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public BrushList SummaryBrushes
		{
			get
			{
				return chart.SummaryBrushes;
			}
			set
			{
				if( chart.SummaryBrushes != value )
				{
					chart.SummaryBrushes = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a set of summaries of the Y array.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList SummaryValues
		{
			get
			{
				return chart.SummaryValues;
			}
			set
			{
				// Every assignment rebuilds and repaints, even when the same list is assigned
				// again.
				chart.SummaryValues = value;
				updateChart();
				Invalidate();
			}
		}
		
		/// <summary>
		/// Gets or sets the legend labels.
		/// </summary>
		[
			Category("Appearance"),
			Description("Gets or sets the legend labels."),
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList LegendLabels
		{
			get
			{
				// Reading this property adds an empty list when the outer legend list is empty, so
				// a get can change the chart's state. The first entry must be an ArrayList or the
				// cast throws InvalidCastException.
				if( chart.LegendLabels.Count > 0 )
				{
					return (ArrayList)chart.LegendLabels[0];
				}
				else
				{
					chart.LegendLabels.Add(new ArrayList());
					return (ArrayList)chart.LegendLabels[0];
				}
			}
			set
			{
				// The setter replaces the whole outer list, while the getter exposes only its
				// first element.
				chart.LegendLabels = value;
				updateChart();
				Invalidate();
			}
		}
		
		/// <summary>
		/// Gets or sets X values of points in a barchart or line chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList XData
		{
			get
			{
				return chart.XData;
			}
			set
			{
				if( chart.XData != value )
				{
					chart.XData = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets Y values of points in a barchart or line chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList YData
		{
			get
			{
				return chart.YData;
			}
			set
			{
				if( chart.YData != value )
				{
					chart.YData = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the second Y values of points in a barchart or line chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList Y2Data
		{
			get
			{
				return chart.Y2Data;
			}
			set
			{
				if( chart.Y2Data != value )
				{
					chart.Y2Data = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies whether the zero label is painted, even if there isn't a zero value
		/// in the chart's data.
		/// </summary>
		[
			DefaultValue(false),
			Category("Labels"),
			Description("Specifies whether the zero label is painted, even if there isn't a zero value in the chart's data.")
		]
		public bool DrawZero
		{
			get
			{
				return chart.DrawZero;
			}
			set
			{
				if( chart.DrawZero != value )
				{
					chart.DrawZero = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Specifies whether to display summaries for the X values.
		/// </summary>
		[
			DefaultValue(false),
			Description("Specifies whether to display summaries for the X values.")
		]
		public bool SummarizeXData
		{
			get
			{
				return chart.SummarizeXData;
			}
			set
			{
				if( chart.SummarizeXData != value )
				{
					chart.SummarizeXData = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a value specifying whether the chart should be built-up horizontally.
		/// </summary>
		[
			DefaultValue(false),
			Category("Appearance"),
			Description("Specifies the orientation of the line chart.")
		]
		public bool Horizontal
		{
			get
			{
				return chart.Horizontal;
			}
			set
			{
				if( chart.Horizontal != value )
				{
					chart.Horizontal = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the settings of the second Y axis.
		/// </summary>
		[
			Category("Appearance"),
			Description("Specifies the settings for the second Y axis."),
			TypeConverterAttribute(typeof(ExpandableObjectConverter)),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public AxisSettings Y2AxisSettings
		{
			// Get-only with Content serialization, so the designer writes this object's
			// sub-properties instead of replacing the object. Edits reach the chart through
			// y2SettingChanged.
			get
			{
				return chart.Y2AxisSettings;
			}
		}
		
		/// <summary>
		/// Specifies the settings of the Y axis.
		/// </summary>
		[
			Category("Appearance"),
			Description("Specifies the settings for the Y axis."),
			TypeConverterAttribute(typeof(ExpandableObjectConverter)),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public AxisSettings YAxisSettings
		{
			// Get-only. Sub-property edits are picked up by ySettingChanged.
			get
			{
				return chart.YAxisSettings;
			}
		}

		/// <summary>
		/// Specifies the settings of the X axis.
		/// </summary>
		[
			Category("Appearance"),
			Description("Specifies the settings for the X axis."),
			TypeConverterAttribute(typeof(ExpandableObjectConverter)),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public AxisSettings XAxisSettings
		{
			// Get-only. Sub-property edits are picked up by xSettingChanged.
			get
			{
				return chart.XAxisSettings;
			}
		}
		
		/// <summary>
		/// Gets or sets number of pixels between the first data point and the beginning of the chart grid.
		/// </summary>
		[
			DefaultValue(0.0f),
			Category("Appearance"),
			Description("Gets or sets the distance between the data series first point and the axis.")
		]
		public float Offset
		{
			get
			{
				return chart.Offset;
			}
			set
			{
				// Exact float comparison, so setting the current offset again does nothing.
				if( chart.Offset != value )
				{
					chart.Offset = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the depth of 3d areas.
		/// </summary>
		[
            DefaultValue(0.0f),
			Category("Appearance"),
			Description("Specifies the depth of 3D areas.")
		]
		public float Depth3D
		{
			get
			{
				return chart.Depth3D;
			}
			set
			{
				// Exact float comparison: any different value, however small the difference,
				// triggers a rebuild.
				if( chart.Depth3D != value )
				{
					chart.Depth3D = value;

					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the current axis shadow brush
		/// </summary>
		[
			Category("Appearance"),
			Description("Gets or sets the brush used to paint axes' 3D shadow."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public Brush AxisShadowBrush
		{
			get
			{
				return chart.AxisShadowBrush;
			}
			set
			{
				if( chart.AxisShadowBrush != value )
				{
					chart.AxisShadowBrush = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Brush used to fill the plot area of the chart (the inside of its axes).
		/// </summary>
		[
			Category("Appearance"),
			Description("Gets or sets the brush used to paint the area between the axes.")
		]
		public Brush ChartBackgroundBrush
		{
			get
			{
				return chart.ChartBackgroundBrush;
			}
			set
			{
				if( chart.ChartBackgroundBrush != value )
				{
					chart.ChartBackgroundBrush = value;
				}
				// The rebuild and repaint run on every assignment, including one that passes the
				// current brush.
				updateChart();
				Invalidate();
			}

		}
		/// <summary>
		/// Found by name by the designer. "Reset" sets the brush back to null.
		/// </summary>
		void ResetChartBackgroundBrush()
		{
			chart.ChartBackgroundBrush = null;
		}
		/// <summary>
		/// Without a DefaultValue attribute, this decides whether the designer writes the brush to
		/// code: only a non-null brush is written.
		/// </summary>
		bool ShouldSerializeChartBackgroundBrush()
		{
			return chart.ChartBackgroundBrush != null;
		}

		/// <summary>
		/// Gets or sets the density of the two-dimensional grid on background of the chart.
		/// </summary>
		[
			DefaultValue(0.0f),
			Category("Appearance"),
			Description("Specifies the density of the chart grid.")
		]
		public float GridWidth
		{
			get
			{
				return chart.GridWidth;
			}
			set
			{
				if( chart.GridWidth != value )
				{
					chart.GridWidth = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a value specifying how the chart's background grid is drawn.
		/// </summary>
		[
		    DefaultValue(GridType.None),
			Category("Appearance"),
			Description("Specifies the type of the background grid.")
		]
		public GridType GridType
		{
			get
			{
				return chart.GridType;
			}
			set
			{
				if( chart.GridType != value )
				{
					chart.GridType = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the point shapes in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList Shapes
		{
			get
			{
				return chart.Shapes;
			}
			set
			{
				if( chart.Shapes != value )
				{
					chart.Shapes = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Specifies the point shapes in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList Y2Shapes
		{
			get
			{
				return chart.Y2Shapes;
			}
			set
			{
				if( chart.Y2Shapes != value )
				{
					chart.Y2Shapes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the point shape used to display summaries in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList SummaryShapes
		{
			get
			{
				return chart.SummaryShapes;
			}
			set
			{
				if( chart.SummaryShapes != value )
				{
					chart.SummaryShapes = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Specifies the point shape sizes in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList ShapeSizes
		{
			get
			{
				return chart.ShapeSizes;
			}
			set
			{
				if( chart.ShapeSizes != value )
				{
					chart.ShapeSizes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the point shape sizes in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList Y2ShapeSizes
		{
			get
			{
				return chart.Y2ShapeSizes;
			}
			set
			{
				if( chart.Y2ShapeSizes != value )
				{
					chart.Y2ShapeSizes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the size of the point shapes used to display summaries in the chart.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public IList SummaryShapeSizes
		{
			get
			{
				return chart.SummaryShapeSizes;
			}
			set
			{
				if( chart.SummaryShapeSizes != value )
				{
					chart.SummaryShapeSizes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a set of brushes used to paint the chart's points.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public BrushList ShapeBrushes
		{
			get
			{
				return chart.ShapeBrushes;
			}
			set
			{
				if( chart.ShapeBrushes != value )
				{
					chart.ShapeBrushes = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a set of brushes used to paint the chart's points.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public BrushList Y2ShapeBrushes
		{
			get
			{
				return chart.Y2ShapeBrushes;
			}
			set
			{
				if( chart.Y2ShapeBrushes != value )
				{
					chart.Y2ShapeBrushes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a set of brushes used to paint the chart's summary points.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public BrushList SummaryShapeBrushes
		{
			get
			{
				return chart.SummaryShapeBrushes;
			}
			set
			{
				if( chart.SummaryShapeBrushes != value )
				{
					chart.SummaryShapeBrushes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a set of pens used to paint the chart's points' shapes.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public PenList ShapePens
		{
			get
			{
				return chart.ShapePens;
			}
			set
			{
				if( chart.ShapePens != value )
				{
					chart.ShapePens = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a set of pens used to paint the chart's points' shapes.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public PenList Y2ShapePens
		{
			get
			{
				return chart.Y2ShapePens;
			}
			set
			{
				if( chart.Y2ShapePens != value )
				{
					chart.Y2ShapePens = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a set of pens used to paint the chart's summary points.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public PenList SummaryShapePens
		{
			get
			{
				return chart.SummaryShapePens;
			}
			set
			{
				if( chart.SummaryShapePens != value )
				{
					chart.SummaryShapePens = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the chart's points are paint in many
		/// colors.
		/// </summary>
		[
			Category("Appearance"),
			Description("Specifies whether line point shapes are drawn in many colors."),
			DefaultValue(false)
		]
		public bool MultiColoredShapes
		{
			get
			{
				return chart.MultiColoredShapes;
			}
			set
			{
				if( chart.MultiColoredShapes != value )
				{
					chart.MultiColoredShapes = value;
					updateChart();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Specifies the style of the chart's lines or areas.
		/// </summary>
		[
			DefaultValue(LineTypes.Line),
			Category("Appearance"),
			Description("Gets or sets a value specifying the appearance of chart lines or areas.")
		]
		public LineTypes LineType
		{
			get
			{
				return chart.LineType;
			}
			set
			{
				if( chart.LineType != value )
				{
					chart.LineType = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Specifies the pen used to paint the chart's axes.
		/// </summary>
		[
			Category("Appearance"),
			Description("Gets or sets the pen used to paint the chart axes."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public Pen AxisPen
		{
			get
			{
				// Reads through theChart rather than chart. The constructor points both at the
				// same object.
				return theChart.AxisPen;
			}
			set
			{
				if(theChart.AxisPen != value)
				{
					theChart.AxisPen = value;
					updateChart();
					Invalidate();
				}
			}
		}
	
		/// <summary>
		/// Performs data-binding using the specified data source.
		/// </summary>
		protected override void dataBind()
		{
			// Without a data source, every array keeps its current contents, including the sample
			// series set in the constructor.
			if (DataSource == null)
				return;

			// An empty field list leaves its array untouched. Each assignment goes through the
			// public property, so a full bind can rebuild and repaint the chart up to six times.
			if( xDataFields != null && xDataFields != "" )
				XData = arrayListArrayFromData( xDataFields );
			if( yDataFields != null && yDataFields != "" )
				YData = arrayListArrayFromData( yDataFields );
			if( y2DataFields != null && y2DataFields != "" )
				Y2Data = arrayListArrayFromData( y2DataFields );
			if( xLabelsFields != null && xLabelsFields != "" )
				XLabels = arrayListArrayFromData( xLabelsFields );
			if( yLabelsFields != null && yLabelsFields != "" )
				YLabels = arrayListArrayFromData( yLabelsFields );
			if( y2LabelsFields != null && y2LabelsFields != "" )
				Y2Labels = arrayListArrayFromData( y2LabelsFields );
		}

		/// <summary>
		/// Specifies the field name(s) used to populate the XData array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the names of fields in the data source used to populate the XData array.")
		]
		public string XDataFields
		{
			get
			{
				return xDataFields;
			}
			set
			{
				// Null is stored as an empty string, so the getter never returns null. Any
				// non-empty value reloads XData from the current data source at once, even outside
				// dataBind.
				xDataFields = value != null ? value : "";
				if( xDataFields != null && xDataFields != "" )
					XData = arrayListArrayFromData( xDataFields );
			}
		}

		/// <summary>
		/// Specifies the field name(s) used to populate the YData array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the name of fields in the data source used to populate the YData array.")
		]
		public string YDataFields
		{
			get
			{
				return yDataFields;
			}
			set
			{
				yDataFields = value != null ? value : "";
				if( yDataFields != null && yDataFields != "" )
					YData = arrayListArrayFromData( yDataFields );
			}
		}

		/// <summary>
		/// Specifies the field name(s) used to populate the Y2Data array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the name of fields in the data source used to populate the Y2Data array.")
		]
		public string Y2DataFields
		{
			get
			{
				return y2DataFields;
			}
			set
			{
				y2DataFields = value != null ? value : "";
				if( y2DataFields != null && y2DataFields != "" )
					Y2Data = arrayListArrayFromData( y2DataFields );
			}
		}

		/// <summary>
		/// Specifies the field name(s) used to populate the XLabels array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the names of fields in the data source used to populate the XLabels array.")
		]
		public string XLabelsFields
		{
			get
			{
				return xLabelsFields;
			}
			set
			{
				xLabelsFields = value != null ? value : "";
				if( xLabelsFields != null && xLabelsFields != "" )
					XLabels = arrayListArrayFromData( xLabelsFields );
			}
		}

		/// <summary>
		/// Specifies the field name(s) used to populate the YLabels array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the names of fields in the data source used to populate the YLabels array.")
		]
		public string YLabelsFields
		{
			get
			{
				return yLabelsFields;
			}
			set
			{
				yLabelsFields = value != null ? value : "";
				if( yLabelsFields != null && yLabelsFields != "" )
					YLabels = arrayListArrayFromData( yLabelsFields );
			}
		}
		
		/// <summary>
		/// Specifies the field name(s) used to populate the Y2Labels array.
		/// </summary>
		[
			Category("Data"),
			DefaultValue(""),
			TypeConverter(typeof(ChartTypeConverter)),
			Description("Gets or sets the names of fields in the data source used to populate the Y2Labels array.")
		]
		public string Y2LabelsFields
		{
			get
			{
				return y2LabelsFields;
			}
			set
			{
				y2LabelsFields = value != null ? value : "";
				if( y2LabelsFields != null && y2LabelsFields != "" )
					Y2Labels = arrayListArrayFromData( y2LabelsFields );
			}
		}

		#region Private Variables
		private string xDataFields;
		private string yDataFields;
		private string y2DataFields;
		private string xLabelsFields;
		private string yLabelsFields;
		private string y2LabelsFields;
		
		/// <summary>
		/// Typed as the engine's line chart so line-specific members can be reached. The base class
		/// holds the same instance through theChart.
		/// </summary>
		private MindFusion.MasterChart.LineChart chart = null;
		#endregion
		
		#region Constructor
		public LineChart()
		{
			// The field-name strings start empty, never null, so dataBind and the getters see ""
			// until fields are named.
			xDataFields  = "";
			yDataFields  = "";
			y2DataFields  = "";
			xLabelsFields = "";
			yLabelsFields = "";
			y2LabelsFields = "";

			// The engine chart must exist before any styling below, and before theChart is
			// assigned for the base class.
			chart = new MindFusion.MasterChart.LineChart( LineTypes.Line );
			// Both references must point to one object, or base-class drawing and this class's
			// setters would act on different charts.
			theChart = chart;
			// Cream background for the whole control. The plot area uses ChartBackgroundBrush,
			// which stays null unless set.
			chart.BackgroundBrush = new SolidBrush( Color.FromArgb(255, 255, 240) );
			// Series take colors by position from the brush and pen lists below.
			chart.MultiColored = true;
			// Four brush/pen pairs with matching colors for the Y series. Each line pen is 3 wide.
			chart.ChartBrushes.Add( new SolidBrush( Color.FromArgb(12, 176, 12) ) );
			chart.ChartBrushes.Add( new SolidBrush( Color.FromArgb(255, 64, 64) ) );
			chart.ChartBrushes.Add( new SolidBrush( Color.FromArgb(255, 255, 64) ) );
			chart.ChartBrushes.Add( new SolidBrush( Color.FromArgb(17, 17, 255) ) );
			
			chart.ChartPens.Add( new Pen( Color.FromArgb(12, 176, 12), 3 ) );
			chart.ChartPens.Add( new Pen( Color.FromArgb(255, 64, 64), 3 ) );
			chart.ChartPens.Add( new Pen( Color.FromArgb(255, 255, 64), 3 ) );
			chart.ChartPens.Add( new Pen( Color.FromArgb(17, 17, 255), 3 ) );

			// Two brush/pen pairs for the Y2 series, separate from the Y colors.
			chart.Y2ChartBrushes.Add( new SolidBrush( Color.FromArgb(167, 30, 167) ) );
			chart.Y2ChartBrushes.Add( new SolidBrush( Color.FromArgb(250, 150, 50) ) );

			chart.Y2ChartPens.Add( new Pen( Color.FromArgb(167, 30, 167), 3 ) );
			chart.Y2ChartPens.Add( new Pen( Color.FromArgb(250, 150, 50), 3 ) );
			
			// A single shape brush, pen and shape serve as defaults for point markers on the Y
			// series.
			chart.ShapeBrushes.Add( new SolidBrush(Color.LightGray) );
			chart.ShapePens.Add( new Pen(Color.Green, 2) );

			chart.Shapes.Add( Shape.Square );
			
			// Y2 markers use pale fills with outlines in the matching Y2 line colors.
			chart.Y2ShapeBrushes.Add( new SolidBrush(Color.FromArgb(250,200,250)) );
			chart.Y2ShapeBrushes.Add( new SolidBrush(Color.FromArgb(253,223,200)) );
			chart.Y2ShapePens.Add( new Pen(Color.FromArgb(167, 30, 167), 2)  );
			chart.Y2ShapePens.Add( new Pen(Color.FromArgb(250, 150, 50), 2)   );

			// X-axis labels come from the chart's label data rather than an automatic scale.
			chart.XAxisSettings.AxisLabelType = AxisLabelType.ChartData;
			// Four sample labels, one for each of the four sample points below.
			chart.YLabels.Add( new ArrayList(new string[]{ "March", "April", "May", "June"}) );
			chart.XAxisSettings.RotationAngle = 0;

			chart.YAxisSettings.AxisLabelType = AxisLabelType.AutoScale;
			// XData and YData are lists of series. Each holds one series of four values, so the
			// sample pairs are (100,45), (20,64), (80.5,18.2) and (53.33,33.03).
			chart.XData.Add( new ArrayList( new double[] {100, 20, 80.5, 53.33} ) );
			chart.YData.Add( new ArrayList( new double[] {45, 64, 18.2, 33.03} ) );
            // Size is in pixels, so the label font does not scale with the display's
            // point-to-pixel ratio.
            chart.LabelFont = new Font("Times New Roman", 12, GraphicsUnit.Pixel);


			// The chart is scaled to fit the control.
			resizeType = ResizeType.Fit;

			// Builds the chart once with all defaults in place, before the first paint.
			updateChart();

			// Both scrollbars are cleared so none are shown by default.
			hScrollBar = null;
			vScrollBar = null;

			// Subscribed last, so the axis settings changed above call no handler during
			// construction.
			chart.Y2AxisSettings.InnerValueChanged += 
				new EventHandler( y2SettingChanged );
			chart.YAxisSettings.InnerValueChanged += 
				new EventHandler( ySettingChanged );
			chart.XAxisSettings.InnerValueChanged +=
				new EventHandler( xSettingChanged );
		}
		#endregion Constructor
		
		/// <summary>
		/// Runs when a Y2 axis sub-property changes. Because the settings object cannot be
		/// replaced, this is the only path that refreshes the chart after such edits.
		/// </summary>
		private void y2SettingChanged( object sender, EventArgs e )
		{
			updateChart();
			Invalidate();
		}
		
		/// <summary>
		/// Same role for the Y axis settings.
		/// </summary>
		private void ySettingChanged( object sender, EventArgs e )
		{
			updateChart();
			Invalidate();
		}
		
		/// <summary>
		/// Same role for the X axis settings.
		/// </summary>
		private void xSettingChanged( object sender, EventArgs e )
		{
			updateChart();
			Invalidate();
		}
	}


}
