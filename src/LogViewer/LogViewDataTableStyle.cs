/*
 * Grid table style that chooses a column style from each bound property's type. Unsigned integer
 * columns such as Record ID and error codes use HexDGTextBoxColumn. All other types use
 * DataGridNoActiveCellColumn, with format strings for timestamps and signed integers. Every column
 * gets width 120.
 */
using System;

using System.Windows.Forms;
using System.ComponentModel;

namespace LogViewer
{
	/// <summary>
	/// All this class does is show hex for unsigned values
	/// </summary>
	public class LogViewDataTableStyle : DataGridTableStyle
	{
		public LogViewDataTableStyle()
		{
		}
		protected override DataGridColumnStyle CreateGridColumn(PropertyDescriptor prop, bool isDefault)
		{
			Type t = prop.PropertyType;
			DataGridColumnStyle def;
			if(t.Equals(typeof(bool)))
			{
				def = new DataGridNoActiveCellColumn(prop, isDefault);
			}
			else if(t.Equals(typeof(string)))
			{
				def = new DataGridNoActiveCellColumn(prop, isDefault);
			}
			else if(t.Equals(typeof(DateTime)))
			{
				// The date is dropped and the offset shows as hours without padding, for example
				// "9:05:03.1234567-7".
				def = new DataGridNoActiveCellColumn(prop, "H:mm:ss.fffffffz", isDefault);
			}
			else if(t.Equals(typeof(Int16)) || t.Equals(typeof(Int32)) || t.Equals(typeof(Int64)))
			{
				def = new DataGridNoActiveCellColumn(prop, "G", isDefault);
			}
			else if(t.Equals(typeof(UInt16)) || t.Equals(typeof(UInt32)) || t.Equals(typeof(UInt64)))
			{
				def = new HexDGTextBoxColumn(prop);
			}
			else
			{
				def = new DataGridNoActiveCellColumn(prop, isDefault);
			}

			if(t.Equals(typeof(DateTime)))
			{
				def.Width = 120;
			}
			else
			{
				def.Width = 120;
			}

			return def;
		}
	}
}
