using System.Drawing;

namespace MindFusion.MasterChart
{
  /// <summary>
  /// Auxiliary class, used when draw axes.
  /// </summary>
  internal struct AxisData
  {
      public double  Number;		      // The number this mark sign presents.
      public double  ShortNumber;		  // The short version of the floating point number.
      public PointF  Coordinate;		  // Left-bottom.
      public string  Text;			      // The label that should appear on this sign.
      /// <summary>
      /// Brush used to paint this mark.
      /// </summary>
      public Brush   AxisDataBrush;
      /// <summary>
      /// Flag for whether this mark has already been taken into account.
      /// </summary>
      public bool    Considered;

      /// <summary>
      /// Resets this mark to an empty one: no number, coordinate, text or brush.
      /// </summary>
      public void Initialize()
      {
          Number = 0;
          ShortNumber = 0;
          Coordinate = PointF.Empty;
          Text = "";
          AxisDataBrush = null;
          Considered = false;
      }
  }
}
