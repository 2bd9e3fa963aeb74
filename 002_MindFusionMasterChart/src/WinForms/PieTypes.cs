namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// Defines types of pie charts.
	/// </summary>
	public enum PieTypes
	{
		/// <summary>
		/// Doughnuts 2D-Pies with specific thickness and center in the Chart.
		///</summary>
	 	Doughnut2D,
		/// <summary>
		/// 3D doughnuts with specific thickness and center in the Chart.
		///</summary>
		Doughnut3D,
        /// <summary>
        /// Ordinary 2D pie chart.
        /// </summary>
		Pie2D,
        /// <summary>
        /// 3D pies with specific thickness.
        /// </summary>
		Pie3D
	}
}
