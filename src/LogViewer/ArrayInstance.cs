/*
 * Wraps an array so the property grid can expand it: getValues pairs each item with the label
 * "[i]", and ToString shows the element type name and length, e.g. Int32[3] for an int array of
 * three.
 */
using System;
using System.Collections;

namespace LogViewer
{
	/// <summary>
	/// An array value; it expands into its items, labelled [0], [1] and so on.
	/// </summary>
	public class ArrayInstance : ElementTypeInstance
	{
		private Array m_array;

		public ArrayInstance(Array array)
		{
			m_array = array;
		}

		public Type ArrayType
		{
			get { return m_array.GetType(); }
		}

		public object Value
		{
			get { return m_array; }
		}

		protected override IList getValues()
		{
			ArrayList list = new ArrayList();
			// An empty array gives an empty list, so nothing expands beneath it.
			for(int i = 0; i < m_array.Length; i++)
			{
				list.Add(new DictionaryEntry("[" + i + "]", m_array.GetValue(i)));
			}
			return list;
		}

		public override string ToString()
		{
			return m_array.GetType().GetElementType().Name + "[" + m_array.Length + "]";
		}
	}
}
