namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible shapes of point.
	/// </summary>
	public enum Shape
	{
		///<summary>
		///Circles points shape.
		///</summary>
		Circle,
		///<summary>
		///Rhombuses points shape.
		///</summary>
		Rhombus,
		///<summary>
		///Squares points shape.
		///</summary>
		Square,
		///<summary>
		///Triangles points shape.
		///</summary>
		Triangle
	}
}
