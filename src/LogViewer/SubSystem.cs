/*
 * Subsystem values, as held in bits 16 to 23 of a packed record id.
 */
using System.ComponentModel;

namespace LogViewer
{
	[TypeConverter(typeof(SubSystemTypeConverter))]
		public enum SubSystem
	{
		ManagedRuntime = 2,
		ManagedFlag = 0x80,
	}
}
