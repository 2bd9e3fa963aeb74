using System;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Defines possible types of axis label.
	/// </summary>
	public enum AxisLabelType
	{
		/// <summary>
		/// Corresponds to the GraphicObject[i] prefixed with the axis name
		///</summary>
		AutoScale,
		/// <summary>
		/// Corresponds to the GraphicObject[i].
		///</summary>
		ChartData,
		/// <summary>
		/// Corresponds to the XAxisLabel[i] prefixed with the axis name.
		///</summary>
		CustomText,
		/// <summary>
		/// When DateTime option is selected for X axis, then an object from the System.DateTime Class is drawn on X axis.
		/// You can set different DateTime formats, defined by enums for long, short and custom dates as well as time displays.
		/// The DateTime format option is selected by Axis.DateTimeFormat property. In order to use your own DateTime formatting, like( "dd/mm/yyyy"), you have to set
		/// the Axis.DateTimeFormat to DateTimeFormats.Custom.
		///</summary> 
		DateTime,
		/// <summary>
		/// There is no label displayed for this label type. It is used when scrolling the axes in WinForms.
		///</summary>
		Empty
	}
}
