using System;

namespace LogViewer
{
	/// <summary>
	/// One field of a record or custom type. RealType is the type of the value read (and of its
	/// column); a Conditional marker has none. CustomType is set for Custom and CustomArray.
	/// </summary>
	public class Element
	{
		private ElementType m_elementType;
		private Type m_realType;
		private string m_name;
		private CustomType m_customType;

		public Element(ElementType elementType, Type realType, string name, CustomType customType)
		{
			m_elementType = elementType;
			m_realType = realType;
			m_name = name;
			m_customType = customType;
		}

		public ElementType ElementType
		{
			get { return m_elementType; }
			set { m_elementType = value; }
		}

		public Type RealType
		{
			get { return m_realType; }
		}

		public string Name
		{
			get { return m_name; }
		}

		public CustomType CustomType
		{
			get { return m_customType; }
		}

		public Element Clone()
		{
			return new Element(m_elementType, m_realType, m_name, m_customType);
		}
	}
}
