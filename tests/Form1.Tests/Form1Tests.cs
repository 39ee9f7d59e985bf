/*
 * xUnit tests that drive the LogViewer Form1 window directly, reaching its private grid, column
 * style, property grid, hex list and menu items by field name through reflection. Each test places
 * a sample log as binary.log in the current directory before the form is built, because the form
 * reads that file when it opens. Modal stands in for the user. It answers each dialog the form
 * opens, and its Messages list gathers the messages shown. The helpers read the result: row values
 * from the grid's DataView, visible column names, the selected record's properties and the first
 * line of the hex pane.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LogViewer;
using Xunit;

// binary.log holds, in file order: Runtime Start (runtime 2.0.5.0), Socket Send (handle 0x2A,
// 10.0.0.7:8080, result 0, 16 data bytes "Hello, binary!" 00 01), an unknown record id 9 with the
// earliest timestamp, a failed Socket Send (result 10054, nothing past the Conditional marker),
// Name Lookup (subsystem ManagedRuntime with ManagedFlag) and Peer List (custom Peer values).
// binary-v1.log: Runtime Start 1.0.3.0, then Name Lookup "abc" with its string padded to 4 bytes.
// columns.log: two Socket Sends, of 4 data bytes "AAAA" and, a second later, "BBBB".
public class Form1Tests : IDisposable
{
    /// <summary>
    /// xUnit makes a new instance for every test, so each test gets its own WorkingFolder, and
    /// Dispose releases it afterwards.
    /// </summary>
    readonly WorkingFolder work = new WorkingFolder();

    public void Dispose()
    {
        work.Dispose();
    }

    static T Field<T>(Form1 form, string name)
    {
        // GetField returns null for a name the form lacks, so a renamed field fails here with a
        // NullReferenceException rather than a clear assertion.
        return (T)typeof(Form1).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
    }

    static Form1 Opened(string log)
    {
        // File.Copy does not overwrite, so it throws if binary.log already exists. Passing null
        // skips the copy and leaves whatever binary.log the test wrote itself.
        if(log != null) File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, log), "binary.log");
        Form1 form = new Form1();
        form.Show();
        return form;
    }

    static string[] Column(Form1 form, string name)
    {
        DataView view = (DataView)Field<DataGrid>(form, "LogList").DataSource;
        // Reads rows in the DataView's order, so its sort shows. Convert.ToString turns DBNull
        // into an empty string, which is why absent fields compare as "".
        return view.Cast<DataRowView>().Select(r => Convert.ToString(r[name])).ToArray();
    }

    static string[] ShownColumns(Form1 form)
    {
        // Column styles whose mapping name has the ThisColumnRemoved_ prefix are counted as
        // hidden, so only the remaining names, in grid order, are returned.
        return Field<DataGridTableStyle>(form, "m_style").GridColumnStyles.Cast<DataGridColumnStyle>()
            .Select(s => s.MappingName).Where(n => !n.StartsWith("ThisColumnRemoved_")).ToArray();
    }

    static void SelectRow(Form1 form, int row)
    {
        // Moving CurrentCell to column 0 of the row is enough to make the form show that record in
        // RecordDetail.
        Field<DataGrid>(form, "LogList").CurrentCell = new DataGridCell(row, 0);
    }

    static string[] Details(Form1 form)
    {
        object shown = Field<PropertyGrid>(form, "RecordDetail").SelectedObject;
        // Uses TypeDescriptor rather than reflection, so the display names that the record's
        // descriptor supplies (such as "Socket Handle") appear as "Name=value".
        return TypeDescriptor.GetProperties(shown).Cast<PropertyDescriptor>().Select(p => p.Name + "=" + p.GetValue(shown)).ToArray();
    }

    // Chooses the shown record's Data field, or the part of it that choose picks, and reads the
    // first line of the hex pane.
    static string[] DumpOfData(Form1 form, Func<GridItem, GridItem> choose)
    {
        PropertyGrid detail = Field<PropertyGrid>(form, "RecordDetail");
        // Goes from the selected item up to its parent to find the sibling labelled Data, then
        // selects it or the child that choose picks. For 16 bytes the first hex line is offset
        // "0", the bytes with a trailing space, and the text with "." for 00 and 01.
        detail.SelectedGridItem = choose(detail.SelectedGridItem.Parent.GridItems.Cast<GridItem>().Single(i => i.Label == "Data"));
        return Field<ListView>(form, "HexView").Items[0].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray();
    }

    [Fact]
    public void OpenListsRecordsByTimestamp()
    {
        byte[] bad = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "columns.log"));
        bad[0x19] = 0; // the first record's endpoint now has address family 0
        File.WriteAllBytes("binary.log", bad);
        File.WriteAllBytes("empty.log", new byte[0]);
        string chosen = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "binary.log");
        // Every modal form gets this callback. The column chooser is accepted unchanged, and any
        // other form is treated as the open-file dialog and given the current value of chosen,
        // which the test reassigns later.
        Modal modal = new Modal(f => { if(f is ColumnChooser) f.AcceptButton.PerformClick(); else Modal.ChooseFile(f, chosen); });
        using(modal)
        using(Form1 form = Opened(null))
        {
            // The corrupt copy was loaded while the form was built, before any menu click, and it
            // produced exactly one message.
            Assert.Equal(new[] { "|Invalid log file" }, modal.Messages);
            Field<MenuItem>(form, "OpenItem").PerformClick();
            // Rows appear by timestamp, not file order: record id 9 has the earliest time, so it
            // heads the list.
            Assert.Equal(new[] { "Unknown", "Runtime Start", "Socket Send", "Socket Send", "Name Lookup", "Peer List" }, Column(form, "Record Name"));
            Assert.Equal(new[] { "Timestamp", "Record Name", "Record Class", "SubSystem Type" }, ShownColumns(form));
            Assert.Equal(new[] { "9", "0", "1", "1", "2", "3" }, Column(form, "Record ID"));
            // 11644473600 is the count of seconds between 1601 and 1970. Adding it to the Unix
            // seconds 1796000005 and multiplying by 10^7 gives the FILETIME ticks that
            // DateTime.FromFileTime expects.
            Assert.Equal(DateTime.FromFileTime((1796000000 + 5 + 11644473600L) * 10000000).ToString(), Column(form, "Timestamp")[0]);
            // A log with no records is valid: it shows an empty list.
            chosen = Path.GetFullPath("empty.log");
            Field<MenuItem>(form, "OpenItem").PerformClick();
            // The empty file adds no message, so Messages still holds only the first one.
            Assert.Equal(new[] { "|Invalid log file" }, modal.Messages);
            Assert.Empty(Column(form, "Record Name"));
            // Nothing is asserted after this click. It only has to run without throwing while the
            // list is empty and the chooser is accepted.
            Field<MenuItem>(form, "ChooseColumns").PerformClick();
        }
    }

    [Fact]
    public void DetailShowsFieldsAndHexDump()
    {
        using(Form1 form = Opened("binary.log"))
        {
            // Row 2 is the first Socket Send, coming after Unknown and Runtime Start in timestamp
            // order.
            SelectRow(form, 2);
            Assert.Equal(new[] { "Socket Handle=42", "Remote Endpoint=10.0.0.7:8080", "Result=0", "Bytes Sent=16", "Data=Byte[16]" }, Details(form));
            // GridItems[3] picks one element of the array, yet the pane still starts at offset 0
            // with all 16 bytes.
            Assert.Equal(new[] { "0", "48 65 6C 6C 6F 2C 20 62 69 6E 61 72 79 21 00 01 ", "Hello, binary!.." },
                DumpOfData(form, data => data.GridItems[3]));
            // Too narrow for one byte a line, the hex pane keeps its lines.
            form.Width = 440;
            Assert.Equal("Hello, binary!..", Field<ListView>(form, "HexView").Items[0].SubItems[2].Text);
            SelectRow(form, 3);
            // The failed send has nothing after the Conditional marker, so no Bytes Sent or Data
            // properties are listed.
            Assert.Equal(new[] { "Socket Handle=43", "Remote Endpoint=10.0.0.8:443", "Result=10054" }, Details(form));
            SelectRow(form, 4);
            Assert.Contains("State=Open", Details(form));
            SelectRow(form, 5);
            PropertyGrid detail = Field<PropertyGrid>(form, "RecordDetail");
            // Primary Peer is a custom value. Its ToString gives the host name, and its converter
            // exposes exactly three subproperties.
            object peer = TypeDescriptor.GetProperties(detail.SelectedObject)["Primary Peer"].GetValue(detail.SelectedObject);
            Assert.Equal("alpha", peer.ToString());
            Assert.Equal(new[] { "Host Name", "Address", "Port" }, TypeDescriptor.GetConverter(peer).GetProperties(peer).Cast<PropertyDescriptor>().Select(p => p.Name));
        }
    }

    [Fact]
    public void OldRuntimeLogsReadPaddedStrings()
    {
        using(Form1 form = Opened("binary-v1.log"))
        {
            // The Runtime Start row has no Host Name and shows "". "abc" is padded to 4 bytes in
            // this file, so Server reads correctly only if the reader skips that padding.
            Assert.Equal(new[] { "", "abc" }, Column(form, "Host Name"));
            Assert.Equal(new[] { "", "10.0.0.53" }, Column(form, "Server"));
        }
    }

    [Fact]
    public void ColumnsDialogChoosesShownColumnsInOrder()
    {
        using(Form1 form = Opened("columns.log"))
        {
            SelectRow(form, 1);
            string offered = null;
            Action<ListBox, ListBox, Func<string, Button>> choose = null;
            // The callback reads choose when the dialog opens, not when the Modal is made, so each
            // later assignment of choose changes what the next dialog does.
            using(new Modal(f =>
            {
                ListBox shown = f.Controls.OfType<ListBox>().First(), hidden = f.Controls.OfType<ListBox>().Last();
                offered = string.Join(",", shown.Items.Cast<string>()) + "|" + string.Join(",", hidden.Items.Cast<string>().OrderBy(n => n));
                choose(shown, hidden, text => f.Controls.OfType<Button>().Single(b => b.Text == text));
                f.AcceptButton.PerformClick();
            }))
            {
                // Trace: Show appends Socket Handle after SubSystem Type. Hiding Record Class
                // gives Timestamp, Record Name, SubSystem Type, Socket Handle. Up swaps the last
                // two, giving the order asserted below.
                choose = (shown, hidden, button) =>
                {
                    hidden.SelectedItem = "Socket Handle";
                    button("< Show").PerformClick();
                    shown.SelectedItem = "Record Class";
                    button("Hide >").PerformClick();
                    shown.SelectedItem = "Socket Handle";
                    button("Up").PerformClick();
                };
                Field<MenuItem>(form, "ChooseColumns").PerformClick();
                // The shown list keeps its order, while the hidden list is sorted here, so its own
                // order in the dialog is not checked.
                Assert.Equal("Timestamp,Record Name,Record Class,SubSystem Type|Addresses,Arguments,Bytes Sent,Counters,Data,Debug Build,Host Name,Listeners,Peers,Primary Peer,Process Name,Record ID,Remote Endpoint,Request ID,Result,Runtime Version,Server,Socket Handle,State,Thread ID", offered);
                Assert.Equal(new[] { "Timestamp", "Record Name", "Socket Handle", "SubSystem Type" }, ShownColumns(form));
                // Row 1 was selected before the dialog, yet the dump shows the AAAA record, so
                // after the dialog the detail pane holds the first record.
                Assert.Equal(new[] { "0", "41 41 41 41 ", "AAAA" }, DumpOfData(form, data => data));
                choose = (shown, hidden, button) =>
                {
                    hidden.SelectedItem = "Record Class";
                    button("< Show").PerformClick();
                };
                Field<MenuItem>(form, "ChooseColumns").PerformClick();
                // Showing a hidden column again puts it at the end of the shown list, not back in
                // its old place.
                Assert.Equal(new[] { "Timestamp", "Record Name", "Socket Handle", "SubSystem Type", "Record Class" }, ShownColumns(form));
            }
        }
    }

    [Fact]
    public void ExitEndsTheProgram()
    {
        Form1 main = null;
        // Main builds and runs the form itself, so the callback takes the form it is given and
        // exits through the menu to make Main return.
        using(new Modal(f => { main = (Form1)f; Field<MenuItem>(main, "ExitItem").PerformClick(); }))
        {
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "binary.log"), "binary.log");
            // Main is private and static, so it is called by reflection with no arguments.
            // binary.log is copied first because the form reads it at start.
            typeof(Form1).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
        }
        Assert.True(main.IsDisposed);
    }
}
