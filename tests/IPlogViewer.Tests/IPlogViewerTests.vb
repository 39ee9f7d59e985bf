' Drives the IPlogViewer form through its controls and checks what it shows and what it writes to
' disk. Each test gets its own WorkingFolder, and Shown writes a system.ini there pointing at the
' sample logs before it creates and shows the form, so the form's load reads that file. Display
' fills the three date combos, clicks Display and joins each row of Listre1, Listip and Listtourl
' into one string; most assertions compare those strings. Key feeds one character to a control as
' if it were typed.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms.DataVisualization.Charting
Imports LogViewer

' Each test works in a folder of its own with a system.ini that points at the sample logs (logs/).
Public Class IPlogViewerTests
    Implements IDisposable
    ''' <summary>
    ''' Field initialisers run in declaration order, so logs is resolved against the folder the
    ''' tests start in, before work switches the working folder on the next line.
    ''' </summary>
    Private ReadOnly logs As String = Path.GetFullPath("logs")
    Private ReadOnly work As New WorkingFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        work.Dispose()
    End Sub

    Private Function Shown(Optional ini As Boolean = True) As IPlogViewer
        ' With ini False, no file is written, so the load test can start with no system.ini at
        ' all.
        If ini Then File.WriteAllLines("system.ini", {"BeforeFoleder=" & logs, "SaveFolderName=copy", "SarverAddres=192.168.*.*", "Extension=http"})
        Dim f As New IPlogViewer()
        f.Show()
        Return f
    End Function

    Private Shared Function Display(f As IPlogViewer, year As String, month As String, day As String) As String()
        f.Combyear.Text = year
        f.Combmonth.Text = month
        f.Combday.Text = day
        f.Display.PerformClick()
        ' Rows are read by index across all three lists, so each string is time, client address
        ' and URL of one log entry.
        Return Enumerable.Range(0, f.Listre1.Items.Count).Select(Function(i) CStr(f.Listre1.Items(i) & " " & f.Listip.Items(i) & " " & f.Listtourl.Items(i))).ToArray()
    End Function

    Private Shared Sub Key(c As Control, ch As Char)
        ' OnKeyPress is Protected and is reached by reflection; it raises KeyPress as typing
        ' would, without needing focus.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ch)})
    End Sub

    <Fact>
    Public Sub LoadReadsIniCopiesLogsAndFillsLists()
        Using f = Shown()
            ' The server setting is split on its dots into the four TextIP boxes, so 192.168.*.*
            ' gives 192, 168, * and *.
            Assert.Equal({logs, "copy", "192", "168", "*", "*", "http"}, {f.textBefolder.Text, f.Textsave1.Text, f.TextIP1.Text, f.TextIP2.Text, f.TextIP3.Text, f.TextIP4.Text, f.TextExt1.Text})
            Assert.Equal({"17.http", "18.http"}, Directory.GetFiles("copy").Select(Function(p) Path.GetFileName(p)).OrderBy(Function(p) p))
            ' Years run from 2010 to this year, which is Now.Year - 2009 items, for example 17
            ' items in 2026.
            Assert.Equal(Enumerable.Range(2010, Now.Year - 2009).Select(Function(y) y.ToString()), f.Combyear.Items.Cast(Of String)())
            Assert.Equal(Now.Year.ToString(), f.Combyear.Text)
            Assert.Equal({"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}, f.Combmonth.Items.Cast(Of String)())
            Assert.Equal(Now.Day - 1, f.Combday.SelectedIndex)
            f.Combyear.Text = "2025"
            f.Combmonth.Text = "Jan"
            Assert.Equal(31, f.Combday.Items.Count)
            f.Combmonth.Text = "Feb"
            Assert.Equal(28, f.Combday.Items.Count)
            f.Combyear.Text = "2024"
            ' Month is set to Jan and then to Feb so that Feb is a real change of Combmonth.Text
            ' after the year changed; setting the same text again raises no change.
            f.Combmonth.Text = "Jan"
            f.Combmonth.Text = "Feb"
            Assert.Equal(29, f.Combday.Items.Count)
        End Using
        File.Delete("system.ini")
        Dim failed As Exception = Nothing
        ' With no system.ini, the load's IOException reaches Application.ThreadException. The
        ' handler is removed right after Shown, so it records only that load.
        Dim record As Threading.ThreadExceptionEventHandler = Sub(s, e) failed = e.Exception
        AddHandler Application.ThreadException, record
        Using f = Shown(False)
            RemoveHandler Application.ThreadException, record
            Assert.IsAssignableFrom(Of IOException)(failed)
            Assert.Equal(0, New FileInfo("system.ini").Length)
            Assert.Equal({"C:\Program Files\delegate\log\80", "80"}, {f.textBefolder.Text, f.Textsave1.Text})
        End Using
    End Sub

    <Fact>
    Public Sub DisplayFiltersByMonthYearServerAndHours()
        Using f = Shown()
            f.CheckHSAO.Checked = False
            Assert.Equal({"08時59分59秒 10.0.0.5 http://192.168.1.10/index.html", "09時00分00秒 10.0.0.6 http://example.com/a.html",
                          "09時15分02秒 10.0.0.5 http://192.168.1.10/news.html", "09時40分10秒 10.0.0.5 http://192.168.1.10/list.html",
                          "16時59分59秒 10.0.0.5 http://192.168.1.10/late.html", "17時00分00秒 10.0.0.9 http://10.1.1.1/other.html",
                          "23時30分00秒 10.0.0.9 http://192.168.3.4/night.html"}, Display(f, "2026", "Dec", "17"))
            f.CheckHSAO.Checked = True
            Assert.Equal(5, Display(f, "2026", "Dec", "17").Length)
            f.CheckBox1.Checked = True
            f.Textbefore.Text = "9"
            f.Textafter.Text = "17"
            ' With CheckHSAO still on, only entries with hour 9 through 16 stay: 08:59:59 and
            ' 23:30:00 are dropped.
            Assert.Equal({"09時15分02秒 10.0.0.5 http://192.168.1.10/news.html", "09時40分10秒 10.0.0.5 http://192.168.1.10/list.html",
                          "16時59分59秒 10.0.0.5 http://192.168.1.10/late.html"}, Display(f, "2026", "Dec", "17"))
            Assert.Empty(Display(f, "2026", "Dec", "5"))
        End Using
    End Sub

    <Fact>
    Public Sub ListsSelectTogetherAndUrlGoesToListcount()
        Using f = Shown()
            Display(f, "2026", "Dec", "17")
            f.Listre1.SelectedIndex = 1
            Assert.Equal({1, 1}, {f.Listip.SelectedIndex, f.Listtourl.SelectedIndex})
            f.Listtourl.SelectedIndex = 3
            Assert.Equal({3, 3}, {f.Listre1.SelectedIndex, f.Listip.SelectedIndex})
            ' With the five filtered rows, index 3 is the 16:59:59 entry, so its URL is the one
            ' copied to Listcount.
            Assert.Equal({"http://192.168.1.10/late.html"}, f.Listcount.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub GraphCountsHitsPerHour()
        Using f = Shown()
            Display(f, "2026", "Dec", "17")
            f.TabControl1.SelectedTab = f.Graph1
            Dim day As Series = f.Chartday.Series.Single()
            Assert.Equal("17日", day.Name)
            Assert.Equal("2026/Dec", f.Chartday.Titles.Last())
            Dim hits = New Double(23) {}
            ' The five filtered entries fall in hours 8, 9, 9, 16 and 23, so the counts sum to 5
            ' over the 24 points with x from 0 to 23.
            hits(8) = 1 : hits(9) = 2 : hits(16) = 1 : hits(23) = 1
            Assert.Equal(hits, day.Points.Select(Function(p) p.YValue))
            Assert.Equal(Enumerable.Range(0, 24).Cast(Of Object)(), day.Points.Select(Function(p) p.XValue))
        End Using
    End Sub

    <Fact>
    Public Sub CustomSaveReListAndSelectFolder()
        Dim folder As String = Path.Combine(work.Path, "ログ置場")
        ' A copy under a Japanese folder name checks that the path makes it through the dialog and
        ' into system.ini.
        IPlogViewer.CopyDirectory(logs, folder)
        Using f = Shown(), m As New Modal(Sub(d)
                                              If d.GetType().Name <> "DialogForm" Then Exit Sub
                                              ' The folder dialog's form keeps its
                                              ' FolderBrowserDialog in the private owner field;
                                              ' setting SelectedPath and clicking the private
                                              ' okButton answers it as a user would.
                                              Dim dialog = CType(d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), FolderBrowserDialog)
                                              dialog.SelectedPath = folder
                                              CType(GetType(FolderBrowserDialog).GetField("okButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                                          End Sub)
            f.TabControl1.SelectedTab = f.TabPage2
            f.textBefolder.Text = "/"
            f.Bbefolder.PerformClick()
            Assert.Equal(folder, f.textBefolder.Text)
            ' An empty save folder is saved as 80, and TextIP3 "1" makes the server 192.168.1.*;
            ' system.ini is read as shift_jis because it holds the Japanese path.
            f.Textsave1.Text = ""
            f.TextIP3.Text = "1"
            f.TextExt1.Text = "ログ"
            f.Bsave.PerformClick()
            Assert.Equal({"BeforeFoleder=" & folder, "SaveFolderName=80", "SarverAddres=192.168.1.*", "Extension=ログ"},
                         File.ReadAllLines("system.ini", Encoding.GetEncoding("shift_jis")))
            Assert.Equal("80", f.Textsave1.Text)
            Assert.Equal(2, Directory.GetFiles("80").Length)
            Directory.Delete("80", True)
            ' Bdetails copies the two logs into the save folder again after it was deleted.
            f.Bdetails.PerformClick()
            Assert.Equal(2, Directory.GetFiles("80").Length)
            Directory.Delete("80", True)
        End Using
        ' A new form loads the saved system.ini and copies the logs once more during load.
        Using again As New IPlogViewer()
            again.Show()
            Assert.Equal(folder, again.textBefolder.Text)
            Assert.Equal(2, Directory.GetFiles("80").Length)
        End Using
    End Sub

    <Fact>
    Public Sub KeysSelectYearMonthDayAndFinishCloses()
        Dim f = Shown()
        ' Typed digits build up the year one key at a time.
        Key(f.Combyear, "2"c) : Key(f.Combyear, "0"c) : Key(f.Combyear, "1"c) : Key(f.Combyear, "5"c)
        Assert.Equal("2015", f.Combyear.Text)
        Key(f.Combmonth, "j"c)
        Assert.Equal("Jan", f.Combmonth.Text)
        ' Letters narrow the month by prefix: j gives Jan, ju gives Jun, jul gives Jul.
        Key(f.Combmonth, "u"c)
        Assert.Equal("Jun", f.Combmonth.Text)
        Key(f.Combmonth, "l"c)
        Assert.Equal("Jul", f.Combmonth.Text)
        Key(f.Combday, "2"c) : Key(f.Combday, "4"c)
        Assert.Equal("24", f.Combday.Text)
        Key(f.Combday, ChrW(13))
        Assert.True(f.Display.Focused)
        ' Bfinish disposes the form, which is why this test needs no Using.
        f.Bfinish.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class
