/*
 * Wraps one core pie chart object in a Windows Forms control and exposes its per-pie list settings
 * as single-valued designer properties. The constructor builds the core chart as a 3D pie with
 * sample data and colors, and stores it both in the private field and in the base class's
 * theChart, so base and derived code act on the same object. Most properties read or write element
 * 0 of a core list and insert a default when the list is empty, so even reading a property can
 * change chart state. Setters then call updateChart and Invalidate to recompute and repaint.
 * Data-source column names held in three fields are loaded through arrayListArrayFromData and
 * routed through the Data, OuterLabels and InnerLabels setters.
 */
using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.MasterChart;

namespace MindFusion.MasterChart.WinForms
{
  /// <summary>
  ///This control allows users to display PieChart.
  /// </summary>
  ///<remarks>This control allows users to display PieChart with many properties and methods. Users can easily bind it to a datasource using DataSource property.
  /// </remarks>
    [LicenseProvider(typeof(RegistryLicenseProvider))]
    public class PieChart : MindFusion.MasterChart.WinForms.Chart
    {
      /// <summary>
      /// Column names in the data source for slice values, outer labels and inner labels. An empty
      /// string means the column is not bound, and the setters turn null into "".
      /// </summary>
      private string dataField;
      private string outerLabelsField;
      private string innerLabelsField;

      /// <summary>
      /// The core chart that every property forwards to. After construction it is the same object
      /// as theChart in the base class.
      /// </summary>
      private MindFusion.MasterChart.PieChart chart = null;

