namespace LogViewer
{
	/// <summary>
	/// A structure declared by the log format. DisplayMember names the element whose value labels
	/// an instance; without one the type name does.
	/// </summary>
	public class CustomType
	{
		public string TypeName;
		public string DisplayMember;
		public Element[] Elements;
	}
}
