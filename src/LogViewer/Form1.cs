/*
 * Loads a binary log into a DataTable through LogParser, using a log format parsed once from
 * embedded XML and XSD resources, and shows it in three panes. The grid lists the records sorted
 * by Timestamp, the property grid shows the fields of the selected record, and the list view shows
 * a hex dump of whichever byte-array field is selected there. Columns are hidden and shown by
 * renaming their column styles' mapping names, so a style whose name matches no table column shows
 * nothing. A shared counter, m_updating, stops resizing and the hex refresh from calling into each
 * other without end.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using System.Data;
using System.IO;
using System.Text;

namespace LogViewer
{
    /// <summary>
    /// Summary description for Form1.
    /// </summary>
    public class Form1 : System.Windows.Forms.Form
    {
        /// <summary>
        /// Prefix added to a column style's mapping name to hide it; because no table column has
        /// the prefixed name, the grid leaves it empty, and stripping the prefix brings the column
        /// back.
        /// </summary>
        const string kRemovedPrefix = "ThisColumnRemoved_";
        private System.Windows.Forms.DataGrid LogList;
        private System.Windows.Forms.Splitter splitter1;
        /// <summary>
        /// The table from the last log that loaded; it stays unchanged when a later open fails.
        /// </summary>
        private DataTable m_theData = null;
        private System.Windows.Forms.MainMenu mainMenu1;
        private System.Windows.Forms.MenuItem menuItem1;
        private System.Windows.Forms.MenuItem menuItem3;
        private System.Windows.Forms.MenuItem OpenItem;
        /// <summary>
        /// Shared by every instance and set once by the static constructor before any form exists.
        /// </summary>
        internal static LogFormat g_logFormat;
        private System.Windows.Forms.MenuItem menuItem2;
        private System.Windows.Forms.MenuItem ChooseColumns;
        private System.Windows.Forms.Panel BottomPane;
        private System.Windows.Forms.Splitter DetailDivider;
        private System.Windows.Forms.ListView HexView;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.ColumnHeader columnHeader5;
        private System.Windows.Forms.PropertyGrid RecordDetail;
        private System.Windows.Forms.MenuItem ExitItem;
        DataGridTableStyle m_style;
        /// <summary>
        /// Tints alternate rows in both the record grid and the hex dump, so the two panes look
        /// alike.
        /// </summary>
        private static Color g_highlightColor = Color.FromArgb(230,245,255);
        /// <summary>
        /// Bytes of the field selected in the property grid; null means there is no dump to draw.
        /// </summary>
        private byte[] m_displayedArray = null;
        /// <summary>
        /// Width of one character, and the padding the text column needs, both measured once in the
        /// hex view's font.
        /// </summary>
        private double m_charWidth;
        private double m_padWidth;
        private System.ComponentModel.Container components = null;

        public Form1()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // The grid draws through this one table style, which keeps both the shown and the
            // hidden column styles.
            this.LogList.TableStyles.Add(m_style = new LogViewDataTableStyle());
            LogList.CurrentCellChanged += new EventHandler(LogList_CurrentCellChanged);
            HexView.Resize += new EventHandler(HexView_Resize);
            // Sizes the hex columns once at start-up, before any resize has happened.
            HexView_Resize(null, null);
            // A log named binary.log in the working directory is opened at start-up without
            // asking.
            if(File.Exists("binary.log")) {
               openFile("binary.log");
            }
            LogList.AlternatingBackColor = g_highlightColor;
            m_style.AlternatingBackColor = g_highlightColor;
        }


        /// <summary>
        /// Parses the log format when the class is first used; it runs before the instance
        /// constructor, so every form sees g_logFormat.
        /// </summary>
        static Form1()
        {
            // Try and get our hands on the embedded resources.
            Assembly ass = Assembly.GetExecutingAssembly();
            System.IO.Stream xmlFile = ass.GetManifestResourceStream("LogViewer.LogFormat.xml");
            System.IO.Stream xsdFile = ass.GetManifestResourceStream("LogViewer.LogFormat.xsd");
            // The finally closes both resource streams even when the parse throws.
            try
            {
                g_logFormat = LogFormatParser.Parse(xmlFile, xsdFile);
            }
            finally
            {
                xmlFile.Close();
                xsdFile.Close();
            }
        }

        /// <summary>
        /// Opens the log, parses it with the shared format and shows it. Any exception from
        /// opening, parsing or showing gives one message box and leaves the earlier data where it
        /// was.
        /// </summary>
        private void openFile(string fileName)
        {
            try {
               // FileShare.ReadWrite lets the log open even while another process still has it
               // open for writing.
               FileStream fs = new FileStream(fileName, System.IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
               try {
                        DataTable data = LogParser.ParseLog(fs, LogViewer.Form1.g_logFormat);
                        setData(data);
               }
               finally {
                        fs.Close();
               }
            } catch {
                MessageBox.Show("Invalid log file");
            }
        }

        /// <summary>
        /// Binds the parsed table through a view sorted by Timestamp, then shows the default
        /// columns.
        /// </summary>
        private void setData(DataTable data)
        {
            m_theData = data;
            DataView view = new DataView(data, null, "Timestamp", DataViewRowState.CurrentRows);
            // The list takes no new rows; with AllowNew, Mono's grid edits the new-row slot of an
            // empty log when it gets the focus, and fails.
            view.AllowNew = false;
            LogList.DataSource = view;
            // Only these four columns are shown at first; the others are hidden with the prefix.
            setColumns(new string[] {"Timestamp", "Record Name", "Record Class", "SubSystem Type"});
        }

        /// <summary>
        /// Rebuilds the column order. Styles named in cols come first, in the order given, and the
        /// rest follow with the prefix that hides them. A name that matches no style is skipped,
        /// and a repeated name matches nothing the second time because the style has already been
        /// taken out.
        /// </summary>
        private void setColumns(string[] cols)
        {
            // With an empty list the existing layout is kept rather than hiding every column.
            if(cols.Length == 0) return;
            DataView dv = (DataView)LogList.DataSource;

            // A copy is taken before Clear, so the styles survive and can be matched and added
            // back.
            ArrayList temp = new ArrayList(m_style.GridColumnStyles);
            ArrayList newStyles = new ArrayList();
            m_style.GridColumnStyles.Clear();

            // Iterate over columns, searching for columns with mapping names
            // that exist in our preferred set.  If we find one, add it to
            // our new list and remove it from the others.
            for(int i=0;i<cols.Length;i++)
            {
                string c = cols[i];
                for(int j=0;j<temp.Count;j++)
                {
                    DataGridColumnStyle style = (DataGridColumnStyle)temp[j];
                    // Every style is made read-only here, since the first requested name walks the
                    // whole copy.
                    style.ReadOnly = true;
                    if((style.MappingName.Equals(c)) ||
                       (style.MappingName.Equals(kRemovedPrefix+c)))
                    {
                        // add the column
                        style.MappingName = c;
                        newStyles.Add(style);
                        // After RemoveAt the next style slides into slot j, so j is stepped back
                        // to avoid skipping it.
                        temp.RemoveAt(j);
                        j--;
                    }
                }
            }

            // At this point, temp contains all the columns that were displayed
            // but should now be hidden.  The newStyles list contains all of the
            // columns that should be displayed in the given order.  They
            // should all have the correct mapping names also.

            // for all of the remaining columns, change their table mapping names
            // to something that doesn't exist in the table.
            foreach(DataGridColumnStyle style in temp)
            {
                // The check stops a style that is already hidden from getting the prefix twice.
                if(!style.MappingName.StartsWith(kRemovedPrefix)) {
                    style.MappingName = kRemovedPrefix + style.MappingName;
                }
                newStyles.Add(style);
            }

            // Add all of these columns to the table style
            m_style.GridColumnStyles.AddRange(
                (DataGridColumnStyle[])(newStyles.ToArray(typeof(DataGridColumnStyle))));

            // Mono refuses a second style with the same mapping name, so the style is taken out
            // before it is added again to make the grid rebuild its columns.
            LogList.TableStyles.Remove(m_style);
            LogList.TableStyles.Add(m_style);
            // An empty log selects nothing and leaves the detail pane as it was.
            if(dv.Count > 0) {
                LogList.Select(0);
                detailView(dv[0].Row);
            }
            LogList.Refresh();
        }


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            m_updating += 48;
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.LogList = new System.Windows.Forms.DataGrid();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.menuItem1 = new System.Windows.Forms.MenuItem();
            this.OpenItem = new System.Windows.Forms.MenuItem();
            this.menuItem3 = new System.Windows.Forms.MenuItem();
            this.ExitItem = new System.Windows.Forms.MenuItem();
            this.menuItem2 = new System.Windows.Forms.MenuItem();
            this.ChooseColumns = new System.Windows.Forms.MenuItem();
            this.BottomPane = new System.Windows.Forms.Panel();
            this.DetailDivider = new System.Windows.Forms.Splitter();
            this.HexView = new System.Windows.Forms.ListView();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.RecordDetail = new System.Windows.Forms.PropertyGrid();
            ((System.ComponentModel.ISupportInitialize)(this.LogList)).BeginInit();
            this.BottomPane.SuspendLayout();
            this.SuspendLayout();
            // 
            // LogList
            // 
            this.LogList.AllowSorting = false;
            this.LogList.DataMember = "";
            this.LogList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LogList.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.LogList.Location = new System.Drawing.Point(0, 0);
            this.LogList.Name = "LogList";
            this.LogList.ReadOnly = true;
            this.LogList.Size = new System.Drawing.Size(912, 358);
            this.LogList.TabIndex = 0;
            // 
            // splitter1
            // 
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Location = new System.Drawing.Point(0, 358);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(912, 3);
            this.splitter1.TabIndex = 1;
            this.splitter1.TabStop = false;
            // 
            // mainMenu1
            // 
            this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                       this.menuItem1,
                                                                                       this.menuItem2});
            // 
            // menuItem1
            // 
            this.menuItem1.Index = 0;
            this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                       this.OpenItem,
                                                                                       this.menuItem3,
                                                                                       this.ExitItem});
            this.menuItem1.Text = "File";
            // 
            // OpenItem
            // 
            this.OpenItem.Index = 0;
            this.OpenItem.Text = "Open...";
            this.OpenItem.Click += new System.EventHandler(this.OpenItem_Click);
            // 
            // menuItem3
            // 
            this.menuItem3.Index = 1;
            this.menuItem3.Text = "-";
            // 
            // ExitItem
            // 
            this.ExitItem.Index = 2;
            this.ExitItem.Text = "Exit";
            this.ExitItem.Click += new System.EventHandler(this.ExitItem_Click);
            // 
            // menuItem2
            // 
            this.menuItem2.Index = 1;
            this.menuItem2.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                       this.ChooseColumns});
            this.menuItem2.Text = "View";
            // 
            // ChooseColumns
            // 
            this.ChooseColumns.Index = 0;
            this.ChooseColumns.Text = "Columns...";
            this.ChooseColumns.Click += new System.EventHandler(this.ChooseColumns_Click);
            // 
            // BottomPane
            // 
            this.BottomPane.BackColor = System.Drawing.SystemColors.Control;
            this.BottomPane.Controls.Add(this.DetailDivider);
            this.BottomPane.Controls.Add(this.HexView);
            this.BottomPane.Controls.Add(this.RecordDetail);
            this.BottomPane.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.BottomPane.Location = new System.Drawing.Point(0, 361);
            this.BottomPane.Name = "BottomPane";
            this.BottomPane.Size = new System.Drawing.Size(912, 192);
            this.BottomPane.TabIndex = 2;
            // 
            // DetailDivider
            // 
            this.DetailDivider.Location = new System.Drawing.Point(328, 0);
            this.DetailDivider.Name = "DetailDivider";
            this.DetailDivider.Size = new System.Drawing.Size(3, 192);
            this.DetailDivider.TabIndex = 1;
            this.DetailDivider.TabStop = false;
            // 
            // HexView
            // 
            this.HexView.AutoArrange = false;
            this.HexView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                       this.columnHeader3,
                                                                                       this.columnHeader4,
                                                                                       this.columnHeader5});
            this.HexView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.HexView.Font = new System.Drawing.Font("Lucida Console", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.HexView.FullRowSelect = true;
            this.HexView.GridLines = true;
            this.HexView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.HexView.Location = new System.Drawing.Point(328, 0);
            this.HexView.Name = "HexView";
            this.HexView.Size = new System.Drawing.Size(584, 192);
            this.HexView.TabIndex = 2;
            this.HexView.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Offset";
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Hex";
            // 
            // columnHeader5
            // 
            this.columnHeader5.Text = "Text";
            // 
            // RecordDetail
            // 
            this.RecordDetail.CommandsVisibleIfAvailable = true;
            this.RecordDetail.Dock = System.Windows.Forms.DockStyle.Left;
            this.RecordDetail.LargeButtons = false;
            this.RecordDetail.LineColor = System.Drawing.SystemColors.ScrollBar;
            this.RecordDetail.Location = new System.Drawing.Point(0, 0);
            this.RecordDetail.Name = "RecordDetail";
            this.RecordDetail.PropertySort = System.Windows.Forms.PropertySort.NoSort;
            this.RecordDetail.Size = new System.Drawing.Size(328, 192);
            this.RecordDetail.TabIndex = 3;
            this.RecordDetail.Text = "RecordDetail";
            this.RecordDetail.ToolbarVisible = false;
            this.RecordDetail.ViewBackColor = System.Drawing.SystemColors.Window;
            this.RecordDetail.ViewForeColor = System.Drawing.SystemColors.WindowText;
            this.RecordDetail.SelectedGridItemChanged += new System.Windows.Forms.SelectedGridItemChangedEventHandler(this.RecordDetail_SelectedGridItemChanged);
            // 
            // Form1
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(912, 553);
            this.Controls.Add(this.LogList);
            this.Controls.Add(this.splitter1);
            this.Controls.Add(this.BottomPane);
            this.Menu = this.mainMenu1;
            this.Name = "Form1";
            this.Text = ".net Compact Framework Log Viewer";
            ((System.ComponentModel.ISupportInitialize)(this.LogList)).EndInit();
            this.BottomPane.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main() 
        {
            Form1 theMain = new Form1();
            Application.Run(theMain);
        }

        /// <summary>
        /// Opens the log the user picks; the dialog is disposed even when opening throws.
        /// </summary>
        private void OpenItem_Click(object sender, System.EventArgs e) {
            OpenFileDialog fd = new OpenFileDialog();
            try 
            {
                if(DialogResult.OK == fd.ShowDialog(this)) {
               if(File.Exists(fd.FileName)) {
                  openFile(fd.FileName);
               }
                }
            }
            finally
            {
                fd.Dispose();
            }
        }

        /// <summary>
        /// Lets the user choose the columns. Each style is sorted into shown or hidden, with the
        /// prefix removed from hidden names, and the two name lists go to ColumnChooser.
        /// </summary>
        private void ChooseColumns_Click(object sender, System.EventArgs e) {
            // Assemble a list of all the possible columns by iterating over
            // the possible columns and separating them if they've been
            // removed or not.
            ArrayList possible = new ArrayList();
            ArrayList removed = new ArrayList();
            foreach(DataGridColumnStyle style in m_style.GridColumnStyles) {
                if(style.MappingName.StartsWith(kRemovedPrefix)) {
                    removed.Add(style.MappingName.Substring(kRemovedPrefix.Length));
                }
                else {
                    possible.Add(style.MappingName);
                }
            }

            // Pop the selection dialog, passing it the two lists.
            ColumnChooser dialog = new ColumnChooser(
                (string[])possible.ToArray(typeof(string)),
                (string[])removed.ToArray(typeof(string)));
            // Cancel leaves the layout unchanged.
            if(DialogResult.OK == dialog.ShowDialog(this)) {
                setColumns(dialog.getDisplayed());
                // setColumns shows the first record's details, so the first row becomes the
                // current row as well (a new log starts there already, and Mono's grid refuses a
                // current cell while the form is loading). Without records there is no row.
                if(m_theData != null && m_theData.Rows.Count > 0) LogList.CurrentRowIndex = 0;
            }
            dialog.Dispose();
        }

        /// <summary>
        /// Highlights the whole row of the current cell and shows that record in the property grid.
        /// </summary>
        private void LogList_CurrentCellChanged(object sender, EventArgs e) {
            DataGridCell cell = LogList.CurrentCell;
            LogList.Select(cell.RowNumber);
            DataView dv = (DataView)LogList.DataSource;
            // The index counts rows of the sorted view, so the view maps it to the table's
            // DataRow.
            detailView(dv[LogList.CurrentRowIndex].Row);            
        }

        /// <summary>
        /// Finds the format's record type from the row's class, subsystem and ID, and gives the
        /// property grid a record instance built over the row.
        /// </summary>
        private void detailView(DataRow row) {

            RecordClass recordClass = (RecordClass)row["Record Class"];
            SubSystem subsystem = (SubSystem)row["SubSystem Type"];
            // Fetch data about the record type
            uint recordId = (uint)row["Record ID"];

            // Find the record type that fits these parameters
            int recid = ((int)recordClass << 24) | ((int)subsystem << 16) | (int)recordId;
            // The key packs class into bits 24 and up, subsystem into bits 16 to 23 and the ID
            // below them; for class 1, subsystem 2 and ID 5 it is 0x01020005.
            RecordType rt = g_logFormat.GetRecordType(recid);
            // When no record type matches, the property grid keeps the record it showed before.
            if(rt != null) {
                // Make the instance
                ElementTypeInstance eti = new RecordInstance(rt.Elements, rt.RecordName, row);

                // Choose it into the display.
                RecordDetail.SelectedObject = eti;
            }
        }


        private ListViewItem makeItem(string name, string value) {
            ListViewItem item = new ListViewItem(name);
            item.SubItems.Add(value);
            return item;
        }

        /// <summary>
        /// Divides the hex view's free width between the Hex and Text columns, then redraws the
        /// dump.
        /// </summary>
        private void HexView_Resize(object sender, EventArgs e) {
            // Don't let this nest forever
            if(m_updating != 0) return;

            try
            {
                m_updating++;
                int border;
                // When the gap between the outer and client widths is less than a scroll bar's
                // width, no vertical bar is shown, so its width is held back in case the dump
                // grows one.
                if(HexView.Width - HexView.ClientSize.Width < SystemInformation.VerticalScrollBarWidth)
                    border = -SystemInformation.VerticalScrollBarWidth;
                else
                    border = 0;
                // With client width 580, an Offset column of 60 and a 17-pixel scroll bar that is
                // not shown, space is 580 - 60 - 4 - 17 = 499.
                double space = HexView.ClientSize.Width - HexView.Columns[0].Width - 4 + border;
                if(space <= 0) return;
                // Hex takes 2.9/4 of the space, since each byte uses three characters there and
                // one in Text; 499 gives Hex 361 and Text 138.
                HexView.Columns[1].Width = (int)(2.9 * space / 4);
                HexView.Columns[2].Width = (int)(space - HexView.Columns[1].Width);
                updateHexView();
            }
            finally
            {
                m_updating--;
            }
        }

        /// <summary>
        /// MeasureString adds padding to every string, so the width of one character is taken as
        /// the difference between "a" and " ", and the padding as the width of " " plus 3.
        /// </summary>
        private void computeWidths()
        {
            Graphics grfx = this.CreateGraphics();
            Font font = HexView.Font;
            SizeF space = grfx.MeasureString(" ", font);
            SizeF a = grfx.MeasureString("a", font);

            m_padWidth = space.Width;
            m_charWidth = a.Width - space.Width;
            m_padWidth += 3;

            grfx.Dispose();
        }

        /// <summary>
        /// Depth of nesting between HexView_Resize and updateHexView; zero when neither is running.
        /// </summary>
        private int m_updating=0;
        private bool m_widthComputed = false;

        /// <summary>
        /// Fills the hex view with rows of cpl bytes each. A row shows the offset in hex, each byte
        /// as two hex digits and a space, and its printable text.
        /// </summary>
        private void updateHexView() 
        {

            try
            {
                // The resize handler calls in with the counter at 1, so that path still goes on;
                // deeper nesting returns.
                if(m_updating > 1) return;
                m_updating++;

                if(IsDisposed) return;
                if(HexView.Items == null) return;
                if(m_displayedArray == null) return;

                // Widths are measured once, on the first dump, and kept after that.
                if(!m_widthComputed)
                {
                    computeWidths();
                    m_widthComputed = true;
                }

                // a priori estimate:
                int cpl = Math.Max(0, (int) Math.Floor((HexView.Columns[2].Width - m_padWidth) / m_charWidth));

                Graphics grfx = this.CreateGraphics();
                bool cont;
                
                // Subtract a little bit so that it fits.
                int border = 7 * SystemInformation.BorderSize.Width;
                // Works down from the estimate until cpl*3 characters fit the Hex column and cpl
                // characters fit Text, each with a margin of seven border widths.
                do
                {
                    cont = true;
                    if(grfx.MeasureString(new String('a', cpl * 3), HexView.Font).Width + border > HexView.Columns[1].Width) {
                        cont = false;
                    }
                    else if(grfx.MeasureString(new String('a',cpl), HexView.Font).Width + border > HexView.Columns[2].Width) {
                        cont = false;
                    }
                    if(!cont) {
                        cpl -=1;
                    }
                } while(!cont && cpl > 0);
                grfx.Dispose();

                // With no room for even one byte per row, the rows already shown are left in
                // place.
                if(cpl <= 0) return;
                if(HexView.Items.Count>0) HexView.Items.Clear();
                int offset = 0;
                while(offset < m_displayedArray.Length) 
                {
                    int len=cpl;
                    // The last row takes only the bytes that remain; 20 bytes at 8 per row give
                    // rows at offsets 0, 8 and 10 (hex), the last holding 4.
                    if(offset+len >= m_displayedArray.Length) len = m_displayedArray.Length-offset;
                    StringBuilder hexes = new StringBuilder();
                    StringBuilder chars = new StringBuilder();
                    for(int i=0;i<len;i++) 
                    {
                        byte b = m_displayedArray[offset+i];
                        // {0:X} writes a single digit below 16, so a leading zero is added to keep
                        // each byte two digits wide.
                        if(b<16) {
                            hexes.AppendFormat("0{0:X} ",b);
                        }
                        else {
                            hexes.AppendFormat("{0:X} ",b);
                        }
                        chars.Append(byteToPrintable(b));
                    }
                    ListViewItem item = HexView.Items.Add(new ListViewItem(new String[] {
                        offset.ToString("X"), hexes.ToString(), chars.ToString()}));
                    // Color the alternating lines.
                    if(item.Index%2 == 1)  item.BackColor = g_highlightColor;
                    // Each row advances by a full cpl; only the last row can be shorter.
                    offset += cpl;
                }
                HexView.Refresh();
            }
            finally
            {
                m_updating--;
            }
        }

        /// <summary>
        /// Printable ASCII from 32 to 126 is shown as itself and every other byte as a dot, so 0x41
        /// gives 'A' and 0x0A gives '.'.
        /// </summary>
        internal static char byteToPrintable(byte b) {
            if(b >= 32 && b <=126) return (char)b;
            return '.';
        }

        /// <summary>
        /// The grid's row index is a position in the sorted view, not in the table, so the view
        /// maps it to the row.
        /// </summary>
        private DataRow getCurrentDataRow()
        {
            DataView dv = (DataView)LogList.DataSource;
            return dv[LogList.CurrentRowIndex].Row;
        }

        private void RecordDetail_SelectedIndexChanged(object sender, EventArgs e) {
        }

        /// <summary>
        /// Shows a hex dump of the selected property when its value is a byte array, and clears the
        /// bytes to dump for any other kind of value.
        /// </summary>
        private void RecordDetail_SelectedGridItemChanged(object sender, SelectedGridItemChangedEventArgs e) {
            GridItem item = RecordDetail.SelectedGridItem;
            if(item == null) return;
            // A part of a field (an array item, a member of a structure) stands for the top-level
            // field it belongs to, whose label is the column name in the current row.
            while(item.Parent.GridItemType != GridItemType.Root) item = item.Parent;
            // The label of the top-level item is the column name, so the value is read from the
            // current grid row.
            object value = getCurrentDataRow()[item.Label];
            if(value is ArrayInstance && ((ArrayInstance)value).ArrayType.Equals(typeof(byte[]))) {
                m_displayedArray = (byte[])((ArrayInstance)value).Value;
            }
            else {
                m_displayedArray = null;
            }
            updateHexView();
        }

        /// <summary>
        /// Hides the window and disposes it before ending the message loop.
        /// </summary>
        private void ExitItem_Click(object sender, System.EventArgs e) {
            this.Hide();
            Dispose();
            Application.Exit();
        }
    }
}
