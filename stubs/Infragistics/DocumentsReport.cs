// Stands in for Infragistics.Documents.Report and Infragistics.Documents.Graphics (NetAdvantage Documents): a report
// of sections with headers, footers, page numbers, images and grid tables, laid out into pages of points that draw
// on a System.Drawing.Graphics (for printing) and are written as a PDF file by PdfWriter.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using SD = System.Drawing;

namespace Infragistics.Documents.Graphics
{
    /// <summary>Draws report pages on a System.Drawing surface, in points.</summary>
    public partial class Graphics
    {
        /// <summary>Draws in points: the surface is set to device pixels and scaled by its resolution.</summary>
        public Graphics(SD.Graphics g)
        {
            Native = g;
            g.PageUnit = SD.GraphicsUnit.Pixel;
            g.ScaleTransform(g.DpiX / 72f, g.DpiY / 72f);
        }
        public SD.Graphics Native { get; private set; }
        public void Scale(float sx, float sy) { Native.ScaleTransform(sx, sy); }
        public void Translate(float dx, float dy) { Native.TranslateTransform(dx, dy); }
    }

    public partial class Font
    {
        public Font(SD.Font font) { Native = font; }
        public Font(string name, float size) { Native = new SD.Font(name, size, SD.GraphicsUnit.Point); }
        public SD.Font Native { get; private set; }
        public string Name { get { return Native.Name; } }
        public float Size { get { return Native.SizeInPoints; } }
        public bool Bold { get { return Native.Bold; } }
    }

    public static partial class Fonts
    {
        public static Font Arial { get { return new Font("Arial", 10f); } }
    }

    public partial class Brush { public Brush(SD.Color c) { Color = c; } public SD.Color Color { get; private set; } }
    public partial class SolidColorBrush : Brush { public SolidColorBrush(SD.Color c) : base(c) { } }
    public static partial class Brushes
    {
        public static Brush Black { get { return new SolidColorBrush(SD.Color.Black); } }
    }

    public partial class Image
    {
        public Image(SD.Image image) { Native = image; }
        public Image(string path) { Native = SD.Image.FromFile(path); }
        public SD.Image Native { get; private set; }
        public float Width { get { return Native.Width * 72f / (Native.HorizontalResolution > 0 ? Native.HorizontalResolution : 96f); } }
        public float Height { get { return Native.Height * 72f / (Native.VerticalResolution > 0 ? Native.VerticalResolution : 96f); } }
    }
}

namespace Infragistics.Documents.Report
{
    using Infragistics.Documents.Report.Section;
    using Infragistics.Documents.Report.Projection;
    using Infragistics.Documents.Report.Text;
    using DG = Infragistics.Documents.Graphics;

    public enum FileFormat { PDF, XPS }
    public enum PageOrientation { Portrait, Landscape }

    /// <summary>A horizontal or vertical alignment.</summary>
    public sealed partial class Alignment
    {
        private readonly string _name;
        private Alignment(string name) { _name = name; }
        public static readonly Alignment Left = new Alignment("Left"), Center = new Alignment("Center"), Right = new Alignment("Right"),
            Top = new Alignment("Top"), Middle = new Alignment("Middle"), Bottom = new Alignment("Bottom"), Justify = new Alignment("Justify");
        public override string ToString() { return _name; }
    }

    public partial class ContentAlignment
    {
        public Alignment Horizontal { get; set; } = Alignment.Left;
        public Alignment Vertical { get; set; } = Alignment.Top;
    }

    /// <summary>A page size in points.</summary>
    public partial class PageSize
    {
        public PageSize(float width, float height) { Width = width; Height = height; }
        public float Width { get; set; }
        public float Height { get; set; }
        public static PageSize Letter { get { return new PageSize(612, 792); } }
    }

    public partial class Margins
    {
        public Margins() { }
        public Margins(float all) { All = all; }
        public float Left { get; set; } = 36;
        public float Right { get; set; } = 36;
        public float Top { get; set; } = 36;
        public float Bottom { get; set; } = 36;
        public float All { set { Left = Right = Top = Bottom = value; } get { return Left; } }
    }

    public abstract partial class Width { }
    public partial class FixedWidth : Width { public FixedWidth(float value) { Value = value; } public float Value { get; set; } }
    public partial class SizeF { public SizeF(float w, float h) { Width = w; Height = h; } public float Width { get; private set; } public float Height { get; private set; } }

    public partial class ReportPreferences
    {
        public Preferences.Printing.PrintingPreferences Printing { get; } = new Preferences.Printing.PrintingPreferences();
    }

