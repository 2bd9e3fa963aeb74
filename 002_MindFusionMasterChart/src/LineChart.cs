using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.MasterChart
{
    /// <summary>
    /// Represents an object which draws in the graphics object a line chart.
    /// </summary>
    public partial class LineChart : Chart
	{
		/// <summary>
		/// LineTypes which can be used for this instance.
		/// </summary>
		private LineTypes lineType;

        /// <summary>
        /// SortAreasBy property value.
        /// </summary>
        private SortAreasBy sortAreasBy;

		/// <summary>
		/// Depth3D property value.
		/// </summary>
		private float depth3D;

		/// <summary>
		/// GridWidth property value.
		/// </summary>
		private float gridWidth;

		/// <summary>
		/// Brush that fills the axes in the chart when it is 3D.
		/// </summary>
		private Brush shadowBrush;

		/// <summary>
		/// Shape property value.
		/// </summary>
		private ArrayList shapes;

		/// <summary>
		/// ValueShape property value.
		/// </summary>
		private ArrayList summaryShapes;	
	
		/// <summary>
		/// Y2Shape property value.
		/// </summary>
		private ArrayList y2Shapes;

		/// <summary>
		/// ShapeSize property value.
		/// </summary>
		private ArrayList shapeSizes;				
	
		/// <summary>
		/// ValueShapeSize property value.
		/// </summary>
		private ArrayList summaryShapeSizes;
	
		/// <summary>
		/// Y2ShapeSize property value.
		/// </summary>
		private ArrayList y2ShapeSizes;
	
		/// <summary>
		/// ShapeBrushes property value.
		/// </summary>
		private BrushList shapeBrushes;

		/// <summary>
		/// ValueShapeBrushes property value.
		/// </summary>
		private BrushList summaryShapeBrushes;	
	
		/// <summary>
		/// Y2ShapeBrushes property value.
		/// </summary>
		private BrushList y2ShapeBrushes;

		/// <summary>
		/// ShapePens property value.
		/// </summary>
		private PenList shapePens;

		/// <summary>
		/// ValueShapePens property value.
		/// </summary>
		private PenList summaryShapePens;	
	
		/// <summary>
		/// Y2ShapePens property value.
		/// </summary>
		private PenList y2ShapePens;

        /// <summary>
        /// MultiColoredShapes property value.
        /// </summary>
        private bool multiColoredShapes;

		/// <summary>
		/// GridType property value.
		/// </summary>
		private GridType gridType;

		/// <summary>
		/// Contains the x coordinates of the grid lines (if there are such).
		/// </summary>
		internal ArrayList xGridCoords;

		/// <summary>
		/// Contains the y coordinates of the grid lines (if there are such).
		/// </summary>
		internal ArrayList yGridCoords;		
	
		/// <summary>
		/// Contains the points which will be used to draw the map.
		/// </summary>
		internal ArrayList lines;		
	
		/// <summary>
		/// Contains the points which will be used to draw the map.
		/// </summary>
		internal ArrayList y2Lines;
    
			/// <summary>
		/// The ChartMeasurer object which will measure the chart.
		/// </summary>
		private LineChartMeasurer lineMeasurer;

		/// <summary>
		/// The SpaceCalculator object which will arrange the data and fill gaps with
		/// default data.
		/// </summary>
		private LineSpaceCalculator lineSpaceCalculator;

        /// <summary>
        /// The class constructor. LineTypes is a variable which indicates which line type should
		/// be drawn.
        /// </summary>
		/// <param name="chartType">
		/// Type of the chart.
		/// </param>
		public LineChart(LineTypes chartType)
		{
			this.lineType = chartType;
			this.horizontal = false;
			
            ChType = ChartTypes.Line;
			
			this.sortAreasBy = SortAreasBy.Nothing;			

			this.depth3D = 0; 
	
			// Shape-related information initializations:
			this.shapes = new ArrayList(1);
			this.shapeSizes = new ArrayList(1);
			this.shapeBrushes = new BrushList();
			this.shapePens = new PenList();
	
			this.y2Shapes = new ArrayList(1);
			this.y2ShapeSizes = new ArrayList(1);
			this.y2ShapeBrushes = new BrushList();
			this.y2ShapePens = new PenList();
	
			this.summaryShapes = new ArrayList(1);
			this.summaryShapeSizes = new ArrayList(1);
			this.summaryShapeBrushes = new BrushList();
			this.summaryShapePens = new PenList();	

            this.multiColoredShapes = false;	

			lineMeasurer = new LineChartMeasurer(this);
			chartMeasurer = lineMeasurer;

			lineSpaceCalculator = new LineSpaceCalculator(this);

			this.gridWidth = 0;
			this.gridType = GridType.None;

			// Lines initializations:
			lines = new ArrayList(base.XData.Count + base.summaryValuesHolder.Count);
			y2Lines = new ArrayList(base.Y2Data.Count);

			xGridCoords = new ArrayList(5);
			yGridCoords = new ArrayList(5);

			// The axis shadow is the axis color at alpha 100, taken from the axis pen as set at
			// construction.
			this.shadowBrush = new SolidBrush(Color.FromArgb(100, axisPen.Color));
		}		
		
		// clears any previously set data in the chart
		public override void ClearData()
		{			
			lineSpaceCalculator.clearData();			
		}
		
		private void InitializeLineData()
		{
			lines = new ArrayList(base.XData.Count + base.summaryValuesHolder.Count);
			y2Lines = new ArrayList(base.Y2Data.Count);

			xGridCoords = new ArrayList(5);
			yGridCoords = new ArrayList(5);
		}

		/// <summary>
        /// A variable which indicates which line type should be drawn.
		/// </summary>
		public LineTypes LineType
		{
			get
			{
				return this.lineType;
			}
			set
			{
				this.lineType = value;
				
				// Only LineType redraws at once; the other setters take effect at the next draw.
				this.DrawChart();
			}
		}		

		/// <summary>
		/// Width of the chart when 3D - type objects are selected.
		/// </summary>
		public float Depth3D
		{
			get
			{
				return this.depth3D;
			}
			set
			{
				this.depth3D = value;
			}
		}

		/// <summary>
		/// Indicates the breadth of vertical grid lines, if there are such.
		/// </summary>
		public float GridWidth
		{
			get
			{
				return this.gridWidth;
			}
			set
			{
				this.gridWidth = value;
			}
		}

		/// <summary>
		/// Specifies the type of the grid to be drawn in the chart.
		/// </summary>
		public GridType GridType
		{
			get
			{
				return this.gridType;
			}
			set
			{
				this.gridType = value;
			}
		}

		/// <summary>
		/// Brush which fills the axes of the chart when it is 3D.
		/// </summary>
		public Brush AxisShadowBrush
		{
			get
			{
				return this.shadowBrush;
			}
			set
			{
				this.shadowBrush = value;
			}
		}		
		
		/// <summary>
		/// Indicates the way the areas will be sorted
		/// </summary>
		public SortAreasBy SortAreasBy
		{
			get
			{
				return this.sortAreasBy;
			}
			set
			{
				this.sortAreasBy = value;	
			}
		}

		/// <summary>
		/// Sets the data in the Shapes column in the form of an <code>ArrayList</code> or as
		/// <code>Shape[]</code> or as a <code>Shape</code>.
		/// </summary>
		public IList Shapes
		{
			get
			{
				return this.shapes;
			}
			set
			{		
				this.shapes = Utilities.copyToValueList(value);
			}
		}

		
		/// <summary>
		/// Sets the data in the ShapeSize column in the form of an <code>ArrayList</code> 
		/// or as <code>int[]</code> or as an <code>int</code>.
		/// </summary>
		public IList ShapeSizes
		{
			get
			{
				return this.shapeSizes;				
			}	
			set
			{		
				this.shapeSizes = Utilities.copyToValueList(value);
			}
		}
		
		
		/// <summary>
		/// Sets the data in the ShapeBrushes column in the form of a <code>List</code>
		/// array or as Brush array or as an <code>Brush</code>.
		/// </summary>
		public BrushList ShapeBrushes
		{
			get
			{
				return this.shapeBrushes;
			}
			set
			{
				this.shapeBrushes = value;
			}
		}

		/// <summary>
		/// Sets the data in the ShapePens column in the form of a <code>List</code> array
		/// or as Pen array or as an <code>Pen</code>.
		/// </summary>
		public PenList ShapePens
		{
			get
			{
				return this.shapePens;
			}
			set
			{
				this.shapePens = value;
			}
		}

		/// <summary>
		/// Sets the data in the Y2Shapes column in the form of an <code>ArrayList</code> or as
		/// <code>Shape[]</code> or as a <code>Shape</code>.
		/// </summary>
		public IList Y2Shapes
		{
			get
			{
				return this.y2Shapes;
			}
			set
			{		
				this.y2Shapes = Utilities.copyToValueList(value);
			}
		}


		/// <summary>
		/// Sets the data in the Y2ShapeSize column in the form of an <code>ArrayList</code> or 
		/// as <code>int[]</code> or as an <code>int</code>.
		/// </summary>
		public IList Y2ShapeSizes
		{
			get
			{
				return this.y2ShapeSizes;
				
			}	
			set
			{		
				this.y2ShapeSizes = Utilities.copyToValueList(value);
			}
		}


		/// <summary>
		/// Sets the data in the Y2ShapeBrushes column in the form of a <code>List</code> array 
		/// or as Brush array or as an <code>Brush</code>.
		/// </summary>
		public BrushList Y2ShapeBrushes
		{
			get
			{
				return this.y2ShapeBrushes;
			}
			set
			{
				this.y2ShapeBrushes = value;
			}
		}
		

		/// <summary>
		/// Sets the data in the Y2ShapePens column in the form of a <code>List</code> array or
		/// as Pen array or as an <code>Pen</code>.
		/// </summary>
		public PenList Y2ShapePens
		{
			get
			{
				return this.y2ShapePens;
			}
			set
			{
				this.y2ShapePens = value;
			}
		}

		/// <summary>
		/// Sets the data in the ValueShapes column in the form of an <code>ArrayList</code> or as
		/// <code>Shape[]</code> or as a <code>Shape</code>.
		/// </summary>
		public IList SummaryShapes
		{
			get
			{
				return this.summaryShapes;
			}
			set
			{		
				this.summaryShapes = Utilities.copyToValueList(value);
			}
		}

		
		/// <summary>
		/// Sets the data in the ValueShapeSize column in the form of an <code>ArrayList</code> 
		/// or as <code>int[]</code> or as an <code>int</code>.
		/// </summary>
		public IList SummaryShapeSizes
		{
			get
			{
				return this.summaryShapeSizes;				
			}	
			set
			{		
				this.summaryShapeSizes = Utilities.copyToValueList(value);
			}
		}
		
		
		/// <summary>
		/// Sets the data in the ValueShapeBrushes column in the form of a 
		/// <code>List</code> array or as Brush array or as an <code>Brush</code>.
		/// </summary>
		public BrushList SummaryShapeBrushes
		{
			get
			{
				return this.summaryShapeBrushes;
			}
			set
			{
				this.summaryShapeBrushes = value;
			}
		}

		/// <summary>
		/// Sets the data in the ValueShapePens column in the form of a <code>List</code> array 
		/// or as Pen array or as an <code>Pen</code>.
		/// </summary>
		public PenList SummaryShapePens
		{
			get
			{
				return this.summaryShapePens;
			}
			set
			{
				this.summaryShapePens = value;
			}
		}

		/// <summary>
		/// Indicates whether the shapes in the chart will have different colors.
		/// </summary>
		public bool MultiColoredShapes
		{
			get
			{
				return this.multiColoredShapes;	
			}
			set
			{
				this.multiColoredShapes = value;
			}
		}		

        /// <summary>
        /// Overriden. Draws the chart.
        /// </summary>
		protected override void DrawTheChart()
		{
			// Coordinate lists are rebuilt each draw so stale lines and grid positions from the
			// previous draw are not reused.
			InitializeLineData();
			
			// Scatter types need marker pens and brushes before measuring and drawing; Y2 and
			// summary sets are filled only if those series exist.
			if(((lineType & LineTypes.XYScatter) > 0) || ((lineType & LineTypes.XScatter) > 0) || ((lineType & LineTypes.YScatter) > 0))
			{
				chartMeasurer.performAddCalculation();

				fillPointPensAndBrushes();
				if (Y2Data.Count > 0)
					fillY2PointPensAndBrushes();				
				if (summaryValuesHolder.Count > 0)
					fillSummaryPointPensAndBrushes();
			}

			if (!horizontal)
			{
				lineMeasurer.prepareVertLines();
				if (Y2Data.Count > 0)
					lineMeasurer.prepareVert2Lines();
			}
			else
			{
				lineMeasurer.prepareHorLines();
				if (Y2Data.Count > 0)
					lineMeasurer.prepareHor2Lines();
			}

			// Summary values follow the X orientation flag, not the horizontal flag.
			if (!summarizeXData)
				lineMeasurer.prepareVertSummaryVals();
			else
				lineMeasurer.prepareHorSummaryVals();
			
	
			if (sortAreasBy == SortAreasBy.MaxValue)	
				lineMeasurer.sortLinesByMax();
			else if(sortAreasBy == SortAreasBy.Sum)
				lineMeasurer.sortLinesBySum();

			if (gridType != GridType.None)
				lineMeasurer.calculateGridCoords();
			
			if(backgroundBrush != null)
			{
				RectangleF rect = new RectangleF(topLeftPosition, size);
				System.Drawing.Brush brBackground = backgroundBrush.CreateGdiBrush(rect);
				g.FillRectangle(brBackground, rect);
				brBackground.Dispose();
			}			
			
			// The plot area background is drawn only when it differs from the whole control
			// background, avoiding a second fill in the same brush.
			if(chartBackgroundBrush != null && !chartBackgroundBrush.Equals(backgroundBrush))
				drawChartBackground();
			
			// the line chart (all of its types):
			if (horizontal)
				drawHorLines();
			else
				drawVertLines();
			
			// Trial version Warning:
			if (ChartSize.Height > 0)
			{
				// Drawn last so it sits above the chart, anchored to the bottom-left corner.
				Font font = new Font("Arial", 10, GraphicsUnit.Pixel);
				StringFormat sf = new StringFormat();
				sf.Alignment = StringAlignment.Near;
				sf.LineAlignment = StringAlignment.Far;
				System.Drawing.Brush br = new System.Drawing.SolidBrush(Color.Red);

				g.DrawString("MasterChart Trial Version", font, br, 0, ChartSize.Height, sf);
				br.Dispose();
				font.Dispose();
			}
            			
		}

		/// <summary>
		/// Draws the chart when it is in scatter mode and it is horizontal.
		/// </summary>
		private void drawHorScatter(ArrayList pointIndexes, int lineIndex)
		{
			bool isShown = false;

			Line line = (Line)this.lines[lineIndex];

			// sin 45°, about 0.707, scales the vertical part of the 45° depth offset.
			float sinus = (float)Math.Sin(45 * Math.PI/180);
						
			for (int i = 0; i < pointIndexes.Count; i++)
			{
				PointF point = line.coords[(int)pointIndexes[i]];

				isShown = false;

				// A point lying exactly on the X axis is treated as an absent value and not drawn,
				// unless the line was flagged as really containing zero.
				if (point.Y != XAxis_StartCoord.Y || line.containsZero)
					isShown = true;

				if ((lineType & LineTypes.Area3D) > 0)
				{
					// Each series is shifted back diagonally by half the depth per step from the
					// front; the last series stays in place. Example: 3 lines, depth 10, series 0
					// moves 10 right and about 7.07 up.
					point.X += ((this.lines.Count - 1 - lineIndex) * depth3D)/2;
					point.Y -= (((this.lines.Count - 1 - lineIndex) * depth3D)/2) * sinus;
				}

				if (isShown && (lineType & LineTypes.XYScatter) > 0)
					drawLinePoint(point, lineIndex, (int)pointIndexes[i]);				

				if (isShown == true && (lineType & LineTypes.XScatter) > 0)
					drawLinePoint(new PointF(point.X, XAxis_StartCoord.Y), lineIndex, (int)pointIndexes[i]);

				if (isShown == true && (lineType & LineTypes.YScatter) > 0)
					drawLinePoint(new PointF(YAxis_StartCoord.X, point.Y), lineIndex, (int)pointIndexes[i]);
			}
		}

		/// <summary>
		/// Draws the chart when it is in scatter mode and it is vertical.
		/// </summary>
		private void drawVertScatter(ArrayList pointIndexes, int lineIndex)
		{
			bool isShown = false;

			Line line = (Line)this.lines[lineIndex];

			float sinus = (float)Math.Sin(45 * Math.PI/180);			

			for (int i = 0; i < pointIndexes.Count; i++)
			{
				PointF point = line.coords[(int)pointIndexes[i]];

				isShown = false;

				// A point lying exactly on the Y axis is treated as absent and skipped, unless the
				// line is flagged as containing zero.
				if (point.X != YAxis_StartCoord.X || line.containsZero)
					isShown = true;				

				if ((lineType & LineTypes.Area3D) > 0)
				{
					point.X += ((this.lines.Count - 1 - lineIndex) * depth3D)/2;
					point.Y -= (((this.lines.Count - 1 - lineIndex) * depth3D)/2) * sinus;	
				}
			
				if (isShown && (lineType & LineTypes.XYScatter) > 0)
					drawLinePoint(point, lineIndex, (int)pointIndexes[i]);				

				if (isShown == true && (lineType & LineTypes.XScatter) > 0)
					drawLinePoint(new PointF(point.X, XAxis_StartCoord.Y), lineIndex, (int)pointIndexes[i]);

				if (isShown == true && (lineType & LineTypes.YScatter) > 0)
					drawLinePoint(new PointF(YAxis_StartCoord.X, point.Y), lineIndex, (int)pointIndexes[i]);
			}
		}

		/// <summary>
		/// Draws the marker of a point of a line at the given point, which is already shifted to
		/// the line's depth: a circle, square, rhombus or triangle of the line's shape size, filled
		/// with the line's shape brush for that point and outlined with its shape pen.
		/// </summary>
		private void drawLinePoint(PointF point, int lineIndex, int pointIndex)
		{
			Line line = (Line)this.lines[lineIndex];

			System.Drawing.Brush brush = line.shapeBrushes[pointIndex % line.shapeBrushes.Count].CreateGdiBrush(ChartRect);
			System.Drawing.Pen pen = line.shapePens[pointIndex % line.shapePens.Count].CreateGdiPen(ChartRect);

			float half = line.shapeSize/2;
			// The rhombus is the square turned by 45°, its corners size * sin 45° from the centre.
			float corner = line.shapeSize * (float)Math.Sin(45 * Math.PI/180);

			if (line.shape == Shape.Circle)
			{
				g.FillEllipse(brush, point.X - half, point.Y - half, line.shapeSize, line.shapeSize);
				g.DrawEllipse(pen, point.X - half, point.Y - half, line.shapeSize, line.shapeSize);
			}
			else if (line.shape == Shape.Square)
			{
				g.FillRectangle(brush, point.X - half, point.Y - half, line.shapeSize, line.shapeSize);
				g.DrawRectangle(pen, point.X - half, point.Y - half, line.shapeSize, line.shapeSize);
			}
			else
			{
				PointF[] corners;
				if (line.shape == Shape.Rhombus)
					corners = new PointF[] {new PointF(point.X, point.Y - corner), new PointF(point.X + corner, point.Y),
						new PointF(point.X, point.Y + corner), new PointF(point.X - corner, point.Y)};
				else
					corners = new PointF[] {new PointF(point.X, point.Y - half), new PointF(point.X + half, point.Y + half),
						new PointF(point.X - half, point.Y + half)};

				g.FillPolygon(brush, corners);
				g.DrawPolygon(pen, corners);
			}

			brush.Dispose();
			pen.Dispose();
		}

		/// <summary>
		/// Draws a line of the chart when it is vertical.
		/// </summary>
		private void drawVertLine(ArrayList indexes, int lineIndex)
		{
			Line line = (Line)this.lines[lineIndex];
			
			System.Drawing.Pen pen = line.pen.CreateGdiPen(ChartRect);

			float sinus = (float)Math.Sin(45 * Math.PI/180);

			PointF[] points = new PointF[indexes.Count];
			for (int i = 0; i < indexes.Count; i++)
			{
				PointF cur = line.coords[(int)indexes[i]];

				if ((lineType & LineTypes.Area3D) > 0)
				{	
					cur.X += ((lines.Count - 1 - lineIndex)*depth3D)/2; 
					cur.Y -= (((lines.Count - 1 - lineIndex)*depth3D)/2) * sinus;
				}
				
				points[i] = cur;
			}
            
			// DrawLines needs at least two points, so a single point draws no line.
			if (points.Length > 1)			
				g.DrawLines(pen, points);

			pen.Dispose();
		}

		/// <summary>
		/// Draws a line of the chart when it is horizontal.
		/// </summary>
		private void drawHorLine(ArrayList indexes, int lineIndex)
		{
			Line line = (Line)this.lines[lineIndex];
			
			System.Drawing.Pen pen = line.pen.CreateGdiPen(ChartRect);

			float sinus = (float)Math.Sin(45 * Math.PI/180);

			PointF[] points = new PointF[indexes.Count];

			for (int i = 0; i < indexes.Count; i++)
			{
				PointF cur = line.coords[(int)indexes[i]];

				if ((lineType & LineTypes.Area3D) > 0)
				{	
					cur.X += ((lines.Count - 1 - lineIndex)*depth3D)/2; 
					cur.Y -= (((lines.Count - 1 - lineIndex)*depth3D)/2) * sinus;
				}
				
				points[i] = cur;
			}
            
			if (points.Length > 1)			
				g.DrawLines(pen, points);

			pen.Dispose();
		}

		/// <summary>
		/// Draws the area of a half of a line when the chart is vertical.
		/// </summary>
		private void drawVertArea(ArrayList indexes, int lineIndex)
		{
			fillArea(indexes, lineIndex, true, false);
		}

		/// <summary>
		/// Draws the area of a half of a line when the chart is horizontal.
		/// </summary>
		private void drawHorArea(ArrayList indexes, int lineIndex)
		{
			fillArea(indexes, lineIndex, false, false);
		}

		/// <summary>
		/// Draws the depth of the area of a half of a line when the chart is vertical.
		/// </summary>
		private void drawVertAreaShadow(ArrayList indexes, int lineIndex)
		{
			fillArea(indexes, lineIndex, true, true);
		}

		/// <summary>
		/// Draws the depth of the area of a half of a line when the chart is horizontal.
		/// </summary>
		private void drawHorAreaShadow(ArrayList indexes, int lineIndex)
		{
			fillArea(indexes, lineIndex, false, true);
		}

		/// <summary>
		/// Fills the area of a half of a line: its points, shifted to the line's depth with Area3D,
		/// closed to the X axis (toXAxis) or to the Y axis. The area is filled with the line's
		/// brush; its shadow, every edge of the area pushed back by half of Depth3D, with the
		/// line's shadow brush.
		/// </summary>
		private void fillArea(ArrayList indexes, int lineIndex, bool toXAxis, bool shadow)
		{
			// Stacked3DArea draws the shadows of every half, empty ones too.
			if (indexes.Count == 0)
				return;

			Line line = (Line)this.lines[lineIndex];

			float sinus = (float)Math.Sin(45 * Math.PI/180);
			float shift = 0;
			if ((lineType & LineTypes.Area3D) > 0)
				shift = ((lines.Count - 1 - lineIndex)*depth3D)/2;

			PointF[] points = new PointF[indexes.Count + 2];
			for (int i = 0; i < indexes.Count; i++)
			{
				points[i] = line.coords[(int)indexes[i]];
				points[i].X += shift;
				points[i].Y -= shift * sinus;
			}

			// The area is closed along the axis from the last point back to the first one.
			if (toXAxis)
			{
				points[indexes.Count] = new PointF(points[indexes.Count - 1].X, XAxis_StartCoord.Y - shift * sinus);
				points[indexes.Count + 1] = new PointF(points[0].X, XAxis_StartCoord.Y - shift * sinus);
			}
			else
			{
				points[indexes.Count] = new PointF(YAxis_StartCoord.X + shift, points[indexes.Count - 1].Y);
				points[indexes.Count + 1] = new PointF(YAxis_StartCoord.X + shift, points[0].Y);
			}

			System.Drawing.Brush brush = (shadow ? line.shadowBrush : line.brush).CreateGdiBrush(ChartRect);

			if (shadow)
			{
				float depth = depth3D/2;
				for (int i = 0; i < points.Length; i++)
				{
					PointF a = points[i];
					PointF b = points[(i + 1) % points.Length];
					g.FillPolygon(brush, new PointF[] {a, b, new PointF(b.X + depth, b.Y - depth * sinus),
						new PointF(a.X + depth, a.Y - depth * sinus)});
				}
			}
			else
				g.FillPolygon(brush, points);

			brush.Dispose();
		}

		/// <summary>
		/// Draws a half of a 3D line when the chart is vertical: each segment pushed back by half
		/// of Depth3D into a band filled with the line's brush and outlined with its pen.
		/// </summary>
		private void drawVertLine3DCharts(ArrayList indexes, int lineIndex)
		{
			Line line = (Line)this.lines[lineIndex];

			System.Drawing.Brush brush = line.brush.CreateGdiBrush(ChartRect);
			System.Drawing.Pen pen = line.pen.CreateGdiPen(ChartRect);

			float sinus = (float)Math.Sin(45 * Math.PI/180);
			float shift = 0;
			if ((lineType & LineTypes.Area3D) > 0)
				shift = ((lines.Count - 1 - lineIndex)*depth3D)/2;
			float depth = depth3D/2;

			for (int i = 0; i < indexes.Count - 1; i++)
			{
				PointF a = line.coords[(int)indexes[i]];
				PointF b = line.coords[(int)indexes[i + 1]];
				a = new PointF(a.X + shift, a.Y - shift * sinus);
				b = new PointF(b.X + shift, b.Y - shift * sinus);

				PointF[] band = new PointF[] {a, b, new PointF(b.X + depth, b.Y - depth * sinus),
					new PointF(a.X + depth, a.Y - depth * sinus)};
				g.FillPolygon(brush, band);
				g.DrawPolygon(pen, band);
			}

			brush.Dispose();
			pen.Dispose();
		}

		/// <summary>
		/// Draws a half of a 3D line when the chart is horizontal; the band is the same as in the
		/// vertical chart.
		/// </summary>
		private void drawHor3DLine(ArrayList indexes, int lineIndex)
		{
			drawVertLine3DCharts(indexes, lineIndex);
		}

		/// <summary>
		/// Draws the chart when it is in vertical mode.
		/// </summary>
		private void drawVertLines()
		{
			Line line;

			// arrays which will hold the side parts of the chart each in a different array:
			ArrayList leftSides = new ArrayList(lines.Count);			

			// draw the back part of the grid which is in the chart:
			if (gridType != GridType.None)
				drawGridBack();

			// determines, and selects the left side parts of the chart and stores them
			// in the leftSides array
			for (int i = 0; i < lines.Count; i++)
			{
				line = (Line)lines[i];
				
				// Points at or left of the axis (plus offset) are drawn in the first pass and the
				// rest in the second, so 3D axis pieces are layered between the two halves. Points
				// at the axis fall in both.
				ArrayList leftOnly = new ArrayList(line.coords.Length);
				for (int j = 0; j < line.coords.Length; j++)
					if (line.coords[j].X <= YAxis_StartCoord.X + offset)
						leftOnly.Add(j);

				leftSides.Add(leftOnly);
			}

			// Draw the left side part of the chart:
			if ((lineType & LineTypes.Stacked3DArea) > 0)
			{	
				if (leftSides.Count > 0)
					drawVertChart3DAxes(true, true, 0);
					
				for (int i = 0; i < leftSides.Count; i++)
					drawVertAreaShadow((ArrayList)leftSides[i], i);

				if (leftSides.Count > 0)
					drawVertChart3DAxes(true, false, 0);
			}

			for (int i = 0; i < leftSides.Count; i++)
			{
				// With Area3D every series gets its own axis slice at its depth; otherwise only
				// the first series draws the axis, and Stacked3DArea draws it once before the
				// loop.
				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawVertChart3DAxes(true, true, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawVertChart3DAxes(true, true, i);

				if (((ArrayList)leftSides[i]).Count > 0)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						drawVertAreaShadow((ArrayList)leftSides[i], i);

					if (((lineType & LineTypes.Area) > 0) || ((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Stacked3DArea) > 0))
						drawVertArea((ArrayList)leftSides[i], i);

					if ((lineType & LineTypes.Line3D) > 0)
						drawVertLine3DCharts((ArrayList)leftSides[i], i);	

					if ((lineType & LineTypes.Line) > 0)
						drawVertLine((ArrayList)leftSides[i], i);

					if ((lineType & LineTypes.XYScatter) > 0 || (lineType & LineTypes.XScatter) > 0 || (lineType & LineTypes.YScatter) > 0)
						drawVertScatter((ArrayList)leftSides[i], i);
				}

				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawVertChart3DAxes(true, false, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawVertChart3DAxes(true, false, i);
			}

			// determines, and selects the right side parts of the chart and stores them
			// in the leftSides array
			leftSides = new ArrayList(lines.Count);
			
			for (int i = 0; i < lines.Count; i++)
			{
				line = (Line)lines[i];
				
				ArrayList rightOnly = new ArrayList(line.coords.Length);
				for (int j = 0; j < line.coords.Length; j++)
					if (line.coords[j].X >= YAxis_StartCoord.X)
						rightOnly.Add(j);

				leftSides.Add(rightOnly);
			}

			if ((lineType & LineTypes.Stacked3DArea) > 0)
			{	
				if (leftSides.Count > 0)
					drawVertChart3DAxes(false, true, 0);

				for (int i = 0; i < leftSides.Count; i++)
					drawVertAreaShadow((ArrayList)leftSides[i], i);

				if (leftSides.Count > 0)
					drawVertChart3DAxes(false, false, 0);
			}

			for (int i = 0; i < leftSides.Count; i++)
			{
				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawVertChart3DAxes(false, true, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawVertChart3DAxes(false, true, i);

				if (((ArrayList)leftSides[i]).Count > 0)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						drawVertAreaShadow((ArrayList)leftSides[i], i);

					if (((lineType & LineTypes.Area) > 0) || ((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Stacked3DArea) > 0))
						drawVertArea((ArrayList)leftSides[i], i);

					if ((lineType & LineTypes.Line3D) > 0)
						drawVertLine3DCharts((ArrayList)leftSides[i], i);

					if ((lineType & LineTypes.Line) > 0)
						drawVertLine((ArrayList)leftSides[i], i);

					if ((lineType & LineTypes.XYScatter) > 0 || (lineType & LineTypes.XScatter) > 0 || (lineType & LineTypes.YScatter) > 0)
						drawVertScatter((ArrayList)leftSides[i], i);
				}			

				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawVertChart3DAxes(false, false, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawVertChart3DAxes(false, false, i);
			}
		}

		/// <summary>
		/// Draws the chart in horizontal mode.
		/// </summary>
		private void drawHorLines()
		{
			Line line;

			// arrays which will hold the side parts of the chart each in a different array:
			ArrayList bottomSides = new ArrayList(lines.Count);
						  
			// draw the back part of the grid which is in the chart:
			if (gridType != GridType.None)
				drawGridBack();

			// determines, and selects the bottom side parts of the chart and stores them
			// in the bottomSides:
			for (int i = 0; i < lines.Count; i++)
			{
				line = (Line)lines[i];
				
				// Points at or below the X axis are drawn first, then those at or above it, so the
				// 3D axis pieces are layered correctly.
				ArrayList bottomOnly = new ArrayList(line.coords.Length);
				for (int j = 0; j < line.coords.Length; j++)
					if (line.coords[j].Y >= XAxis_StartCoord.Y + offset)
						bottomOnly.Add(j);

				bottomSides.Add(bottomOnly);
			}

			// Draw the bottom side part of the chart:
			if ((lineType & LineTypes.Stacked3DArea) > 0)
			{
				if (bottomSides.Count > 0)
					drawHorChart3DAxes(true, true, 0);

				for (int i = 0; i < bottomSides.Count; i++)			
					drawHorAreaShadow((ArrayList)bottomSides[i], i);

				if (bottomSides.Count > 0)
					drawHorChart3DAxes(true, false, 0);
			}

			for (int i = 0; i < bottomSides.Count; i++)
			{
				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawHorChart3DAxes(true, true, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawHorChart3DAxes(true, true, i);

				if (((ArrayList)bottomSides[i]).Count > 0)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						drawHorAreaShadow((ArrayList)bottomSides[i], i);

					if (((lineType & LineTypes.Area) > 0) || ((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Stacked3DArea) > 0))
						drawHorArea((ArrayList)bottomSides[i], i);

					if ((lineType & LineTypes.Line3D) > 0)
						drawHor3DLine((ArrayList)bottomSides[i], i);

					if ((lineType & LineTypes.Line) > 0)
						drawHorLine((ArrayList)bottomSides[i], i);
			
					if ((lineType & LineTypes.XYScatter) > 0 || (lineType & LineTypes.XScatter) > 0 || (lineType & LineTypes.YScatter) > 0)
						drawHorScatter((ArrayList)bottomSides[i], i);
				}

				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawHorChart3DAxes(true, false, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawHorChart3DAxes(true, false, i);
			}
						
			// determines, and selects the top side parts of the chart and stores them
			// in the bottomSides:
			bottomSides = new ArrayList(lines.Count);
			for (int i = 0; i < lines.Count; i++)
			{
				line = (Line)lines[i];
				
				ArrayList topOnly = new ArrayList(line.coords.Length);
				for (int j = 0; j < line.coords.Length; j++)
					if (line.coords[j].Y <= XAxis_StartCoord.Y)
						topOnly.Add(j);

				bottomSides.Add(topOnly);
			}
			
			// Draw the top side part of the chart:
			if ((lineType & LineTypes.Stacked3DArea) > 0)
			{
				if (bottomSides.Count > 0)
					drawHorChart3DAxes(false, true, 0);

				for (int i = 0; i < bottomSides.Count; i++)			
					drawHorAreaShadow((ArrayList)bottomSides[i], i);

				if (bottomSides.Count > 0)
					drawHorChart3DAxes(false, false, 0);
			}

			for (int i = 0; i < bottomSides.Count; i++)
			{
				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawHorChart3DAxes(false, true, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawHorChart3DAxes(false, true, i);

				if (((ArrayList)bottomSides[i]).Count > 0)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						drawHorAreaShadow((ArrayList)bottomSides[i], i);

					if (((lineType & LineTypes.Area) > 0) || ((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Stacked3DArea) > 0))
						drawHorArea((ArrayList)bottomSides[i], i);

					if ((lineType & LineTypes.Line3D) > 0)
						drawHor3DLine((ArrayList)bottomSides[i], i);

					if ((lineType & LineTypes.Line) > 0)
						drawHorLine((ArrayList)bottomSides[i], i);

					if ((lineType & LineTypes.XYScatter)  > 0 || (lineType & LineTypes.YScatter) > 0 || (lineType & LineTypes.XScatter) > 0)
						drawHorScatter((ArrayList)bottomSides[i], i);
				}

				if ((lineType & LineTypes.Area3D) > 0 && depth3D > 0)
					drawHorChart3DAxes(false, false, i);
				else if (i == 0 && depth3D > 0 && ((lineType & LineTypes.Stacked3DArea) == 0))
					drawHorChart3DAxes(false, false, i);
			}
		}

		/// <summary>
		/// Draws the axes parts of the charts which are to be horizontal.
		/// </summary>
		/// <param name="bottomPart">
		/// Determines whether the bottom two axes are to be drawn. If this is false the
		/// upper two axes are to be drawn. Notice that these are the axes which are horizontal.
		/// </param>
		/// <param name="beforeDrawing">
		/// A boolean value which determines whether the axes are to be drawn before or after the
		/// chart elements.
		/// </param>
		/// <param name="index">
		/// Used only in the Stacked3DArea chart-type.
		/// </param>
		private void drawHorChart3DAxes(bool bottomPart, bool beforeDrawing, int index)
		{
			// bottom part & before chart drawing
			if (bottomPart && beforeDrawing)
			{
				// The order of axis pieces around the chart depends on the data sign: for
				// all-negative data the back piece is drawn after the series so it stays visible
				// on top.
				if (xDataType != DataType.Negative)
					drawVertical3DAxes(true, index);											
			}
				// bottom part & after chart drawing
			else if (bottomPart && !beforeDrawing)
			{
				if (xDataType == DataType.Negative)
					drawVertical3DAxes(true, index);	
	
				if (yDataType == DataType.Negative)
				{
					if (xDataType == DataType.Negative)
						drawHorizontal3DAxes(true, index);
					else if (xDataType == DataType.Positive)
						drawHorizontal3DAxes(false, index);
					else
					{
						drawHorizontal3DAxes(true, index);
						drawHorizontal3DAxes(false, index);
					}
				}

				if (Y2Data.Count > 0)
					drawVertical3DAxesY2(true, index);
			}
				// top part & before chart drawing
			else if (!bottomPart && beforeDrawing)
			{
				if (xDataType != DataType.Negative)
					drawVertical3DAxes(false, index);											

				if (xDataType == DataType.Negative)
					drawHorizontal3DAxes(true, index);
				else if (xDataType == DataType.Positive)
					drawHorizontal3DAxes(false, index);
				else
				{
					drawHorizontal3DAxes(true, index);
					drawHorizontal3DAxes(false, index);
				}
			}
				// top part & after chart drawing
			else if (!bottomPart && !beforeDrawing)
			{
				if (xDataType == DataType.Negative)
					drawVertical3DAxes(false, index);

				if (Y2Data.Count > 0)
					drawVertical3DAxesY2(false, index);			
			}
		}

		/// <summary>
		/// Draws the axes parts of the charts which are to be vertical.
		/// </summary>
		/// <param name="leftPart">
		/// Determines whether the left two axes are to be drawn. If this is false the
		/// right two axes are to be drawn. Notice that these are the axes which are vertical.
		/// </param>
		/// <param name="beforeDrawing">
		/// A boolean value which determines whether the axes are to be drawn before or after the
		/// chart elements.
		/// </param>
		/// <param name="index">
		/// Used only in the 3DStackedArea chart types.
		/// </param>
		private void drawVertChart3DAxes(bool leftPart, bool beforeDrawing, int index)
		{
			// left part & before chart drawing
			if (leftPart && beforeDrawing)
			{
				if (yDataType != DataType.Negative)
					drawHorizontal3DAxes(true, index);											
			}
				// left part & after chart drawing
			else if (leftPart && !beforeDrawing)
			{
				if (yDataType == DataType.Negative)
					drawHorizontal3DAxes(true, index);

				if (xDataType == DataType.Negative)
				{
					if (yDataType == DataType.Negative)
					{
						drawVertical3DAxes(true, index);
						if (Y2Data.Count > 0)
							drawVertical3DAxesY2(true, index);
					}
					else if (yDataType == DataType.Positive)
					{
						drawVertical3DAxes(false, index);
						if (Y2Data.Count > 0)
							drawVertical3DAxesY2(false, index);
					}
					else
					{
						drawVertical3DAxes(true, index);
						drawVertical3DAxes(false, index);
						if (Y2Data.Count > 0)
						{
							drawVertical3DAxesY2(true, index);
							drawVertical3DAxesY2(false, index);
						}
					}
				}					
			}
				// right part & before chart drawing
			else if (!leftPart && beforeDrawing)
			{
				if (yDataType != DataType.Negative)
					drawHorizontal3DAxes(false, index);											

				if (yDataType == DataType.Negative)
				{
					drawVertical3DAxes(true, index);
					if (Y2Data.Count > 0)
						drawVertical3DAxesY2(true, index);
				}	
				else if (yDataType == DataType.Positive)
				{
					drawVertical3DAxes(false, index);
					if (Y2Data.Count > 0)
						drawVertical3DAxesY2(false, index);
				}	
				else
				{
					drawVertical3DAxes(true, index);
					drawVertical3DAxes(false, index);
					if (Y2Data.Count > 0)
					{
						drawVertical3DAxesY2(true, index);
						drawVertical3DAxesY2(false, index);
					}
				}
			}
				// right part & after chart drawing
			else if (!leftPart && !beforeDrawing)
			{
				if (yDataType == DataType.Negative)
					drawHorizontal3DAxes(false, index);
			}
		}
		
		/// <summary>
		/// Draws the depth of the X axis left of the Y axis (leftPart) or right of it, then the
		/// grid lines on it.
		/// </summary>
		private void drawHorizontal3DAxes(bool leftPart, int index)
		{
			if (leftPart)
				drawAxisSlab(new PointF(XAxis_StartCoord.X, XAxis_StartCoord.Y), new PointF(zeroCoord.X, XAxis_StartCoord.Y), index);
			else
				drawAxisSlab(new PointF(zeroCoord.X, XAxis_StartCoord.Y), new PointF(XAxis_StartCoord.X + xAxisLengthCalc, XAxis_StartCoord.Y), index);

			drawHorizontalGridAxis(leftPart, index);
		}

		/// <summary>
		/// Draws the depth of the Y axis below the X axis (bottomPart) or above it, then the grid
		/// lines on it.
		/// </summary>
		private void drawVertical3DAxes(bool bottomPart, int index)
		{
			if (bottomPart)
				drawAxisSlab(new PointF(YAxis_StartCoord.X, zeroCoord.Y), new PointF(YAxis_StartCoord.X, YAxis_StartCoord.Y + yAxisLengthCalc), index);
			else
				drawAxisSlab(new PointF(YAxis_StartCoord.X, YAxis_StartCoord.Y), new PointF(YAxis_StartCoord.X, zeroCoord.Y), index);

			drawVerticalGridAxis(bottomPart, index);
		}

		/// <summary>
		/// Draws the depth of the Y2 axis below the X axis (bottomPart) or above it, then the grid
		/// lines on it.
		/// </summary>
		private void drawVertical3DAxesY2(bool bottomPart, int index)
		{
			if (bottomPart)
				drawAxisSlab(new PointF(Y2Axis_StartCoord.X, zeroCoord.Y), new PointF(Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y + yAxisLengthCalc), index);
			else
				drawAxisSlab(new PointF(Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y), new PointF(Y2Axis_StartCoord.X, zeroCoord.Y), index);

			drawVerticalGridAxisY2(bottomPart, index);
		}

		/// <summary>
		/// Fills the axis piece from start to end pushed back by half of Depth3D, at the depth of
		/// the line at index with Area3D, with the axis shadow brush and outlines it with the axis
		/// pen.
		/// </summary>
		private void drawAxisSlab(PointF start, PointF end, int index)
		{
			float sinus = (float)Math.Sin(45 * Math.PI/180);
			float depth = depth3D/2;

			int position = 0;
			if ((lineType & LineTypes.Area3D) > 0)
				position = this.lines.Count - index - 1;

			PointF[] slab = new PointF[] {
				new PointF(start.X + position * depth, start.Y - position * depth * sinus),
				new PointF(end.X + position * depth, end.Y - position * depth * sinus),
				new PointF(end.X + (position + 1) * depth, end.Y - (position + 1) * depth * sinus),
				new PointF(start.X + (position + 1) * depth, start.Y - (position + 1) * depth * sinus)};

			System.Drawing.Brush brush = shadowBrush.CreateGdiBrush(ChartRect);
			System.Drawing.Pen pen = axisPen.CreateGdiPen(ChartRect);

			g.FillPolygon(brush, slab);
			g.DrawPolygon(pen, slab);

			brush.Dispose();
			pen.Dispose();
		}

		private void drawHorizontalGridAxis(bool leftPart, int areaIndex)
		{
			float sinus = (float)Math.Sin(45 * Math.PI/180);			

			int position = 0;

			if ((lineType & LineTypes.Area3D) > 0)
			{
				// With Area3D the grid slice for a series is placed at its depth step, the last
				// series at position 0.
				position = this.lines.Count - areaIndex - 1;
			}		

			System.Drawing.Pen pen = axisPen.CreateGdiPen();

			for (int i = 0; i < yGridCoords.Count; i++)
			{
				PointF cur = (PointF)yGridCoords[i];

				if (cur.X < YAxis_StartCoord.X && leftPart == true)
				{ 
					PointF start = new PointF(cur.X + (position * depth3D)/2, 
						XAxis_StartCoord.Y - (position * sinus * depth3D)/2);

					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));	
				}
				else if (cur.X > YAxis_StartCoord.X && leftPart == false)
				{
					PointF start = new PointF(cur.X + (position * depth3D)/2,
						XAxis_StartCoord.Y - (position * sinus * depth3D)/2);

					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));						
				}				
			}

			// draw other grid-lines which might exist at a given interval:
			float toDraw = depth3D/2;

			if ((lineType & LineTypes.Area3D) > 0) 
				toDraw *= lines.Count;
					
			int i2 = 1;

			float over = 0;

			// find out what is the interval of the grid:
			if (gridType == GridType.HorScale)
			{
				if (YAxis_AxisData.Count > 1)
				{
					// With a scale grid the spacing is the distance between the first two axis
					// ticks; with fewer than two ticks over stays 0 and no depth lines are drawn.
					over = Math.Abs(((AxisData)YAxis_AxisData[1]).Coordinate.Y - ((AxisData)YAxis_AxisData[0]).Coordinate.Y);				
				}
			}
			else if (gridType == GridType.Crossed)
				over = this.gridWidth;
			else
				over = 0;

			over *= sinus;

			if (over > 0)
			{
				// Depth grid lines are drawn only inside the slice of this series, so repeated
				// calls for each series do not draw the same line twice.
				while (over * i2 <= toDraw)
				{
					if (XAxis_StartCoord.Y - (over * i2 * sinus) <= XAxis_StartCoord.Y - (((depth3D/2) * (position)) * sinus) &&
						XAxis_StartCoord.Y - (over * i2 * sinus) > XAxis_StartCoord.Y - (((depth3D/2) * (position + 1)) * sinus))
					{
						if (leftPart)
						{
							PointF point = new PointF(XAxis_StartCoord.X + over * i2, 
								XAxis_StartCoord.Y - (over * i2 * sinus));
							
							g.DrawLine(pen, point, new PointF(zeroCoord.X + over * i2, point.Y));
						}
						else
						{
							PointF point = new PointF(zeroCoord.X + over * i2,
								XAxis_StartCoord.Y - (over * i2 * sinus));

							g.DrawLine(pen, point, new PointF(XAxis_StartCoord.X + xAxisLengthCalc + over * i2, point.Y));
						}
					}

					i2++;
				}
			}
			pen.Dispose();
		}

		private void drawVerticalGridAxis(bool bottomPart, int areaIndex)
		{
			float sinus = (float)Math.Sin(45 * Math.PI/180);			

			int position = 0;

			if ((lineType & LineTypes.Area3D) > 0)
			{
				position = this.lines.Count - areaIndex - 1;
			}		

			System.Drawing.Pen pen = axisPen.CreateGdiPen();

			for (int i = 0; i < xGridCoords.Count; i++)
			{
				PointF cur = (PointF)xGridCoords[i];

				if (cur.Y > XAxis_StartCoord.Y && bottomPart == true)
				{ 
					PointF start = new PointF(YAxis_StartCoord.X + (position * depth3D)/2, 
						cur.Y - (position * sinus * depth3D)/2);
					
					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));
				}
				else if (cur.Y < XAxis_StartCoord.Y && bottomPart == false)
				{
					PointF start = new PointF(YAxis_StartCoord.X + (position * depth3D)/2,
						cur.Y - (position * sinus * depth3D)/2);

					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));
				}				
			}

			// draw other grid-lines which might exist at a given interval:
			float toDraw = depth3D/2;

			if ((lineType & LineTypes.Area3D) > 0) 
				toDraw *= lines.Count;
					
			int i2 = 1;

			float over = 0;

			// find out what is the interval of the grid:
			if (gridType == GridType.VertScale)
			{
				if (XAxis_AxisData.Count > 1)
				{
					over = Math.Abs(((AxisData)XAxis_AxisData[1]).Coordinate.X - ((AxisData)XAxis_AxisData[0]).Coordinate.X);						
				}
			}
			else if (gridType == GridType.Crossed)
				over = this.gridWidth;
			else
				over = 0;

			over *= sinus;
            
			if (over > 0)
			{
				while (over * i2 <= toDraw)
				{
					if (YAxis_StartCoord.X + over * i2 >= YAxis_StartCoord.X + (depth3D/2) * position &&
						YAxis_StartCoord.X + over * i2 < YAxis_StartCoord.X + (depth3D/2) * (position + 1))
					{
						if (bottomPart)
						{
							PointF point = new PointF(zeroCoord.X + over * i2, 
								zeroCoord.Y - (over * i2 * sinus));

							g.DrawLine(pen, point, new PointF(point.X, YAxis_StartCoord.Y + yAxisLengthCalc - over * i2 * sinus));
						}
						else
						{							
							PointF point = new PointF(YAxis_StartCoord.X + over * i2,
								YAxis_StartCoord.Y - (over * i2 * sinus));

							g.DrawLine(pen, point, new PointF(point.X, zeroCoord.Y - (over * i2 * sinus)));

						}
					}

					i2++;
				}
			}
			
			pen.Dispose();
		}

		private void drawVerticalGridAxisY2(bool bottomPart, int areaIndex)
		{
			float sinus = (float)Math.Sin(45 * Math.PI/180);			

			int position = 0;

			if ((lineType & LineTypes.Area3D) > 0)
			{
				position = this.lines.Count - areaIndex - 1;
			}	
		
			System.Drawing.Pen pen = axisPen.CreateGdiPen();

			for (int i = 0; i < xGridCoords.Count; i++)
			{
				PointF cur = (PointF)xGridCoords[i];

				if (cur.Y > XAxis_StartCoord.Y && bottomPart == true)
				{ 
					PointF start = new PointF(Y2Axis_StartCoord.X + (position * depth3D)/2, 
						cur.Y - (position * sinus * depth3D)/2);

					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));					
				}
				else if (cur.Y < XAxis_StartCoord.Y && bottomPart == false)
				{
					PointF start = new PointF(Y2Axis_StartCoord.X + (position * depth3D)/2,
						cur.Y - (position * sinus * depth3D)/2);

					g.DrawLine(pen, start, new PointF(start.X + (depth3D/2), start.Y - (sinus * depth3D)/2));	
				}				
			}

			// draw other grid-lines which might exist at a given interval:
			float toDraw = depth3D/2;

			if ((lineType & LineTypes.Area3D) > 0) 
				toDraw *= lines.Count;
					
			int i2 = 1;

			float over = 0;

			// find out what is the interval of the grid:
			if (gridType == GridType.VertScale)
			{
				if (XAxis_AxisData.Count > 1)
				{
					over = Math.Abs(((AxisData)XAxis_AxisData[1]).Coordinate.X - ((AxisData)XAxis_AxisData[0]).Coordinate.X);						
				}
			}
			else if (gridType == GridType.Crossed)
				over = this.gridWidth;
			else
				over = 0;

			over *= sinus;
			
			if (over > 0)
			{
				while (over * i2 <= toDraw)
				{
					if (Y2Axis_StartCoord.X + over * i2 >= Y2Axis_StartCoord.X + (depth3D/2) * position &&
						Y2Axis_StartCoord.X + over * i2 < Y2Axis_StartCoord.X + (depth3D/2) * (position + 1))
					{
						if (bottomPart)
						{
							PointF point = new PointF(Y2Axis_StartCoord.X + over * i2, 
								zeroCoord.Y - (over * i2 * sinus));
							
							g.DrawLine(pen, point, new PointF(point.X, Y2Axis_StartCoord.Y + yAxisLengthCalc - over * i2 * sinus));							
						}
						else
						{							
							PointF point = new PointF(Y2Axis_StartCoord.X + over * i2,
								Y2Axis_StartCoord.Y - (over * i2 * sinus));
							
							g.DrawLine(pen, point, new PointF(point.X, zeroCoord.Y - (over * i2 * sinus)));
						}
					}

					i2++;
				}
			}

			pen.Dispose();
		}

		/// <summary>
		/// Draws the back axes of the chart if one of the gridTypes is set.
		/// </summary>
		private void drawGridBack()
		{
			PointF next;

			// The back grid sits behind the deepest series: half the depth, times the series count
			// for Area3D.
			float xCoordRatio =	depth3D/2;

			float toMove = (float)Math.Sin(45 * Math.PI/180);			

			if ((lineType & LineTypes.Area3D) > 0) 
				xCoordRatio *= lines.Count;		

			System.Drawing.Pen pen = axisPen.CreateGdiPen();

			foreach (PointF point in this.xGridCoords)
			{
				next = new PointF(XAxis_StartCoord.X + xAxisLengthCalc + xCoordRatio, point.Y - toMove * xCoordRatio);
				
				g.DrawLine(pen, new PointF(point.X + xCoordRatio, point.Y - toMove * xCoordRatio), next);												
			}

			foreach (PointF point in this.yGridCoords)
			{
				next = new PointF(point.X + xCoordRatio ,YAxis_StartCoord.Y + yAxisLengthCalc - toMove * xCoordRatio);
				
				g.DrawLine(pen, new PointF(point.X + xCoordRatio, point.Y - toMove * xCoordRatio), next);		
			}

			pen.Dispose();
		}		

		private void drawChartBackground()
		{
			RectangleF myRect = new RectangleF(XAxis_StartCoord.X, YAxis_StartCoord.Y, 
				xAxisLengthCalc, yAxisLengthCalc);

			if ((depth3D > 0))
			{
				float sinus = (float)Math.Sin(45 * Math.PI/180);

				int how = 1;
				// For Area3D the chart background moves back by one depth step per series,
				// counting summary values as series.
				if ((lineType & LineTypes.Area3D) > 0)
				{
					if (horizontal)
						how = xData.Count + summaryValuesHolder.Count;
					else
						how = yData.Count + summaryValuesHolder.Count;
				}
                    
				myRect.X += (depth3D/2) * how;
				myRect.Y -= (depth3D/2) * sinus * how;
			}

			System.Drawing.Brush fillBrush = chartBackgroundBrush.CreateGdiBrush(ChartRect);
			System.Drawing.Pen pen = axisPen.CreateGdiPen(ChartRect);

			g.FillRectangle(fillBrush, myRect);
			g.DrawRectangle(pen, myRect.X, myRect.Y, myRect.Width, myRect.Height);

			fillBrush.Dispose();
			pen.Dispose();
		}		
		
		private void completeAndParseShapeData()
		{
			for (int i = 0; i < shapeSizes.Count; i++)
			{
				// Sizes are normalized to float by reparsing their text; a non-numeric entry
				// throws FormatException.
				shapeSizes[i] = float.Parse(shapeSizes[i].ToString());
			}

			for (int i = 0; i < y2ShapeSizes.Count; i++)
			{
				y2ShapeSizes[i] = float.Parse(y2ShapeSizes[i].ToString());
			}

			for (int i = 0; i < summaryShapeSizes.Count; i++)
			{
				summaryShapeSizes[i] = float.Parse(summaryShapeSizes[i].ToString());
			}
            
			for (int i = 0; i < shapes.Count; i++)
			{
				// Any entry that is not a Shape is replaced with a circle.
				if (shapes[i].GetType() != Type.GetType("MindFusion.MasterChart.Shape"))
					shapes[i] = Shape.Circle;				
			}        

			for (int i = 0; i < y2Shapes.Count; i++)
			{
				if (y2Shapes[i].GetType() != Type.GetType("MindFusion.MasterChart.Shape"))
					y2Shapes[i] = Shape.Circle;				
			}      
			
			for (int i = 0; i < summaryShapes.Count; i++)
			{
				if (summaryShapes[i].GetType() != Type.GetType("MindFusion.MasterChart.Shape"))
					summaryShapes[i] = Shape.Circle;				
			}    
		}

		/// <summary>
        /// Prepares the data before the chart is drawn.
		/// </summary>
		protected override void CompleteAndParseData()
		{
			// Fill legend labels:
			if (legendLabels.Count > 0)
			{
				Legend legend = new Legend();
				legend.InitalizeLegendData();
				
				// Only the first legend label list is used.
				legend.Labels = (ArrayList)legendLabels[0];
                
				legends.Add(legend);
			}

			if ((lineType & LineTypes.XYScatter) > 0 || (lineType & LineTypes.YScatter) > 0 || (lineType & LineTypes.XScatter) > 0)
			    completeAndParseShapeData();

			// X data:
			for (int i = 0; i < xData.Count; i++)
			{
				ArrayList temp = (ArrayList)xData[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					xData[i] = temp;
				}

				// Walks backwards so removing nulls does not shift entries not yet visited.
				// Remaining values are parsed through ToString with the current culture, so an
				// unparsable value throws.
				for (int j = ((ArrayList)xData[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = double.Parse(temp[j].ToString());
					}				
				}
			
				xData[i] = temp;
			}

			// Y data:
			for (int i = 0; i < yData.Count; i++)
			{
				ArrayList temp = (ArrayList)yData[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					yData[i] = temp;
				}

				for (int j = ((ArrayList)yData[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = double.Parse(temp[j].ToString());
					}				
				}   

				yData[i] = temp;
			}

			// Y2 data:
			for (int i = 0; i < y2Data.Count; i++)
			{
				ArrayList temp = (ArrayList)y2Data[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					y2Data[i] = temp;
				}

				for (int j = ((ArrayList)y2Data[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = double.Parse(temp[j].ToString());
					}				
				}   

				y2Data[i] = temp;
			}
		
			// x labels:
			for (int i = 0; i < xLabels.Count; i++)
			{
				ArrayList temp = (ArrayList)xLabels[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					xLabels[i] = temp;
				}

				for (int j = ((ArrayList)xLabels[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = temp[j].ToString();
					}				
				}        

				xLabels[i] = temp;
			}

			// y labels:
			for (int i = 0; i < yLabels.Count; i++)
			{
				ArrayList temp = (ArrayList)yLabels[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					yLabels[i] = temp;
				}

				for (int j = ((ArrayList)yLabels[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = temp[j].ToString();
					}				
				}        

				yLabels[i] = temp;
			}			

			// y2 labels:
			for (int i = 0; i < y2Labels.Count; i++)
			{
				ArrayList temp = (ArrayList)y2Labels[i];

				if (temp == null)
				{
					temp = new ArrayList(1);
					y2Labels[i] = temp;
				}

				for (int j = ((ArrayList)y2Labels[i]).Count - 1; j >= 0; j--)
				{
					if (temp[j] == null)
						temp.RemoveAt(j);
					else
					{
						temp[j] = temp[j].ToString();
					}				
				}        

				y2Labels[i] = temp;
			}					

			// correct the data which is to be measured down below:
			if (horizontal)
				lineSpaceCalculator.completeAndParseHorData();
			else
				lineSpaceCalculator.completeAndParseVertData();
		
			if (Y2Data.Count > 0)
				lineSpaceCalculator.completeAndParseY2Data();
	
			if (horizontal)
			{
				// Bounds filtering runs only when at least one limit is set; NaN means no limit.
				if (!double.IsNaN(xAxisSettings.MinValue) || !double.IsNaN(xAxisSettings.MaxValue))
	
					lineSpaceCalculator.checkXDataForMinMax();

				if (!double.IsNaN(yAxisSettings.MinValue) || !double.IsNaN(yAxisSettings.MaxValue))	
					checkYDataForMinMax();
			}
			else
			{
				if (!double.IsNaN(yAxisSettings.MinValue) || !double.IsNaN(yAxisSettings.MaxValue))	
					checkYDataForMinMax();

				if (!double.IsNaN(xAxisSettings.MinValue) || !double.IsNaN(xAxisSettings.MaxValue))	
					lineSpaceCalculator.checkXDataForMinMax();			
			}

			if (y2Data.Count > 0)
				lineSpaceCalculator.checkY2DataForMinMax();

			// The point arrays are made again for the points left within the bounds.
			if (horizontal)
				lineSpaceCalculator.completeAndParseHorData();
			else
				lineSpaceCalculator.completeAndParseVertData();
			if (y2Data.Count > 0)
				lineSpaceCalculator.completeAndParseY2Data();

			// set the date time values in the chartMeasurer and display the chart:
			if (xAxisSettings.AxisLabelType == AxisLabelType.DateTime || yAxisSettings.AxisLabelType == AxisLabelType.DateTime
				|| Y2AxisSettings.AxisLabelType == AxisLabelType.DateTime)
				chartMeasurer.setDateTimeValues();
		}
		
		private void checkYDataForMinMax()
		{
			ArrayList newXData;
			ArrayList newYData;

			ArrayList newY2Data = new ArrayList(1);

			ArrayList newXLabelsData;
			ArrayList newYLabelsData;

			ArrayList newY2LabelsData = new ArrayList(1);

			// necessary because of the non autoselect:
			ArrayList indexesToDelete;

			double value;

			// check if the minValue and the maxValue are compatible...
			if (!double.IsNaN(yAxisSettings.MinValue) && !double.IsNaN(yAxisSettings.MaxValue) && yAxisSettings.MinValue > yAxisSettings.MaxValue)
			{
				double temp;
				temp = yAxisSettings.MinValue;
				yAxisSettings.MinValue = yAxisSettings.MaxValue;
				yAxisSettings.MaxValue = temp;
			}

			lineSpaceCalculator.copySharedLists();

			for (int i = 0; i < yData.Count; i++)
			{
				newXData = (ArrayList)((ArrayList)xData[i]).Clone();
				newYData = (ArrayList)((ArrayList)yData[i]).Clone();

				if (y2Data.Count > i)
					newY2Data = (ArrayList)((ArrayList)y2Data[i]).Clone();

				newXLabelsData = (ArrayList)((ArrayList)xLabels[i]).Clone();
				newYLabelsData = (ArrayList)((ArrayList)yLabels[i]).Clone();

				if (y2Labels.Count > i)
					newY2LabelsData = (ArrayList)((ArrayList)y2Labels[i]).Clone();
                
				indexesToDelete = new ArrayList(newYData.Count);
                
				for (int j = 0; j < newYData.Count; j++)
				{
					value = (double)newYData[j];

					// check if the values are lower or higher than the min && max values;
					if (!double.IsNaN(yAxisSettings.MinValue) && value < yAxisSettings.MinValue)
						indexesToDelete.Add(j);

					if (!double.IsNaN(yAxisSettings.MaxValue) && value > yAxisSettings.MaxValue)
						indexesToDelete.Add(j);
				}

				// delete all values which are lower or higher than the given bounds:
				for (int j = 0; j < indexesToDelete.Count; j++)
				{
					// Indexes were collected in ascending order, so each earlier removal shifts
					// later ones left by one; subtracting j compensates. Example: deleting indexes
					// 2 and 5 removes at 2, then at 4. A value below Min and above Max at once
					// cannot occur after the swap, so no index is added twice.
					// A shorter X list has no X for the last values, which reuse its last X.
					if (newXData.Count > (int)indexesToDelete[j] - j)
						newXData.RemoveAt((int)indexesToDelete[j] - j);
					newYData.RemoveAt((int)indexesToDelete[j] - j);
					
					// The guard compares the Y2 count with the removal counter j, not with the
					// index being removed, so a shorter Y2 list is trimmed only while it still
					// holds more than j items.
					if (newY2Data.Count > j)
						newY2Data.RemoveAt((int)indexesToDelete[j] - j);

					if (newXLabelsData.Count > (int)indexesToDelete[j] - j)
						newXLabelsData.RemoveAt((int)indexesToDelete[j] - j);
					newYLabelsData.RemoveAt((int)indexesToDelete[j] - j);
					
					if (newY2LabelsData.Count > j)
						newY2LabelsData.RemoveAt((int)indexesToDelete[j] - j);
				}

				// Update the old data:
				xData[i] = newXData;
				yData[i] = newYData;

				if (y2Data.Count > i)
					y2Data[i] = newY2Data;

				xLabels[i] = newXLabelsData;
				yLabels[i] = newYLabelsData;

				if (y2Labels.Count > i)
					y2Labels[i] = newY2LabelsData;
			}

			// delete empty data arrays:
			int index = 0;
			// Removes series left empty by the bound filter, keeping X, Y and label lists aligned
			// by series index. Y2 lists are removed only if they reach that far.
			while (index < yData.Count)
			{
				if (((ArrayList)yData[index]).Count == 0)
				{
					yData.RemoveAt(index);
					xData.RemoveAt(index);
					
					if (y2Data.Count > index)
						y2Data.RemoveAt(index);

					yLabels.RemoveAt(index);

					if (y2Labels.Count > index)
						y2Labels.RemoveAt(index);

					xLabels.RemoveAt(index);

					// Steps back after a removal; with index 0 it stays at 0, so the element that
					// slid into place is rechecked.
					if (index > 0) 
						index--;
					else
						index = 0;
				}
				else
					index++;
			}
            
		}

		private void CompleteAndParseY2Data()
		{
			int how = this.Y2Data.Count;
			
			// determine how many arrays to add:
			if (y2Data.Count > y2Labels.Count)
				how = y2Data.Count;
			else
				how = y2Labels.Count;
			
			// add them if required:
			for (int i = y2Data.Count; i < how; i++)
				y2Data.Add(new ArrayList(1));

			for (int i = y2Labels.Count; i < how; i++)
				y2Labels.Add(new ArrayList(1));

			// Runs after the loops above have already brought both lists up to how, so it adds
			// nothing.
			for (int i = y2Data.Count; i < how; i++)
				y2Data.Add(new ArrayList(5));

			for (int i = y2Labels.Count; i < how; i++)
				y2Labels.Add(new ArrayList(5));

			ArrayList inArrayInY2Data;
			ArrayList inArrayInY2Labels;

			int longerArray;

			for (int i = 0; i < how; i++)
			{
				inArrayInY2Data = (ArrayList)y2Data[i];
				inArrayInY2Labels = (ArrayList)y2Labels[i];

				longerArray = (inArrayInY2Data.Count > inArrayInY2Labels.Count) ? inArrayInY2Data.Count : inArrayInY2Labels.Count;

				// Pads the shorter of data and labels so both have equal length; missing Y2 values
				// become (double)(j - Count), computed against the growing Count.
				for (int j = inArrayInY2Data.Count; j < longerArray; j++)
				{
					inArrayInY2Data.Add((double)(j - inArrayInY2Data.Count));
				}

				for (int j = inArrayInY2Labels.Count; j < longerArray; j++)
				{
					inArrayInY2Labels.Add("");
				}

				y2Data[i] = inArrayInY2Data;
				y2Labels[i] = inArrayInY2Labels;
			}

			ArrayList newY2Data;
			ArrayList newY2LabelsData;

			ArrayList indexesToDelete;

			double value;

			//check if the given data fits in the bounds:
			if (!double.IsNaN(Y2AxisSettings.MinValue) && !double.IsNaN(Y2AxisSettings.MaxValue) && Y2AxisSettings.MinValue > Y2AxisSettings.MaxValue)
			{
				double temp;
				temp = Y2AxisSettings.MinValue;
				Y2AxisSettings.MinValue = Y2AxisSettings.MaxValue;
				Y2AxisSettings.MaxValue = temp;
			}

			for (int c = 0; c < y2Data.Count; c++)
			{
				newY2Data = (ArrayList)((ArrayList)y2Data[c]).Clone();
				newY2LabelsData = (ArrayList)((ArrayList)y2Labels[c]).Clone();

				indexesToDelete = new ArrayList(newY2Data.Count);
                
				for (int j = 0; j < newY2Data.Count; j++)
				{
					value = (double)newY2Data[j];

					if (!double.IsNaN(Y2AxisSettings.MinValue) && value < Y2AxisSettings.MinValue)
						indexesToDelete.Add(j);

					if (!double.IsNaN(Y2AxisSettings.MaxValue) && value > Y2AxisSettings.MaxValue)
						indexesToDelete.Add(j);
				}

				// Same shift compensation as the Y filter: indexes ascend, so subtracting j points
				// at the element after earlier removals.
				for (int j = 0; j < indexesToDelete.Count; j++)
				{
					newY2Data.RemoveAt((int)indexesToDelete[j] - j);
					newY2LabelsData.RemoveAt((int)indexesToDelete[j] - j);					
				}
				y2Data[c] = newY2Data;
				y2Labels[c] = newY2LabelsData;
			}

			int index = 0;
			// Drops Y2 series emptied by the bounds filter together with their labels, keeping
			// both lists aligned.
			while (index < y2Data.Count)
			{
				if (((ArrayList)y2Data[index]).Count == 0)
				{
					y2Data.RemoveAt(index);
					y2Labels.RemoveAt(index);

					if (index > 0) 
						index--;
					else
						index = 0;
				}
				else
					index++;
			}
		}
		
		/// <summary>
		/// Corrects the chart size, but not the data. This allows the method to be called more than once.
		/// </summary>
		protected override void correctChartSettings()
		{
			// 3D line types need a nonzero depth for the offsets below; 10 is used when none was
			// set. Depth3D itself never triggers a redraw.
			if (((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Stacked3DArea) > 0))
			{
				if (depth3D == 0)
					depth3D = 10;
			}			
		
		}

		// fills the shapeBrushes | shapePens with some default values
		protected void fillPointPensAndBrushes()
		{			
			int pos = 0;
			// Only when neither pens nor brushes were given are colors generated; otherwise the
			// missing list is derived from the one supplied so both end with matching counts.
			if (shapeBrushes.Count == 0 && shapePens.Count == 0)
			{
				// The starting palette index comes from the current second, so default colors vary
				// between runs. It must stay below colors.Count, because GetByIndex is called with
				// it before the loop checks anything.
				pos = DateTime.Now.Second;
				Color myColor = (Color)colors.GetByIndex(pos);				
				
				// the number of data series values:
				int dataValues = 0;
				// With MultiColoredShapes each point gets its own color, otherwise one color per
				// series. Example: two series of 3 points give 6 colors or 2.
				foreach (ArrayList list in xData)
					if (multiColoredShapes)
						dataValues += list.Count;
					else
						dataValues++;

				// At least one pen and brush is always created so marker drawing has something to
				// index.
				if (dataValues == 0)
					dataValues = 1;

				for (int i = 0; i < dataValues; i++)
				{
					// Steps 5 palette entries per color; past the end pos resets to 0 but myColor
					// keeps its previous value for that iteration, so one color repeats.
					pos+=5;
					if (pos < colors.Count)
						myColor = (Color)colors.GetByIndex(pos);
					else
						pos = 0;

					shapePens.Add(new Pen(myColor));
					shapeBrushes.Add(new SolidBrush(myColor));
				}
			}
            
			else if (shapePens.Count == 0 && shapeBrushes.Count > 0)
			{  
				for (int i = 0; i < shapeBrushes.Count; i++)				
					shapePens.Add(new Pen(shapeBrushes[i]));					
			}

			else if (shapePens.Count > 0 && shapeBrushes.Count == 0)
			{
				for (int i = 0; i < shapePens.Count; i++)
				{
					// A pen's own brush is reused when present; otherwise a solid brush of the pen
					// color is made.
					Brush b = shapePens[i].Brush;
					if (b != null)
						shapeBrushes.Add(b);
					else
					{
						b = new SolidBrush(shapePens[i].Color);
						shapeBrushes.Add(b);
					}
				}
			}
			
			else if (shapePens.Count > 0 && shapeBrushes.Count > 0)
			{             
				if (shapePens.Count > shapeBrushes.Count)
				{                    
					// Brushes are padded by cycling from the start of the list. Example: 2 brushes
					// and 5 pens give brushes 0,1,0,1,0, as each padding brush repeats the one
					// count places before it.
					int count = shapeBrushes.Count;
					for (int i = shapeBrushes.Count; i < shapePens.Count; i++)
					{
						shapeBrushes.Add(shapeBrushes[i - count]);
					}
				}
				else
				{
					// Pens are padded by cycling from the start, the same way brushes are.
					int count = shapePens.Count;
					for (int i = shapePens.Count; i < shapeBrushes.Count; i++)
					{
						shapePens.Add(shapePens[i - count]);
					}
				}
			}		
		}

		protected void fillY2PointPensAndBrushes()
		{			
			int pos = 0;
			if ((y2ShapeBrushes.Count == 0) && (y2ShapePens.Count == 0))
			{
				pos = DateTime.Now.Second;
				Color myColor = (Color)colors.GetByIndex(pos);				
				
				// the number of data series values:
				int dataValues = 0;
				foreach (ArrayList list in y2Data)
					if (multiColoredShapes)
						dataValues += list.Count;
					else
						dataValues++;
				if (dataValues == 0)
					dataValues = 1;

				for (int i = 0; i < dataValues; i++)
				{
					pos+=5;
					if (pos < colors.Count)
						myColor = (Color)colors.GetByIndex(pos);
					else
						pos = 0;

					y2ShapePens.Add(new Pen(myColor));
					y2ShapeBrushes.Add(new SolidBrush(myColor));
				}
			}
            
			else if (y2ShapePens.Count == 0 && y2ShapeBrushes.Count > 0)
			{  
				for (int i = 0; i < y2ShapeBrushes.Count; i++)				
					y2ShapePens.Add(new Pen(y2ShapeBrushes[i]));					
			}

			else if (y2ShapePens.Count > 0 && y2ShapeBrushes.Count == 0)
			{
				for (int i = 0; i < y2ShapePens.Count; i++)
				{
					Brush b = y2ShapePens[i].Brush;
					if (b != null)
						y2ShapeBrushes.Add(b);
					else
					{
						b = new SolidBrush(y2ShapePens[i].Color);
						y2ShapeBrushes.Add(b);
					}
				}
			}
			
			else if (y2ShapePens.Count > 0 && y2ShapeBrushes.Count > 0)
			{             
				if (y2ShapePens.Count > y2ShapeBrushes.Count)
				{                    
					int count = y2ShapeBrushes.Count;
					for (int i = y2ShapeBrushes.Count; i < y2ShapePens.Count; i++)
					{
						y2ShapeBrushes.Add(y2ShapeBrushes[i - count]);
					}
				}
				else
				{
					int count = y2ShapePens.Count;
					for (int i = y2ShapePens.Count; i < y2ShapeBrushes.Count; i++)
					{
						y2ShapePens.Add(y2ShapePens[i - count]);
					}
				}
			}		
		}

		protected void fillSummaryPointPensAndBrushes()
		{			
			int pos = 0;
			if (summaryShapeBrushes.Count == 0 && summaryShapePens.Count == 0)
			{
				pos = DateTime.Now.Second;
				Color myColor = (Color)colors.GetByIndex(pos);				
                
				// Summary shapes get one default color, or twice the summary count when
				// MultiColoredShapes is set.
				int valuesDataInLists = 1;

				if (multiColoredShapes == true)
					valuesDataInLists = summaryValuesHolder.Count * 2;

				for (int i = 0; i < valuesDataInLists; i++)
				{
					pos+=5;
					if (pos < colors.Count)
						myColor = (Color)colors.GetByIndex(pos);
					else
						pos = 0;

					summaryShapePens.Add(new Pen(myColor));
					summaryShapeBrushes.Add(new SolidBrush(myColor));
				}
			}
            
			else if (summaryShapePens.Count == 0 && summaryShapeBrushes.Count > 0)
			{  
				for (int i = 0; i < summaryShapeBrushes.Count; i++)				
					summaryShapePens.Add(new Pen(summaryShapeBrushes[i]));					
			}

			else if (summaryShapePens.Count > 0 && summaryShapeBrushes.Count == 0)
			{
				for (int i = 0; i < summaryShapePens.Count; i++)
				{
					Brush b = summaryShapePens[i].Brush;
					if (b != null)
						summaryShapeBrushes.Add(b);
					else
					{
						b = new SolidBrush(summaryShapePens[i].Color);
						summaryShapeBrushes.Add(b);
					}
				}
			}
			
			else if (summaryShapePens.Count > 0 && summaryShapeBrushes.Count > 0)
			{             
				if (summaryShapePens.Count > summaryShapeBrushes.Count)
				{                    
					for (int i = summaryShapeBrushes.Count; i < summaryShapePens.Count; i++)
					{
						summaryShapeBrushes.Add(summaryShapeBrushes[i - summaryShapeBrushes.Count]);
					}
				}
				else
				{
					for (int i = summaryShapePens.Count; i < summaryShapeBrushes.Count; i++)
					{
						summaryShapePens.Add(summaryShapePens[i - summaryShapePens.Count]);
					}
				}
			}		
		}
	}
}
