/*
 * A fixed-size dialog built from two list boxes that start with the caller's shown and hidden
 * column names. The buttons in the middle edit both lists in place. OK and Cancel only set
 * DialogResult, which closes a modal dialog. After OK the caller reads the new shown order from
 * getDisplayed; the hidden list is never read back.
 */
using System;
using System.Windows.Forms;

namespace LogViewer
{
	/// <summary>
	/// Picks which columns the log list shows and in what order: Show and Hide move the selected
	/// column between the two lists, Up and Down move it within the shown list.
	/// </summary>
	public class ColumnChooser : Form
	{
		private ListBox m_shown = new ListBox();
		private ListBox m_hidden = new ListBox();

		public ColumnChooser(string[] shown, string[] hidden)
		{
			Text = "Columns";
			ClientSize = new System.Drawing.Size(420, 260);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			StartPosition = FormStartPosition.CenterParent;
			m_shown.SetBounds(10, 30, 160, 185);
			m_hidden.SetBounds(250, 30, 160, 185);
			m_shown.Items.AddRange(shown);
			m_hidden.Items.AddRange(hidden);
			Controls.Add(new Label() { Text = "Shown", Left = 10, Top = 5 });
			Controls.Add(new Label() { Text = "Hidden", Left = 250, Top = 5 });
			Controls.Add(m_shown);
			Controls.Add(m_hidden);
			addButton("< Show", 40, delegate { move(m_hidden, m_shown); });
			addButton("Hide >", 75, delegate { move(m_shown, m_hidden); });
			addButton("Up", 125, delegate { shift(-1); });
			addButton("Down", 160, delegate { shift(1); });
			// OK and Cancel are made at the same height as the middle buttons and are moved apart
			// further down, because addButton always places a button at x 180.
			AcceptButton = addButton("OK", 225, null);
			((Button)AcceptButton).DialogResult = DialogResult.OK;
			CancelButton = addButton("Cancel", 225, null);
			((Button)CancelButton).DialogResult = DialogResult.Cancel;
			((Button)AcceptButton).Left = 250;
			((Button)CancelButton).Left = 335;
		}

		private Button addButton(string text, int top, EventHandler click)
		{
			Button b = new Button();
			b.Text = text;
			b.SetBounds(180, top, 60, 25);
			if(click != null) b.Click += click;
			Controls.Add(b);
			return b;
		}

		private void move(ListBox from, ListBox to)
		{
			if(from.SelectedItem == null) return;
			// The moved item becomes selected in its new list, so pressing the opposite button
			// straight away moves it back.
			to.SelectedIndex = to.Items.Add(from.SelectedItem);
			from.Items.Remove(from.SelectedItem);
		}

		private void shift(int by)
		{
			int i = m_shown.SelectedIndex;
			// Example: with three shown items, Up on index 0 gives -1 and Down on index 2 gives 3,
			// so nothing moves; no selection (-1) also returns.
			if(i < 0 || i + by < 0 || i + by >= m_shown.Items.Count) return;
			object item = m_shown.Items[i];
			m_shown.Items.RemoveAt(i);
			m_shown.Items.Insert(i + by, item);
			m_shown.SelectedIndex = i + by;
		}

		/// <summary>
		/// The shown columns, in the chosen order.
		/// </summary>
		public string[] getDisplayed()
		{
			string[] names = new string[m_shown.Items.Count];
			// CopyTo into a string array works because only strings ever enter either list, from
			// the two constructor arrays or from move.
			m_shown.Items.CopyTo(names, 0);
			return names;
		}
	}
}
