// Stand-in for the dotnetCHARTING.WinForms chart library: the Chart control with its series and
// elements, as 012 GraphControl and Globals.ColorScheme call them. Mono's DataVisualization chart
// throws NotImplementedException on its collections, so this one draws bars, lines, pies, donuts and
// funnels with System.Drawing, on screen and into a bitmap, and tells which element lies under the mouse.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Windows.Forms;

namespace dotnetCHARTING.WinForms
{
    /// <summary>One value of a series: a bar, a point of a line, a slice or a funnel section.</summary>
    public partial class Element
    {
        public string Name { get; set; } = "";
        public double YValue { get; set; }
        public DateTime XDateTime { get; set; }
        public Color Color { get; set; } = Color.Empty;
        public bool ShowValue { get; set; }
        public Hashtable CustomAttributes { get; } = new Hashtable();
        public SubValue DefaultSubValue { get; set; } = new SubValue();
        public Hotspot Hotspot { get; set; } = new Hotspot();
        public LegendEntry LegendEntry { get; set; } = new LegendEntry();
        public SmartLabel SmartLabel { get; set; } = new SmartLabel();
        public AxisTick XAxisTick { get; set; }
        public AxisTick YAxisTick { get; set; }
    }

    public partial class ElementCollection : CollectionBase
    {
        public int Add(Element element) { return List.Add(element); }
        public Element this[int index] { get { return (Element)List[index]; } }
    }

    public partial class Series
    {
        public Series() { }
        public Series(string name) { Name = name; }
        public string Name { get; set; } = "";
        public SeriesType Type { get; set; }
        public ElementCollection Elements { get; } = new ElementCollection();
        public Element DefaultElement { get; set; } = new Element();
        public LegendEntry LegendEntry { get; set; } = new LegendEntry();

        internal double Total()
        {
            double sum = 0;
            foreach (Element e in Elements) sum += e.YValue;
            return sum;
        }
    }

    public partial class SeriesCollection : CollectionBase
    {
        public int Add(Series series) { return List.Add(series); }
        public void Add(SeriesCollection series)
        {
            foreach (Series s in series) List.Add(s);
        }
        public Series this[int index] { get { return (Series)List[index]; } }
    }

    public partial class Chart : UserControl, ISupportInitialize
    {
        // The 56 colours of the classic office palette, the default when no Palette is set.
        private static readonly int[] DefaultColors = {
            0x9C9AFF, 0x9C3063, 0xFFFFCE, 0xCEFFFF, 0x630063, 0xFF8284, 0x0065CE, 0xCECFFF, 0x000084, 0xFF00FF,
            0xFFFF00, 0x00FFFF, 0x840084, 0x840000, 0x008284, 0x0000FF, 0x00CFFF, 0xCEFFFF, 0xCEFFCE, 0xFFFF9C,
            0x9CCFFF, 0xFF9ACE, 0xCE9AFF, 0xFFCF9C, 0x3165FF, 0x31CFCE, 0x9CCF00, 0xFFCF00, 0xFF9A00, 0xFF6500,
            0x63659C, 0x949694, 0x003063, 0x319A63, 0x003000, 0x313000, 0x9C3000, 0x9C3063, 0x31309C, 0x313031,
            0x000000, 0xFFFFFF, 0xFF0000, 0x00FF00, 0x0000FF, 0xFFFF00, 0xFF00FF, 0x00FFFF, 0x840000, 0x008200,
            0x000084, 0x848200, 0x840084, 0x008284, 0xC6C3C6, 0x848284 };

        private readonly List<KeyValuePair<GraphicsPath, object>> _hotRegions = new List<KeyValuePair<GraphicsPath, object>>();