    /// <summary>A document of sections, laid out into pages by Generate and written by Publish.</summary>
    public partial class Report
    {
        private readonly List<SectionImpl> _sections = new List<SectionImpl>();
        public ReportPreferences Preferences { get; } = new ReportPreferences();
        public ISection AddSection() { var s = new SectionImpl(this); _sections.Add(s); return s; }

        /// <summary>Lays out every section into pages.</summary>
        public IProjectionPageCollection Generate()
        {
            var pages = new ProjectionPageCollection();
            foreach (var s in _sections) s.Layout(pages);
            int total = pages.Count;
            foreach (ProjectionPage p in pages) p.FinishNumbering(total);
            return pages;
        }

        /// <summary>Writes the report to a file.</summary>
        public void Publish(string fileName, FileFormat format)
        {
            if (format != FileFormat.PDF) throw new NotSupportedException("Only PDF is written.");
            var pages = Generate();
            using (var fs = System.IO.File.Create(fileName)) PdfWriter.Write(pages, fs);
        }
        public void Publish(System.IO.Stream stream, FileFormat format)
        {
            if (format != FileFormat.PDF) throw new NotSupportedException("Only PDF is written.");
            PdfWriter.Write(Generate(), stream);
        }
    }

    /// <summary>Lays text out in points with GDI+ measurement.</summary>
    internal static class TextMeasure
    {
        private static SD.Bitmap _bmp;
        private static SD.Graphics _g;
        internal static SD.Graphics G
        {
            get
            {
                if (_g == null) { _bmp = new SD.Bitmap(1, 1); _g = SD.Graphics.FromImage(_bmp); _g.PageUnit = SD.GraphicsUnit.Pixel; }
                return _g;
            }
        }
        internal static SD.SizeF Text(string s, SD.Font f, float width)
        {
            lock (typeof(TextMeasure))
            {
                if (string.IsNullOrEmpty(s)) return new SD.SizeF(0, f.SizeInPoints * 1.2f);
                // A font sized in pixels, measured in pixels, gives sizes in points whatever the resolution.
                using (var pf = new SD.Font(f.FontFamily, f.SizeInPoints, f.Style, SD.GraphicsUnit.Pixel))
                {
                    var sz = width > 0 ? G.MeasureString(s, pf, new SD.SizeF(width, 100000f)) : G.MeasureString(s, pf);
                    return new SD.SizeF(sz.Width, Math.Max(sz.Height, f.SizeInPoints * 1.2f));
                }
            }
        }
    }

    internal partial class SectionImpl : ISection
    {
        private readonly Report _report;
        internal readonly List<object> Content = new List<object>();
        internal HeaderFooter Header, Footer;
        private PageOrientation? _orientation;
        internal SectionImpl(Report r) { _report = r; PageNumbering = new PageNumbering(); }
        public PageSize PageSize { get; set; } = PageSize.Letter;
        public PageOrientation PageOrientation
        {
            get { return _orientation ?? (_report.Preferences.Printing.PaperOrientation == Preferences.Printing.PaperOrientation.Landscape ? PageOrientation.Landscape : PageOrientation.Portrait); }
            set { _orientation = value; }
        }
        public Margins PageMargins { get; set; } = new Margins();
        public PageNumbering PageNumbering { get; set; }
        public Report Parent { get { return _report; } }
        public ISectionHeader AddHeader() { return Header = new HeaderFooter(); }
        public ISectionFooter AddFooter() { return Footer = new HeaderFooter(); }
        public IImage AddImage(DG.Image image) { var i = new ImageItem(image); Content.Add(i); return i; }
        public IText AddText() { var t = new TextItem(0, 0); Content.Add(t); return t; }
        public void AddPageBreak() { Content.Add(PageBreak.Instance); }
        internal void AddGrid(GridTable t) { Content.Add(t); }

