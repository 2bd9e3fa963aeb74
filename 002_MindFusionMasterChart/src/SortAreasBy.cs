namespace MindFusion.MasterChart
{
/// <summary>
	/// Describes the possible sort types of data sets.
/// </summary>
  public enum  SortAreasBy
  {
    /// <summary>
    /// Sort by the maximal value.
    /// </summary>
	MaxValue,
    /// <summary>
    /// No sort.
    /// </summary>
	Nothing,
    /// <summary>
    /// Sort by the sum of values.
    /// </summary>
    Sum
  };
}
