namespace MindFusion.MasterChart
{
  /// <summary>
  /// Defines types of grid.
  /// </summary>
  public enum  GridType
  {
      /// <summary>
      /// A grid in both horizontal and vertical directions.
      /// </summary>
    Crossed,
      /// <summary>
      /// A grid in horizontal direction with labels for each mark sign.
      /// </summary>
    HorScale,
      /// <summary>
      /// No grid at all.
      /// </summary>
    None,
      /// <summary>
      /// A grid in vertical direction with labels for each mark sign.
      /// </summary>
    VertScale
  };
}