        internal void Layout(ProjectionPageCollection pages)
        {
            bool land = PageOrientation == PageOrientation.Landscape;
            float pw = land ? Math.Max(PageSize.Width, PageSize.Height) : Math.Min(PageSize.Width, PageSize.Height);
            float ph = land ? Math.Min(PageSize.Width, PageSize.Height) : Math.Max(PageSize.Width, PageSize.Height);
            var m = PageMargins;
            float headerH = Header == null ? 0 : Header.Height, footerH = Footer == null ? 0 : Footer.Height;
            float top = m.Top + headerH, bottom = ph - m.Bottom - footerH, left = m.Left, width = pw - m.Left - m.Right;
            int first = pages.Count;
            ProjectionPage page = null;
            float y = 0;
            Func<ProjectionPage> newPage = () => { page = new ProjectionPage(pw, ph); pages.Add(page); y = top; return page; };
            newPage();
            foreach (var item in Content)
            {
                if (item is PageBreak) { newPage(); continue; }
                var img = item as ImageItem;
                if (img != null)
                {
                    float w = img.Image.Width, h = img.Image.Height;
                    float maxH = bottom - top;
                    float s = Math.Min(1f, Math.Min(width / Math.Max(w, 1), maxH / Math.Max(h, 1)));
                    w *= s; h *= s;
                    if (y + h > bottom && y > top) newPage();
                    page.Ops.Add(new DrawImage(left, y, w, h, img.Image.Native));
                    y += h;
                    continue;
                }
                var txt = item as TextItem;
                if (txt != null)
                {
                    var sz = txt.MeasureIn(width);
                    if (y + sz.Height > bottom && y > top) newPage();
                    txt.Draw(page, left, y, width);
                    y += sz.Height;
                    continue;
                }
                var grid = item as GridTable;
                if (grid != null) grid.Layout(ref page, ref y, left, width, top, bottom, () => newPage());
            }
            for (int i = first; i < pages.Count; i++)
            {
                var p = (ProjectionPage)pages[i];
                if (Header != null) Header.Draw(p, left, m.Top, width);
                if (Footer != null && (Footer.Repeat || i == pages.Count - 1)) Footer.Draw(p, left, ph - m.Bottom - footerH, width);
                if (PageNumbering != null && !string.IsNullOrEmpty(PageNumbering.Template) && !(PageNumbering.SkipFirst && i == first))
                    p.Numbering = new PendingNumber(PageNumbering, i + 1, left, width, ph);
            }
        }
    }

    internal sealed class PageBreak { internal static readonly PageBreak Instance = new PageBreak(); }

    internal partial class ImageItem : IImage
    {
        internal ImageItem(DG.Image img) { Image = img; }
        internal DG.Image Image;
        internal float X, Y;
    }

    /// <summary>A block of text at a position.</summary>
    internal partial class TextItem : IText
    {
        internal readonly float X, Y;
        private readonly System.Text.StringBuilder _content = new System.Text.StringBuilder();
        internal TextItem(float x, float y) { X = x; Y = y; }
        public ContentAlignment Alignment { get; set; } = new ContentAlignment();
        public Style Style { get; set; } = new Style(DG.Fonts.Arial, DG.Brushes.Black);
        public Width Width { get; set; }
        public Margins Margins { get; set; } = new Margins(0);
        public void AddContent(string text) { _content.Append(text); }
        internal string Content { get { return _content.ToString(); } }
        public SizeF Measure() { var s = MeasureIn(Width is FixedWidth ? ((FixedWidth)Width).Value : 0); return new SizeF(s.Width, s.Height); }
        internal SD.SizeF MeasureIn(float width)
        {
            var fw = Width as FixedWidth;
            return TextMeasure.Text(Content, Style.Font.Native, fw != null ? fw.Value : width);
        }
        /// <summary>Draws the text in a box starting at (ox + X, oy + Y) as wide as the area or the fixed width.</summary>
        internal void Draw(ProjectionPage p, float ox, float oy, float areaWidth)
        {
            var fw = Width as FixedWidth;
            float w = fw != null ? fw.Value : Math.Max(1, areaWidth - X);
            var sz = TextMeasure.Text(Content, Style.Font.Native, w);
            p.Ops.Add(new DrawText(ox + X, oy + Y, w, sz.Height, Content, Style.Font.Native, Style.Brush.Color, Alignment.Horizontal, false));
        }
    }

    internal partial class HeaderFooter : ISectionHeader, ISectionFooter
    {
        internal readonly List<object> Items = new List<object>();
        public float Height { get; set; } = 0;
        public bool Repeat { get; set; } = true;
        public IText AddText(float x, float y) { var t = new TextItem(x, y); Items.Add(t); return t; }
        public IImage AddImage(DG.Image image, float x, float y) { var i = new ImageItem(image) { X = x, Y = y }; Items.Add(i); return i; }
        internal void Draw(ProjectionPage p, float left, float top, float width)
        {
            foreach (var o in Items)
            {
                var t = o as TextItem;
                if (t != null) { t.Draw(p, left, top, width); continue; }
                var i = (ImageItem)o;
                p.Ops.Add(new DrawImage(left + i.X, top + i.Y, i.Image.Width, i.Image.Height, i.Image.Native));
            }
        }
    }

