using System;

namespace MindFusion.MasterChart
{
/// <summary>
/// Delegate that takes X value and function arguments.
/// </summary>
public delegate float CalculateFunctionDelegate(float xValue, FunctionArgs e);


	/// <summary>
	/// This class is used to pass arguments to a mathematical function drawn on the chart.
	/// </summary>
	public class FunctionArgs
	{

		/// <summary>
		/// Gets or sets the function argument.
		/// </summary>
		public object[] Args
		{
			set
			{
				args = value;
			}
			get
			{
				return args;
			}
		}

		private object[] args;

		/// <summary>
		/// Kept apart from Args; setting one never updates the other.
		/// </summary>
		private int argCount;
		
		/// <summary>
		/// Gets or sets the number of the function arguments.
		/// </summary>
		public int ArgumentsCount
		{
			set
			{
				argCount = value;
			}
			get
			{
				return argCount;
			}
		}

		/// <summary>
		/// Gets or sets the first X value the function is calculated for.
		/// </summary>
		public float StartValue
		{
			set
			{
				startValue = value;
			}
			get
			{
				return startValue;
			}
		}

		private float startValue;

		/// <summary>
		/// Gets or sets the last X value the function is calculated for.
		/// </summary>
		public float EndValue
		{
			set
			{
				endValue = value;
			}
			get
			{
				return endValue;
			}
		}

		private float endValue;

		/// <summary>
		/// Gets or sets the step between two X values the function is calculated for.
		/// </summary>
		public double FunctionDelta
		{
			set
			{
				functionDelta = value;
			}
			get
			{
				return functionDelta;
			}
		}

		private double functionDelta;
	}
}
