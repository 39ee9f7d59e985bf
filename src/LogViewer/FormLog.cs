/*
 * Drives the viewer from FTP listings to map, chart and spreadsheet. Construction lists the user's
 * job folders and bolds each day that has a log folder. Picking a day fills the job list from
 * mapDayWorks. Picking a job downloads each folder's position.json and extra.json into Tmp/Log,
 * keeps that day's logs in logsOfDay, then draws the route and charts a sensor. Every server task
 * opens its own connection through ConnettiServer and closes it afterwards. Export writes all
 * downloaded logs, with the layout taken from the static LogsDict.
 */
using LogViewer.Properties;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;

using FluentFTP;
using GMap.NET;
using GMap.NET.MapProviders;
using GMap.NET.WindowsForms;
using GMap.NET.WindowsForms.Markers;
using OfficeOpenXml;

namespace LogViewer
{
    public partial class FormLog : Form
    {
        /// <summary>
        /// All logs downloaded for the selected job, across every day; reset on each day or job
        /// choice.
        /// </summary>
        List<Log> logs;
        /// <summary>
        /// The logs from logs dated dateSelected; only these feed the map and the chart.
        /// </summary>
        List<Log> logsOfDay;
        string fileJson;
        string user;
        string giorno;
        /// <summary>
        /// The HashSet compares DayWorks by reference, so the scan in CaricaGiorniConLog is what
        /// keeps one entry per day.
        /// </summary>
        HashSet<DayWorks> mapDayWorks;
        private FtpClient client;
        DateTime dateSelected;
        public static string nomeLavoro;
        /// <summary>
        /// Set by the export from a log's ToDict; the export takes its header keys from it, and
        /// Log.ToExcelRow its row layout.
        /// </summary>
        public static Dictionary<string, string> LogsDict;



        int radius = 700;
        int center = 750;
        int angleBraccio = 90;
        int angleBenna = 0;
        int offsetBraccio = 1;
        int offsetBenna = 1;
        Graphics g;
        Bitmap bmp;


        /// <summary>
        /// Reads the calendar marks during construction, so the form waits on the FTP listing
        /// before it is shown.
        /// </summary>
        public FormLog(string codUtente)
        {
            InitializeComponent();
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            user = codUtente;
            CaricaGiorniConLog();
        }

        /// <summary>
        /// Needs bmp to be assigned first. Clears it to white, draws a small circle and the cabina
        /// image, at a third of the bitmap's size, from its horizontal middle, then shows it in
        /// pictureBox2.
        /// </summary>
        private void DisegnaBraccio()
        {

            g = Graphics.FromImage(bmp);
            g.Clear(Color.White);
            g.DrawEllipse(new Pen(Color.Black, 10), 20, 20, 10, 10);
            g.DrawImage(Resources.cabina, bmp.Width / 2, 0, bmp.Width / 3, bmp.Height / 3);
            pictureBox2.Image = bmp;
            g.Dispose();
        }

        /// <summary>
        /// Lists /Log/&lt;job&gt;/&lt;folder&gt; and keys each folder by its first eight characters
        /// as yyyyMMdd, collecting the jobs for each day. After disconnecting, it bolds the days
        /// whose key parses as a date.
        /// </summary>
        private void CaricaGiorniConLog()
        {
            mapDayWorks = new HashSet<DayWorks>();
            if (!ConnettiServer()) return;
            var lavori = ContenutoDirServer("/Log/");
            foreach (string lavoro in lavori)
            {
                var cartelle = ContenutoDirServer("/Log/" + lavoro);
                foreach (string cartella in cartelle)// VEDIAMO SE ci sono dati all interno 
                {

                    // Folder names shorter than eight characters throw ArgumentOutOfRangeException
                    // here.
                    string day = cartella.Substring(0, 8);//ANNO MESE GIORNO
                    bool go = false;
                    foreach (DayWorks pair in mapDayWorks)
                    {
                        if (pair.day == day)
                        {
                            go = true;
                            if (!pair.works.Contains(lavoro))
                                pair.works.Add(lavoro);
                        }
                    }
                    if (!go) mapDayWorks.Add(new DayWorks(day, new List<string> { lavoro }));
                }
            }
            DisconnettiServer();
            foreach (DayWorks pair in mapDayWorks)
            {
                // A prefix that is not a valid yyyyMMdd date is skipped rather than bolded.
                try
                {
                    monthCalendar1.AddBoldedDate(DateTime.ParseExact(pair.day, "yyyyMMdd", null));
                }
                catch (FormatException)
                {
                }
            }
        }