    /// <summary>The page numbers of a section: a template with [Page #] and [TotalPages].</summary>
    public partial class PageNumbering
    {
        public Style Style { get; set; } = new Style(DG.Fonts.Arial, DG.Brushes.Black);
        public string Template { get; set; }
        public bool SkipFirst { get; set; }
        public ContentAlignment Alignment { get; set; } = new ContentAlignment { Horizontal = Infragistics.Documents.Report.Alignment.Right, Vertical = Infragistics.Documents.Report.Alignment.Bottom };
        public float OffsetX { get; set; }
        public float OffsetY { get; set; }
    }

    internal sealed class PendingNumber
    {
        private readonly PageNumbering _n; private readonly int _page; private readonly float _l, _w, _h;
        /// <summary>A page number placed across the page's width between the margins, and vertically on the whole page, then moved by the offsets.</summary>
        internal PendingNumber(PageNumbering n, int page, float l, float w, float pageHeight) { _n = n; _page = page; _l = l; _w = w; _h = pageHeight; }
        internal DrawText Make(int total)
        {
            string s = _n.Template.Replace("[Page #]", _page.ToString()).Replace("[TotalPages]", total.ToString());
            var f = _n.Style.Font.Native;
            var sz = TextMeasure.Text(s, f, 0);
            float y = _n.Alignment.Vertical == Alignment.Bottom ? _h - sz.Height : _n.Alignment.Vertical == Alignment.Middle ? (_h - sz.Height) / 2 : 0;
            return new DrawText(_l + _n.OffsetX, y + _n.OffsetY, _w, sz.Height, s, f, _n.Style.Brush.Color, _n.Alignment.Horizontal, false);
        }
    }

    /// <summary>A table of grid rows: a header row repeated on each page, then the rows.</summary>
    internal partial class GridTable
    {
        internal readonly List<string> Headers = new List<string>();
        internal readonly List<float> Widths = new List<float>();
        internal readonly List<Alignment> Aligns = new List<Alignment>();
        internal readonly List<GridLine> Lines = new List<GridLine>();
        internal SD.Font Font, HeaderFont;
        internal SD.Color HeaderBack = SD.Color.LightGray;

        internal void Layout(ref ProjectionPage page, ref float y, float left, float width, float top, float bottom, Action newPage)
        {
            float total = 0; foreach (var w in Widths) total += w;
            float scale = total > width && total > 0 ? width / total : 1f;
            var ws = Widths.ConvertAll(w => w * scale);
            float pad = 2;
            Func<List<string>, SD.Font, float> rowH = (cells, f) =>
            {
                float h = 0;
                for (int i = 0; i < cells.Count && i < ws.Count; i++) h = Math.Max(h, TextMeasure.Text(cells[i], f, Math.Max(1, ws[i] - 2 * pad)).Height);
                return h + 2 * pad;
            };
            Func<GridLine, float> lineH = l => l.Span ? TextMeasure.Text(l.Cells.Count > 0 ? l.Cells[0] : "", l.Bold ? HeaderFont : Font, Math.Max(1, Sum(ws) - 2 * pad - l.Indent)).Height + 2 * pad : rowH(l.Cells, l.Bold ? HeaderFont : Font);
            float hh = rowH(Headers, HeaderFont);
            Action<ProjectionPage> header = null;
            float yy = y;
            header = pg =>
            {
                float x = left;
                pg.Ops.Add(new FillRect(left, yy, Sum(ws), hh, HeaderBack));
                for (int i = 0; i < Headers.Count; i++) { pg.Ops.Add(new DrawText(x + pad, yy + pad, ws[i] - 2 * pad, hh - 2 * pad, Headers[i], HeaderFont, SD.Color.Black, Aligns[i], true)); x += ws[i]; }
                pg.Ops.Add(new DrawLine(left, yy + hh, left + Sum(ws), yy + hh, SD.Color.Gray));
                yy += hh;
            };
            if (yy + hh * 2 > bottom && yy > top) { newPage(); yy = top; }
            header(page);
            foreach (var line in Lines)
            {
                float h = lineH(line);
                if (yy + h > bottom)
                {
                    newPage();
                    yy = top;
                    header(page);
                }
                if (!line.Back.IsEmpty && line.Back.A > 0) page.Ops.Add(new FillRect(left, yy, Sum(ws), h, line.Back));
                float x = left;
                for (int i = 0; i < line.Cells.Count && i < ws.Count; i++)
                {
                    var w = line.Span ? Sum(ws) : ws[i];
                    page.Ops.Add(new DrawText(x + pad + line.Indent, yy + pad, w - 2 * pad - line.Indent, h - 2 * pad, line.Cells[i], line.Bold ? HeaderFont : Font, SD.Color.Black, line.Span ? Alignment.Left : Aligns[i], false));
                    if (line.Span) break;
                    x += ws[i];
                }
                if (!(line.Border.A == 0 && !line.Border.IsEmpty)) page.Ops.Add(new DrawLine(left, yy + h, left + Sum(ws), yy + h, line.Border.IsEmpty ? SD.Color.LightGray : line.Border));
                yy += h;
            }
            y = yy;
        }
        private static float Sum(List<float> l) { float s = 0; foreach (var v in l) s += v; return s; }
    }

