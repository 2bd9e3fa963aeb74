using System;
using System.Collections;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// Copies the lists the chart properties are given, so that the chart keeps its own.
	/// </summary>
	internal static class Utilities
	{
		/// <summary>
		/// Copies a list of series: each inner list becomes a new ArrayList.
		/// </summary>
		public static ArrayList copyToArrayList(IList list)
		{
			ArrayList result = new ArrayList();
			if (list == null)
				return result;

			foreach (object item in list)
			{
				if (item is IList)
					result.Add(new ArrayList((IList)item));
				else
					result.Add(item);
			}

			return result;
		}

		/// <summary>
		/// Copies a flat list of values.
		/// </summary>
		public static ArrayList copyToValueList(IList list)
		{
			if (list == null)
				return new ArrayList();

			return new ArrayList(list);
		}
	}
}
