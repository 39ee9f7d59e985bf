using System.Collections;

namespace LogViewer
{
	/// <summary>
	/// A structured value (a custom type or a socket address), shown by its label and expanded into
	/// its elements.
	/// </summary>
	public class ObjectInstance : ElementTypeInstance
	{
		private Element[] m_elements;
		private string m_typeName;
		private string m_label;
		private Hashtable m_values;

		public ObjectInstance(Element[] elements, string typeName, string label, Hashtable values)
		{
			m_elements = elements;
			m_typeName = typeName;
			m_label = label;
			m_values = values;
		}

		protected override IList getValues()
		{
			return elementValues(m_elements, m_values);
		}

		public override string ToString()
		{
			return m_label;
		}
	}
}
