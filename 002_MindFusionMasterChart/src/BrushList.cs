/*
 * Keeps brushes in an ArrayList in the order they were added; Add returns each brush's index.
 */
using System;
using System.Collections;

namespace MindFusion.MasterChart
{
	/// <summary>
	/// A list of brushes.
	/// </summary>
	public class BrushList
	{
		ArrayList _items = new ArrayList();

		public int Add(Brush brush)
		{
			return _items.Add(brush);
		}

		public int Count
		{
			get
			{
				return _items.Count;
			}
		}

		public Brush this[int index]
		{
			get
			{
				// An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
				return (Brush)_items[index];
			}
		}
	}
}
