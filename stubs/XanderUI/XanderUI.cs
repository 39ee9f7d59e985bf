/*
 * Stand-in for the XanderUI controls that FormLog uses (not served by NuGet here): a line graph, a
 * bar graph, a pie graph and a circular progress bar, with the properties its designer sets. Each
 * draws its values plainly.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace XanderUI
{
    public class XUILineGraph : Control
    {
        public enum Style { Flat, Material }

        public XUILineGraph() { DoubleBuffered = true; }
        public List<int> Items { get; set; } = new List<int>();
        public Color BackGroundColor { get; set; }
        public Color BelowLineColor { get; set; }
        public Color BorderColor { get; set; }
        public Style GraphStyle { get; set; }
        public string GraphTitle { get; set; }
        public Color GraphTitleColor { get; set; }
        public Color LineColor { get; set; } = Color.Black;
        public int PointSize { get; set; } = 7;
        public bool ShowBorder { get; set; }
        public bool ShowPoints { get; set; }
        public bool ShowTitle { get; set; }
        public bool ShowVerticalLines { get; set; }
        public StringAlignment TitleAlignment { get; set; }
        public Color VerticalLineColor { get; set; }

        /// <summary>
        /// In this stub only Items, LineColor, PointSize and ShowPoints change the drawing, and
        /// points are always black; the title, border, vertical-line and style settings are stored
        /// but ignored, whereas the XanderUI line graph draws them.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Items.Count == 0) return;
            float max = System.Math.Max(1, Items.Max()), step = Width / (float)System.Math.Max(1, Items.Count - 1);
            PointF[] points = Items.Select((v, i) => new PointF(i * step, Height - 5 - v / max * (Height - 10))).ToArray();
            using (Pen pen = new Pen(LineColor, 2))
                if (points.Length > 1) e.Graphics.DrawLines(pen, points);
            if (ShowPoints)
                foreach (PointF p in points)
                    e.Graphics.FillEllipse(Brushes.Black, p.X - PointSize / 2f, p.Y - PointSize / 2f, PointSize, PointSize);
        }
    }

    public class XUIBarGraph : Control
    {
        public enum Style { Flat, Material }
        public enum Orientation { Horizontal, Vertical }
        public enum SortStyle { NoSort, Ascending, Descending }
        public enum Aligning { Near, Center, Far }

        public XUIBarGraph() { DoubleBuffered = true; }
        public List<int> Items { get; set; } = new List<int>();
        public Color FilledColor { get; set; } = Color.MediumSpringGreen;
        public Orientation GraphOrientation { get; set; }
        public Style GraphStyle { get; set; }
        public bool ShowGrid { get; set; }
        public SortStyle Sorting { get; set; }
        public Color SplitterColor { get; set; }
        public Aligning TextAlignment { get; set; }
        public Color TextColor { get; set; }
        public Color UnfilledColor { get; set; }

        /// <summary>
        /// Only Items and FilledColor shape this stub's drawing: bars are always vertical, unsorted
        /// and gridless, ignoring GraphOrientation, Sorting and ShowGrid, which the XanderUI bar
        /// graph applies.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Items.Count == 0) return;
            float max = System.Math.Max(1, Items.Max()), width = Width / (float)Items.Count;
            using (Brush brush = new SolidBrush(FilledColor))
                for (int i = 0; i < Items.Count; i++)
                {
                    float height = Items[i] / max * (Height - 5);
                    e.Graphics.FillRectangle(brush, i * width + 2, Height - height, width - 4, height);
                }
        }
    }

    public class XUIPieGraph : Control
    {
        public XUIPieGraph() { DoubleBuffered = true; }
        public List<int> Numbers { get; set; } = new List<int>();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            float total = Numbers.Sum(), start = 0;
            if (total <= 0) return;
            Color[] colors = { Color.DodgerBlue, Color.Orange, Color.SeaGreen, Color.Crimson, Color.Gold, Color.Orchid };
            for (int i = 0; i < Numbers.Count; i++)
                using (Brush brush = new SolidBrush(colors[i % colors.Length]))
                {
                    float sweep = Numbers[i] / total * 360;
                    e.Graphics.FillPie(brush, 2, 2, Width - 5, Height - 5, start, sweep);
                    start += sweep;
                }
        }
    }

    public class XUICircleProgressBar : Control
    {
        int percentage;

        public XUICircleProgressBar() { DoubleBuffered = true; }
        /// <summary>
        /// Setting Percentage repaints at once here; IsAnimated and AnimationSpeed are ignored,
        /// unlike XanderUI's bar, which can animate toward the new value.
        /// </summary>
        public int Percentage { get { return percentage; } set { percentage = value; Invalidate(); } }
        public int AnimationSpeed { get; set; }
        public Color FilledColor { get; set; } = Color.DeepSkyBlue;
        public int FilledColorAlpha { get; set; } = 255;
        public int FilledThickness { get; set; } = 20;
        public bool IsAnimated { get; set; }
        public bool ShowText { get; set; }
        public Color TextColor { get; set; } = Color.Gray;
        public int TextSize { get; set; } = 20;
        public Color UnFilledColor { get; set; } = Color.Gray;
        public int UnfilledThickness { get; set; } = 10;

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int inset = FilledThickness / 2 + 2;
            Rectangle ring = new Rectangle(inset, inset, Width - 2 * inset, Height - 2 * inset);
            if (ring.Width <= 0 || ring.Height <= 0) return;
            using (Pen unfilled = new Pen(UnFilledColor, UnfilledThickness))
                e.Graphics.DrawEllipse(unfilled, ring);
            using (Pen filled = new Pen(Color.FromArgb(FilledColorAlpha, FilledColor), FilledThickness))
                e.Graphics.DrawArc(filled, ring, -90, Percentage * 360 / 100f);
            if (ShowText)
                using (Font font = new Font(Font.FontFamily, TextSize))
                using (Brush text = new SolidBrush(TextColor))
                {
                    string s = Percentage + "%";
                    SizeF size = e.Graphics.MeasureString(s, font);
                    e.Graphics.DrawString(s, font, text, (Width - size.Width) / 2, (Height - size.Height) / 2);
                }
        }
    }
}
