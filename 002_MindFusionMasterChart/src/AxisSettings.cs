/*
 * Holds the style and format options of one chart axis as an object a property grid can edit. Each
 * setter stores a new value only when it differs from the current one, then raises the internal
 * InnerValueChanged event through updateChart so that a subscriber can react. The class does no
 * drawing and checks no ranges; the limits, delta and division coefficient use NaN to mean unset.
 * The DefaultValue attributes and the private ShouldSerialize methods tell the designer which
 * values to persist.
 */
namespace MindFusion.MasterChart
{
	using System;
	using System.ComponentModel;
	using System.Drawing.Design;

    /// <summary>
    /// Represents axis style and format settings.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class AxisSettings
    {
		/// <summary>
		/// Initializes the settings with the defaults the properties declare. No limits, delta or
		/// division coefficient are set, and the dates of the range are equal.
		/// </summary>
		public AxisSettings()
		{
			axisDelta = double.NaN;
			axisLabel = "";
			axisLength = 0;
			rotationAngle = 0;
			currencyCode = "";
			currencyMark = "";
			labelSpan = 5;
			maxValue = double.NaN;
			minValue = double.NaN;
			// One day, which is the value ShouldSerializeTimeSpan treats as the default.
			timeSpan = new TimeSpan(1,0,0,0,0);
			// "d" is the .NET standard short-date format string.
			dateTimeFormat = "d";
			divisionCoef = double.NaN;
			divisionLabel = "";
			numFormat = NumberFormat.Fixed_point;
			axisLabelType = AxisLabelType.AutoScale;
			labelPosition = AxisLabelPosition.Center;
			labelOrientation = AxisLabelOrientation.Vertical;
		}

		/// <summary>
		/// NotifyParentProperty marks the owning property as changed in the designer when this
		/// value changes, and RefreshProperties.Repaint makes the grid redraw; every property below
		/// carries both.
		/// </summary>
		[Description("Specifies the start date displayed when AxisLabelType is set to DateTime.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		public DateTime StartDateTime
		{
			get{ return startDateTime; }
			set
			{
				// Only a real change assigns and notifies, so setting the same date again raises
				// no event; every setter below uses the same guard.
				if (startDateTime != value)
				{					
					this.startDateTime = value;

                    updateChart();
				}
			}
		}

		/// <summary>
		/// Designer serialization convention: the start date is written only when it differs from
		/// the end date, so an equal pair is omitted, as after construction, even if both were set
		/// to the same later date.
		/// </summary>
		private bool ShouldSerializeStartDateTime()
		{
			return !startDateTime.Equals(endDateTime);
		}

		[Description("Specifies the end date displayed when AxisLabelType is set to DateTime.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		public DateTime EndDateTime
		{
			get{ return endDateTime; }
			set
			{
				if (endDateTime != value)
				{
					this.endDateTime = value;

                    updateChart();
				}
			}
		}

		/// <summary>
		/// Mirrors ShouldSerializeStartDateTime, so the two dates are persisted together or not at
		/// all.
		/// </summary>
		private bool ShouldSerializeEndDateTime()
		{
			return !endDateTime.Equals(startDateTime);
		}

        [Description("Specifies the rotation angle of labels.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(0.0f)]
		public float RotationAngle
		{
			get{ return rotationAngle; }
			set
			{
				if (rotationAngle != value)
				{
					this.rotationAngle = value;
					
                    updateChart();
				}
			}
		}

		[Description("Specifies the position of the label at the chart axis.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(AxisLabelPosition), "Center")]
		public AxisLabelPosition LabelPosition
		{
			get{ return labelPosition; }
			set
			{
				if (labelPosition != value)
				{					
					this.labelPosition = value;

                    updateChart();
				}
			}
		}

		[Description("Specifies the orientation of a vertical axis label.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(AxisLabelOrientation), "Vertical")]
		public AxisLabelOrientation LabelOrientation
		{
			get{ return labelOrientation; }
			set
			{
				if(labelOrientation != value)
				{
					labelOrientation = value;
					
					updateChart();
				}
			}
		}

		[Description("Specifies the span between time values used when AxisLabelType is set to DateTime.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		public TimeSpan TimeSpan
		{
			get{ return timeSpan; }
			set
			{
				if (timeSpan != value)
				{					
					this.timeSpan = value;

                    updateChart();
				}
			}
		}

		/// <summary>
		/// TimeSpan carries no DefaultValue attribute, so this method defines one day as the
		/// default; for example 12 hours is serialized and 1 day is not.
		/// </summary>
		private bool ShouldSerializeTimeSpan()
		{
			return !timeSpan.Equals(new TimeSpan(1,0,0,0,0));
		}
		
		[Description("Specifies the format of date labels used when LabelType is set to DateTime.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue("d")]
		public string DateTimeFormat
		{
			get{ return dateTimeFormat; }
			set
			{
				if (dateTimeFormat != value)
				{
					dateTimeFormat = value;

                    updateChart();
				}
			}
		}

        [Description("Specifies what type of labels to display at the axis.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(AxisLabelType), "AutoScale")]
		public AxisLabelType AxisLabelType
		{
			get{ return axisLabelType; }
			set
			{
				if (axisLabelType != value)
				{
					axisLabelType = value;

                    updateChart();
				}
			}
		}

		[Description("Specifies the distance between the axis labels.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
        [DefaultValue(5.0f)]
		public float LabelSpan
		{
			get{ return labelSpan; }
			set
			{
				if (labelSpan != value)
				{
					labelSpan= value;
					
                    updateChart();
				}
			}	
		}

		/// <summary>
		/// A length of 0 is stored like any other value; this class gives it no special meaning.
		/// </summary>
		[Description("Specifies the length of the axis in pixels.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(0.0f)]
		public float AxisLength
		{
			get{ return axisLength; }
			set
			{
				if (axisLength != value)
				{
					axisLength= value;
					
                    updateChart();
				}
			}
		}

		[Description("Specifies the interval between axis labels.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
        [DefaultValue(double.NaN)]
		public double AxisDelta
		{
			get{ return axisDelta; }
			set
			{
				// NaN != NaN is true, so assigning NaN while the field already holds NaN still
				// counts as a change and raises the event; the same holds for DivisionCoef,
				// MinValue and MaxValue.
				if (axisDelta != value)
				{
					axisDelta= value;
					
                    updateChart();
				}
			}
		}

        [Description("A division coefficient applied to axis label values.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(double.NaN)]
		public double DivisionCoef
		{
			get{ return divisionCoef; }
			set
			{
				if (divisionCoef != value)
				{
					divisionCoef = value;

                    updateChart();
				}
			}
		}

		[Description("A division label displayed near the axis.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string DivisionLabel
		{
			get{ return divisionLabel; }
			set
			{
				if(divisionLabel != value)
				{	
					this.divisionLabel = value;

                    updateChart();
				}
			}
		}

        /// <summary>
        /// Each limit is stored as given; nothing here keeps MinValue below MaxValue.
        /// </summary>
        [Description("Specifies the minimum value displayed at the axis.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(double.NaN)]
		public double MinValue
		{
			get{ return minValue; }
			set
			{
				if(minValue!= value)
				{				
					this.minValue = value;

                    updateChart();
				}
			}
		}

        [Description("Specifies the maximum value displayed at the axis.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(double.NaN)]
		public double MaxValue
		{
			get{ return maxValue; }
			set
			{
				if (maxValue != value)
				{
					this.maxValue = value;

                    updateChart();
				}
			}
		}

        [Description("Specifies the label of this axis.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string AxisLabel
		{
			get{ return axisLabel; }
			set
			{
				if(axisLabel != value)
				{			
					this.axisLabel = value;

                    updateChart();
				}
			}
		}

        [Description("Gets or sets a currency prefix mark for value labels.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue("")]	
		public string CurrencyMark
		{
			get{ return currencyMark; }
			set
			{
				if(currencyMark != value)
				{					
					this.currencyMark = value;

                    updateChart();
				}
			}
		}

        [Description("Gets or sets a currency postfix code for value labels.")]
        [RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string CurrencyCode
		{
			get{ return currencyCode; }
			set
			{
				if(currencyCode != value)
				{			
					this.currencyCode = value;

                    updateChart();
				}
			}
		}
		
		[Description("Specifies how numbers are formatted and displayed at the axis.")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat NumberFormat
		{
			get{ return numFormat; }
			set
			{
				if(numFormat != value)
				{
					numFormat = value;
						
                    updateChart();
				}
			}
		}

        /// <summary>
        /// Raises InnerValueChanged with new empty EventArgs after the field has already been
        /// updated, and does nothing when no handler is attached, so a settings object with no
        /// subscriber can still be changed.
        /// </summary>
        private void updateChart()
        {
            if (InnerValueChanged != null)
            {
                InnerValueChanged(this, new EventArgs());
            }
        }

        #region Fields

		private double		axisDelta;
		private string		axisLabel;
		private float		axisLength;
		private float		rotationAngle;
		private string		currencyCode;
		private string		currencyMark;
		private float		labelSpan;
		private double		maxValue;
		private double		minValue;
		/// <summary>
		/// Not set by the constructor, so start and end both begin as default(DateTime) and compare
		/// equal.
		/// </summary>
		private DateTime	startDateTime;
		private DateTime	endDateTime;
		private TimeSpan	timeSpan;
		
		private string		dateTimeFormat;		
		private double		divisionCoef;
		private string		divisionLabel;
		
		private NumberFormat	numFormat;
		
		private AxisLabelType		axisLabelType;
		private AxisLabelPosition	labelPosition;
		private AxisLabelOrientation labelOrientation;

        /// <summary>
        /// Internal, so only code in the same assembly can subscribe to the change notifications.
        /// </summary>
        internal event EventHandler InnerValueChanged;

        #endregion
    }
}
