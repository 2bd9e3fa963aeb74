namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible positions of axis label.
	/// </summary>
	public enum AxisLabelPosition
	{
		///<summary>
		///Label is drawn near begin.
		///</summary>
		Begin,
		///<summary>
		///Label is drawn near center.
		///</summary>
		Center,
		///<summary>
		///Label is drawn near end.
		///</summary>
		End
	}
}