        public Chart()
        {
            Palette = Array.ConvertAll(DefaultColors, c => Color.FromArgb(255, Color.FromArgb(c)));
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public string Application { get; set; } = "";
        public string ApplicationDNC { get; set; } = "";
        public Background Background { get; set; } = new Background { Color = Color.White };
        public ChartArea ChartArea { get; set; } = new ChartArea();
        public ChartArea VolumeArea { get; set; } = new ChartArea();
        public object DataGrid { get; set; }
        public Axis DefaultAxis { get; set; } = new Axis();
        public string DefaultCultureName { get; set; } = "";
        public Element DefaultElement { get; set; } = new Element();
        public Series DefaultSeries { get; set; } = new Series();
        public Shadow DefaultShadow { get; set; } = new Shadow();
        public int FunnelNozzleWidthPercentage { get; set; } = 35;
        public int DonutHoleSize { get; set; } = 50;
        public Label NoDataLabel { get; set; } = new Label { Text = "No Data" };
        public Color[] Palette { get; set; }
        public ShadingEffectMode ShadingEffectMode { get; set; }
        public Line SmartLabelLine { get; set; } = new Line();
        public bool SmartPaletteAutoSync { get; set; }
        public DateTime StartDateOfYear { get; set; }
        public string TempDirectory { get; set; } = "";
        public string ToolTipTemplate { get; set; } = "";
        public ImageFormat ImageFormat { get; set; }
        public bool Use3D { get; set; }
        public ChartType Type { get; set; }
        public SeriesCollection SeriesCollection { get; } = new SeriesCollection();

        public Axis XAxis { get { return ChartArea.XAxis; } set { ChartArea.XAxis = value; } }
        public Axis YAxis { get { return ChartArea.YAxis; } set { ChartArea.YAxis = value; } }
        public LegendBox LegendBox { get { return ChartArea.LegendBox; } set { ChartArea.LegendBox = value; } }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        /// <summary>Draws the chart again from its series and settings.</summary>
        public void RefreshChart() { Invalidate(); }

        /// <summary>The chart drawn at the control's present size.</summary>
        public Bitmap GetChartBitmap()
        {
            var bmp = new Bitmap(Math.Max(1, Width), Math.Max(1, Height));
            using (var g = Graphics.FromImage(bmp)) Draw(g, new Rectangle(0, 0, bmp.Width, bmp.Height));
            return bmp;
        }

        /// <summary>The element or series under the mouse, from the last drawing.</summary>
        public HitTestInfo HitTest()
        {
            Point p = PointToClient(Control.MousePosition);
            for (int i = _hotRegions.Count - 1; i >= 0; i--)
                if (_hotRegions[i].Key.IsVisible(p)) return new HitTestInfo(_hotRegions[i].Value);
            return new HitTestInfo(null);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var r in _hotRegions) r.Key.Dispose();
            _hotRegions.Clear();
            Draw(e.Graphics, ClientRectangle, _hotRegions);
        }

        private Color ColorAt(int i)
        {
            if (Palette == null || Palette.Length == 0) return Color.SteelBlue;
            return Palette[i % Palette.Length];
        }

        private static string Fill(string template, string name, double value)
        {
            if (string.IsNullOrEmpty(template)) template = "%name";
            string text = template;
            text = ReplaceToken(text, "%name", name);
            text = ReplaceToken(text, "%value", value.ToString("#,##0.##", CultureInfo.CurrentCulture));
            return text;
        }

        private static string ReplaceToken(string text, string token, string value)
        {
            int i;
            while ((i = text.IndexOf(token, StringComparison.OrdinalIgnoreCase)) >= 0)
                text = text.Substring(0, i) + value + text.Substring(i + token.Length);
            return text;
        }

        private void Draw(Graphics g, Rectangle bounds, List<KeyValuePair<GraphicsPath, object>> hot = null)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var b = new SolidBrush(Background.Color.IsEmpty ? Color.White : Background.Color)) g.FillRectangle(b, bounds);
            Font font = ChartArea.Label.Font ?? Font;