      public PieChart()
      {
        dataField = "";
        outerLabelsField = "";
        innerLabelsField = "";

        // Starting as Pie3D means the PieType getter reports Pie3D until another type is set.
        chart = new MindFusion.MasterChart.PieChart(MindFusion.MasterChart.PieTypes.Pie3D);
        // Sharing the reference lets base-class members, such as the OutlinePen path through
        // theChart.AxisPen, change this same pie.
        theChart = chart;
        
        chart.BackgroundBrush = new SolidBrush(Color.FromArgb(255, 255, 240));
        chart.MultiColored = true;
        
        // Five fill brushes are added in a fixed order, and the pens below repeat the same five
        // colors at width 3.
        chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(12, 176, 12)));
        chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 64, 64)));
        chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 255, 64)));
        chart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(17, 17, 255)));
        chart.ChartBrushes.Add(new SolidBrush(Color.YellowGreen));

        chart.ChartPens.Add(new Pen(Color.FromArgb(12, 176, 12), 3));
        chart.ChartPens.Add(new Pen(Color.FromArgb(255, 64, 64), 3));
        chart.ChartPens.Add(new Pen(Color.FromArgb(255, 255, 64), 3));
        chart.ChartPens.Add(new Pen(Color.FromArgb(17, 17, 255), 3));
        chart.ChartPens.Add(new Pen(Color.YellowGreen, 3));

        // Outer labels start as CustomText, which shows the OuterLabels strings, and inner labels
        // start as Empty. Both go in slot 0, the only slot the properties read.
        chart.OuterLabelTypes.Add(MindFusion.MasterChart.LabelType.CustomText);
        chart.InnerLabelTypes.Add(MindFusion.MasterChart.LabelType.Empty);

        // Five sample values are paired with five label strings. Each list is added as the first
        // element of its outer list, the shape that the Data and OuterLabels getters cast back to
        // ArrayList.
        chart.Data.Add(new ArrayList(new double[]{100, 60, 90.5, 73.33, 12.8}));
        chart.OuterLabels.Add(new ArrayList(new string[]{"Set 1", "Set 2", "Set 3", "Set 4", "Set 5"}));

        chart.LabelFont = new Font("Times New Roman", 12, GraphicsUnit.Pixel);
        // The resize type is set before the first updateChart so that the first layout already
        // uses Fit.
        resizeType = ResizeType.Fit;
        updateChart();
        
        // Do not use the scrollbars
        hScrollBar = null;
        vScrollBar = null;
      }

      ///<summary>
      ///Gets or sets the currency postfix displayed by numbers in outer labels.
      /// </summary>
      [Category("Labels"),
      DefaultValue(""),
      Description("Gets or sets a currency postfix code to display beside values.")]
      public string CurrencyCode
      {
        set
        {
          // The value is compared before it is stored, so assigning the current value skips the
          // recompute and repaint. Currency settings live in the core chart's XAxisSettings.
          if(chart.XAxisSettings.CurrencyCode != value)
          {
            chart.XAxisSettings.CurrencyCode = value;
            updateChart();
            Invalidate();
          }
        }

        get
        {
          return chart.XAxisSettings.CurrencyCode;
        }
      }

      ///<summary>
      ///Gets or sets the currency prefix for numbers displayed in outer labels.
      /// </summary>
      [Category("Labels"),
      DefaultValue(""),
      Description("Gets or sets a currency prefix mark to display beside values.")]
      public string CurrencyMark
      {
        set
        {
          if(chart.XAxisSettings.CurrencyMark != value)
          {
            chart.XAxisSettings.CurrencyMark = value;
            updateChart();
            Invalidate();
          }
        }

        get
        {
          return chart.XAxisSettings.CurrencyMark;
        }
      }


      ///<summary>
      ///Gets or sets the format of numbers drawn beside segments.
      /// </summary>
      [Category("Labels"),
      DefaultValue(typeof(MindFusion.MasterChart.NumberFormat), "Fixed_point"),
      Description("Gets or sets the format of numbers drawn beside segments.")]
      public  MindFusion.MasterChart.NumberFormat NumberFormat
      {
        set
        {
          if(chart.XAxisSettings.NumberFormat!= value)
          {
            // The number format is also kept in XAxisSettings and is shared with CurrencyCode and
            // CurrencyMark.
            chart.XAxisSettings.NumberFormat= value;
            updateChart();
            Invalidate();
          }
        }

        get
        {
          return chart.XAxisSettings.NumberFormat;
        }
      }


      /// <summary>
      /// This property gets or sets the division coefficient for the pie labels.
      /// </summary>
      [Category("Labels"),
      DefaultValue(Double.NaN),
      Description("Specifies the division coefficient for the pie labels.")]
      public double DivisionCoef
      {
          set
          {
            // The comparison reads through the getter, which adds NaN when the list is empty, so
            // the list already holds an entry when Count is checked below. NaN never equals
            // itself, so assigning NaN while NaN is stored still triggers a refresh.
            if(DivisionCoef != value)
            {
              if(chart.DivisionCoefs.Count == 0)
              {
                chart.DivisionCoefs.Add(value);
              }
              else
              {
                chart.DivisionCoefs[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.DivisionCoefs.Count == 0)
          {
            // The first read of an empty list stores NaN, which matches the DefaultValue
            // attribute, and later reads return the stored value.
            chart.DivisionCoefs.Add(Double.NaN);
          }
          return (double)chart.DivisionCoefs[0];
        }
      }

        /// <summary>
        /// This property gets or sets a division unit displayed by pies such as seconds, millimetres and etc.
        /// </summary>
        ///<example>
        ///  When a number is displayed as a pie label and there is a division unit "%", for example, the pie label will be "123%".
        ///</example>
        [Category("Labels"),
        DefaultValue(""),
        Description("Specifies the division label displayed in the upper left corner of the chart.")]
      public string DivisionLabel
      {
          set
          {
            // As with DivisionCoef, the getter used in this comparison has already inserted ""
            // when the list was empty.
            if(DivisionLabel != value)
            {
              if(chart.DivisionLabels.Count == 0)
              {
                chart.DivisionLabels.Add(value);
              }
              else
              {
                chart.DivisionLabels[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.DivisionLabels.Count == 0)
          {
            chart.DivisionLabels.Add("");
          }
          // The value is returned through ToString, so any object stored at slot 0 comes back as
          // its string form.
          return chart.DivisionLabels[0].ToString();
        }
      }


      ///<summary>
      /// Specifies the values of the pie segments.
      ///</summary>
      [Browsable(false),
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      public IList Data
      {
        set
        {
          // The setter replaces the whole outer collection, but the getter returns only its first
          // element cast to ArrayList. An assigned list therefore needs an ArrayList as its first
          // item, as the constructor builds, or the getter throws InvalidCastException.
          chart.Data = value;
          updateChart();
          Invalidate();
        }

        get
        {
          if(chart.Data.Count > 0)
          {
            return (ArrayList)chart.Data[0];
          }
          else
          {
            // An empty ArrayList is added with capacity 3; its count is still zero. The returned
            // list lives inside chart.Data, so edits made through it change the chart without
            // calling updateChart or Invalidate.
            chart.Data.Add(new ArrayList(3));
            return (ArrayList)chart.Data[0];
          }
        }
      }

     
      /// <summary>
      /// Specifies the labels displayed beside the pie segments.
      /// </summary>
      [Browsable(false),
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      public IList OuterLabels
      {
        set
        {
          // The same outer-list shape as Data applies: the getter casts element 0 to ArrayList.
          chart.OuterLabels = value;
          updateChart();
          Invalidate();
        }

        get
        {
          if(chart.OuterLabels.Count > 0)
          {
            return (ArrayList)chart.OuterLabels[0];
          }
          else
          {
            // Reading an empty OuterLabels inserts an empty list, so chart.OuterLabels is never
            // empty after the first read.
            chart.OuterLabels.Add(new ArrayList(3));
            return (ArrayList)chart.OuterLabels[0];
          }
        }
      }

      /// <summary>
      /// This property gets or sets the type of the outer labels.
      /// </summary>
      [Category("Labels"),
      DefaultValue(typeof(MindFusion.MasterChart.LabelType), "CustomText"),
      Description("Specifies what type of labels to display beside segments.")]
      public MindFusion.MasterChart.LabelType OuterLabelType
      {
          set
          {
            // There is no change check here, so every assignment recomputes and repaints, even
            // with the same value.
            if(chart.OuterLabelTypes.Count > 0)
            {
              chart.OuterLabelTypes[0] = value;
            }
            else
            {
              chart.OuterLabelTypes.Add(value);
            }
            updateChart();
            Invalidate();
          }

        get
        {
          if(chart.OuterLabelTypes.Count > 0)
          {
            return (MindFusion.MasterChart.LabelType)chart.OuterLabelTypes[0];
          }
          else
          {
            // On an empty list the getter stores and returns Percents.
            chart.OuterLabelTypes.Add(MindFusion.MasterChart.LabelType.Percents);
            return (MindFusion.MasterChart.LabelType)chart.OuterLabelTypes[0];
          }
        }
      }

      /// <summary>
      /// Specifies the labels drawn inside the pie segments.
      /// </summary>
      [Browsable(false),
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      public IList InnerLabels
      {
        set
        {
          // The whole outer collection is replaced; the getter then exposes only its first
          // element.
          chart.InnerLabels = value;
          updateChart();
          Invalidate();
        }

        get
        {
          if(chart.InnerLabels.Count > 0)
          {
            return (ArrayList)chart.InnerLabels[0];
          }
          else
          {
            chart.InnerLabels.Add(new ArrayList(3));
            return (ArrayList)chart.InnerLabels[0];
          }
        }
      }
        
      /// <summary>
      /// This property gets or sets the type of inner labels, it can be percents, custom text, pie data and etc.
      /// </summary>
      [Category("Labels"),
      DefaultValue(typeof(MindFusion.MasterChart.LabelType), "Empty"),
      Description("Specifies what type of labels to display inside the pie segments.")]
      public MindFusion.MasterChart.LabelType InnerLabelType
      {
          set
          {
            // Like OuterLabelType, this setter always refreshes, whether or not the value changed.
            if(chart.InnerLabelTypes.Count > 0)
            {
              chart.InnerLabelTypes[0] = value;
            }
            else
            {
              chart.InnerLabelTypes.Add(value);
            }
            updateChart();
            Invalidate();
          }

        get
        {
          if(chart.InnerLabelTypes.Count > 0)
          {
            return (MindFusion.MasterChart.LabelType)chart.InnerLabelTypes[0];
          }
          else
          {
            // On an empty list, reading this property stores and returns Percents.
            chart.InnerLabelTypes.Add(MindFusion.MasterChart.LabelType.Percents);
            return (MindFusion.MasterChart.LabelType)chart.InnerLabelTypes[0];
          }
        }
      }


      /// <summary>
      /// This property gets or sets the length of the pie chart radius.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(100f),
      Description("Gets or sets the radius of the pie.")]
      public float RadiusLength
      {
          set
          {
            // The radius is a single value on the core chart rather than a per-pie list, so there
            // is no slot-0 handling here.
            if(chart.RadiusLength != value)
            {
              chart.RadiusLength = value;
              updateChart();
              Invalidate();
            }
          }

        get
        {
          return chart.RadiusLength;
        }
      }
      
      /// <summary>
      /// Reports whether the core chart's current type, tested as bit flags, differs from the
      /// requested control type. For example, with the core type Pie3D (8) and a request for Pie2D,
      /// only the Pie3D test matches and the type differs, so the result is true. If the core type
      /// has none of the four tested bits, the result is false and the setter does nothing.
      /// </summary>
      private bool pieTypeChanged(MindFusion.MasterChart.WinForms.PieTypes type)
      {
        if(((chart.PieType & MindFusion.MasterChart.PieTypes.Doughnut2D) > 0) &&
           (type != MindFusion.MasterChart.WinForms.PieTypes.Doughnut2D)
          )
        {
          return true;
        }
        if(((chart.PieType & MindFusion.MasterChart.PieTypes.Doughnut3D) > 0) &&
           (type != MindFusion.MasterChart.WinForms.PieTypes.Doughnut3D)
          )
        {
          return true;
        }
        if(((chart.PieType & MindFusion.MasterChart.PieTypes.Pie2D) > 0) &&
           (type != MindFusion.MasterChart.WinForms.PieTypes.Pie2D)
          )
        {
          return true;
        }
        if(((chart.PieType & MindFusion.MasterChart.PieTypes.Pie3D) > 0) &&
           (type != MindFusion.MasterChart.WinForms.PieTypes.Pie3D)
          )
        {
          return true;
        }
        return false;
      }

      /// <summary>
      /// This property gets or sets the type of pies drawn - 3d, 2d or doughnut.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(typeof(PieTypes), "Pie3D"),
      Description("Gets or sets what type of pies to draw.")]
      public MindFusion.MasterChart.WinForms.PieTypes PieType
      {
          set
          {
            // The control enum is numbered 0 to 3 while the core enum uses flag values, so each
            // case is mapped explicitly rather than cast. Any value not matched earlier ends up as
            // Pie3D.
            if(pieTypeChanged(value))
            {
              if(value == MindFusion.MasterChart.WinForms.PieTypes.Pie2D)
              {
                chart.PieType = MindFusion.MasterChart.PieTypes.Pie2D;
              }
              else if(value == MindFusion.MasterChart.WinForms.PieTypes.Doughnut2D)
              {
                chart.PieType = MindFusion.MasterChart.PieTypes.Doughnut2D;
              }
              else if(value == MindFusion.MasterChart.WinForms.PieTypes.Doughnut3D)
              {
                chart.PieType = MindFusion.MasterChart.PieTypes.Doughnut3D;
              }
              else
              {
                chart.PieType = MindFusion.MasterChart.PieTypes.Pie3D;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          // Bits are tested in the order Pie2D, Doughnut2D, Doughnut3D. Any other combination,
          // including Pie3D, is reported as Pie3D.
          if((chart.PieType & MindFusion.MasterChart.PieTypes.Pie2D) > 0)
          {
            return MindFusion.MasterChart.WinForms.PieTypes.Pie2D;
          }
          else if((chart.PieType & MindFusion.MasterChart.PieTypes.Doughnut2D) > 0)
          {
            return MindFusion.MasterChart.WinForms.PieTypes.Doughnut2D;
          }
          else if((chart.PieType & MindFusion.MasterChart.PieTypes.Doughnut3D) > 0)
          {
            return MindFusion.MasterChart.WinForms.PieTypes.Doughnut3D;
          }
          else
          {
            return MindFusion.MasterChart.WinForms.PieTypes.Pie3D;
          }
        }
      }


      /// <summary>
      /// This property gets or sets the chart thickness, used when Pie3D/Doughnut3D pies in chart.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(20f),
      Description("Specifies how thick a 3D pie should be.")]
      public float Pie3DThickness
      {
          set
          {
            // Both the setter and the getter store floats, so the unboxing cast to float in the
            // getter matches the boxed type. An int stored by other code would fail that cast.
            if(Pie3DThickness != value)
            {
              if(chart.Pie3DThicknesses.Count == 0)
              {
                chart.Pie3DThicknesses.Add(value);
              }
              else
              {
                chart.Pie3DThicknesses[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.Pie3DThicknesses.Count == 0)
          {
            chart.Pie3DThicknesses.Add(20f);
          }
          return (float)chart.Pie3DThicknesses[0];
        }
      }


      /// <summary>
      /// This property gets or sets the chart tension.
      /// </summary>
      /// <remarks>
      /// The chart tension is used to decide in what perspective would the data points of pie chart be viewed.
      ///</remarks>
      [Category("Appearance"),
      DefaultValue(30),
      Description("Specifies the chart's perspective.")]
      public int Pie3DTension
      {
          set
          {
            // The comparison goes through the getter, so an empty list first receives 30 before
            // this value replaces it.
            if(Pie3DTension != value)
            {
              if(chart.Pie3DTensions.Count == 0)
              {
                chart.Pie3DTensions.Add(value);
              }
              else
              {
                chart.Pie3DTensions[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.Pie3DTensions.Count == 0)
          {
            // With an empty list, the getter stores and returns 30.
            chart.Pie3DTensions.Add(30);
          }
          return (int)chart.Pie3DTensions[0];
        }
      }


      /// <summary>
       /// This property gets or sets the detached pie position as a percentage of the pie's radius.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(20),
      Description("Specifies the position of the detached pie piece as percent from the radius length.")]
      public int PieceOutPercent
      {
          set
          {
            // The getter inserts 20 on an empty list, so the Count == 0 branch below finds the
            // list already filled.
            if(PieceOutPercent != value)
            {
              if(chart.PieceOutPercents.Count == 0)
              {
                chart.PieceOutPercents.Add(value);
              }
              else
              {
                chart.PieceOutPercents[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.PieceOutPercents.Count == 0)
          {
            chart.PieceOutPercents.Add(20);
          }
          return (int)chart.PieceOutPercents[0];
        }
      }


      /// <summary>
      /// Gets/ sets the pie index, when PieceOut == ByIndex.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(-1),
      Description("Specifies the 0 - based index of the detached piece.")]
      public int PieceOutIndex
      {
          set
          {
            // The default of -1 is stored on first read. This index matters together with PieceOut
            // set to ByIndex.
            if(PieceOutIndex != value)
            {
              if(chart.PieceOutIndexes.Count == 0)
              {
                chart.PieceOutIndexes.Add(value);
              }
              else
              {
                chart.PieceOutIndexes[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.PieceOutIndexes.Count == 0)
          {
            chart.PieceOutIndexes.Add(-1);
          }
          return (int)chart.PieceOutIndexes[0];
        }
      }

      
      /// <summary>
      /// Gets/ sets which pie pieces are detached.
      /// </summary>
      [Category("Appearance"),
      DefaultValue(typeof(MindFusion.MasterChart.PieceOut), "None"),
      Description("Specifies the count of detached pie pieces.")]
      public MindFusion.MasterChart.PieceOut PieceOut
      {
          set
          {
            // There is no change check, so every assignment refreshes the chart.
            if(chart.PieceOut.Count > 0)
            {
              chart.PieceOut[0] = value;
            }
            else
            {
              chart.PieceOut.Add(value);
            }
            updateChart();
            Invalidate();
          }

        get
        {
          if(chart.PieceOut.Count > 0)
          {
            return (MindFusion.MasterChart.PieceOut)chart.PieceOut[0];
          }
          else
          {
            chart.PieceOut.Add(MindFusion.MasterChart.PieceOut.None);
            return (MindFusion.MasterChart.PieceOut)chart.PieceOut[0];
          }
        }
      }

      /// <summary>
      /// This property gets or sets the position of the InnerLabel as a percentage of the pie's radius, this value can be between 0 and 100.
      /// </summary>
      [Category("Labels"),
      DefaultValue(50),
      Description("Gets or sets the inner text position as percent of the pie's radius.")]
      public int InnerLabelPosition
      {
          set
          {
            // The getter inserts 50 on an empty list. The value is stored without being clamped to
            // the 0 to 100 range described above.
            if(InnerLabelPosition != value)
            {
              if(chart.InnerLabelPositions.Count == 0)
              {
                chart.InnerLabelPositions.Add(value);
              }
              else
              {
                chart.InnerLabelPositions[0] = value;
              }
              updateChart();
              Invalidate();
            }
          }

        get
        {
          if(chart.InnerLabelPositions.Count == 0)
          {
            chart.InnerLabelPositions.Add(50);
          }
          return (int)chart.InnerLabelPositions[0];
        }
      }

      /// <summary>
      /// Gets/ sets whether to draw pointers from the pie segments to the outer labels.
      /// </summary>
      [Category("Labels"),
      DefaultValue(typeof(MindFusion.MasterChart.PiecePointer), "Never"),
      Description("Specifies whether to draw pointers from the pie segments to the outer labels.")]
      public MindFusion.MasterChart.PiecePointer ShowPiecePointer
      {
          set
          {
            // This uses the core PiecePointer enum, not the WinForms PiecePointer, whose middle
            // member is named differently. Every assignment refreshes the chart.
            if(chart.PiecePointers.Count > 0)
            {
              chart.PiecePointers[0] = value;
            }
            else
            {
              chart.PiecePointers.Add(value);
            }
            updateChart();
            Invalidate();
          }

        get
        {
          if(chart.PiecePointers.Count > 0)
          {
            return (MindFusion.MasterChart.PiecePointer)chart.PiecePointers[0];
          }
          else
          {
            chart.PiecePointers.Add(MindFusion.MasterChart.PiecePointer.Never);
            return (MindFusion.MasterChart.PiecePointer)chart.PiecePointers[0];
          }
        }
      }

      /// <summary>
      /// Specifies the pen with which to draw the pie.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
       Browsable(false),
       Category("Apperance"),
       Description("Gets or sets the pen used to paint pie outlines.")]
      public Pen OutlinePen
      {
        set
        {
          // The comparison is by reference, so changing the existing pen and assigning it again
          // skips updateChart and Invalidate.
          if(theChart.AxisPen != value)
          {
            theChart.AxisPen = value;
            updateChart();
            Invalidate();
          }
        }
        get
        {
          return theChart.AxisPen;
        }
      }

      /// <summary>
      /// Specifies the labels displayed on the legend.
      /// </summary>
      [Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Description("Gets or sets the legend labels."),
      Category("Appearance"),]
      public IList LegendLabels
      {
        set
        {
          // The outer collection is replaced, and the getter returns its first element cast to
          // ArrayList.
          chart.LegendLabels = value;
          updateChart();
          Invalidate();
        }

        get
        {
          if(chart.LegendLabels.Count > 0)
          {
            return (ArrayList)chart.LegendLabels[0];
          }
          else
          {
            // An empty list is inserted so callers can fill the returned list in place, with no
            // refresh.
            chart.LegendLabels.Add(new ArrayList());
            return (ArrayList)chart.LegendLabels[0];
          }
        }
      }

      // Updates the chart with respect to the data bound.
      protected override void dataBind()
      {
        // Without a data source nothing is loaded, and the current data and labels stay as they
        // are.
        if(DataSource == null)
        {
          return;
        }

        // Each bound field is reloaded through its property setter, so up to three updateChart and
        // Invalidate calls can happen in one pass.
        if(dataField != null && dataField != "")
        {        
          Data = arrayListArrayFromData(dataField);
        }

        if(outerLabelsField != null && outerLabelsField != "")
        {
          OuterLabels = arrayListArrayFromData(outerLabelsField);
        }

        if(innerLabelsField != null && innerLabelsField != "")
        {        
          InnerLabels = arrayListArrayFromData(innerLabelsField);
        }
      }


      ///<summary>
      ///Gets or sets the field of the data source used to populate the Data array
      /// </summary>
      [Category("Data"),
      DefaultValue(""),
      Description("Gets or sets the field of the data source used to populate the Data array."),
      TypeConverter(typeof(ChartTypeConverter))]
      public string DataField
      {
        set
        {
          // Null is stored as "", so the getter never returns null.
          dataField = (value != null) ? value : "";

          // Assigning a non-empty field name loads that column at once, so the chart reflects it
          // without waiting for dataBind.
          if(dataField != null && dataField != "")
          {        
            Data = arrayListArrayFromData(dataField);
          }
        }
        get
        {
          return dataField;
        }
      }

      ///<summary>
      ///Gets or sets the field of the data source used to populate the outer labels.
      /// </summary>
      [Category("Data"),
      DefaultValue(""),
      Description("Gets or sets the field in the data source used to populate the OuterLabels array."),
      TypeConverter(typeof(ChartTypeConverter))]
      public string OuterLabelsField
      {
        set
        {
          // Null becomes "", and a non-empty name loads the labels at once through the OuterLabels
          // setter.
          outerLabelsField = (value != null) ? value : "";

          if(outerLabelsField != null && outerLabelsField != "")
          {        
            OuterLabels = arrayListArrayFromData(outerLabelsField);
          }
        }
        get
        {
          return outerLabelsField;
        }
      }

      ///<summary>
      ///Gets or sets the field of the data source used to populate the inner labels.
      /// </summary>
      [Category("Data"),
      DefaultValue(""),
      Description("Gets or sets the field in the data source used to populate the InnerLabels array."),
      TypeConverter(typeof(ChartTypeConverter))]
      public string InnerLabelsField
      {
        set
        {
          // Null becomes "", and a non-empty name loads the labels at once through the InnerLabels
          // setter.
          innerLabelsField = (value != null) ? value : "";

          if(innerLabelsField != null && innerLabelsField != "")
          {        
            InnerLabels = arrayListArrayFromData(innerLabelsField);
          }
        }
        get
        {
          return innerLabelsField;
        }
      }
    }
}
