using System.ComponentModel;

namespace LogViewer
{
	/// <summary>
	/// Summary description for RecordClass.
	/// </summary>
	[TypeConverter(typeof(RecordClassTypeConverter))]
	public enum RecordClass
	{
		/// <summary>
		/// Unused (-1) is outside the byte range a header can carry.
		/// </summary>
		Unused = -1,
		Info = 0,
	}
}
