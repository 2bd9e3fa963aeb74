namespace MindFusion.MasterChart
{
  /// <summary>
  /// Defines how pointers for pie charts will be drawn.
  /// </summary>
  public enum PiecePointer
  {
    /// <summary>
    /// There is always a pointer.
    /// </summary>
    Always,  
    /// <summary>
    /// There is a pointer when labels overlap.
    /// </summary>
    ByOverlap,   
    /// <summary>
    /// There is no pointer at all.
    /// </summary>
    Never  
  }
}