            var series = new List<Series>();
            foreach (Series s in SeriesCollection) if (s.Elements.Count > 0) series.Add(s);
            if (series.Count == 0)
            {
                TextRenderer.DrawText(g, NoDataLabel.Text, font, bounds, Color.Gray, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                return;
            }

            bool combo = Type == ChartType.Combo || Type == ChartType.ComboHorizontal;
            // Legend: series for bar and line charts, element names for pies, donuts and funnels.
            var legend = new List<KeyValuePair<string, object>>();
            var elementNames = new List<string>();
            foreach (Series s in series)
                foreach (Element e in s.Elements)
                    if (!elementNames.Contains(e.Name)) elementNames.Add(e.Name);
            if (combo)
            {
                foreach (Series s in series)
                {
                    string template = string.IsNullOrEmpty(s.LegendEntry.Name) ? LegendBox.DefaultEntry.Name : s.LegendEntry.Name;
                    legend.Add(new KeyValuePair<string, object>(Fill(template, s.Name, s.Total()), s));
                }
            }
            else
            {
                foreach (string n in elementNames)
                {
                    double sum = 0; Element first = null;
                    foreach (Series s in series)
                        foreach (Element e in s.Elements)
                            if (e.Name == n) { sum += e.YValue; if (first == null) first = e; }
                    legend.Add(new KeyValuePair<string, object>(Fill(LegendBox.DefaultEntry.Name, n, sum), first));
                }
            }

            Rectangle plot = Rectangle.Inflate(bounds, -8, -8);
            if (LegendBox.Visible && legend.Count > 0)
            {
                int lineH = font.Height + 2;
                if (LegendBox.Orientation == Orientation.Top || LegendBox.Orientation == Orientation.Bottom)
                {
                    int h = Math.Min(plot.Height / 3, lineH * ((legend.Count + 2) / 3) + 4);
                    var box = new Rectangle(plot.Left, LegendBox.Orientation == Orientation.Top ? plot.Top : plot.Bottom - h, plot.Width, h);
                    DrawLegend(g, box, legend, font, 3, combo, hot);
                    plot = LegendBox.Orientation == Orientation.Top
                        ? new Rectangle(plot.Left, box.Bottom + 4, plot.Width, plot.Height - h - 4)
                        : new Rectangle(plot.Left, plot.Top, plot.Width, plot.Height - h - 4);
                }
                else
                {
                    int w = 0;
                    foreach (var item in legend) w = Math.Max(w, TextRenderer.MeasureText(item.Key, font).Width + lineH + 8);
                    w = Math.Min(w, plot.Width / 3);
                    var box = new Rectangle(plot.Right - w, plot.Top, w, Math.Min(plot.Height, lineH * legend.Count + 4));
                    DrawLegend(g, box, legend, font, 1, combo, hot);
                    plot = new Rectangle(plot.Left, plot.Top, plot.Width - w - 6, plot.Height);
                }
            }
            if (plot.Width < 10 || plot.Height < 10) return;

            if (combo) DrawCombo(g, plot, series, elementNames, font, hot);
            else DrawRound(g, plot, series, elementNames, font, hot);
        }

