namespace MindFusion.MasterChart
{
  /// <summary>
  /// Lists the different types of bar charts.
  /// </summary>
  public enum BarType
  {
    /// <summary>
    ///	Each set of values in the Data array is drawn as a group of bars next to each other side by side across the width of an axis.
    ///</summary>
    Clustered2D = 3,
  /// <summary>
  ///	Each set of values in the Data array is drawn as a group of bars next to each other side by side across the width of an axis.
    ///</summary>
    Clustered3D = 4,

  /// <summary>
    ///	All sets of values of the Data array are drawn as a single bars next to each x axis interval. Each bar places different data groups. 
    ///No matter if there are negative sets or positive sets, the colors of sets are the same.
  /// </summary>
    DataGroups2D = 5,
  /// <summary>
    ///	All sets of values of the Data array are drawn as a single bars next to each x axis interval. Each bar places different data groups. 
    ///No matter if there are negative sets or positive sets, the colors of sets are the same.
  /// </summary>
    DataGroups3D = 6,

  /// <summary>
    ///	Each value of the Data array is drawn as a single bar. Values are grouped evenly across a horizontal axis.
  /// </summary>
    Single2D = 7,
  /// <summary>
    ///	Each value of the Data array is drawn as a single bar. Values are grouped evenly across a horizontal axis.
  /// </summary>
    Single3D = 8,

  /// <summary>
    ///	Each set of values in the Data array is drawn as a group of differently colored stacked bars. 
    ///Sets are distinguished by the XAxisData property.
  /// </summary>
    Groups2D = 9,
  /// <summary>
    ///	Each set of values in the Data array is drawn as a group of differently colored stacked bars. 
    ///Sets are distinguished by the XAxisData property.
  /// </summary>
    Groups3D = 10,
  /// <summary>
    ///	All values of the Data array are drawn as groups of differently colored stacked bars. 
    ///Sets are distinguished by the XAxisData property. Do not use it, when having negative sets.
  /// </summary>
    Summary2D = 11,
  /// <summary>
    ///	All values of the Data array are drawn as groups of differently colored stacked bars. 
    ///Sets are distinguished by the XAxisData property. Do not use it, when having negative sets.
  /// </summary>
    Summary3D = 12,
    /// <summary>
    ///	  All values of the Data array are drawn as groups of differently colored stacked bars. 
    ///Sets are distinguished by the XAxisData property. Do not use it, when having negative sets.
    ///  </summary>
    Summary3DStacked = 13
  }
}
