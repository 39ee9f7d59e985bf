using System;
using System.Collections;
using System.Data;

namespace LogViewer
{
	/// <summary>
	/// A record's fields, taken from its row of the log table.
	/// </summary>
	public class RecordInstance : ElementTypeInstance
	{
		private Element[] m_elements;
		private string m_recordName;
		private DataRow m_row;

		public RecordInstance(Element[] elements, string recordName, DataRow row)
		{
			m_elements = elements;
			m_recordName = recordName;
			m_row = row;
		}

		protected override IList getValues()
		{
			Hashtable values = new Hashtable();
			foreach(Element e in m_elements)
			{
				if(e.Name != null && m_row.Table.Columns.Contains(e.Name))
				{
					object value = m_row[e.Name];
					// The table keeps an enum's number; the element's enum type gives its name.
					if(e.ElementType == ElementType.Enum && value != DBNull.Value)
					{
						value = Enum.ToObject(e.RealType, value);
					}
					values[e.Name] = value;
				}
			}
			return elementValues(m_elements, values);
		}

		public override string ToString()
		{
			return m_recordName;
		}
	}
}
