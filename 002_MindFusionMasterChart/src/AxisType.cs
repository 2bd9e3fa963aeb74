namespace MindFusion.MasterChart
{
/// <summary>
  /// Defines possible types of axis.
/// </summary>
  internal enum  AxisType
  {
      /// <summary>
      /// Specifies the X axis type
      /// </summary>
    XAxis,
      /// <summary>
      /// Specifies the Y axis type
      /// </summary>
    YAxis,
      /// <summary>
      /// Specifies the Y2 axis type
      /// </summary>
    Y2Axis
  };
}
