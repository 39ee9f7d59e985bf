using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using GMap.NET;
using GMap.NET.MapProviders;
using GMap.NET.WindowsForms;
using LogViewer;
using OfficeOpenXml;
using XanderUI;
using Xunit;

// Runs against the FTP server of stubs/ftpserver serving ftp/ (user demo): job Scavo on 15 December
// (09:00, 09:30 without a position, 10:00 with three press values and no litri) and 16 December
// (14:00); job Potatura on 16 December (08:00, and 08:30 without extra.json).
public class FormLogTests : IDisposable
{
    readonly string home = Environment.CurrentDirectory;
    readonly string work = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());

    public FormLogTests()
    {
        Directory.CreateDirectory(work);
        Environment.CurrentDirectory = work;
    }

    public void Dispose()
    {
        Environment.CurrentDirectory = home;
        Directory.Delete(work, true);
    }

    static T Field<T>(FormLog form, string name)
    {
        return (T)typeof(FormLog).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
    }

    static FormLog Shown()
    {
        FormLog form = new FormLog("demo");
        form.Show();
        return form;
    }

    static void PickDay(FormLog form, int day)
    {
        Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, day));
    }

    static string[] Items(ComboBox box)
    {
        return box.Items.Cast<string>().ToArray();
    }

    [Fact]
    public void StartNeedsOneArgument()
    {
        MethodInfo main = typeof(FormLog).Assembly.GetType("LogViewer.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
        string opened = null;
        using(Modal modal = new Modal(f => { opened = f.Text; f.Close(); }))
        {
            main.Invoke(null, new object[] { new string[0] });
            main.Invoke(null, new object[] { new[] { "demo", "other" } });
            Assert.Equal(new[] { "|Errore: numero di parametri non corretto", "|Errore: numero di parametri non corretto" }, modal.Messages);
            Assert.Null(opened);
            main.Invoke(null, new object[] { new[] { "demo" } });
            Assert.Equal("Dati storici lavoro", opened);
        }
    }

    [Fact]
    public void MapProviderListSetsTheProvider()
    {
        using(FormLog form = Shown())
        {
            ComboBox providers = Field<ComboBox>(form, "cBMapProvider");
            GMapControl map = Field<GMapControl>(form, "gMap");
            Assert.Equal("Satellite", providers.Text);
            Assert.Same(GMapProviders.GoogleSatelliteMap, map.MapProvider);
            providers.SelectedItem = "Mappa";
            Assert.Same(GMapProviders.GoogleMap, map.MapProvider);
            providers.SelectedItem = "Rilievo";
            Assert.Same(GMapProviders.GoogleTerrainMap, map.MapProvider);
        }
    }

    [Fact]
    public void GraphButtonsSwitchGraphsAndLineGraphClickLoadsSequence()
    {
        using(FormLog form = Shown())
        {
            XUIBarGraph bar = Field<XUIBarGraph>(form, "xuiBarGraph1");
            XUILineGraph line = Field<XUILineGraph>(form, "xuiLineGraph1");
            Field<RadioButton>(form, "radioButtonBarGraph").Checked = true;
            Assert.True(bar.Visible);
            Assert.False(line.Visible);
            Field<RadioButton>(form, "radioButtonLineGraph").Checked = true;
            Assert.False(bar.Visible);
            Assert.True(line.Visible);
            typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(line, new object[] { EventArgs.Empty });
            Assert.Equal(new[] { 1, 2, 3, 4, 5, 5, 4, 3, 2 }, line.Items);
        }
    }
}
