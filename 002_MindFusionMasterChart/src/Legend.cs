using System.Drawing;
using System.Collections;

namespace MindFusion.MasterChart
{
  /// <summary>
  /// Auxiliary class, used to store information about the legend.
  /// </summary>
  internal struct Legend
  {
      /// <summary>
      /// Labels, LabelsTopLeftPoints and Brushes run in parallel, one entry per legend item.
      /// </summary>
      internal ArrayList    Labels;             // Labels of the legend.
      internal ArrayList    LabelsTopLeftPoints; // The left-top point of the labels.
      internal BrushList    Brushes;            // Brushes for the legend labels.
      public   SizeF	    Size;               // The size of the legend.
      public  PointF	    TopLeftPoint;       // The left top corner of the legend.
      public   float	    SquareHeight;       // The height of the squares drawn.

      /// <summary>
      /// Gives the legend new, empty lists and an empty size and position.
      /// </summary>
      internal void InitalizeLegendData()
      {
          Labels = new ArrayList();
          LabelsTopLeftPoints = new ArrayList();
          Brushes = new BrushList();
          Size = SizeF.Empty;
          TopLeftPoint = PointF.Empty;
          SquareHeight = 0;
      }
  };
}
