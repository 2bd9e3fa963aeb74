using System;
using System.ComponentModel;
using Xunit;

namespace MindFusion.MasterChart.Tests
{
	public class WinFormsTests
	{
		// No licence is ever written on this machine, so the registry check refuses every control.
		[Theory]
		[InlineData(typeof(WinForms.BarChart))]
		[InlineData(typeof(WinForms.LineChart))]
		[InlineData(typeof(WinForms.PieChart))]
		public void ControlWithoutLicenceIsRefused(Type control)
		{
			Exception e = Assert.ThrowsAny<Exception>(() => Activator.CreateInstance(control));
			Assert.IsType<LicenseException>(e.InnerException);
		}
	}
}
