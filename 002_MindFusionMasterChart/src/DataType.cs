namespace MindFusion.MasterChart
{
/// <summary>
  /// Defines possible types of data.
/// </summary>
  internal enum  DataType
  {
      ///<summary>
      /// Describes data sets containing negative or positive values.
      ///</summary>
    Mixed,
      ///<summary>
      /// Describes data sets containing only negative values.
      ///</summary>
    Negative,
      ///<summary>
      /// Describes data sets containing only positive values.
      ///</summary>
    Positive
  };
}
