namespace MindFusion.MasterChart
{
  /// <summary>
  /// Defines which pie pieces are detached.
  /// </summary>
  public enum PieceOut
  {
    /// <summary>
    /// No piece is detached.
    /// </summary>
    None = 0,
    /// <summary>
    /// All pieces are detached.
    /// </summary>
    All = 1,
    /// <summary>
    /// Only the piece with the given index is detached.
    /// </summary>
    ByIndex = 2
  }
}
