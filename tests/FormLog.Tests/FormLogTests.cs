/*
 * xUnit tests that build FormLog for the user "demo" and work it through its private controls,
 * which they reach by reflection. A date picked on the calendar is what drives loading: the day's
 * jobs fill the job list, and choosing a job downloads its logs under Tmp/Log. The chosen job's
 * logs then feed the map route, the sensor list and its chart, and the Excel export. Modal answers
 * any dialog, such as a message box or the file chooser, and collects the messages shown.
 */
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
    /// <summary>
    /// xUnit makes a new instance per test, so every test has its own WorkingFolder, which export
    /// writes into and Dispose releases.
    /// </summary>
    readonly WorkingFolder work = new WorkingFolder();

    public void Dispose()
    {
        work.Dispose();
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

    static FormLog Shown(int day)
    {
        FormLog form = Shown();
        // SetDate fires the calendar's date change, which lists that day's jobs, and the form
        // selects a job by itself when only one exists.
        Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, day));
        return form;
    }

    [Fact]
    public void StartNeedsOneArgument()
    {
        MethodInfo main = typeof(FormLog).Assembly.GetType("LogViewer.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
        string opened = null;
        using(Modal modal = new Modal(f => { opened = f.Text; f.Close(); }))
        {
            // With zero or two arguments, Main shows an error and opens no form, so opened stays
            // null. The callback closes the window opened by the valid call so that Main returns.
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
            // Assert.Same checks for the same static provider instance, not just an equal name.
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
            // Control.OnClick is protected, so it is called through reflection to raise Click on
            // the line graph.
            typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(line, new object[] { EventArgs.Empty });
            Assert.Equal(new[] { 1, 2, 3, 4, 5, 5, 4, 3, 2 }, line.Items);
        }
    }

    static string[] Points(Series s)
    {
        return s.Points.Select(p => p.XValue + "=" + p.YValue).ToArray();
    }

    [Fact]
    public void CalendarBoldsDaysWithLogs()
    {
        using(FormLog form = new FormLog("demo"))
        {
            // The form was never shown, so the days with logs are bolded while the form is being
            // built.
            Assert.Equal(new[] { new DateTime(2026, 12, 15), new DateTime(2026, 12, 16) },
                Field<MonthCalendar>(form, "monthCalendar1").BoldedDates.OrderBy(d => d));
        }
    }

    [Fact]
    public void PickDayListsItsJobs()
    {
        using(FormLog form = Shown(15))
        {
            ComboBox jobs = Field<ComboBox>(form, "comboBoxLavori");
            Label label = Field<Label>(form, "labelDate");
            // With one job that day, it is selected at once and the label drops the request to
            // choose.
            Assert.Equal(new[] { "Scavo" }, jobs.Items.Cast<string>());
            Assert.Equal("Scavo", jobs.Text);
            Assert.Equal("Nome lavoro: ", label.Text);
            Assert.Equal(3, Field<List<Log>>(form, "logsOfDay").Count);
            Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, 16));
            Assert.Equal(new[] { "Potatura", "Scavo" }, jobs.Items.Cast<string>());
            Assert.Equal("Selezionare un lavoro: ", label.Text);
            // With two jobs, none is chosen and the list drops down. The test closes it before
            // changing the date.
            Assert.True(jobs.DroppedDown);
            jobs.DroppedDown = false;
            Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, 17));
            Assert.Empty(jobs.Items);
            Assert.Equal("Nessun dato disponibile", label.Text);
        }
    }

    [Fact]
    public void PickJobDownloadsLogsDrawsRouteAndChartsFirstSensor()
    {
        using(FormLog form = Shown(16))
        {
            ComboBox jobs = Field<ComboBox>(form, "comboBoxLavori");
            // The dropdown opened for the two jobs on day 16 is closed before a job is picked.
            jobs.DroppedDown = false;
            jobs.SelectedItem = "Potatura";
            // Each log goes into its own folder named by date and time, for example 202612160800.
            Assert.True(File.Exists("Tmp/Log/Potatura/202612160800/position.json") && File.Exists("Tmp/Log/Potatura/202612160800/extra.json"));
            Assert.True(File.Exists("Tmp/Log/Potatura/202612160830/position.json"));
            Assert.False(File.Exists("Tmp/Log/Potatura/202612160830/extra.json"));
            // The 08:30 log lacks extra.json on the server, so only the 08:00 log is kept for the
            // day.
            Assert.Single(Field<List<Log>>(form, "logsOfDay"));
            XUICircleProgressBar progress = Field<XUICircleProgressBar>(form, "xuiCircleProgressBar1");
            Assert.Equal(75, progress.Percentage);
            Assert.False(progress.Visible);

            // Day 15 has only Scavo, so it is chosen without user input and the route, sensors and
            // chart are rebuilt.
            Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, 15));
            GMapControl map = Field<GMapControl>(form, "gMap");
            GMapOverlay route = map.Overlays.Single();
            // The 09:30 log has no position, so the route has markers only for 09:00 and 10:00.
            Assert.Equal(new[] { 45.4642, 45.4652 }, route.Markers.Select(m => m.Position.Lat));
            Assert.Equal(new[] { "09:00:00", "10:00:00" }, route.Markers.Select(m => m.ToolTipText));
            Assert.Equal(new[] { 45.4642, 45.4652 }, route.Polygons.Single().Points.Select(p => p.Lat));
            Assert.Equal(new PointLatLng(45.4652, 9.1915), map.Position);
            // The map control clamps Zoom to MaxZoom, which starts at 17, so 20 holds only if the
            // form raises MaxZoom first.
            Assert.Equal(20, map.Zoom);
            ComboBox sensors = Field<ComboBox>(form, "comboBoxSensori");
            Assert.Equal(new[] { "PRESSOSTATO", "TEMPERATURA", "VOLT", "INCLINOMETRO", "KILI", "GASOLIO", "PROSSIMETRO", "BALLE", "PIANTE", "LITRI" },
                sensors.Items.Cast<string>());
            Assert.Equal("PRESSOSTATO", sensors.Text);
            Chart chart = Field<Chart>(form, "chartSensore");
            Assert.Equal(new[] { "PRESSOSTATO1", "PRESSOSTATO2", "PRESSOSTATO3" }, chart.Series.Select(s => s.Name));
            // Only the 10:00 log has three press values, so the third series has a single point.
            Assert.Equal(new[] { "10:00:00=9" }, Points(chart.Series["PRESSOSTATO3"]));
        }
    }

    [Fact]
    public void PickSensorChartsOneLinePerElement()
    {
        using(FormLog form = Shown(15))
        {
            ComboBox sensors = Field<ComboBox>(form, "comboBoxSensori");
            Chart chart = Field<Chart>(form, "chartSensore");
            sensors.SelectedItem = "INCLINOMETRO";
            Assert.Equal(new[] { "INCLINOMETRO1", "INCLINOMETRO2", "INCLINOMETRO3" }, chart.Series.Select(s => s.Name));
            Assert.Equal(new[] { "09:00:00=20", "09:30:00=21", "10:00:00=22" }, Points(chart.Series["INCLINOMETRO2"]));
            sensors.SelectedItem = "LITRI";
            // The 10:00 log has no litri, so LITRI yields one series of two points.
            Assert.Equal(new[] { "09:00:00=120", "09:30:00=120" }, Points(chart.Series.Single()));
        }
    }

    [Fact]
    public void ExportWritesEveryLogUnderItsHeaders()
    {
        string path = Path.Combine(work.Path, "export.xlsx");
        using(FormLog form = Shown())
        {
            // Before a day is picked there is nothing to export, and no dialog opens.
            Field<Button>(form, "buttonExportExcel").PerformClick();
            Field<MonthCalendar>(form, "monthCalendar1").SetDate(new DateTime(2026, 12, 15));
            // Closing the file dialog counts as cancelling, and the check below proves that
            // nothing was written.
            using(new Modal(f => { if(f.GetType().Name == "DialogForm") f.Close(); }))
            {
                Field<Button>(form, "buttonExportExcel").PerformClick();
            }
            Assert.Empty(Directory.GetFiles(work.Path));
            using(new Modal(f => { if(f.GetType().Name == "DialogForm") Modal.ChooseFile(f, path); }))
            {
                Field<Button>(form, "buttonExportExcel").PerformClick();
            }
        }
        using(ExcelPackage package = new ExcelPackage(new FileInfo(path)))
        {
            ExcelWorksheet sheet = package.Workbook.Worksheets[1];
            Func<int, string, string> cell = (row, header) =>
                sheet.Cells[row, Enumerable.Range(1, 54).Single(c => sheet.Cells[1, c].Text == header)].Text;
            Assert.Equal(54, sheet.Dimension.End.Column);
            Assert.Equal(new[] { "lat", "lon", "BARRA_ESTENSIONE" }, Enumerable.Range(1, 3).Select(c => sheet.Cells[1, c].Text));
            Assert.True(Enumerable.Range(1, 54).All(c => sheet.Cells[1, c].Style.Font.Bold));
            // Four rows hold the three day-15 logs and the day-16 log of the job. The 09:30 row
            // has no position, so its lat is 0.
            Assert.Equal(new[] { "45.4642", "0", "45.4652", "45.47" }, Enumerable.Range(2, 4).Select(r => cell(r, "lat")));
            Assert.Equal(new[] { "3.5", "4", "4.5", "5" }, Enumerable.Range(2, 4).Select(r => cell(r, "BARRA_ESTENSIONE")));
            Assert.Equal(new[] { "10", "20", "30" }, new[] { "CABINA", "BENNA", "BRACCIO" }.Select(h => cell(2, h)));
            // Row 4 is the 10:00 log, which has no litri, and its MAG_LT_LOCK cell is empty.
            Assert.Equal(new[] { "120", "120", "", "120" }, Enumerable.Range(2, 4).Select(r => cell(r, "MAG_LT_LOCK")));
        }
    }
}
