namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// Enumerates the possible positions of background image.
	/// </summary>
	public enum ImagePos
	{
		/// <summary>
		/// An image is placed at the center.
		/// </summary>
		Center,
		/// <summary>
		///	An image is proportionally Fit to the current window size of chart.
		///</summary>
		Fit,
        ///<summary>
        ///An image is stretched to fit the size of the chart control.
        ///</summary>
		Stretch,
		/// <summary>
		/// An image is tiled to the current window size of chart.
		///</summary>
		Tile,
		/// <summary>
		/// An image is placed at the top-left position.
		///</summary>
		TopLeft,
		/// <summary>
		/// An image is placed at the bottom-left position.
		///</summary>
		BottomLeft,
		/// <summary>
		/// An image is placed at the top-right position.
		///</summary>
		TopRight,
		/// <summary>
		/// An image is placed at the bottom-right position.
		///</summary>
		BottomRight,
		/// <summary>
		/// An image is placed at the top-center position.
		///</summary>
		TopCenter,
		/// <summary>
		/// An image is placed at the bottom-center position.
		///</summary>
		BottomCenter,
		/// <summary>
		/// An image is placed at the center-left position.
		///</summary>
		CenterLeft,
		/// <summary>
		/// An image is placed at the center-right position.
		///</summary>
		CenterRight,
		/// <summary>
		/// An image scrolls with the chart.
		///</summary>
		Scroll
	}
}
