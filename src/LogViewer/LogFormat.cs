using System.Collections;

namespace LogViewer
{
	/// <summary>
	/// The record types a log format declares, found by their packed id: the record class in the
	/// top byte, the subsystem in the next byte and the record id in the low 16 bits.
	/// </summary>
	public class LogFormat
	{
		private Hashtable m_recordTypes = new Hashtable();

		internal void AddRecordType(RecordType rt)
		{
			m_recordTypes[((int)rt.RecordClass << 24) | ((int)rt.SubSystem << 16) | rt.RecordID] = rt;
		}

		/// <summary>
		/// Returns null for an id the format does not declare.
		/// </summary>
		public RecordType GetRecordType(int packedId)
		{
			return (RecordType)m_recordTypes[packedId];
		}

		public ICollection GetRecordTypes()
		{
			return m_recordTypes.Values;
		}

		public static RecordClass ToRC(int value)
		{
			return (RecordClass)value;
		}

		public static SubSystem ToSS(int value)
		{
			return (SubSystem)value;
		}
	}
}
