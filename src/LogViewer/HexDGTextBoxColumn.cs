/*
 * Formats each non-empty cell as 0x followed by uppercase hex, padded to at least eight digits;
 * null and DBNull are returned unchanged, so those cells stay blank.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace LogViewer
{
	/// <summary>
	/// Shows unsigned values in hex, e.g. 0x0000002A.
	/// </summary>
	public class HexDGTextBoxColumn : DataGridNoActiveCellColumn
	{
		public HexDGTextBoxColumn(PropertyDescriptor prop) : base(prop, true)
		{
		}

		protected override object GetColumnValueAtRow(CurrencyManager source, int rowNum)
		{
			object value = base.GetColumnValueAtRow(source, rowNum);
			if(value == null || value == DBNull.Value)
			{
				return value;
			}
			return string.Format("0x{0:X8}", value);
		}
	}
}
