namespace MindFusion.MasterChart
{
	/// <summary>
	/// Lists the different types of line charts.
	/// </summary>
	public enum LineTypes
	{
		/// <summary>
		/// Filled 2D area.
		/// </summary>
		Area = 1,
		/// <summary>
		/// Filled 3D area.
		/// </summary>
		Area3D = 2,
		/// <summary>
		/// Ordinary 2D line.
		/// </summary>
		Line = 4,
		/// <summary>
		/// 3D line.
		/// </summary>
		Line3D = 8,
		/// <summary>
		/// Scatter along the X axis.
		/// </summary>
		XScatter = 32,
		/// <summary>
		/// Scatter along the Y axis.
		/// </summary>
		YScatter = 64,
		/// <summary>
		/// Scatter along both axes.
		/// </summary>
		XYScatter = 128,
		/// <summary>
		/// Stacked 3D areas.
		/// </summary>
		Stacked3DArea = 256
	}
}
