/*
 * Keeps pens in an ArrayList in the order they were added; Add returns each pen's index.
 */
using System;
using System.Collections;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A list of pens.
	/// </summary>
	public class PenList
	{
		ArrayList _items = new ArrayList();

		public int Add(Pen pen)
		{
			return _items.Add(pen);
		}

		public int Count
		{
			get
			{
				return _items.Count;
			}
		}

		public Pen this[int index]
		{
			get
			{
				// Add takes only Pen, so this cast succeeds.
				return (Pen)_items[index];
			}
		}
	}
}
