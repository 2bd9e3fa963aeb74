namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible formats of numbers.
	/// </summary>
	public enum NumberFormat
	{
		/// <summary>
		///	Formats numbers as currency.
		///</summary>
		Currency,
		/// <summary>
		///	Formats like 3584.38.
		///</summary>
		Fixed_point,
		/// <summary>
		///	Formats like 3584.
		///</summary>
		Fixed_point_0Digits,
		/// <summary>
		///	Formats like 3584.384843.
		///</summary>
		Fixed_point_6Digits,
		/// <summary>
		///	Formats like 3584.38.
		///</summary>
		General,
		/// <summary>
		///	Formats like 3584.38.
		///</summary>
		General_2Digits,
		/// <summary>
		///	Formats like 3584.3848434.
		///</summary>
		General_7Digits,
		/// <summary>
		///	No specific format.
		///</summary>
		None,
		/// <summary>
		///	Formats like 3.584.383,85.
		///</summary>
		Number,
		/// <summary>
		///	Formats like 3.584.383,8484.
		///</summary>
		Number_4Digits,
		/// <summary>
		///	Formats like 383%.
		///</summary>
		Percent,
		/// <summary>
		///	Formats like  3.58E+03.
		///</summary>
		Scientific,
		/// <summary>
		///	Formats like  3.5844E +83.
		///</summary>
		Scientific_4Digits,
		/// <summary>
		///	Formats like  3.58397E +83.
		///</summary>
		Scientific_10Digits
	}
}
