using System;
using System.ComponentModel;
using System.Globalization;

namespace LogViewer
{
	/// <summary>
	/// Names a subsystem. With the ManagedFlag bit set the subsystem's name is followed by
	/// "(managed)"; a value the enum does not hold shows in hex, e.g. 0x05.
	/// </summary>
	public class SubSystemTypeConverter : EnumConverter
	{
		public SubSystemTypeConverter(Type type) : base(type)
		{
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			// The log table keeps these values as plain numbers.
			if(destinationType == typeof(string) && (value is SubSystem || value is int))
			{
				int ss = Convert.ToInt32(value);
				if(ss != (int)SubSystem.ManagedFlag && (ss & (int)SubSystem.ManagedFlag) != 0)
				{
					return ConvertTo(context, culture, (SubSystem)(ss & ~(int)SubSystem.ManagedFlag), destinationType) + " (managed)";
				}
				if(!Enum.IsDefined(typeof(SubSystem), ss))
				{
					return "0x" + ss.ToString("X2");
				}
				value = (SubSystem)ss;
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
