namespace LogViewer
{
	/// <summary>
	/// One kind of record: its name, where it comes from, and the elements it holds in order.
	/// </summary>
	public class RecordType
	{
		public string RecordName;
		public RecordClass RecordClass;
		public SubSystem SubSystem;
		public int RecordID;
		public Element[] Elements;
	}
}
