using System.Collections;
using System.Drawing;

namespace MindFusion.MasterChart
{
  /// <summary>
  /// Auxiliary class used to store data about a bar.
  /// </summary>
  internal struct Bar
  {
      /// <summary>
      /// These lists run in parallel: entry i of each describes the same data group.
      /// </summary>
      internal ArrayList	topLeftPoints;	    // All left-top coordinates of dataGroups, that builds the Bar.
      internal ArrayList	heights;		      // All heights of the dataGroups, that builds the Bar.
      internal BrushList	brushes;		      // All brushes of the dataGroups, that builds the Bar.
      internal ArrayList    topBrushes;         // Brushes of the top of the bar.
      internal ArrayList	tops;			      // Tops of areas brushes.
      public 	float		width;			      // Width of the bar.
      /// <summary>
      /// Integer pixel position, unlike the float coordinates below.
      /// </summary>
      public 	int		topPosition;		      // Absolute position of the top of the stacked bar. It is used to draw a text label above the bar.
      public    string	xLabel;			      // Label, that should appear on first Axis.
      public    string	yLabel;			      // Label, that should appear on second Axis.
      public    string	topLabel;		      // Label, that is drawn at the top of the stacked bar.
      public    string	innerLabel;		      // Label, drawn inside the bar.
      public  PointF	xLabelCoord;		  // Left top coordinate of the x label.
      public  PointF	yLabelCoord;		  // Left top coordinate of the y label.
      public  PointF	topLabelCoord;		  // Left top coordinate of the top label.
      public  PointF	innerLabelCoord;	  // Left top coordinate of the inner label.

      /// <summary>
      /// Initializes the bar: new empty lists, empty labels, zero width and top position.
      /// </summary>
      internal void InitializeBar()
      {
          topLeftPoints = new ArrayList();
          heights = new ArrayList();
          brushes = new BrushList();
          topBrushes = new ArrayList();
          tops = new ArrayList();
          width = 0;
          topPosition = 0;
          xLabel = "";
          yLabel = "";
          topLabel = "";
          innerLabel = "";
      }
  };
}
