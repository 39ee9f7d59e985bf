using System;
using System.Collections;

namespace LogViewer
{
	public class Record
	{
		public RecordType RecordType;
		public Type GeneratedType;
		public DateTime Timestamp;

		/// <summary>
		/// used internally by LogParser. not for public consumption
		/// </summary>
		/// <param name="name"></param>
		/// <param name="value"></param>
		internal void addValue(string name, object value)
		{
			m_values[name] = value;
		}

		public object GetValue(string name)
		{
			// For an unknown name, the Hashtable indexer returns null.
			return m_values[name];
		}

		Hashtable m_values = new Hashtable();
	}
}