    internal sealed class GridLine
    {
        internal readonly List<string> Cells = new List<string>();
        internal bool Bold, Span;
        internal float Indent;
        internal SD.Color Back = SD.Color.Empty, Border = SD.Color.Empty;
    }
}

namespace Infragistics.Documents.Report.Preferences.Printing
{
    public enum PaperOrientation { Auto, Portrait, Landscape }
    public enum PaperSize { None, Fit, Letter, Legal, Tabloid, Ledger, Statement, Executive, Folio, Quarto, A3, A4, A5, B4, B5 }
    public partial class PrintingPreferences
    {
        public PaperOrientation PaperOrientation { get; set; } = PaperOrientation.Auto;
        public PaperSize PaperSize { get; set; } = PaperSize.Fit;
        public bool FitToMargins { get; set; }
    }
}

namespace Infragistics.Documents.Report.Section
{
    using DG = Infragistics.Documents.Graphics;
    using Infragistics.Documents.Report.Text;

    public partial interface ISection
    {
        PageSize PageSize { get; set; }
        PageOrientation PageOrientation { get; set; }
        Margins PageMargins { get; set; }
        PageNumbering PageNumbering { get; set; }
        ISectionHeader AddHeader();
        ISectionFooter AddFooter();
        IImage AddImage(DG.Image image);
        IText AddText();
        void AddPageBreak();
    }
    public partial interface ISectionHeader
    {
        float Height { get; set; }
        bool Repeat { get; set; }
        IText AddText(float x, float y);
        IImage AddImage(DG.Image image, float x, float y);
    }
    public partial interface ISectionFooter
    {
        float Height { get; set; }
        bool Repeat { get; set; }
        IText AddText(float x, float y);
        IImage AddImage(DG.Image image, float x, float y);
    }
}

namespace Infragistics.Documents.Report.Section.Page { internal static class PageNamespace { } }
namespace Infragistics.Documents.Report.Document { internal static class DocumentNamespace { } }
namespace Infragistics.Documents.Report.Table { internal static class TableNamespace { } }

namespace Infragistics.Documents.Report
{
    public partial interface IImage { }
}

namespace Infragistics.Documents.Report.Text
{
    using DG = Infragistics.Documents.Graphics;

    public partial class Style
    {
        public Style(DG.Font font, DG.Brush brush) { Font = font; Brush = brush; }
        public DG.Font Font { get; set; }
        public DG.Brush Brush { get; set; }
    }
    public partial interface IText
    {
        ContentAlignment Alignment { get; set; }
        Style Style { get; set; }
        Width Width { get; set; }
        Margins Margins { get; set; }
        void AddContent(string text);
        SizeF Measure();
    }
}

namespace Infragistics.Documents.Report.Projection
{
    using DG = Infragistics.Documents.Graphics;

    public partial interface IProjectionPage
    {
        float Width { get; }
        float Height { get; }
        void Draw(DG.Graphics graphics);
    }
    public partial interface IProjectionPageCollection : IEnumerable
    {
        int Count { get; }
        IProjectionPage this[int index] { get; }
    }

    internal partial class ProjectionPageCollection : List<IProjectionPage>, IProjectionPageCollection { }

    /// <summary>A laid-out page: drawing operations in points from the top-left corner.</summary>
    internal partial class ProjectionPage : IProjectionPage
    {
        internal ProjectionPage(float w, float h) { Width = w; Height = h; }
        public float Width { get; private set; }
        public float Height { get; private set; }
        internal readonly List<PageOp> Ops = new List<PageOp>();
        internal PendingNumber Numbering;
        internal void FinishNumbering(int total) { if (Numbering != null) { Ops.Add(Numbering.Make(total)); Numbering = null; } }
        public void Draw(DG.Graphics graphics) { foreach (var op in Ops) op.Draw(graphics.Native); }
    }
}
