namespace MindFusion.MasterChart.WinForms
{
	using System;
	using System.Data;
	using System.Collections;
	using System.Windows.Forms;
	using System.Drawing;
	using System.Drawing.Imaging;
	using System.ComponentModel;
	using Brush = MindFusion.MasterChart.Brush;
	using SolidBrush = MindFusion.MasterChart.SolidBrush;

	public abstract class Chart : System.Windows.Forms.Control
	{
		protected MindFusion.MasterChart.Chart theChart = null;
		
		private License license = null;

		Rectangle metaRect;

		protected ResizeType resizeType;

		protected HScrollBar hScrollBar;

		protected VScrollBar vScrollBar;

		Image output = null;

		// Set while ClearData draws the cleared chart into the chart image.
		bool clearingData = false;

		public Chart()
		{
			// The license is obtained before any other setup. If LicenseManager.Validate throws,
			// the control is never constructed.
			license = LicenseManager.Validate(GetType(), this);
			
			// Opaque together with the empty OnPaintBackground means the control paints every
			// pixel itself. ResizeRedraw repaints the whole area when the size changes.
			SetStyle(ControlStyles.Opaque, true);
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);

			dataSource = null;
			dataMember = "";
			bindingList = null;
			listChangedHandler = new ListChangedEventHandler(bindingList_ListChanged);
			lastSchema = null;
			lastTable = null;

			AccessibleRole = AccessibleRole.Chart;
			imagePos = ImagePos.Scroll;
			chartImagePos = ImagePos.Center;
			chartImage = null;

			base.BackColor = Color.White;
		}

		/// <summary>
		/// The license object is released in the finalizer, because the control holds it for its
		/// whole lifetime.
		/// </summary>
		~Chart()
		{
			if (license != null)
				license.Dispose();
		}

