/*
 * Validates the XML against the schema while loading it, then walks the root's child elements
 * once, in document order, dispatching by tag. Enum definitions become runtime enum types in a
 * dynamic module. Custom and record types get their elements from parseElements. Two tables hold
 * the enums and custom types defined so far, which is why a reference must come after the type it
 * uses. Each record type is registered in the LogFormat under its packed id.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Reflection.Emit;
using System.Xml;
using System.Xml.Schema;

namespace LogViewer
{
	/// <summary>
	/// Builds a LogFormat from its XML description, checked against the XSD first: enum types
	/// (made as real enums over uint), custom types, then record types, each a list of elements.
	/// An element names its ElementType and, for Custom/CustomArray or Enum, the type it uses,
	/// which must be declared above it.
	/// </summary>
	public class LogFormatParser
	{
		public static LogFormat Parse(Stream xml, Stream xsd)
		{
			XmlReaderSettings settings = new XmlReaderSettings();
			settings.ValidationType = ValidationType.Schema;
			settings.Schemas.Add(XmlSchema.Read(xsd, null));
			XmlDocument doc = new XmlDocument();
			// No ValidationEventHandler is set, so a schema error throws
			// XmlSchemaValidationException during Load.
			doc.Load(XmlReader.Create(xml, settings));

			Hashtable customTypes = new Hashtable();
			Hashtable enumTypes = new Hashtable();
			LogFormat format = new LogFormat();
			// A new dynamic module is made for each Parse call. AssemblyBuilderAccess.Run keeps
			// its enums in memory only.
			ModuleBuilder module = AppDomain.CurrentDomain.DefineDynamicAssembly(
				new AssemblyName("LogFormatEnums"), AssemblyBuilderAccess.Run).DefineDynamicModule("LogFormatEnums");

			foreach(XmlElement node in doc.DocumentElement.ChildNodes.OfType<XmlElement>())
			{
				string name = node.GetAttribute("name");
				if(node.Name == "EnumType")
				{
					EnumBuilder eb = module.DefineEnum(name, TypeAttributes.Public, typeof(uint));
					foreach(XmlElement value in node.ChildNodes.OfType<XmlElement>())
					{
						eb.DefineLiteral(value.GetAttribute("name"), uint.Parse(value.GetAttribute("value")));
					}
					// CreateType completes the enum so it can serve as an element's RealType and
					// with Enum.ToObject.
					enumTypes[name] = eb.CreateType();
				}
				else if(node.Name == "CustomType")
				{
					CustomType ct = new CustomType();
					ct.TypeName = name;
					ct.DisplayMember = node.HasAttribute("displayMember") ? node.GetAttribute("displayMember") : null;
					ct.Elements = parseElements(node, customTypes, enumTypes);
					customTypes[name] = ct;
				}
				else
				{
					// Any tag other than EnumType and CustomType is taken as a record type.
					RecordType rt = new RecordType();
					rt.RecordName = name;
					// Enum.Parse throws ArgumentException for a name that is not a member; it also
					// accepts a numeric string.
					rt.RecordClass = (RecordClass)Enum.Parse(typeof(RecordClass), node.GetAttribute("class"));
					rt.SubSystem = (SubSystem)Enum.Parse(typeof(SubSystem), node.GetAttribute("subsystem"));
					rt.RecordID = int.Parse(node.GetAttribute("id"));
					rt.Elements = parseElements(node, customTypes, enumTypes);
					// A record type with the same packed id as an earlier one replaces it in the
					// table.
					format.AddRecordType(rt);
				}
			}
			return format;
		}

		private static Element[] parseElements(XmlElement parent, Hashtable customTypes, Hashtable enumTypes)
		{
			ArrayList elements = new ArrayList();
			foreach(XmlElement node in parent.ChildNodes.OfType<XmlElement>())
			{
				ElementType et = (ElementType)Enum.Parse(typeof(ElementType), node.GetAttribute("type"));
				// kRealTypes has no entry for Enum or Conditional, so both start as null here.
				// Enum then takes its type from the enum table.
				Type realType = (Type)kRealTypes[et];
				if(et == ElementType.Enum)
				{
					realType = (Type)enumTypes[node.GetAttribute("enumType")];
				}
				// Looked up for every element. Only Custom and CustomArray treat a failed lookup
				// as an error.
				CustomType ct = (CustomType)customTypes[node.GetAttribute("customType")];
				// && binds tighter than ||, so this reads as a custom kind without its type, or an
				// enum without its type.
				if((et == ElementType.Custom || et == ElementType.CustomArray) && ct == null
					|| et == ElementType.Enum && realType == null)
				{
					// Example: a record placed before the CustomType it uses finds nothing in
					// customTypes yet, and parsing stops here.
					throw new XmlException("Element " + node.GetAttribute("name") + " uses a type not declared before it");
				}
				elements.Add(new Element(et, realType, node.GetAttribute("name"), ct));
			}
			return (Element[])elements.ToArray(typeof(Element));
		}

		// The type of the value LogParser.readElement gives for each element type.
		private static Hashtable kRealTypes = new Hashtable()
		{
			{ ElementType.Boolean, typeof(bool) },
			{ ElementType.ByteArray, typeof(ArrayInstance) },
			{ ElementType.ErrorCode, typeof(uint) },
			{ ElementType.Guid, typeof(Guid) },
			{ ElementType.Int32, typeof(int) },
			{ ElementType.IPAddress4, typeof(IPAddress) },
			{ ElementType.IPAddress4Array, typeof(ArrayInstance) },
			{ ElementType.Int64, typeof(long) },
			{ ElementType.SocketAddress, typeof(ObjectInstance) },
			{ ElementType.SocketAddressArray, typeof(ArrayInstance) },
			{ ElementType.String, typeof(string) },
			{ ElementType.StringArray, typeof(string[]) },
			{ ElementType.UInt32, typeof(uint) },
			{ ElementType.UInt32Array, typeof(ArrayInstance) },
			{ ElementType.Version, typeof(Version) },
			{ ElementType.Custom, typeof(ObjectInstance) },
			{ ElementType.CustomArray, typeof(ArrayInstance) },
		};
	}
}