        /// <summary>
        /// Only a TimeoutException becomes a message and false; other connection errors propagate
        /// to the caller.
        /// </summary>
        private bool ConnettiServer()
        {
            client = new FtpClient("www.logserver.example", "<FTP_USER>", "<FTP_PASSWORD>");
            try
            {
                client.Connect();
                return true;
            }
            catch (TimeoutException)
            {
                MessageBox.Show("Connessione internet debole o assente.");
                return false;
            }
        }
        /// <summary>
        /// Needs the client created by an earlier ConnettiServer call.
        /// </summary>
        private void DisconnettiServer()
        {
            client.Disconnect();
        }
        /// <summary>
        /// Any listing error shows a message and yields an empty list, so callers just see no
        /// entries.
        /// </summary>
        private List<string> ContenutoDirServer(string dir)
        {
            FtpListItem[] lista = new FtpListItem[0];
            try
            {
                lista = client.GetListing("/logserver.example/users/" + user + dir);
            }
            catch (TimeoutException)
            {
                MessageBox.Show("Connessione internet debole o assente.");
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
            var listaStr = new List<string>();

            foreach (FtpListItem fileftp in lista)
            {
                listaStr.Add(fileftp.Name);
            }
            return listaStr;
        }
        /// <summary>
        /// Overwrites an existing local file. Returns false on a Failed status, or on any exception
        /// after showing a message.
        /// </summary>
        private bool ScaricaFileDaServer(string localPath, string remotePath)
        {

            try
            {
                var stato = client.DownloadFile(localPath, "/logserver.example/users/" + user + remotePath, FtpLocalExists.Overwrite);
                return !stato.Equals(FtpStatus.Failed);
            }
            catch (Exception)
            {
                MessageBox.Show("Connessione internet debole o assente.");
                return false;
            }
        }

        /// <summary>
        /// Appends one Log per folder of lavoro to logs, which the caller must create first. A
        /// folder with a failed download is skipped. Returns whether logs is non-empty.
        /// </summary>
        private bool ScaricaLog(string lavoro)
        {
            int counter = 0;
            // The progress circle is laid over the calendar as a square whose side is the
            // calendar's larger dimension.
            xuiCircleProgressBar1.Location = monthCalendar1.Location;
            xuiCircleProgressBar1.Height = Math.Max(monthCalendar1.Width, monthCalendar1.Height);
            xuiCircleProgressBar1.Width = xuiCircleProgressBar1.Height;
            xuiCircleProgressBar1.Percentage = 0;
            xuiCircleProgressBar1.Visible = true;
            if (!ConnettiServer())
            {
                xuiCircleProgressBar1.Visible = false;
                return false;
            }
            var listaDirLog = ContenutoDirServer("/Log/" + lavoro);
            foreach (string cartella in listaDirLog)// VEDIAMO SE ci sono dati all interno 
            {
                var log = new Log();
                // Folder names must be exactly yyyyMMddHHmm; any other name throws a
                // FormatException that this method does not catch.
                log.timestamp = DateTime.ParseExact(cartella, "yyyyMMddHHmm", null);
                if (!ScaricaFileDaServer("Tmp/Log/" + lavoro + "/" + cartella + "/position.json", "/Log/" + lavoro + "/" + cartella + "/Blocco 1/position.json")) continue;
                using (StreamReader r = new StreamReader("Tmp/Log/" + lavoro + "/" + cartella + "/position.json"))
                {
                    string json = r.ReadToEnd();
                    Position position = JsonConvert.DeserializeObject<Position>(json);
                    // Radians to degrees, rounded to six decimals: π/4 gives 45.
                    log.lat = Math.Round(position.lat * 180 / Math.PI, 6);
                    log.lon = Math.Round(position.lon * 180 / Math.PI, 6);
                }
                // Two steps per folder with integer division: for 3 folders the bar shows 16 after
                // the first file and 100 after the sixth. An empty listing never reaches this
                // division.
                xuiCircleProgressBar1.Percentage = (++counter * 100) / (listaDirLog.Count * 2);
                xuiCircleProgressBar1.Refresh();
                if (!ScaricaFileDaServer("Tmp/Log/" + lavoro + "/" + cartella + "/extra.json", "/Log/" + lavoro + "/" + cartella + "/Blocco 3/extra.json")) continue;
                using (StreamReader r = new StreamReader("Tmp/Log/" + lavoro + "/" + cartella + "/extra.json"))
                {
                    string json = r.ReadToEnd();
                    log.extra = JsonConvert.DeserializeObject<Extra>(json);
                }
                xuiCircleProgressBar1.Percentage = (++counter * 100) / (listaDirLog.Count * 2);
                xuiCircleProgressBar1.Refresh();
                // Reached only after both files of the folder were downloaded and read.
                logs.Add(log);
            }
            DisconnettiServer();
            xuiCircleProgressBar1.Visible = false;
            return logs.Count > 0;
        }
        /// <summary>
        /// Loads a whole log list from the first .json file in Tmp/Log and names the job after that
        /// file. An empty folder makes jsonFiles[0] throw, and the order of Directory.GetFiles is
        /// unspecified.
        /// </summary>
        private void ImportaLogLavoro()
        {
            string startupPath = System.IO.Directory.GetCurrentDirectory() + "/Tmp/Log";
            string[] jsonFiles = Directory.GetFiles(startupPath, "*.json");
            nomeLavoro = Path.GetFileName(jsonFiles[0]).Replace(".json", "");
            fileJson = jsonFiles[0];
            using (StreamReader r = new StreamReader(fileJson))
            {
                string json = r.ReadToEnd();
                logs = JsonConvert.DeserializeObject<List<Log>>(json);
            }
        }

        /// <summary>
        /// Resets the per-job state and views, then lists the day's jobs. A single job is selected
        /// at once, which raises comboBoxLavori_SelectedIndexChanged and loads it; with several
        /// jobs the drop-down opens instead.
        /// </summary>
        private void monthCalendar1_DateChanged(object sender, DateRangeEventArgs e)
        {
            dateSelected = e.Start.Date;
            logs = new List<Log>();
            logsOfDay = new List<Log>();
            comboBoxSensori.Items.Clear();
            comboBoxLavori.Items.Clear();
            gMap.Overlays.Clear();
            gMap.Zoom = 12;
            gMap.Position = new PointLatLng(41.902782, 12.496366); // LAZIO

            chartSensore.Series.Clear();
            // The '' pairs are empty quoted literals, so this yields plain yyyyMMdd, which matches
            // DayWorks.day.
            giorno = dateSelected.ToString("yyyy''MM''dd");
            if (mapDayWorks != null)
                foreach (DayWorks pair in mapDayWorks)
                    if (pair.day == giorno)
                    {
                        foreach (var s in pair.works)
                            comboBoxLavori.Items.Add(s);
                    }
            if (comboBoxLavori.Items.Count == 1)
                comboBoxLavori.SelectedIndex = 0;
            comboBoxLavori.DroppedDown = comboBoxLavori.Items.Count > 1;
            labelDate.Text = comboBoxLavori.Items.Count > 0 ? (comboBoxLavori.Items.Count > 1 ? "Selezionare un lavoro: " : "Nome lavoro: ") : "Nessun dato disponibile";
        }

        /// <summary>
        /// logsOfDay must be non-empty. Sensors are offered from the arrays of the first log only.
        /// Setting index 0 raises the sensor handler, and the later MostraGrafico call redraws from
        /// a cleared chart.
        /// </summary>
        private void MostraLog()
        {
            MostraTragitto();
            comboBoxSensori.Items.Clear();
            if (logsOfDay.First().extra.press != null)
                comboBoxSensori.Items.Add("PRESSOSTATO");
            if (logsOfDay.First().extra.temps != null)
                comboBoxSensori.Items.Add("TEMPERATURA");
            if (logsOfDay.First().extra.volt != null)
                comboBoxSensori.Items.Add("VOLT");
            if (logsOfDay.First().extra.inclin != null)
                comboBoxSensori.Items.Add("INCLINOMETRO");
            if (logsOfDay.First().extra.kili != null)
                comboBoxSensori.Items.Add("KILI");
            if (logsOfDay.First().extra.gasolio != null)
                comboBoxSensori.Items.Add("GASOLIO");
            if (logsOfDay.First().extra.ultras != null)
                comboBoxSensori.Items.Add("ULTRAS");
            if (logsOfDay.First().extra.pross != null)
                comboBoxSensori.Items.Add("PROSSIMETRO");
            if (logsOfDay.First().extra.balle != null)
                comboBoxSensori.Items.Add("BALLE");
            if (logsOfDay.First().extra.piante != null)
                comboBoxSensori.Items.Add("PIANTE");
            if (logsOfDay.First().extra.litri != null)
                comboBoxSensori.Items.Add("LITRI");
            comboBoxSensori.SelectedIndex = comboBoxSensori.Items.Count > 0 ? 0 : -1;
            MostraGrafico();
        }

        /// <summary>
        /// Element k of each log's array goes to the series named sensor plus k, with the time of
        /// day as X. For example, INCLINOMETRO with three values per log gives INCLINOMETRO1 to
        /// INCLINOMETRO3.
        /// </summary>
        private void MostraGrafico()
        {
            chartSensore.Series.Clear();
            Double[] arrayValori = null;
            foreach (Log log in logsOfDay)
            {
                switch (comboBoxSensori.Text)
                {
                    case "PRESSOSTATO":
                        arrayValori = log.extra.press;
                        break;
                    case "TEMPERATURA":
                        arrayValori = log.extra.temps;
                        break;
                    case "PROSSIMETRO":
                        arrayValori = log.extra.pross;
                        break;
                    case "VOLT":
                        arrayValori = log.extra.volt;
                        break;
                    case "INCLINOMETRO":
                        arrayValori = log.extra.inclin;
                        break;
                    case "KILI":
                        arrayValori = log.extra.kili;
                        break;
                    case "GASOLIO":
                        arrayValori = log.extra.gasolio;
                        break;
                    case "ULTRAS":
                        arrayValori = log.extra.ultras;
                        break;
                    case "PIANTE":
                        arrayValori = log.extra.piante;
                        break;
                    case "BALLE":
                        arrayValori = log.extra.balle;
                        break;
                    case "LITRI":
                        arrayValori = log.extra.litri;
                        break;
                }
                // Logs lacking the array are skipped; text that matches no case keeps arrayValori
                // null, so nothing is drawn.
                if (arrayValori == null) continue;
                var i = 0;
                foreach (double value in arrayValori)
                {
                    i++;
                    // A series is created on the first log that has element k, so a later, longer
                    // array adds further series.
                    if (chartSensore.Series.IndexOf(comboBoxSensori.Text + i.ToString()) < 0)
                        chartSensore.Series.Add(comboBoxSensori.Text + i.ToString());
                    chartSensore.Series[comboBoxSensori.Text + i.ToString()].ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line;
                    chartSensore.Series[comboBoxSensori.Text + i.ToString()].Points.AddXY(log.timestamp.TimeOfDay.ToString(), value);
                }

            }

        }

        /// <summary>
        /// One overlay holds a blue dot for each located log and a blue two-point polygon with
        /// transparent fill between consecutive located logs. The map ends centred on the last one
        /// at zoom 20.
        /// </summary>
        private void MostraTragitto()
        {
            GMapOverlay markers = new GMapOverlay("lines");
            List<PointLatLng> points = new List<PointLatLng>();
            foreach (Log log in logsOfDay)
            {
                // Exactly 0 in lat or lon means no position: the log gets neither a marker nor a
                // segment.
                if (log.lat == 0 || log.lon == 0) continue;
                // points keeps the previous and the current position; for located logs A, B and C
                // the segments are A-B and B-C.
                if (points.Count < 2) points.Add(new PointLatLng(log.lat, log.lon));
                if (points.Count == 2)
                {
                    points[1] = new PointLatLng(log.lat, log.lon);
                    GMapPolygon polygon = new GMapPolygon(points, "Line");
                    polygon.Stroke = new Pen(Color.Blue, 1);
                    polygon.Fill = new SolidBrush(Color.FromArgb(0, Color.Blue));
                    markers.Polygons.Add(polygon);
                    points[0] = points[1];
                }
                GMarkerGoogle marker = new GMarkerGoogle(new PointLatLng(log.lat, log.lon), GMarkerGoogleType.blue_dot);
                marker.ToolTipText = log.timestamp.TimeOfDay.ToString();
                markers.Markers.Add(marker);
                gMap.Position = new PointLatLng(log.lat, log.lon);
            }
            gMap.Overlays.Add(markers);
            gMap.Zoom = 20;
        }
        /// <summary>
        /// Tiles come from the server and from the local cache folder; Satellite is selected in the
        /// provider list and on the map.
        /// </summary>
        private void gMap_Load(object sender, EventArgs e)
        {
            try
            {
                GMapProviders.GoogleMap.ApiKey = "<GOOGLE_MAPS_API_KEY>";
                GMaps.Instance.Mode = GMap.NET.AccessMode.ServerAndCache;
                gMap.CacheLocation = "cache";
                cBMapProvider.SelectedIndex = 1;
                gMap.MapProvider = GMapProviders.GoogleSatelliteMap;
                gMap.ShowCenter = false;
                gMap.DragButton = MouseButtons.Left;

                // The designer pins MinZoom and MaxZoom at 2; this range lets the zoom levels of
                // 12 and 20 used elsewhere apply.
                gMap.MinZoom = 0;
                gMap.MaxZoom = 100;
                gMap.Zoom = 12;
                gMap.Position = new PointLatLng(41.902782, 12.496366); // LAZIO

            }
            catch (Exception es)
            {
                MessageBox.Show(es.Message);
            }
        }

        /// <summary>
        /// Matches the designer items Mappa, Satellite and Rilievo; any other text leaves the
        /// provider unchanged.
        /// </summary>
        private void cBMapProvider_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (cBMapProvider.Text)
            {
                case "Mappa":
                    gMap.MapProvider = GMapProviders.GoogleMap;
                    break;
                case "Satellite":
                    gMap.MapProvider = GMapProviders.GoogleSatelliteMap;
                    break;
                case "Rilievo":
                    gMap.MapProvider = GMapProviders.GoogleTerrainMap;
                    break;
            }
        }

