using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using MindFusion.MasterChart;

/// <summary>
/// Draws a chart with the core classes into a PNG, or creates one of the WinForms controls.
/// Usage: ChartExample bar|line|pie TYPE out.png 1,2,3 [4,5,6 ...]
///        ChartExample control bar|line|pie
/// </summary>
static class Program
{
	static int Main(string[] args)
	{
		if (args.Length == 2 && args[0] == "control")
		{
			try
			{
				System.Windows.Forms.Control control;
				if (args[1] == "bar")
					control = new MindFusion.MasterChart.WinForms.BarChart();
				else if (args[1] == "line")
					control = new MindFusion.MasterChart.WinForms.LineChart();
				else
					control = new MindFusion.MasterChart.WinForms.PieChart();
				Console.WriteLine("Created " + control.GetType().FullName);
				return 0;
			}
			catch (LicenseException e)
			{
				Console.WriteLine("LicenseException: " + e.Message);
				return 1;
			}
		}

		if (args.Length < 4)
		{
			Console.WriteLine("Usage: ChartExample bar|line|pie TYPE out.png 1,2,3 [4,5,6 ...]");
			Console.WriteLine("       ChartExample control bar|line|pie");
			return 2;
		}

		// Each further argument is one data series.
		ArrayList data = new ArrayList();
		ArrayList xData = new ArrayList();
		for (int i = 3; i < args.Length; i++)
		{
			ArrayList series = new ArrayList();
			ArrayList xs = new ArrayList();
			foreach (string value in args[i].Split(','))
			{
				xs.Add((double)(xs.Count + 1));
				series.Add(double.Parse(value, CultureInfo.InvariantCulture));
			}
			data.Add(series);
			xData.Add(xs);
		}

		Chart chart;
		if (args[0] == "bar")
		{
			BarChart bar = new BarChart((BarType)Enum.Parse(typeof(BarType), args[1]));
			bar.Data = data;
			// The X axis is labelled by data, so that each bar gets its number under it (the
			// default AutoScale puts numeric ticks under the bars).
			bar.XAxisSettings.AxisLabelType = AxisLabelType.ChartData;
			chart = bar;
		}
		else if (args[0] == "line")
		{
			LineChart line = new LineChart((LineTypes)Enum.Parse(typeof(LineTypes), args[1]));
			line.XData = xData;
			line.YData = data;
			chart = line;
		}
		else
		{
			PieChart pie = new PieChart((PieTypes)Enum.Parse(typeof(PieTypes), args[1]));
			pie.Data = data;
			chart = pie;
		}
		chart.TitleText = args[1];
		// As the WinForms controls do: a colour per value or series from the default palette.
		chart.MultiColored = true;

		SizeF size;
		using (Bitmap measure = new Bitmap(1, 1))
		using (Graphics g = Graphics.FromImage(measure))
		{
			chart.ChartGraphics = g;
			size = chart.CalculateSize();
		}

		using (Bitmap bmp = new Bitmap(Math.Max(1, (int)Math.Ceiling(size.Width)), Math.Max(1, (int)Math.Ceiling(size.Height))))
		using (Graphics g = Graphics.FromImage(bmp))
		{
			g.Clear(Color.White);
			chart.ChartGraphics = g;
			chart.DrawChart();
			bmp.Save(args[2], ImageFormat.Png);
		}
		Console.WriteLine("Wrote " + args[2]);
		return 0;
	}
}
