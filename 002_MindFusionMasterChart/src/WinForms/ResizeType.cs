namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// Defines resize types of control.
	/// </summary>
	public enum ResizeType
	{
		///<summary>
		///A sizable Chart gets data stretched along graphics controls.
		///</summary>
		Stretch,
		///<summary>
		///A sizable Chart gets data proportionally to the size of the control. The aspect ratio of data is preserved.
		///</summary>
		Fit,
		///<summary>
		///A sizable Chart gets data remaining in the center with the initial size.
		///</summary>
		Center,
		///<summary>
		///Scrolls appears when chart is bigger than the window size of it.
		///</summary>
		Scrollable
	}
}
