/*
 * Lets a PropertyGrid show log values. Through ICustomTypeDescriptor the grid calls GetProperties,
 * which takes each name/value pair from a subclass's getValues and turns it into a read-only
 * ValueDescriptor. The ExpandableObjectConverter lets a value that is itself an
 * ElementTypeInstance open as a nested node. Subclasses build their pairs either with
 * elementValues from a name-keyed table or directly.
 */
using System;
using System.Collections;
using System.ComponentModel;

namespace LogViewer
{
	/// <summary>
	/// A value shown in the PropertyGrid: one read-only property per element, labelled with the
	/// element's name. Values that are themselves ElementTypeInstances expand in place.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public abstract class ElementTypeInstance : ICustomTypeDescriptor
	{
		/// <summary>
		/// The properties as name/value pairs, in display order.
		/// </summary>
		protected abstract IList getValues();

		/// <summary>
		/// Adds a property for each element that has a value; a missing value adds none.
		/// </summary>
		protected static IList elementValues(Element[] elements, Hashtable values)
		{
			ArrayList list = new ArrayList();
			foreach(Element e in elements)
			{
				object value = values[e.Name];
				// Conditional elements are only markers and never become properties. Null and
				// DBNull, as an empty table cell gives, both count as missing.
				if(e.ElementType != ElementType.Conditional && value != null && value != DBNull.Value)
				{
					list.Add(new DictionaryEntry(e.Name, value));
				}
			}
			return list;
		}

		public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
		{
			ArrayList props = new ArrayList();
			foreach(DictionaryEntry entry in getValues())
			{
				// Keys must be strings. The attributes filter is ignored, so every pair becomes a
				// property in list order.
				props.Add(new ValueDescriptor((string)entry.Key, entry.Value));
			}
			return new PropertyDescriptorCollection((PropertyDescriptor[])props.ToArray(typeof(PropertyDescriptor)));
		}

		public PropertyDescriptorCollection GetProperties() { return GetProperties(null); }
		public AttributeCollection GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
		public string GetClassName() { return TypeDescriptor.GetClassName(this, true); }
		public string GetComponentName() { return null; }
		public TypeConverter GetConverter() { return new ExpandableObjectConverter(); }
		public EventDescriptor GetDefaultEvent() { return null; }
		public PropertyDescriptor GetDefaultProperty() { return null; }
		public object GetEditor(Type editorBaseType) { return null; }
		public EventDescriptorCollection GetEvents() { return EventDescriptorCollection.Empty; }
		public EventDescriptorCollection GetEvents(Attribute[] attributes) { return EventDescriptorCollection.Empty; }
		/// <summary>
		/// The grid passes this owner to GetValue, but ValueDescriptor ignores the component and
		/// returns the value it captured.
		/// </summary>
		public object GetPropertyOwner(PropertyDescriptor pd) { return this; }

		private class ValueDescriptor : PropertyDescriptor
		{
			private object m_value;

			public ValueDescriptor(string name, object value) : base(name, null)
			{
				m_value = value;
			}

			public override Type ComponentType { get { return typeof(ElementTypeInstance); } }
			public override bool IsReadOnly { get { return true; } }
			/// <summary>
			/// The runtime type of the captured value, so the grid picks its editor and converter
			/// from, e.g., uint or ArrayInstance rather than from a declared type.
			/// </summary>
			public override Type PropertyType { get { return m_value.GetType(); } }
			public override object GetValue(object component) { return m_value; }
			public override bool CanResetValue(object component) { return false; }
			public override void ResetValue(object component) { }
			/// <summary>
			/// Edits are discarded, in keeping with IsReadOnly.
			/// </summary>
			public override void SetValue(object component, object value) { }
			public override bool ShouldSerializeValue(object component) { return false; }
		}
	}
}
