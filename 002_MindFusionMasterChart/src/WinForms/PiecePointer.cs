namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// Defines whether pointers are drawn from the pie segments to the outer labels.
	/// </summary>
	public enum PiecePointer
	{
        /// <summary>
        /// Pointer is always drawn.
        /// </summary>
        Always,  
        /// <summary>
        /// Pointer is drawn when labels overlap.
        /// </summary>
        ByOverlapping, 
        /// <summary>
        /// Pointer is not drawn.
        /// </summary>
        Never  
	}
}
