namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible orientations of axis label.
	/// </summary>
	public enum AxisLabelOrientation
	{
		///<summary>
		///Label text is always vertical.
		///</summary>
		Vertical,
		///<summary>
		///Label text is drawn in column.
		///</summary>
		InColumn
	}
}
