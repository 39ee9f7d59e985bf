/*
 * Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting, whose Mono
 * build throws NotImplementedException in Chart.BeginInit. It holds only the members that
 * IPlogViewer and FormLog use, and draws plainly: the chart's titles, the axes with their titles,
 * each series as a line through its points, and a series' "#VALY" label as each point's Y value.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum SeriesChartType { Line }

    public class Axis
    {
        public double Interval { get; set; }
        public double Maximum { get; set; } = double.NaN;
        public bool IsMarginVisible { get; set; } = true;
        public string Title { get; set; } = "";
    }

    public class ChartArea
    {
        public string Name { get; set; }
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
    }

    public class Legend
    {
        public string Name { get; set; }
    }

    public class DataPoint
    {
        /// <summary>
        /// XValue keeps the object given, so a string stays a string; in the library
        /// DataPoint.XValue is a double and the Y values sit in a YValues array.
        /// </summary>
        public object XValue;
        public double YValue;
    }

    public class DataPointCollection : List<DataPoint>
    {
        /// <summary>
        /// Returns nothing here; the library's AddXY returns the new point's index.
        /// </summary>
        public void AddXY(object xValue, object yValue)
        {
            Add(new DataPoint { XValue = xValue, YValue = Convert.ToDouble(yValue) });
        }
    }

    public class Series
    {
        public Series() { }
        public Series(string name) { Name = name; }
        public string Name { get; set; }
        public string ChartArea { get; set; }
        public string Legend { get; set; }
        public SeriesChartType ChartType { get; set; }
        public string Label { get; set; }
        public Color LabelBackColor { get; set; }
        public DataPointCollection Points { get; } = new DataPointCollection();
    }

    public class SeriesCollection : Collection<Series>
    {
        readonly Control owner;
        internal SeriesCollection(Control owner) { this.owner = owner; }

        public Series Add(string name)
        {
            Series s = new Series(name);
            Add(s);
            return s;
        }

        public int IndexOf(string name)
        {
            for (int i = 0; i < Count; i++)
                if (this[i].Name == name) return i;
            return -1;
        }

        /// <summary>
        /// An unknown name gives index -1, so this throws ArgumentOutOfRangeException; the library
        /// throws ArgumentException instead.
        /// </summary>
        public Series this[string name] => this[IndexOf(name)];

        protected override void InsertItem(int index, Series item) { base.InsertItem(index, item); owner.Invalidate(); }
        protected override void ClearItems() { base.ClearItems(); owner.Invalidate(); }
    }

    public class Chart : Control, ISupportInitialize
    {
        public Chart()
        {
            Series = new SeriesCollection(this);
            BackColor = Color.White;
            DoubleBuffered = true;
        }

        public List<ChartArea> ChartAreas { get; } = new List<ChartArea>();
        public List<Legend> Legends { get; } = new List<Legend>();
        public SeriesCollection Series { get; }
        /// <summary>
        /// Plain strings here; the library holds Title objects in a TitleCollection.
        /// </summary>
        public List<string> Titles { get; } = new List<string>();

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Axis ax = ChartAreas.Count > 0 ? ChartAreas[0].AxisX : new Axis();
            Axis ay = ChartAreas.Count > 0 ? ChartAreas[0].AxisY : new Axis();
            int top = 8;
            foreach (string title in Titles)
            {
                g.DrawString(title, Font, Brushes.Black, (Width - g.MeasureString(title, Font).Width) / 2, top);
                top += Font.Height + 2;
            }
            Rectangle plot = Rectangle.FromLTRB(50, top + 8, Width - 15, Height - 45);
            if (plot.Width <= 0 || plot.Height <= 0) return;
            g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom);
            g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
            g.DrawString(ax.Title, Font, Brushes.Black, (plot.Left + plot.Right - g.MeasureString(ax.Title, Font).Width) / 2, plot.Bottom + 22);
            g.DrawString(ay.Title, Font, Brushes.Black, 2, plot.Top - Font.Height - 2);

            // Numeric X values are placed by value; any other X (such as a time of day as text)
            // by the point's position in its series.
            Func<DataPoint, int, double> x = (p, i) => p.XValue is IConvertible && !(p.XValue is string) ? Convert.ToDouble(p.XValue) : i;
            List<DataPoint> all = Series.SelectMany(s => s.Points).ToList();
            if (all.Count == 0) return;
            double xMax = double.IsNaN(ax.Maximum) ? Series.Max(s => s.Points.Select(x).DefaultIfEmpty(0).Max()) : ax.Maximum;
            double yMax = double.IsNaN(ay.Maximum) ? Math.Max(1, all.Max(p => p.YValue)) : ay.Maximum;
            double xMin = Math.Min(0, Series.Min(s => s.Points.Select(x).DefaultIfEmpty(0).Min()));
            Func<double, float> px = v => (float)(plot.Left + (v - xMin) / Math.Max(xMax - xMin, 1) * plot.Width);
            Func<double, float> py = v => (float)(plot.Bottom - v / yMax * plot.Height);
            g.DrawString(yMax.ToString("G4"), Font, Brushes.Black, 2, py(yMax));
            g.DrawString("0", Font, Brushes.Black, 2, plot.Bottom - Font.Height);

            Color[] colors = { Color.SteelBlue, Color.OrangeRed, Color.SeaGreen, Color.Goldenrod, Color.Purple, Color.Gray };
            for (int s = 0; s < Series.Count; s++)
            {
                DataPointCollection points = Series[s].Points;
                PointF[] line = points.Select((p, i) => new PointF(px(x(p, i)), py(p.YValue))).ToArray();
                using (Pen pen = new Pen(colors[s % colors.Length], 2))
                    if (line.Length > 1) g.DrawLines(pen, line);
                for (int i = 0; i < points.Count; i++)
                {
                    if (s == 0 && (ax.Interval <= 0 || x(points[i], i) % ax.Interval == 0))
                        g.DrawString(Convert.ToString(points[i].XValue), Font, Brushes.Black, line[i].X - 6, plot.Bottom + 4);
                    if (Series[s].Label == "#VALY")
                        using (Brush back = new SolidBrush(Series[s].LabelBackColor))
                        {
                            string text = points[i].YValue.ToString();
                            SizeF size = g.MeasureString(text, Font);
                            g.FillRectangle(back, line[i].X - size.Width / 2, line[i].Y - size.Height - 2, size.Width, size.Height);
                            g.DrawString(text, Font, Brushes.Black, line[i].X - size.Width / 2, line[i].Y - size.Height - 2);
                        }
                }
            }
        }
    }
}
