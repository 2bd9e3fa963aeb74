namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines the main types of chart.
	/// </summary>
	public enum ChartTypes
	{
		/// <summary>
		///	  Used to set the attributes of a Bar chart.
		///</summary>
		Bar,
		/// <summary>
		///	 Used to set the attributes of a Line chart.
		///</summary>
		Line,
		/// <summary>
		///	 Used to set the attributes of a Pie chart.
		///</summary>
		Pie
	}
}
