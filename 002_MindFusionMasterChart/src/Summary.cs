namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible types of summary for bar chart.
	/// Average is an average of values in the chart.
	/// Max is a maximal of values in the chart.
	/// Min is a minimal of values in the chart.
	/// Sum is a sum of values in the chart .
	/// </summary>
	public enum Summary
	{
		/// <summary>
		/// Listed in the order given in the summary above.
		/// </summary>
		Average,	
		Max,		
		Min,		
		Sum			
	}
}
