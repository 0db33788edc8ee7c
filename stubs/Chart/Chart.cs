// Stand-in for the Chart control of System.Windows.Forms.DataVisualization: the members the motor tool uses, drawing each series' points as a line.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum Docking { Top, Right, Bottom, Left }

    public enum SeriesChartType { Spline }

    public enum ChartValueType { Double }

    public class NamedCollection<T> : Collection<T>
    {
        private readonly Func<T, string> name;
        internal Chart Owner;

        internal NamedCollection(Func<T, string> name) { this.name = name; }

        public T this[string key]
        {
            get
            {
                foreach (T item in this)
                    if (name(item) == key) return item;
                throw new ArgumentException("No item named '" + key + "'.");
            }
        }

        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            if (item is Series s) s.Owner = Owner;
            Owner?.Invalidate();
        }
    }

    public class BorderSkin
    {
        public Color BackColor { get; set; } = Color.Gray;
    }

    public class AxisScrollBar
    {
        public bool IsPositionedInside { get; set; } = true;
    }

    public class Axis
    {
        public double Minimum { get; set; } = double.NaN;
        public bool IsStartedFromZero { get; set; } = true;
        public AxisScrollBar ScrollBar { get; } = new AxisScrollBar();
    }

    /// <summary>
    /// Cursor settings are only stored: this stub draws no cursor and allows no selection, whereas
    /// the real Chart lets the user place a cursor and select a range when these are enabled.
    /// </summary>
    public class Cursor
    {
        public bool IsUserEnabled { get; set; }
        public bool IsUserSelectionEnabled { get; set; }
    }

    public class ChartArea
    {
        public string Name { get; set; }
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public Cursor CursorX { get; } = new Cursor();
    }

    public class Legend
    {
        public string Name { get; set; }
        public StringAlignment Alignment { get; set; }
        public string DockedToChartArea { get; set; }
        public Docking Docking { get; set; } = Docking.Right;
        public bool Enabled { get; set; } = true;
        public bool IsTextAutoFit { get; set; } = true;
    }

    public class DataPointCollection
    {
        private readonly Series series;
        internal readonly List<double> Y = new List<double>();

        internal DataPointCollection(Series series) { this.series = series; }

        public int Count => Y.Count;

        public int AddY(double y)
        {
            Y.Add(y);
            series.Owner?.Invalidate();
            return Y.Count - 1;
        }

        public void Clear()
        {
            Y.Clear();
            series.Owner?.Invalidate();
        }
    }

    public class Series
    {
        internal Chart Owner;

        public Series() { Points = new DataPointCollection(this); }

        public string Name { get; set; }
        public string ChartArea { get; set; }
        public string Legend { get; set; }
        public SeriesChartType ChartType { get; set; }
        public Color Color { get; set; } = Color.SteelBlue;
        public int BorderWidth { get; set; } = 1;
        public int MarkerSize { get; set; } = 5;
        public ChartValueType XValueType { get; set; }
        public ChartValueType YValueType { get; set; }
        public DataPointCollection Points { get; }
    }

    public class Chart : Control, ISupportInitialize
    {
        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
            ChartAreas = new NamedCollection<ChartArea>(a => a.Name) { Owner = this };
            Legends = new NamedCollection<Legend>(l => l.Name) { Owner = this };
            Series = new NamedCollection<Series>(s => s.Name) { Owner = this };
        }

        public NamedCollection<ChartArea> ChartAreas { get; }
        public NamedCollection<Legend> Legends { get; }
        public NamedCollection<Series> Series { get; }
        public BorderSkin BorderSkin { get; } = new BorderSkin();

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            Rectangle plot = new Rectangle(60, 8, Math.Max(1, Width - 72), Math.Max(1, Height - 30));
            // Every chart area is drawn into the same fixed rectangle, so two areas overlap,
            // whereas the real Chart gives each area its own part of the control.
            foreach (ChartArea area in ChartAreas)
                DrawArea(g, area, Series.Where(s => s.ChartArea == area.Name).ToList(), plot);
        }

        private void DrawArea(Graphics g, ChartArea area, List<Series> series, Rectangle plot)
        {
            int count = series.Count == 0 ? 0 : series.Max(s => s.Points.Count);
            double xMin = double.IsNaN(area.AxisX.Minimum) ? 1 : area.AxisX.Minimum;
            double xMax = Math.Max(xMin + 1, count);
            List<double> ys = series.SelectMany(s => s.Points.Y).ToList();
            double yMin = ys.Count == 0 ? 0 : ys.Min(), yMax = ys.Count == 0 ? 1 : ys.Max();
            if (area.AxisY.IsStartedFromZero) { yMin = Math.Min(0, yMin); yMax = Math.Max(0, yMax); }
            if (yMax - yMin < 1e-9) { yMin -= 1; yMax += 1; }

            using (Pen grid = new Pen(Color.Gainsboro))
            using (Font font = new Font(FontFamily.GenericSansSerif, 7f))
            {
                for (int i = 0; i <= 4; i++)
                {
                    float y = plot.Bottom - i * plot.Height / 4f;
                    g.DrawLine(grid, plot.Left, y, plot.Right, y);
                    g.DrawString((yMin + i * (yMax - yMin) / 4).ToString("0.###"), font, Brushes.Black, 2, y - 6);
                    float x = plot.Left + i * plot.Width / 4f;
                    g.DrawLine(grid, x, plot.Top, x, plot.Bottom);
                    g.DrawString((xMin + i * (xMax - xMin) / 4).ToString("0"), font, Brushes.Black, x - 8, plot.Bottom + 2);
                }
                g.DrawRectangle(Pens.Black, plot);
                DrawLegends(g, series, font, plot);
            }

            foreach (Series s in series)
            {
                if (s.Points.Count < 2) continue;
                PointF[] pts = new PointF[s.Points.Count];
                for (int i = 0; i < pts.Length; i++)
                {
                    double x = i + 1;
                    pts[i] = new PointF(plot.Left + (float)((x - xMin) / (xMax - xMin) * plot.Width),
                                        plot.Bottom - (float)((s.Points.Y[i] - yMin) / (yMax - yMin) * plot.Height));
                }
                using (Pen pen = new Pen(s.Color, s.BorderWidth))
                {
                    g.SetClip(plot);
                    // Points are always joined by straight segments, whereas the real Spline chart
                    // type draws a smoothed curve through them.
                    g.DrawLines(pen, pts);
                    g.ResetClip();
                }
            }
        }

        private void DrawLegends(Graphics g, List<Series> series, Font font, Rectangle plot)
        {
            foreach (Legend legend in Legends)
            {
                if (!legend.Enabled) continue;
                int y = plot.Top + 4;
                foreach (Series s in series.Where(s => s.Legend == legend.Name))
                {
                    // Legends are drawn inside the plot at its top right, or top left when docked
                    // Left, and Alignment, IsTextAutoFit and DockedToChartArea are ignored; the
                    // real Chart uses these to place and size the legend.
                    int x = legend.Docking == Docking.Left ? plot.Left + 4 : plot.Right - 80;
                    using (Brush b = new SolidBrush(s.Color)) g.FillRectangle(b, x, y + 3, 10, 6);
                    g.DrawString(s.Name, font, Brushes.Black, x + 14, y);
                    y += 14;
                }
            }
        }
    }
}
