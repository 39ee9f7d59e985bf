using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LogViewer
{
	/// <summary>
	/// A read-only text column that opens no edit box when a cell becomes current, so a click
	/// selects the whole row.
	/// </summary>
	public class DataGridNoActiveCellColumn : DataGridTextBoxColumn
	{
		public DataGridNoActiveCellColumn(PropertyDescriptor prop, bool isDefault) : base(prop, isDefault)
		{
		}

		public DataGridNoActiveCellColumn(PropertyDescriptor prop, string format, bool isDefault) : base(prop, format, isDefault)
		{
		}

		protected override void Edit(CurrencyManager source, int rowNum, Rectangle bounds, bool readOnly, string displayText, bool cellIsVisible)
		{
		}
	}
}
