namespace MindFusion.MasterChart
{
  /// <summary>
  /// Lists different pie chart types.
  /// </summary>
  public enum PieTypes
  {
    /// <summary>
    /// Doughnuts 2D-Pies with specific thickness and center in the Chart.
    /// </summary>
    Doughnut2D = 1,
      /// <summary>
      /// 3D doughnuts with specific thickness and center in the Chart.
      /// </summary>
    Doughnut3D = 2,
      /// <summary>
      /// 2D groups of ordinary 2D pies.
      /// </summary>
    Group = 4,
      /// <summary>
      /// 3D pies with specific thickness.
      /// </summary>
    Pie3D = 8,
      /// <summary>
      /// Ordinary 2D pie chart.
      /// </summary>
    Pie2D = 16,
      /// <summary>
      /// In a group of pies every pie has its own different ellipse.
      /// </summary>
    ProportionalGroup = 32,
      /// <summary>
      /// 3D pies with pieces out.
      /// </summary>
    Pie3DPout = 64,
      /// <summary>
      /// 3D doughnuts with pieces out.
      /// </summary>
    Doughnut3DPout = 128
  }
}