        /// <summary>
        /// Downloads every folder of the job, then keeps in logsOfDay the logs whose date equals
        /// dateSelected. Empty text returns at once.
        /// </summary>
        private void comboBoxLavori_SelectedIndexChanged(object sender, EventArgs e)
        {
            nomeLavoro = comboBoxLavori.Text;
            if (nomeLavoro.Equals("")) return;
            logs = new List<Log>();
            logsOfDay = new List<Log>();
            // A failed download only updates the label; the day filter then finds nothing and the
            // method returns below.
            if (!ScaricaLog(nomeLavoro)) labelDate.Text = "Nessun dato disponibile";
            foreach (Log l in logs) if (l.timestamp.Date.Equals(dateSelected)) logsOfDay.Add(l);
            if (logsOfDay.Count == 0)
            {
                labelDate.Text = "Nessun dato disponibile";
                return;
            }
            MostraLog();
        }

        /// <summary>
        /// Loads a fixed sequence into the line graph and repaints it.
        /// </summary>
        private void xuiLineGraph1_Click(object sender, EventArgs e)
        {
            xuiLineGraph1.Items.Clear();
            xuiLineGraph1.Items.AddRange(new[] { 1, 2, 3, 4, 5, 5, 4, 3, 2 });

            xuiLineGraph1.Refresh();
        }

