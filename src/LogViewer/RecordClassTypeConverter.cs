using System;
using System.ComponentModel;
using System.Globalization;

namespace LogViewer
{
	/// <summary>
	/// Names a record class; a value the enum does not hold shows as "Class n".
	/// </summary>
	public class RecordClassTypeConverter : EnumConverter
	{
		public RecordClassTypeConverter(Type type) : base(type)
		{
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			// The log table keeps these values as plain numbers.
			if(destinationType == typeof(string) && (value is RecordClass || value is int))
			{
				int rc = Convert.ToInt32(value);
				if(!Enum.IsDefined(typeof(RecordClass), rc))
				{
					return "Class " + rc;
				}
				value = (RecordClass)rc;
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
