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
	}
}