        /// <summary>
        /// Both radio handlers apply this rule: the bar graph is visible exactly when its button is
        /// checked, and the line graph otherwise.
        /// </summary>
        private void radioButtonBarGraph_CheckedChanged(object sender, EventArgs e)
        {
            xuiBarGraph1.Visible = radioButtonBarGraph.Checked;
            xuiLineGraph1.Visible = !xuiBarGraph1.Visible;
        }

        private void radioButtonLineGraph_CheckedChanged(object sender, EventArgs e)
        {
            xuiBarGraph1.Visible = radioButtonBarGraph.Checked;
            xuiLineGraph1.Visible = !xuiBarGraph1.Visible;
        }

        private void xuiBarGraph1_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Redraws the chart for the newly selected sensor.
        /// </summary>
        private void comboBoxSensori_SelectedIndexChanged(object sender, EventArgs e)
        {
            MostraGrafico();
        }

        /// <summary>
        /// Exports all of logs, covering every day of the job, as a header row from the LogsDict
        /// keys and one row per log.
        /// </summary>
        private void buttonExportExcel_Click(object sender, EventArgs e)
        {
            // Before any job is loaded there are no logs and no header to write.
            if (logs == null || (logs.Count == 0 && FormLog.LogsDict == null)) return;
            using (ExcelPackage excel = new ExcelPackage())
            {
                excel.Workbook.Worksheets.Add("Worksheet1");
                int maxHeader = 0;

                // Log.ToDict always returns the same 54 keys, so the first log supplies the
                // header; with no logs, LogsDict keeps its earlier value.
                foreach (var log in logs)
                {
                    var dictCurr = log.ToDict();
                    if (dictCurr.Count > maxHeader)
                    {
                        maxHeader = dictCurr.Count;
                        FormLog.LogsDict = log.ToDict();
                    }
                }

                var headerRow = new List<string[]>();
                var headerList = new List<string> { };
                foreach (var key in FormLog.LogsDict.Keys)
                {
                    headerList.Add(key);
                }
                headerRow.Add(headerList.ToArray());

                // Determine the header range (e.g. A1:D1, or A1:BB1 for 54 columns)
                var headerRange = "A1:" + ExcelCellBase.GetAddress(1, headerRow[0].Length);

                // Target a worksheet
                var worksheet = excel.Workbook.Worksheets["Worksheet1"];

                // Popular header row data
                worksheet.Cells[headerRange].LoadFromArrays(headerRow);

                // Apply some styling
                worksheet.Cells[headerRange].Style.Font.Bold = true;
                worksheet.Cells[headerRange].Style.Font.Size = 14;

                var dataRows = new List<object[]>();
                foreach (var log in logs)
                {
                    dataRows.Add(log.ToExcelRow());
                }

                // Data rows start at row 2, column 1, directly under the header.
                worksheet.Cells[2, 1].LoadFromArrays(dataRows);

                // The dialog starts with nomeLavoro as the file name; the file is written only when
                // the dialog returns OK with a non-empty FileName.
                SaveFileDialog excelSalvato = new SaveFileDialog();
                excelSalvato.Filter = "Excel format|*.xlsx";
                excelSalvato.Title = "LOG EXPORT";
                excelSalvato.FileName = nomeLavoro;

                if (excelSalvato.ShowDialog() == DialogResult.OK && excelSalvato.FileName != "")
                {
                    FileInfo file = new FileInfo(excelSalvato.FileName);
                    excel.SaveAs(file);
                }


            }
        }
    }



}
