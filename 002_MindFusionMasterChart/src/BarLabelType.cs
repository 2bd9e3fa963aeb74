namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible types of bar label.
	/// </summary>
	public enum BarLabelType
	{
		/// <summary>
		/// Corresponds to the bar data value.
		///</summary>
		BarData,	
		/// <summary>
		/// Corresponds to the BarLabels[i].
		///</summary>
		CustomText,	
		/// <summary>
		/// There is no label displayed for this bar.
		///</summary>
		Empty,		
		/// <summary>
		/// Denotes the bar data as percents.
		///</summary>
		Percents	
	}
}
