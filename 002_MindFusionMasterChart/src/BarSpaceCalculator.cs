using System;
using System.Drawing;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// This class handles the space calculations for the <b>BarChart</b> class.
	/// </summary>
	public class BarSpaceCalculator : SpaceCalculator
	{
		BarChart chart;

		/// <summary>
		/// Creates a new BarSpaceCalculator specifying the BarChart to which it belongs.
		/// </summary>
		/// <param name="theChart">The chart holding this bar space calculator.</param>
		public BarSpaceCalculator(BarChart theChart)
			: base(theChart)
		{
			chart = theChart;
			chart.spaceCalculator = this;
		}

		/// <summary>
		/// Clears the data and the labels that only the bar chart has.
		/// </summary>
		protected override void clearChartSpecificData()
		{
			chart.Data.Clear();
			chart.InnerLabels.Clear();
			chart.TopLabels.Clear();
			chart.ClusterLabels.Clear();
		}

		/// <summary>
		/// Calculates the value label position, shifted by the chart's 3D depth.
		/// </summary>
		/// <param name="lblPoint">The current value position.</param>
		protected internal override PointF calculateLabelPosition(PointF lblPoint)
		{
			// addDepth3DSpace keeps this depth; it is drawn at 45 degrees, so the upward shift is
			// the depth times sin 45.
			lblPoint.X += chart.depth3DSpace;
			lblPoint.Y -= chart.depth3DSpace * (float)Math.Sin(Math.PI / 4);
			return lblPoint;
		}
	}
}
