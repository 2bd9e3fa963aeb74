namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible types of pie label.
	/// </summary>
	public enum LabelType
	{
		/// <summary>
		/// Custom text near the data slice.
		///</summary>
		CustomText,	
		/// <summary>
		/// There is no label displayed.
		///</summary>
		Empty,		
		/// <summary>
		/// Refers Pie data value.
		///</summary>
		PieData,	
		/// <summary>
		/// Denotes the data slice as percents.
		///</summary>
		Percents		
	}
}