		#region Hidden Properties

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color ForeColor
		{
			// The foreground colour always reads as black. Text colours are controlled through the
			// brush properties instead.
			get { return Color.Black; }
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Font Font
		{
			get { return base.Font; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override RightToLeft RightToLeft
		{
			get { return base.RightToLeft; }
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string Text
		{
			get { return base.Text; }
		}

		#endregion

		#region Appearance Properties

		[Category("Appearance")]
		[Description("Gets or sets the color used to paint the chart's background.")]
		[DefaultValue(typeof(Color), "White")]
		public override Color BackColor
		{
			get 
			{ 
				return base.BackColor; 
			} 
			set 
			{ 
				// Changing BackColor also replaces the background brush with a solid brush of that
				// colour, so the two stay in step. Setting the same colour again leaves a custom
				// brush untouched.
				if (base.BackColor != value)
				{
					base.BackColor = value;
					this.BackgroundBrush = new SolidBrush (value);
				}
			}
		}

		[Category("Appearance")]
		[Description("Gets or sets the brush used to paint the chart background.")]
		public Brush BackgroundBrush
		{ 
			get 
			{ 
				return theChart.BackgroundBrush;
			} 
			set 
			{
				// Assigning null restores the default brush rather than storing null. The other
				// brush and font setters below follow the same rule.
				if (value == null)
					theChart.BackgroundBrush = _defaultBackgroundBrush;
				else if (theChart.BackgroundBrush != value)
					theChart.BackgroundBrush = value;
				// Every appearance setter rebuilds the chart image and then repaints. The image is
				// a cached rendering and does not update by itself.
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the background brush to its default value.
		/// </summary>
		public void ResetBackgroundBrush()
		{
			theChart.BackgroundBrush = this._defaultBackgroundBrush;
		}

		private bool ShouldSerializeBackgroundBrush()
		{
			// The brush is written to designer code only when it differs from the default, as
			// judged by the brush's Equals.
			return !theChart.BackgroundBrush.Equals(this._defaultBackgroundBrush);
		}

		/// <summary>
		/// Gets the size of the chart. Note that this variable 
		/// is set after the DrawChart method is called.
		/// </summary>
		[Browsable(false)]
		[Description("Gets the size of the chart.")]
		public SizeF ChartSize
		{
			get
			{
				return theChart.ChartSize;
			}
		}

		/// <summary>
		/// Sets the color used to draw the lables on axis and summary values.
		/// </summary>
		[Description("Gets or sets the brush used to draw the chart labels.")]
		[Category("Appearance")]
		public Brush LabelBrush
		{
			get 
			{ 
				return this.theChart.LabelBrush;
			} 
			set 
			{ 
				if (value == null)
					this.theChart.LabelBrush = this._defaultLabelBrush;
				else
					this.theChart.LabelBrush = value; 
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the label brush to its default value.
		/// </summary>
		public void ResetLabelBrush()
		{
			theChart.LabelBrush = this._defaultLabelBrush;
		}

		private bool ShouldSerializeLabelBrush()
		{
			return !theChart.LabelBrush.Equals(this._defaultLabelBrush);
		}

		/// <summary>
		/// Gets or sets the font used to draw axis labels and summary values.
		/// </summary>
		[Description("Gets or sets the font used to draw the chart labels.")]
		[Category("Appearance")]
		public Font LabelFont
		{
			get 
			{ 
				return this.theChart.LabelFont;
			} 
			set 
			{
				if (value == null)
					this.theChart.LabelFont = this._defaultLabelFont;
				else
					this.theChart.LabelFont = value; 
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the label font to its default value.
		/// </summary>
		public void ResetLabelFont()
		{
			theChart.LabelFont = this._defaultLabelFont;
		}

		private bool ShouldSerializeLabelFont()
		{
			return !theChart.LabelFont.Equals(this._defaultLabelFont);
		}

		/// <summary>
		/// Gets or sets the brush used to draw the legend texts.
		/// </summary>
		[Description("Gets or sets the brush used to draw the legend text.")]
		[Category("Appearance")]
		public Brush LegendBrush
		{
			get
			{
				return this.theChart.LegendBrush;
			}
			set
			{
				if (value == null)
					this.theChart.LegendBrush = this._defaultLegendBrush;
				else
					this.theChart.LegendBrush = value;
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the legend brush to its default value.
		/// </summary>
		public void ResetLegendBrush()
		{
			theChart.LegendBrush = this._defaultLegendBrush;
		}

		private bool ShouldSerializeLegendBrush()
		{
			return !theChart.LegendBrush.Equals(this._defaultLegendBrush);
		}

		/// <summary>
		/// Gets or sets the font used to draw legend texts.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the font used to draw legend text.")]
		public Font LegendFont
		{
			get 
			{ 
				return this.theChart.LegendFont;
			}
			set 
			{
				if (value == null)
					this.theChart.LegendFont = this._defaultLegendFont;
				else
					this.theChart.LegendFont = value;
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the legend font to its default value.
		/// </summary>
		public void ResetLegendFont()
		{
			theChart.LegendFont = this._defaultLegendFont;
		}

		private bool ShouldSerializeLegendFont()
		{
			return !theChart.LegendFont.Equals(this._defaultLegendFont);
		}

		/// <summary>
		/// Determines whether to paint bars in different colors.
		/// </summary>
		[Description("Specifies whether to paint bars in different colors.")]
		[Category("Appearance")]
		[DefaultValue(true)]
		public bool MultiColored
		{
			get 
			{ 
				return this.theChart.MultiColored;
			}
			set 
			{ 
				if (this.theChart.MultiColored != value)
				{
					this.theChart.MultiColored = value; 
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Determines whether axis lables are paint in different colors.
		/// </summary>
		[DefaultValue(false)]
		[Category("Labels")]
		[Description("Specifies whether to paint axis labels in different colors.")]
		public bool MultiColoredLabels
		{
			get 
			{ 
				return this.theChart.MultiColoredLabels;
			} 
			set 
			{ 
				if (this.theChart.MultiColoredLabels != value)
				{
					this.theChart.MultiColoredLabels = value; 
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brush used to draw the subtitle text.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the brush used to paint the subtitle text.")]
		public Brush SubTitleBrush
		{
			get 
			{ 
				return this.theChart.SubTitleBrush;
			} 
			set 
			{ 
				if (value == null)
					this.theChart.SubTitleBrush = this._defaultSubTitleBrush;
				else
					this.theChart.SubTitleBrush = value; 
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the subtitle brush to its default value.
		/// </summary>
		public void ResetSubTitleBrush()
		{
			theChart.SubTitleBrush = this._defaultSubTitleBrush;
		}

		private bool ShouldSerializeSubTitleBrush()
		{
			return !theChart.SubTitleBrush.Equals(this._defaultSubTitleBrush);
		}
		
		/// <summary>
		/// Gets or sets the brush used to draw the title text.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the brush used to paint the title text.")]
		public Brush TitleBrush
		{
			get 
			{ 
				return this.theChart.TitleBrush;
			} 
			set 
			{ 
				if (value == null)
					this.theChart.TitleBrush = this._defaultTitleBrush;
				else
					this.theChart.TitleBrush = value; 
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the title brush to its default value.
		/// </summary>
		public void ResetTitleBrush()
		{
			theChart.TitleBrush = this._defaultTitleBrush;
		}

		private bool ShouldSerializeTitleBrush()
		{
			return !theChart.TitleBrush.Equals(this._defaultTitleBrush);
		}

		/// <summary>
		/// Sets the text painted below the chart title.
		/// </summary>
		[DefaultValue("")]
		[Description("Gets or sets the text displayed as subtitle of the chart.")]
		[Category("Appearance")]
		public string SubTitleText
		{
			get 
			{ 
				return this.theChart.SubTitleText;
			} 
			set 
			{ 
				if (this.theChart.SubTitleText != value)
				{
					this.theChart.SubTitleText = value; 
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Sets the text painted above the chart.
		/// </summary>
		[DefaultValue("")]
		[Description("Gets or sets the text displayed as title of the chart.")]
		[Category("Appearance")]
		public string TitleText
		{
			get 
			{ 
				return this.theChart.TitleText;
			} 
			set 
			{ 
				if (this.theChart.TitleText != value)
				{
					this.theChart.TitleText = value; 
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the font used to draw the text painted below 
		/// the chart title.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the font used to draw SubTitleText.")]
		public Font SubTitleFont
		{
			get 
			{ 
				return this.theChart.SubTitleFont;
			}
			set 
			{
				if (value == null)
					this.theChart.SubTitleFont = this._defaultSubTitleFont;
				else
					this.theChart.SubTitleFont = value;
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the subtitle font to its default value.
		/// </summary>
		public void ResetSubTitleFont()
		{
			theChart.SubTitleFont = this._defaultSubTitleFont;
		}

		private bool ShouldSerializeSubTitleFont()
		{
			return !theChart.SubTitleFont.Equals(this._defaultSubTitleFont);
		}

		/// <summary>
		/// Gets or sets the font used to draw the text painted above 
		/// the chart. 
		/// </summary>
		[Description("Gets or sets the font used to draw TitleText.")]
		[Category("Appearance")]
		public Font TitleFont
		{
			get 
			{ 
				return this.theChart.TitleFont;
			} 
			set 
			{ 
				if (value == null)
					this.theChart.TitleFont = this._defaultTitleFont;
				else
					this.theChart.TitleFont = value;
				this.updateChart();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Resets the title font to its default value.
		/// </summary>
		public void ResetTitleFont()
		{
			theChart.TitleFont = this._defaultTitleFont;
		}

		private bool ShouldSerializeTitleFont()
		{
			return !theChart.TitleFont.Equals(this._defaultTitleFont);
		}

		/// <summary>
		/// Gets or sets a brush list used to paint the chart series values.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public BrushList ChartBrushes
		{
			get
			{
				return this.theChart.ChartBrushes;
			}
			set
			{
				if (this.theChart.ChartBrushes != value)
				{
					this.theChart.ChartBrushes = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a brush list used to paint the chart series values.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public BrushList Y2ChartBrushes
		{
			get
			{
				return this.theChart.Y2ChartBrushes;
			}
			set
			{
				if (this.theChart.Y2ChartBrushes != value)
				{
					this.theChart.Y2ChartBrushes = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a value representing the maximum width of the legend box.
		/// </summary>
		[Description("Specifies the maximal width of the legend box.")]
		[DefaultValue(100.0f)]
		[Category("Appearance")]
		public float MaxLegendWidth
		{
			get
			{
				return theChart.MaxLegendWidth;
			}
			set
			{
				if (theChart.MaxLegendWidth != value)
				{
					theChart.MaxLegendWidth = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a pen list used to paint the chart series values.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public PenList ChartPens
		{
			get
			{
				return this.theChart.ChartPens;
			}
			set
			{
				if (this.theChart.ChartPens != value)
				{
					this.theChart.ChartPens = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}
		/// <summary>
		/// Gets or sets a pen list used to paint the chart Y2 series values.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public PenList Y2ChartPens
		{
			get
			{
				return this.theChart.Y2ChartPens;
			}
			set
			{
				if (this.theChart.Y2ChartPens != value)
				{
					this.theChart.Y2ChartPens = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets a function to use instead of the predefined one for the chart type.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CalculateFunctionDelegate CalculateFunction
		{
			get
			{
				return theChart.CalculateFunction;
			}
			set
			{
				theChart.CalculateFunction = value;
				updateChart();
				this.Invalidate();
			}
		}
		#endregion
		#region implementation

		private RectangleF calcChartImageRect()
		{
			RectangleF rct = RectangleF.Empty;
			rct.X = theChart.XAxis_StartCoord.X;
			rct.Y = theChart.YAxis_StartCoord.Y;
			rct.Width = theChart.xAxisLengthCalc;
			rct.Height = theChart.yAxisLengthCalc;
			// In 3D mode the plot area is shifted right by the depth and up by depth * sin(45°).
			// For example, a depth of 10 moves it 10 px right and about 7.07 px up, which matches
			// the oblique projection of the back wall.
			if (theChart.depth3DSpace > 0)
			{
				float Sin = (float)Math.Sin(Math.PI / 4);
				rct.X += theChart.depth3DSpace;
				rct.Y -= theChart.depth3DSpace * Sin; 
			}

			// The rectangle above is in chart-image coordinates. The switch below maps it into
			// client coordinates the same way OnPaint maps the image, so the chart picture lines
			// up with the drawn plot area.
			RectangleF fc2 = rct;
			switch (this.ResizeType)
			{
				case ResizeType.Stretch:
				{
					// Stretch scales each axis on its own. For example, a 400x300 client showing
					// an 800x600 image gives factors of 0.5 and 0.5.
					float cWdt = ((float)base.ClientRectangle.Width)/((float)metaRect.Width);
					float cHgt = ((float)base.ClientRectangle.Height)/((float)metaRect.Height);
					fc2.X *= cWdt;
					fc2.Y *= cHgt;
					fc2.Width *= cWdt;
					fc2.Height *= cHgt;
				}
					break;
				case ResizeType.Scrollable:
					// In scroll mode the plot area moves opposite to the scroll position, in the
					// same way as the image drawn in OnPaint.
					fc2.X -= hScrollBar.Value;
					fc2.Y -= vScrollBar.Value;
					break;
				case ResizeType.Fit:
				{
					// A zero image height would make the aspect ratio divide by zero. In that case
					// the rectangle is left unscaled.
					if (metaRect.Height != 0)
					{
						float fitWdt = ((float)base.ClientRectangle.Width)/((float)base.ClientRectangle.Height);
						float metaWdt = ((float)metaRect.Width)/((float)metaRect.Height);
						RectangleF rctFit = RectangleF.Empty;
						// Fit keeps the image aspect ratio and touches the client on one axis. For
						// example, a 400x300 client (1.33) and an 800x400 image (2.0) give a fit
						// of 400x200, centred at Y = 50, with a scale of 0.5.
						if (fitWdt < metaWdt)
						{
							if (fitWdt != 0)
							{
								rctFit = new RectangleF(0, 0, base.ClientRectangle.Width, base.ClientRectangle.Width / metaWdt);
							}
						} 
						else if (fitWdt != 0)
						{
							rctFit = new RectangleF(0, 0, base.ClientRectangle.Height * metaWdt, base.ClientRectangle.Height);
						}
						rctFit.X = (base.ClientRectangle.Width - rctFit.Width)/2;
						rctFit.Y = (base.ClientRectangle.Height - rctFit.Height)/2;
						float metaFactorW = rctFit.Width/metaRect.Width;
						float metaFactorH = rctFit.Height/metaRect.Height;
						fc2.X = rctFit.X + rct.X * metaFactorW;
						fc2.Y = rctFit.Y + rct.Y * metaFactorH;
						fc2.Width *= metaFactorW;
						fc2.Height *= metaFactorH;
					}
				}
					break;
				case ResizeType.Center:
				{
					// The offsets are computed in integer arithmetic before conversion, so an odd
					// difference rounds down. For example, (501 - 400) / 2 gives 50. The offsets
					// can be negative when the client is smaller than the image.
					float cntX = (base.ClientRectangle.Width - metaRect.Width)/2;
					float cntY = (base.ClientRectangle.Height - metaRect.Height)/2;
					fc2.X += cntX;
					fc2.Y += cntY;
				}
					break;
			}
			return fc2;
		}

		protected override void OnPaintBackground(PaintEventArgs pe)
		{
		}
		
		/// <summary>
		/// All drawing goes to an off-screen bitmap that is copied in one step. Together with the
		/// Opaque style and the empty OnPaintBackground, this means the control is never erased
		/// first, so it does not flicker.
		/// </summary>
		protected override void OnPaint(PaintEventArgs pe)
		{
			// Below 4 px in either direction nothing is painted at all, which avoids creating a
			// near-empty bitmap.
			if (base.ClientRectangle.Width < 4 || base.ClientRectangle.Height < 4)
				return;

			Bitmap bmp = new Bitmap(base.ClientRectangle.Width, base.ClientRectangle.Height);
			RectangleF rctExt = RectangleF.Empty;
			if (chartImage != null)
			{
				rctExt = calcChartImageRect();
			}

			if (bmp != null)
			{
				Graphics gr = Graphics.FromImage(bmp);
									
				// The background brushes are painted here only when an image is shown. In that
				// case the rendered chart was drawn without those brushes, so the images are not
				// covered.
				if (this.BackgroundImage != null || this.ChartImage != null)
				{
					if (theChart.BackgroundBrush != null)
					{
						System.Drawing.Brush br = theChart.BackgroundBrush.CreateGdiBrush(base.ClientRectangle);
						gr.FillRectangle(br, base.ClientRectangle);
						br.Dispose();
					}
					if (theChart.ChartBackgroundBrush != null)
					{
						System.Drawing.Brush br = theChart.ChartBackgroundBrush.CreateGdiBrush(rctExt);
						gr.FillRectangle(br, rctExt);
						br.Dispose();
					}
				}

				if (this.BackgroundImage != null)
				{
					if (imagePos == ImagePos.Scroll)
					{
						if (this.resizeType == ResizeType.Scrollable)
						{
							// The tiled background texture is shifted by the scroll position so
							// the pattern moves with the chart contents.
							TextureBrush txbr = new TextureBrush(this.BackgroundImage, System.Drawing.Drawing2D.WrapMode.Tile);
							txbr.TranslateTransform(- hScrollBar.Value, - vScrollBar.Value);
							gr.FillRectangle(txbr, base.ClientRectangle);
							txbr.Dispose();
						}
						else
						{
							TextureBrush txbr = new TextureBrush(this.BackgroundImage, System.Drawing.Drawing2D.WrapMode.Tile);
							gr.FillRectangle(txbr, base.ClientRectangle);
							txbr.Dispose();
						}
					}
					else
					{
						drawPicture(gr, this.BackgroundImage, base.ClientRectangle, imagePos);
					}
				}

				if (chartImage != null)
				{
					if (chartImagePos == ImagePos.Scroll)
					{
						if (this.resizeType == ResizeType.Scrollable)
						{
							TextureBrush txbr = new TextureBrush(this.chartImage, System.Drawing.Drawing2D.WrapMode.Tile);
							txbr.TranslateTransform(- hScrollBar.Value, - vScrollBar.Value);
							gr.FillRectangle(txbr, rctExt);
							txbr.Dispose();
						}
						else
						{
							TextureBrush txbr = new TextureBrush(this.chartImage, System.Drawing.Drawing2D.WrapMode.Tile);
							gr.FillRectangle(txbr, rctExt);
							txbr.Dispose();
						}
					}
					else
					{
						drawPicture(gr, this.chartImage, rctExt, chartImagePos);
					}
				}

				if (output != null)
				{
					// The chart image itself is drawn only when the client exceeds 10 px each way.
					// The image-size checks further down also skip drawing when the target is 3 px
					// or less.
					if (base.ClientRectangle.Width > 10 && base.ClientRectangle.Height > 10)
					{
						switch (this.resizeType)
						{
							case ResizeType.Stretch:
								// Stretch maps the whole image onto the client and ignores aspect
								// ratio. The metafile output keeps this scaling free of pixel
								// blur.
								gr.DrawImage(output, base.ClientRectangle, metaRect, GraphicsUnit.Pixel);
								break;
							case ResizeType.Fit:
							{
								if (metaRect.Height != 0)
								{
									float fitWdt = ((float)base.ClientRectangle.Width)/((float)base.ClientRectangle.Height);
									float metaWdt = ((float)metaRect.Width)/((float)metaRect.Height);
									Rectangle rctFit = this.metaRect;
									if (fitWdt < metaWdt)
									{
										if (fitWdt != 0)
										{
											rctFit = new Rectangle(0, 0, base.ClientRectangle.Width, (int)((float)base.ClientRectangle.Width / metaWdt));
										}
									} 
									else if (fitWdt != 0)
									{
										rctFit = new Rectangle(0, 0, (int)((float)base.ClientRectangle.Height * metaWdt), base.ClientRectangle.Height);
									}
									rctFit.X = (base.ClientRectangle.Width - rctFit.Width)/2;
									rctFit.Y = (base.ClientRectangle.Height - rctFit.Height)/2;
									// Without images the background was already painted into the
									// chart image. It is repainted here so the margins left around
									// a centred or fitted image are filled.
									if (this.BackgroundImage == null && this.ChartImage == null)
									{
										System.Drawing.Brush br = theChart.BackgroundBrush.CreateGdiBrush(base.ClientRectangle);
										gr.FillRectangle(br, base.ClientRectangle);
										br.Dispose();
										if (theChart.ChartBackgroundBrush != null)
										{
											br = theChart.BackgroundBrush.CreateGdiBrush(rctExt);
											gr.FillRectangle(br, rctExt);
											br.Dispose();
										}
									}
									if (rctFit.Width > 3 && rctFit.Height > 3)
										gr.DrawImage(output, rctFit, metaRect, GraphicsUnit.Pixel);
								}
							}
								break;
							case ResizeType.Center:
							{
								Rectangle rctCenter = this.metaRect;
								rctCenter.X = (base.ClientRectangle.Width - metaRect.Width)/2;
								rctCenter.Y = (base.ClientRectangle.Height - metaRect.Height)/2;
								if (this.BackgroundImage == null && this.ChartImage == null)
								{
									System.Drawing.Brush br = theChart.BackgroundBrush.CreateGdiBrush(base.ClientRectangle);
									gr.FillRectangle(br, base.ClientRectangle);
									br.Dispose();
									if (theChart.ChartBackgroundBrush != null)
									{
										br = theChart.BackgroundBrush.CreateGdiBrush(rctExt);
										gr.FillRectangle(br, rctExt);
										br.Dispose();
									}
								}
								if (rctCenter.Width > 3 && rctCenter.Height > 3)
									gr.DrawImage(output, rctCenter, metaRect, GraphicsUnit.Pixel);
							}
								break;
							case ResizeType.Scrollable:
							{
								Rectangle rctCenter = this.metaRect;
								// The 1:1 image is offset by the scroll positions, so scrolling
								// right moves the chart left.
								rctCenter.X = -hScrollBar.Value;
								rctCenter.Y = -vScrollBar.Value;
								if (this.BackgroundImage == null && this.ChartImage == null)
								{
									System.Drawing.Brush br = theChart.BackgroundBrush.CreateGdiBrush(base.ClientRectangle);
									gr.FillRectangle(br, base.ClientRectangle);
									br.Dispose();
									if (theChart.ChartBackgroundBrush != null)
									{
										br = theChart.BackgroundBrush.CreateGdiBrush(rctExt);
										gr.FillRectangle(br, rctExt);
										br.Dispose();
									}
								}
								if (rctCenter.Width > 3 && rctCenter.Height > 3)
									gr.DrawImage(output, rctCenter, metaRect, GraphicsUnit.Pixel);
							}
								break;
						}
					}
				}
				
				gr.Dispose();
				// The off-screen bitmap is copied at the origin and then disposed. Each paint
				// allocates a fresh bitmap of the client size.
				pe.Graphics.DrawImage(bmp, 0, 0);
				bmp.Dispose();
			}

			base.OnPaint(pe);
		}

		/// <summary>
		/// Only a repaint is requested here. The chart image is not rebuilt on resize, because the
		/// resize modes rescale or position the existing image.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			this.Invalidate();
			base.OnResize(e);
		}

		/// <summary>
		/// Draws the chart to the chart image.
		/// </summary>
		private void render()
		{
			Graphics g = Graphics.FromImage(output);
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;
			
			if (this.BackgroundImage != null && this.ChartImage != null)
			{
				Brush br = theChart.BackgroundBrush;
				Brush br2 = theChart.ChartBackgroundBrush;
				theChart.BackgroundBrush = null;
				theChart.ChartBackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.DrawChart();
				theChart.BackgroundBrush = br;
				theChart.ChartBackgroundBrush = br2;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage != null && this.ChartImage == null)
			{
				Brush br = theChart.BackgroundBrush;
				theChart.BackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.DrawChart();
				theChart.BackgroundBrush = br;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage == null && this.ChartImage != null)
			{
				Brush br = theChart.ChartBackgroundBrush;
				Brush br2 = theChart.BackgroundBrush;
				theChart.ChartBackgroundBrush = null;
				theChart.BackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.DrawChart();
				theChart.ChartBackgroundBrush = br;
				theChart.BackgroundBrush = br2;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage == null && this.ChartImage == null)
			{
				theChart.ChartGraphics = g;
				theChart.DrawChart();
				theChart.ChartGraphics = null;
			}

			g.Dispose();
		}

		/// <summary>
		/// This follows the same brush suspension pattern as render, but calls ClearData instead of
		/// DrawChart.
		/// </summary>
		private void renderClearData()
		{
			Graphics g = Graphics.FromImage(output);
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;
			
			if (this.BackgroundImage != null && this.ChartImage != null)
			{
				Brush br = theChart.BackgroundBrush;
				Brush br2 = theChart.ChartBackgroundBrush;
				theChart.BackgroundBrush = null;
				theChart.ChartBackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.ClearData();
				theChart.BackgroundBrush = br;
				theChart.ChartBackgroundBrush = br2;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage != null && this.ChartImage == null)
			{
				Brush br = theChart.BackgroundBrush;
				theChart.BackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.ClearData();
				theChart.BackgroundBrush = br;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage == null && this.ChartImage != null)
			{
				Brush br = theChart.ChartBackgroundBrush;
				Brush br2 = theChart.BackgroundBrush;
				theChart.ChartBackgroundBrush = null;
				theChart.BackgroundBrush = null;
				theChart.ChartGraphics = g;
				theChart.ClearData();
				theChart.ChartBackgroundBrush = br;
				theChart.BackgroundBrush = br2;
				theChart.ChartGraphics = null;
			}
			else if (this.BackgroundImage == null && this.ChartImage == null)
			{
				theChart.ChartGraphics = g;
				theChart.ClearData();
				theChart.ChartGraphics = null;
			}

			g.Dispose();
		}

		/// <summary>
		/// Generates an image of the current state of the chart.
		/// </summary>
		/// <returns>
		/// An Image object containing a snapshot of the chart.
		/// </returns>

		public Image CreateBitmap()
		{
			Rectangle rect = calcRect();
			Bitmap bmp = new Bitmap(rect.Width, rect.Height);
			Graphics g = Graphics.FromImage(bmp);
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;
			theChart.ChartGraphics = g;
			theChart.DrawChart();
			theChart.ChartGraphics = null;
			g.Dispose();
			return bmp;
		}

		private Rectangle calcRect()
		{
			// The 64x64 bitmap only supplies a Graphics for text measurement. Its size does not
			// limit the result. The calculated size is truncated to whole pixels, so 300.9 becomes
			// 300.
			Bitmap bmp = new Bitmap(64, 64);		
			Graphics g = Graphics.FromImage(bmp);
			g.PageUnit = GraphicsUnit.Pixel;
			theChart.ChartGraphics = g;
			SizeF size = theChart.CalculateSize();
			theChart.ChartGraphics = null;
			g.Dispose();
			bmp.Dispose();
			return new Rectangle(0, 0, (int)size.Width, (int)size.Height);
		}

		[Description("Specifies how the chart image should be positioned in the control area.")]
		[Category("Layout")]
		[DefaultValue(typeof(ResizeType), "Fit")]
		public ResizeType ResizeType
		{
			get
			{
				return this.resizeType;
			}
			set
			{
				if (this.resizeType != value)
				{
					this.resizeType = value;
					// The chart is rebuilt before the scroll bars are reset, because their ranges
					// are computed from the new image size. When leaving Scrollable, the bars are
					// removed, disposed and set to null, and the paint code only reads them in
					// Scrollable mode.
					this.updateChart();
					if (this.resizeType == ResizeType.Scrollable)
						this.resetScrollBars();
					else
					{
						this.Controls.Remove(this.hScrollBar);
						this.Controls.Remove(this.vScrollBar);
						if (hScrollBar != null)
						{
							hScrollBar.Dispose();
							vScrollBar.Dispose();
						}
						hScrollBar = null;
						vScrollBar = null;
					}
					this.Invalidate();
				}
			}
		}

		private void resetScrollBars()
		{
			// The bars are created once and reused afterwards. Later calls only recompute their
			// ranges, so ValueChanged is never subscribed twice.
			if (this.hScrollBar == null)
			{
				this.hScrollBar = new HScrollBar();
				this.hScrollBar.ValueChanged += new EventHandler(ScrollEvent);
				this.Controls.Add(this.hScrollBar);
				this.hScrollBar.Dock = DockStyle.Bottom;
			}
			if (this.vScrollBar == null)
			{
				this.vScrollBar = new VScrollBar();
				this.Controls.Add(this.vScrollBar);
				this.vScrollBar.ValueChanged += new EventHandler(ScrollEvent);
				this.vScrollBar.Dock = DockStyle.Right;
			}
			// The scroll position is reset to the origin every time the bars are reset, so a
			// re-render always shows the top-left of the chart again.
			this.hScrollBar.Minimum = 0;
			// The horizontal range is the part of the chart image that does not fit, plus the
			// vertical bar's width, because the docked bar covers that strip of the client area.
			// For example, an 800 px wide image in a 600 px client with a 17 px bar gives 800 -
			// 600 + 17 = 217. Math.Max keeps the maximum at 1 or more when the image fits, so the
			// range never collapses to zero or goes negative.
			this.hScrollBar.Maximum = Math.Max(1, output.Width - base.ClientRectangle.Width + vScrollBar.Width);
			this.hScrollBar.Value = 0;
			this.vScrollBar.Minimum = 0;
			// This is the vertical counterpart of the range above, padded by the horizontal bar's
			// height. Both bars must exist before either maximum is computed, because each formula
			// reads the other bar's size.
			this.vScrollBar.Maximum = Math.Max(1, output.Height - base.ClientRectangle.Height + hScrollBar.Height);
			this.vScrollBar.Value = 0;
		}

		internal void ScrollEvent(object sender, EventArgs e)
		{
			this.Invalidate();
		}

		protected void updateChart()
		{
			// The axis settings that the cleared chart changes come here too; they must not
			// replace the image ClearData is drawing on.
			if (clearingData)
				return;
			newChartImage();
			this.render();
		}

		/// <summary>
		/// Makes a new, empty chart image of the chart's size.
		/// </summary>
		private void newChartImage()
		{
			// The previous chart image is released before a new one replaces it, because every
			// appearance change comes through here.
			if (output != null)
			{
				output.Dispose();
				output = null;
			}
			Graphics g = this.CreateGraphics();
			this.metaRect = calcRect();
			// Stretch and Fit scale the image when it is drawn, so a vector metafile is recorded
			// to keep the scaled output sharp. Center and Scrollable draw 1:1, so a bitmap of the
			// exact chart size is enough. The metafile is created against the control's device
			// context, which is released as soon as the metafile exists.
			if (this.ResizeType == ResizeType.Stretch || this.ResizeType == ResizeType.Fit)
			{
				IntPtr hdc = g.GetHdc();
				output = new Metafile(hdc, metaRect, MetafileFrameUnit.Pixel);
				g.ReleaseHdc(hdc);
			}
			else
			{
				output = new Bitmap(this.metaRect.Width, this.metaRect.Height, g);
			}
			g.Dispose();
		}

		/// <summary>
		/// Renders the chart again.
		/// </summary>
		public void UpdateChart()
		{
			// Unlike updateChart, this public entry point also recalculates the scroll ranges,
			// since a re-render can change the image size.
			updateChart();
			if (this.ResizeType == ResizeType.Scrollable)
				resetScrollBars();
			this.Invalidate();
		}

		/// <summary>
		/// Removes the chart's data and shows the bare chart.
		/// </summary>
		public void ClearData()
		{
			// Only the cleared chart is drawn into a fresh image.
			newChartImage();
			clearingData = true;
			renderClearData();
			clearingData = false;
			this.Invalidate();
		}

		/// <summary>
		/// Resets the scroll bars and repaints the control.
		/// </summary>
		public void UpdateScrollBars()
		{
			if (this.ResizeType == ResizeType.Scrollable)
				resetScrollBars();
			this.Invalidate();
		}

		/// <summary>
		/// The base implementation does nothing. Derived charts read their fields from the data
		/// source here. It also runs on every ListChanged notification.
		/// </summary>
		protected virtual void dataBind()
		{
		}

		/// <summary>
		/// Binds the chart to its data source.
		/// </summary>
		public void DataBind()
		{
			dataBind ();
			this.updateChart();
			this.Invalidate();
		}

		protected ArrayList arrayListFromData(string fieldName)
		{
			// With no data source this returns null, not an empty list.
			if (this.DataSource == null)
				return null;
			IList iList = getDataAsIList();
			ArrayList arr = new ArrayList();
			
			for (int iCounter = 0; iCounter < iList.Count; iCounter++)
			{
				arr.Add(getField(iList[iCounter], fieldName));
			}
			
			// In the designer an empty bound source yields the values 0 to 11, so the control
			// still shows a sample chart at design time.
			if (this.Site != null && this.Site.DesignMode && arr.Count == 0 && dataSource != null)
			{
				for (int iCounter = 0; iCounter < 12; iCounter++)
					arr.Add(iCounter);
			}
			
			return arr;
		}

		protected ArrayList arrayListArrayFromData(string fieldNames)
		{
			// Names are split on commas without trimming, so "A, B" looks up "A" and " B". Each
			// entry of the result is one column list, or null when there is no source.
			string[] strArr = fieldNames.Split(',');
			ArrayList arr = new ArrayList();
			foreach (string fieldName in strArr)
				arr.Add(this.arrayListFromData(fieldName));
			return arr;
		}

		object dataSource;

		DataSet lastSchema;
		
		DataTable lastTable;

		/// <summary>
		/// Gets or sets the source of the data to be bound to the chart.
		/// </summary>
		[Description("Specifies a data source containing the values to be drawn.")]
		[DefaultValue(null)]
		[RefreshProperties(RefreshProperties.Repaint)]
		[TypeConverter("System.Windows.Forms.Design.DataSourceConverter,System.Design")]
		[Category("Data")]
		public Object DataSource
		{
			get 
			{ 
				return this.dataSource;
			} 
			set
			{
				this.dataSource = value;

				// At design time the schema of a DataSet or DataTable is cloned without its rows
				// and kept for the designer. At run time both copies stay null.
				if (this.dataSource != null && this.Site != null && this.Site.DesignMode)
				{
					lastSchema = null;

					DataSet ds = dataSource as DataSet;
					if (ds != null)
						lastSchema = ds.Clone();

					lastTable = null;

					DataTable dt = dataSource as DataTable;
					if (dt != null)
						lastTable = dt.Clone();
				}
					
				// The change notification is rewired before binding, so later list changes rebind
				// against the new source.
				this.resetSource();
				this.dataBind();
			}
		}

		/// <summary>
		/// Gets the schema information of the current DataSet. This property is
		/// designed for internal use and should not be set by user code.
		/// </summary>
		[Browsable(false)]
		internal DataSet LastSchema
		{
			get
			{
				return lastSchema;
			}
		}

		/// <summary>
		/// Gets the schema information of the current DataTable. This property is
		/// designed for internal use and should not be set by user code.
		/// </summary>
		[Browsable(false)]
		internal DataTable LastTable
		{
			get
			{
				return lastTable;
			}
		}
		
		string dataMember;
		
		/// <summary>
		/// Gets or sets a table to be bound to the chart in case the data source
		/// is a DataSet.
		/// </summary>
		[Description("The table used for data binding when the data source is set to a DataSet object.")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberListEditor,System.Design", typeof(System.Drawing.Design.UITypeEditor))]
		[Category("Data")]
		public string DataMember
		{
			get
			{
				return this.dataMember;
			}
			set
			{
				this.dataMember = value;
				this.resetSource();
				this.dataBind();
			}
		}

		IBindingList bindingList;

		ListChangedEventHandler listChangedHandler;
	
		private void bindingList_ListChanged(object sender, ListChangedEventArgs e)
		{
			dataBind();
		}

		private IList getDataAsIList()
		{
			// A DataSet with no DataMember binds to its first table.
			if (dataSource is DataSet)
			{
				DataSet ds = (DataSet)dataSource;
				if (dataMember != null && dataMember.Length > 0)
					return ((IListSource)ds.Tables[dataMember]).GetList();
				else
					return ((IListSource)ds.Tables[0]).GetList();
			}
			else if (dataSource is IListSource)
				return (dataSource as IListSource).GetList();
			else
				return (IList)dataSource;
		}

		private void resetSource()
		{
			IList iList = getDataAsIList();
			// The handler is removed from the previous list first. Otherwise an old list would
			// keep triggering dataBind, and rebinding the same list would subscribe the handler
			// twice.
			if (bindingList != null)
				bindingList.ListChanged -= listChangedHandler;

			if (iList is IBindingList)
			{
				bindingList = iList as IBindingList;
				bindingList.ListChanged += listChangedHandler;
			}
			else
				bindingList = null;
		}

		ImagePos imagePos;

		private object getField(object obj, string name)
		{
			// Rows of a DataTable or DataView are read by column name.
			if (obj is DataRowView)
			{
				DataRowView dataRow = (DataRowView)obj;
				return dataRow[name];
			}
			else if ((obj is ValueType && obj.GetType().IsPrimitive) || obj is string)
			{
				return obj;
			}
			else
			{
				try
				{
					// A readable public property takes precedence over a public field of the same
					// name.
					Type t = obj.GetType();
					System.Reflection.PropertyInfo pi = t.GetProperty(name);
					if (pi == null || !pi.CanRead)
					{
						System.Reflection.FieldInfo fi = t.GetField(name);
						if (fi == null)
							return "no field " + name;
						return fi.GetValue(obj);
					}
					else
					{
						return pi.GetValue(obj, null);
					}
				}
				catch(Exception ex)
				{
					return ex.Message;
				}
			}
		}

		/// <summary>
		/// The list of colors used to paint the chart bars in MultiColored mode.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal System.Collections.SortedList Colors
		{
			get
			{
				return theChart.Colors;
			}
			set
			{
				if (theChart.Colors != value)
				{
					theChart.Colors = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the way the background image is size to client area.
		/// </summary>
		[DefaultValue(typeof(ImagePos), "Scroll")]
		[Category("Appearance")]
		[Description("Specifies the alignment style and position of the background image.")]
		public ImagePos BkgrImagePos
		{
			get 
			{ 
				return imagePos;
			}
			set 
			{ 
				if (imagePos != value)
				{
					imagePos = value; 
					// The background image is painted in OnPaint and is not part of the chart
					// image, so a repaint is enough. The chart image position triggers a full
					// rebuild instead.
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the way the background image is size to chart area.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(typeof(ImagePos), "Center")]
		[Description("Specifies the alignment style and position of the background image.")]
		public ImagePos ChartImagePos
		{
			get
			{
				return chartImagePos;
			}
			set
			{
				if (this.chartImagePos != value)
				{
					this.chartImagePos = value;
					this.updateChart();
					this.Invalidate();
				}
			}
		}

		ImagePos chartImagePos;

		Image chartImage;

		/// <summary>
		/// Gets or sets the image to appear as background of the area owned by the chart.
		/// </summary>
		[DefaultValue(null)]
		[Description("Specifies the image for the chart background.")]
		[Category("Appearance")]
		public Image ChartImage
		{
			get
			{
				return chartImage;
			}
			set
			{
				if (this.chartImage != value)
				{
					chartImage = value;
					updateChart();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the TextRenderingHint for the chart.
		/// </summary>
		[Category("Appearance")]
		[Description("Specifies the quality of text rendering.")]
		[DefaultValue(typeof(System.Drawing.Text.TextRenderingHint), "SystemDefault")]
		public System.Drawing.Text.TextRenderingHint TextRenderingHint
		{
			get
			{
				return this.theChart.TextRenderingHint;
			}
			set
			{
				if (theChart.TextRenderingHint != value)
				{
					theChart.TextRenderingHint = value;
					updateChart();
					Invalidate();
				}
			}
		}

		Font _defaultTitleFont = new Font("Times New Roman", 16, GraphicsUnit.Point);

		Font _defaultSubTitleFont = new Font("Times New Roman", 14, FontStyle.Regular, GraphicsUnit.Point);

		Font _defaultLabelFont = new Font("Times New Roman", 12, FontStyle.Regular, GraphicsUnit.Pixel);

		Font _defaultLegendFont = new Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point);

		Brush _defaultTitleBrush = new SolidBrush (Color.Black);

		Brush _defaultSubTitleBrush = new SolidBrush (Color.Black);

		Brush _defaultLabelBrush = new SolidBrush (Color.Black);

		Brush _defaultLegendBrush = new SolidBrush (Color.Black);

		Brush _defaultBackgroundBrush = new SolidBrush ("#FFFFFFF0");
			
		internal static void drawPicture(Graphics g, Image pict, RectangleF rect, ImagePos ppos)
		{
			int i = 0, j = 0;
			float left = 0, top = 0;
			// The source size converts the image from its own DPI to the target device's DPI. For
			// example, a 100 px image stored at 96 dpi and drawn on a 120 dpi surface at scale 1
			// becomes 125 px wide.
			RectangleF rctSrc = RectangleF.FromLTRB(0f, 0f,
										pict.Size.Width / pict.HorizontalResolution * g.DpiX * g.PageScale,
										pict.Size.Height / pict.VerticalResolution * g.DpiY * g.PageScale);
			RectangleF rctImg = rctSrc;
			float Width = rctImg.Width;
			float Height = rctImg.Height; 
            
			switch (ppos)
			{
				case ImagePos.TopLeft : 
					left = rect.Left; 
					top = rect.Top; 
					// In every mode except Tile, i and j are 1, so the drawing loop below draws
					// the image exactly once.
					i = j = 1; 
					break;

				case ImagePos.BottomLeft : 
					left = rect.Left; 
					top = rect.Bottom - Height; 
					i = j = 1; 
					break;

				case ImagePos.TopRight : 
					left = rect.Right - Width; 
					top =  rect.Top; 
					i = j = 1; 
					break;

				case ImagePos.BottomRight : 
					left = rect.Right - Width; 
					top =  rect.Bottom- Height;  
					i = j = 1; 
					break;

				case ImagePos.Center :
					left = ((rect.Right + rect.Left) - Width) / 2;  
					top =  ((rect.Bottom + rect.Top) -  Height) / 2; 
					i = j = 1; 
					break;

				case ImagePos.TopCenter : 
					left = rect.X + rect.Width / 2 - Width / 2; 
					top =  rect.Y; 
					i = j = 1; 
					break;

				case ImagePos.BottomCenter :  
					left = rect.X + rect.Width / 2 - Width / 2;  
					top =  rect.Bottom - Height;
					i = j = 1; 
					break;

				case ImagePos.CenterLeft : 
					left = rect.X; 
					top =  rect.Y + rect.Height / 2 - Height / 2;
					i = j = 1; 
					break;

				case ImagePos.CenterRight :  
					left = rect.Right - Width; 
					top =  rect.Y + rect.Height / 2 -  Height / 2; 
					i = j = 1; 
					break;

				case ImagePos.Fit : 
					i = j = 1; 
					float hgt = rect.Bottom - rect.Top;
					float wdt = rect.Right - rect.Left;
					if (hgt != 0)
					{
						float dAspectRatio = wdt / hgt;
						float dAspectRatioImage = Width / Height;
						// The target is wider than the image, so the height is matched and the
						// image is centred horizontally. For example, a 400x200 target and a
						// 100x100 image give 200x200 at left 100. The sizes are truncated to whole
						// pixels.
						if (dAspectRatio > dAspectRatioImage) // Too fat
						{
							Height = (int)hgt;
							Width = (int)(dAspectRatioImage * Height);
							top = rect.Top;
							left = (rect.Right + rect.Left - Width) / 2;
						}
						else  /* Too tall */
						{
							Width = (int)wdt; 
							// A zero image aspect ratio would make the height divide by zero. In
							// that case the width is set but the position stays at the origin.
							if (dAspectRatioImage != 0)
							{
								Height = (int)(Width / dAspectRatioImage);
								left = rect.Left; 
								top =  (rect.Bottom + rect.Top - Height) / 2;
							}
						} 
					} 
				break;

				case ImagePos.Stretch : 
					Width = rect.Right - rect.Left; 
					Height = rect.Bottom - rect.Top; 
					left = rect.Left; 
					top = rect.Top;
					i = j = 1;
					break;

				case ImagePos.Tile :
					left = rect.Left;
					top = rect.Top;
					// The tile counts round up by one, so a partial last column and row are still
					// covered. For example, a 250 px width with 100 px tiles gives 3 columns.
					i = (int)((rect.Right - rect.Left) / Width) + 1;
					j = (int)((rect.Bottom - rect.Top) / Height) + 1;
					break;
			}                 
			if (ppos != ImagePos.Tile)
			{
				for (int cnt = 0; cnt < i; cnt ++)
					for (int cnt2 = 0; cnt2 < j; cnt2 ++)
						g.DrawImage (pict, left + (cnt * Width), top + (cnt2 * Height), Width, Height);
			}
			else
			{
				// Each tile is drawn 1 px larger than its rounded-up size while stepping by the
				// unrounded size. The overlap hides hairline seams between neighbouring tiles.
				RectangleF rctSrc2 = RectangleF.FromLTRB(0f, 0f,
										1f + (float)Math.Ceiling((double)pict.Size.Width / (double)pict.HorizontalResolution * g.DpiX * g.PageScale),
										1f + (float)Math.Ceiling((double)pict.Size.Height / (double)pict.VerticalResolution * g.DpiY * g.PageScale));
				RectangleF rctImg2 = rctSrc2;
				float Width2 = rctImg2.Width;
				float Height2 = rctImg2.Height;
				for (int cnt = 0; cnt < i; cnt ++)
					for (int cnt2 = 0; cnt2 < j; cnt2 ++)
						g.DrawImage (pict, left + (cnt * Width), top + (cnt2 * Height), Width2, Height2);
			}
		}

		/// <summary>
		/// Adds a user defined summary value to the chart. Do not try to combine user defined summary values with series 
		/// summary values as this will cause unpredictable results.
		/// </summary>
		/// <param name="summaryValue">Integer value that should be plotted as a summary.</param>
		/// <param name="summaryText">The text corresponding to the summary value.</param>
		public void AddCustomSummary(int summaryValue, string summaryText)
		{
			// These overloads only forward to the inner chart. No rebuild or repaint happens here,
			// so UpdateChart is needed before the summary appears.
			theChart.AddCustomSummary (summaryValue, summaryText);
		}

		/// <summary>
		/// Adds a user defined summary value to the chart. Do not try to combine user defined summary values with series 
		/// summary values as this will cause unpredictable results.
		/// </summary>
		/// <param name="summaryValue">Double value that should be plotted as a summary.</param>
		/// <param name="summaryText">The text corresponding to the summary value.</param>
		public void AddCustomSummary(double summaryValue, string summaryText)
		{
			theChart.AddCustomSummary (summaryValue, summaryText);
		}

		/// <summary>
		/// Adds a user defined summary value to the chart. Do not try to combine user defined summary values with series 
		/// summary values as this will cause unpredictable results.
		/// </summary>
		/// <param name="summaryValue">Long value that should be plotted as a summary.</param>
		/// <param name="summaryText">The text corresponding to the summary value.</param>
		public void AddCustomSummary(long summaryValue, string summaryText)
		{
			theChart.AddCustomSummary (summaryValue, summaryText);
		}

		/// <summary>
		/// Adds a user defined summary value to the chart. Do not try to combine user defined summary values with series 
		/// summary values as this will cause unpredictable results.
		/// </summary>
		/// <param name="summaryValue">Float value that should be plotted as a summary.</param>
		/// <param name="summaryText">The text corresponding to the summary value.</param>
		public void AddCustomSummary(float summaryValue, string summaryText)
		{
			theChart.AddCustomSummary (summaryValue, summaryText);
		}
		#endregion
	}
}