        private void DrawLegend(Graphics g, Rectangle box, List<KeyValuePair<string, object>> legend, Font font, int columns, bool combo, List<KeyValuePair<GraphicsPath, object>> hot)
        {
            using (var b = new SolidBrush(LegendBox.Background.Color.IsEmpty ? Color.White : LegendBox.Background.Color)) g.FillRectangle(b, box);
            using (var p = new Pen(LegendBox.Line.Color.IsEmpty ? Color.Gray : LegendBox.Line.Color)) g.DrawRectangle(p, box);
            int lineH = font.Height + 2, colW = box.Width / columns;
            for (int i = 0; i < legend.Count; i++)
            {
                int x = box.Left + 2 + (i % columns) * colW, y = box.Top + 2 + (i / columns) * lineH;
                if (y + lineH > box.Bottom + 2) break;
                var swatch = new Rectangle(x, y + 2, lineH - 4, lineH - 4);
                using (var b = new SolidBrush(ColorAt(i))) g.FillRectangle(b, swatch);
                var textRect = new Rectangle(swatch.Right + 4, y, colW - swatch.Width - 8, lineH);
                TextRenderer.DrawText(g, legend[i].Key, font, textRect, Color.Black, TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                AddHot(hot, new Rectangle(x, y, colW - 4, lineH), legend[i].Value);
            }
        }

        private static void AddHot(List<KeyValuePair<GraphicsPath, object>> hot, Rectangle r, object target)
        {
            if (hot == null || target == null) return;
            var path = new GraphicsPath();
            path.AddRectangle(r);
            hot.Add(new KeyValuePair<GraphicsPath, object>(path, target));
        }

        private void DrawCombo(Graphics g, Rectangle plot, List<Series> series, List<string> categories, Font font, List<KeyValuePair<GraphicsPath, object>> hot)
        {
            double max = 0, min = 0;
            foreach (Series s in series)
                foreach (Element e in s.Elements) { max = Math.Max(max, e.YValue); min = Math.Min(min, e.YValue); }
            foreach (AxisMarker m in YAxis.Markers)
                if (m.Value != null) max = Math.Max(max, Convert.ToDouble(m.Value, CultureInfo.InvariantCulture));
            if (max == min) max = min + 1;
            max += (max - min) * 0.05;

            int labelW = 0;
            for (int i = 0; i <= 5; i++) labelW = Math.Max(labelW, TextRenderer.MeasureText((min + (max - min) * i / 5).ToString("#,##0.##"), font).Width + 4);
            var area = new Rectangle(plot.Left + labelW, plot.Top, plot.Width - labelW, plot.Height - font.Height - 4);
            if (area.Width < 10 || area.Height < 10) return;
            using (var b = new SolidBrush(ChartArea.Background.Color.IsEmpty ? Color.White : ChartArea.Background.Color)) g.FillRectangle(b, area);
            Func<double, float> yOf = v => (float)(area.Bottom - (v - min) / (max - min) * area.Height);

            // Grid lines and value labels.
            using (var grid = new Pen(Color.LightGray))
                for (int i = 0; i <= 5; i++)
                {
                    double v = min + (max - min) * i / 5;
                    float y = yOf(v);
                    g.DrawLine(grid, area.Left, y, area.Right, y);
                    TextRenderer.DrawText(g, v.ToString("#,##0.##"), font, new Rectangle(plot.Left, (int)y - font.Height / 2, labelW - 2, font.Height), Color.Black, TextFormatFlags.Right);
                }

            bool showValue = DefaultSeries.DefaultElement.ShowValue;
            float slot = (float)area.Width / Math.Max(1, categories.Count);
            var bars = new List<Series>();
            foreach (Series s in series) if (s.Type == SeriesType.Bar && DefaultSeries.Type != SeriesType.Line) bars.Add(s);
            for (int c = 0; c < categories.Count; c++)
            {
                var r = new Rectangle((int)(area.Left + c * slot), area.Bottom + 2, (int)slot, font.Height);
                TextRenderer.DrawText(g, categories[c], font, r, Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }

            for (int si = 0; si < series.Count; si++)
            {
                Series s = series[si];
                Color color = ColorAt(si);
                int barIndex = bars.IndexOf(s);
                var points = new List<PointF>();
                foreach (Element e in s.Elements)
                {
                    int c = categories.IndexOf(e.Name);
                    float y = yOf(e.YValue), y0 = yOf(Math.Max(min, 0));
                    Rectangle hit;
                    if (barIndex >= 0)
                    {
                        float w = slot * 0.8f / bars.Count;
                        float x = area.Left + c * slot + slot * 0.1f + barIndex * w;
                        hit = Rectangle.Round(RectangleF.FromLTRB(x, Math.Min(y, y0), x + w, Math.Max(y, y0)));
                        using (var b = new SolidBrush(e.Color.IsEmpty ? color : e.Color)) g.FillRectangle(b, hit);
                    }
                    else
                    {
                        var p = new PointF(area.Left + c * slot + slot / 2, y);
                        points.Add(p);
                        hit = Rectangle.Round(new RectangleF(p.X - 4, p.Y - 4, 8, 8));
                        using (var b = new SolidBrush(color)) g.FillEllipse(b, hit);
                    }
                    if (showValue || e.ShowValue)
                        TextRenderer.DrawText(g, e.YValue.ToString("#,##0.##"), font, new Point(hit.Left, hit.Top - font.Height), Color.Black);
                    AddHot(hot, hit, e);
                }
                if (points.Count > 1)
                    using (var pen = new Pen(color, 2)) g.DrawLines(pen, points.ToArray());
            }

            foreach (AxisMarker m in YAxis.Markers)
            {
                if (m.Value == null) continue;
                float y = yOf(Convert.ToDouble(m.Value, CultureInfo.InvariantCulture));
                using (var pen = new Pen(m.Line.Color.IsEmpty ? Color.Red : m.Line.Color, 2)) g.DrawLine(pen, area.Left, y, area.Right, y);
                TextRenderer.DrawText(g, m.Label.Text, font, new Point(area.Left + 2, (int)y - font.Height), m.Line.Color);
            }
            using (var axis = new Pen(Color.Gray)) g.DrawRectangle(axis, area);
        }

        private void DrawRound(Graphics g, Rectangle plot, List<Series> series, List<string> names, Font font, List<KeyValuePair<GraphicsPath, object>> hot)
        {
            bool many = Type == ChartType.Pies || Type == ChartType.Donuts || Type == ChartType.Funnels;
            var shown = many ? series : series.GetRange(0, 1);
            int cols = (int)Math.Ceiling(Math.Sqrt(shown.Count)), rows = (shown.Count + cols - 1) / cols;
            int cellW = plot.Width / cols, cellH = plot.Height / rows;
            for (int i = 0; i < shown.Count; i++)
            {
                Series s = shown[i];
                var cell = new Rectangle(plot.Left + (i % cols) * cellW, plot.Top + (i / cols) * cellH, cellW, cellH);
                if (many)
                {
                    TextRenderer.DrawText(g, s.Name, font, new Rectangle(cell.Left, cell.Top, cell.Width, font.Height), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
                    cell = new Rectangle(cell.Left, cell.Top + font.Height, cell.Width, cell.Height - font.Height);
                }
                if (Type == ChartType.Funnel || Type == ChartType.Funnels) DrawFunnel(g, cell, s, names, font, hot);
                else DrawPie(g, cell, s, names, font, hot);
            }
        }

        private void DrawPie(Graphics g, Rectangle cell, Series s, List<string> names, Font font, List<KeyValuePair<GraphicsPath, object>> hot)
        {
            int d = Math.Min(cell.Width, cell.Height) - 8;
            if (d < 4) return;
            var circle = new Rectangle(cell.Left + (cell.Width - d) / 2, cell.Top + (cell.Height - d) / 2, d, d);
            double total = 0;
            foreach (Element e in s.Elements) total += Math.Abs(e.YValue);
            if (total == 0) return;
            float start = -90;
            bool donut = Type == ChartType.Donut || Type == ChartType.Donuts;
            int hole = d * DonutHoleSize / 100;
            var holeRect = new Rectangle(circle.Left + (d - hole) / 2, circle.Top + (d - hole) / 2, hole, hole);
            foreach (Element e in s.Elements)
            {
                float sweep = (float)(Math.Abs(e.YValue) / total * 360);
                if (sweep <= 0) continue;
                var path = new GraphicsPath();
                if (donut && hole > 0)
                {
                    path.AddArc(circle, start, sweep);
                    path.AddArc(holeRect, start + sweep, -sweep);
                    path.CloseFigure();
                }
                else path.AddPie(circle, start, sweep);
                using (var b = new SolidBrush(e.Color.IsEmpty ? ColorAt(names.IndexOf(e.Name)) : e.Color)) g.FillPath(b, path);
                using (var pen = new Pen(Color.White)) g.DrawPath(pen, path);
                if (DefaultSeries.DefaultElement.ShowValue || e.ShowValue)
                {
                    double mid = (start + sweep / 2) * Math.PI / 180;
                    float r = donut ? (d + hole) / 4f : d / 3f;
                    var at = new Point((int)(circle.Left + d / 2f + r * Math.Cos(mid)) - 10, (int)(circle.Top + d / 2f + r * Math.Sin(mid)) - font.Height / 2);
                    TextRenderer.DrawText(g, e.YValue.ToString("#,##0.##"), font, at, Color.Black);
                }
                if (hot != null) hot.Add(new KeyValuePair<GraphicsPath, object>(path, e)); else path.Dispose();
                start += sweep;
            }
        }

        private void DrawFunnel(Graphics g, Rectangle cell, Series s, List<string> names, Font font, List<KeyValuePair<GraphicsPath, object>> hot)
        {
            int n = s.Elements.Count;
            if (n == 0 || cell.Height < n) return;
            float h = (float)cell.Height / n, cx = cell.Left + cell.Width / 2f;
            float nozzle = cell.Width * FunnelNozzleWidthPercentage / 100f;
            for (int i = 0; i < n; i++)
            {
                Element e = s.Elements[i];
                float top = cell.Width - (cell.Width - nozzle) * i / n, bottom = cell.Width - (cell.Width - nozzle) * (i + 1) / n;
                float y = cell.Top + i * h;
                var path = new GraphicsPath();
                path.AddPolygon(new[] { new PointF(cx - top / 2, y), new PointF(cx + top / 2, y), new PointF(cx + bottom / 2, y + h - 1), new PointF(cx - bottom / 2, y + h - 1) });
                using (var b = new SolidBrush(e.Color.IsEmpty ? ColorAt(names.IndexOf(e.Name)) : e.Color)) g.FillPath(b, path);
                string text = e.Name + (DefaultSeries.DefaultElement.ShowValue || e.ShowValue ? " (" + e.YValue.ToString("#,##0.##") + ")" : "");
                TextRenderer.DrawText(g, text, font, Rectangle.Round(new RectangleF(cell.Left, y, cell.Width, h)), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                if (hot != null) hot.Add(new KeyValuePair<GraphicsPath, object>(path, e)); else path.Dispose();
            }
        }
    }
}
