// Part of the stand-in for Infragistics.Documents.Report (NetAdvantage Documents): the drawing operations of a laid-out
// page, drawn on GDI+ for printing, and a small PDF 1.4 writer (Helvetica text, JPEG images, fills and lines).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using SD = System.Drawing;
using Infragistics.Documents.Report.Projection;

namespace Infragistics.Documents.Report
{
    internal abstract class PageOp
    {
        internal abstract void Draw(SD.Graphics g);
        internal abstract void Pdf(PdfPage p);
    }

    internal sealed class DrawText : PageOp
    {
        internal readonly float X, Y, W, H; internal readonly string Text; internal readonly SD.Font Font; internal readonly SD.Color Color; internal readonly Alignment Align; internal readonly bool Bold;
        internal DrawText(float x, float y, float w, float h, string text, SD.Font font, SD.Color color, Alignment align, bool bold)
        { X = x; Y = y; W = w; H = h; Text = text ?? ""; Font = bold && !font.Bold ? new SD.Font(font, SD.FontStyle.Bold) : font; Color = color; Align = align; }
        internal override void Draw(SD.Graphics g)
        {
            using (var b = new SD.SolidBrush(Color))
            using (var f = new SD.StringFormat())
            {
                f.Alignment = Align == Alignment.Right ? SD.StringAlignment.Far : Align == Alignment.Center ? SD.StringAlignment.Center : SD.StringAlignment.Near;
                f.Trimming = SD.StringTrimming.EllipsisCharacter;
                // The surface is scaled to points, so the font is sized in world units (points) too.
                using (var wf = new SD.Font(Font.FontFamily, Font.SizeInPoints, Font.Style, SD.GraphicsUnit.World))
                    g.DrawString(Text, wf, b, new SD.RectangleF(X, Y, W, Math.Max(H, Font.SizeInPoints * 1.2f)), f);
            }
        }
        internal override void Pdf(PdfPage p)
        {
            float size = Font.SizeInPoints, lh = size * 1.15f;
            var lines = Wrap(Text, W);
            float y = Y;
            foreach (var line in lines)
            {
                if (y + lh > Y + Math.Max(H, lh) + 0.5f) break;
                float lw = TextMeasure.Text(line, Font, 0).Width;
                float x = Align == Alignment.Right ? X + W - lw : Align == Alignment.Center ? X + (W - lw) / 2 : X;
                p.Text(x, y + size, line, Font.Bold ? "F2" : "F1", size, Color);
                y += lh;
            }
        }
        private List<string> Wrap(string text, float width)
        {
            var result = new List<string>();
            foreach (var para in text.Replace("\r\n", "\n").Split('\n'))
            {
                if (width <= 0) { result.Add(para); continue; }
                var words = para.Split(' ');
                var cur = new StringBuilder();
                foreach (var w in words)
                {
                    string tryLine = cur.Length == 0 ? w : cur + " " + w;
                    if (cur.Length > 0 && TextMeasure.Text(tryLine, Font, 0).Width > width) { result.Add(cur.ToString()); cur.Clear(); cur.Append(w); }
                    else { cur.Clear(); cur.Append(tryLine); }
                }
                result.Add(cur.ToString());
            }
            return result;
        }
    }

    internal sealed class DrawImage : PageOp
    {
        internal readonly float X, Y, W, H; internal readonly SD.Image Image;
        internal DrawImage(float x, float y, float w, float h, SD.Image img) { X = x; Y = y; W = w; H = h; Image = img; }
        internal override void Draw(SD.Graphics g) { g.DrawImage(Image, X, Y, W, H); }
        internal override void Pdf(PdfPage p) { p.Image(X, Y, W, H, Image); }
    }

    internal sealed class FillRect : PageOp
    {
        internal readonly float X, Y, W, H; internal readonly SD.Color Color;
        internal FillRect(float x, float y, float w, float h, SD.Color c) { X = x; Y = y; W = w; H = h; Color = c; }
        internal override void Draw(SD.Graphics g) { using (var b = new SD.SolidBrush(Color)) g.FillRectangle(b, X, Y, W, H); }
        internal override void Pdf(PdfPage p) { p.Fill(X, Y, W, H, Color); }
    }

    internal sealed class DrawLine : PageOp
    {
        internal readonly float X1, Y1, X2, Y2; internal readonly SD.Color Color;
        internal DrawLine(float x1, float y1, float x2, float y2, SD.Color c) { X1 = x1; Y1 = y1; X2 = x2; Y2 = y2; Color = c; }
        internal override void Draw(SD.Graphics g) { using (var pen = new SD.Pen(Color, 0.5f)) g.DrawLine(pen, X1, Y1, X2, Y2); }
        internal override void Pdf(PdfPage p) { p.Line(X1, Y1, X2, Y2, Color); }
    }

    /// <summary>The content stream and images of one PDF page; y runs down from the top as on the laid-out page.</summary>
    internal sealed class PdfPage
    {
        internal readonly float W, H;
        internal readonly StringBuilder Content = new StringBuilder();
        internal readonly List<byte[]> Images = new List<byte[]>();
        internal readonly List<SD.Size> ImageSizes = new List<SD.Size>();
        internal PdfPage(float w, float h) { W = w; H = h; }
        private static string N(float v) { return v.ToString("0.###", CultureInfo.InvariantCulture); }
        private static string Rgb(SD.Color c) { return N(c.R / 255f) + " " + N(c.G / 255f) + " " + N(c.B / 255f); }
        internal void Text(float x, float baseline, string s, string font, float size, SD.Color c)
        {
            var esc = new StringBuilder();
            foreach (char ch in s)
            {
                char o = ch > 255 ? '?' : ch;
                if (o == '\\' || o == '(' || o == ')') esc.Append('\\');
                if (o < 32) o = ' ';
                esc.Append(o);
            }
            Content.Append("BT ").Append(Rgb(c)).Append(" rg /").Append(font).Append(' ').Append(N(size)).Append(" Tf ")
                .Append(N(x)).Append(' ').Append(N(H - baseline)).Append(" Td (").Append(esc).Append(") Tj ET\n");
        }
        internal void Fill(float x, float y, float w, float h, SD.Color c)
        {
            Content.Append(Rgb(c)).Append(" rg ").Append(N(x)).Append(' ').Append(N(H - y - h)).Append(' ').Append(N(w)).Append(' ').Append(N(h)).Append(" re f\n");
        }
        internal void Line(float x1, float y1, float x2, float y2, SD.Color c)
        {
            Content.Append(Rgb(c)).Append(" RG 0.5 w ").Append(N(x1)).Append(' ').Append(N(H - y1)).Append(" m ").Append(N(x2)).Append(' ').Append(N(H - y2)).Append(" l S\n");
        }
        internal void Image(float x, float y, float w, float h, SD.Image img)
        {
            byte[] jpg;
            using (var bmp = new SD.Bitmap(img.Width, img.Height))
            {
                using (var g = SD.Graphics.FromImage(bmp)) { g.Clear(SD.Color.White); g.DrawImage(img, 0, 0, img.Width, img.Height); }
                using (var ms = new MemoryStream()) { bmp.Save(ms, SD.Imaging.ImageFormat.Jpeg); jpg = ms.ToArray(); }
            }
            Images.Add(jpg); ImageSizes.Add(img.Size);
            Content.Append("q ").Append(N(w)).Append(" 0 0 ").Append(N(h)).Append(' ').Append(N(x)).Append(' ').Append(N(H - y - h)).Append(" cm /Im").Append(Images.Count).Append(" Do Q\n");
        }
    }

    /// <summary>Writes laid-out pages as a PDF file.</summary>
    internal static class PdfWriter
    {
        internal static void Write(IProjectionPageCollection pages, Stream output)
        {
            var objects = new List<byte[]>();
            Func<string, int> add = s => { objects.Add(Encoding.GetEncoding(28591).GetBytes(s)); return objects.Count; };
            // 1 catalog, 2 pages, 3 and 4 fonts; page objects follow.
            add(""); add(""); add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>");
            var kids = new List<int>();
            foreach (IProjectionPage ip in pages)
            {
                var pp = new PdfPage(ip.Width, ip.Height);
                var page = ip as ProjectionPage;
                if (page != null) foreach (var op in page.Ops) op.Pdf(pp);
                var xobj = new StringBuilder();
                for (int i = 0; i < pp.Images.Count; i++)
                {
                    var head = Encoding.ASCII.GetBytes(string.Format(CultureInfo.InvariantCulture, "<< /Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length {2} >>\nstream\n", pp.ImageSizes[i].Width, pp.ImageSizes[i].Height, pp.Images[i].Length));
                    var tail = Encoding.ASCII.GetBytes("\nendstream");
                    var all = new byte[head.Length + pp.Images[i].Length + tail.Length];
                    Buffer.BlockCopy(head, 0, all, 0, head.Length); Buffer.BlockCopy(pp.Images[i], 0, all, head.Length, pp.Images[i].Length); Buffer.BlockCopy(tail, 0, all, head.Length + pp.Images[i].Length, tail.Length);
                    objects.Add(all);
                    xobj.Append("/Im").Append(i + 1).Append(' ').Append(objects.Count).Append(" 0 R ");
                }
                var content = Encoding.GetEncoding(28591).GetBytes(pp.Content.ToString());
                int contentId = add("<< /Length " + content.Length + " >>\nstream\n" + Encoding.GetEncoding(28591).GetString(content) + "endstream");
                kids.Add(add(string.Format(CultureInfo.InvariantCulture, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0:0.##} {1:0.##}] /Resources << /Font << /F1 3 0 R /F2 4 0 R >> /XObject << {2}>> >> /Contents {3} 0 R >>", ip.Width, ip.Height, xobj, contentId)));
            }
            objects[0] = Encoding.ASCII.GetBytes("<< /Type /Catalog /Pages 2 0 R >>");
            var k = new StringBuilder(); foreach (var id in kids) k.Append(id).Append(" 0 R ");
            objects[1] = Encoding.ASCII.GetBytes("<< /Type /Pages /Kids [" + k + "] /Count " + kids.Count + " >>");

            var offsets = new List<long>();
            long pos = 0;
            Action<byte[]> w = b => { output.Write(b, 0, b.Length); pos += b.Length; };
            w(Encoding.ASCII.GetBytes("%PDF-1.4\n%\xE2\xE3\xCF\xD3\n".Replace("\xE2\xE3\xCF\xD3", "")));
            for (int i = 0; i < objects.Count; i++)
            {
                offsets.Add(pos);
                w(Encoding.ASCII.GetBytes((i + 1) + " 0 obj\n"));
                w(objects[i]);
                w(Encoding.ASCII.GetBytes("\nendobj\n"));
            }
            long xref = pos;
            var sb = new StringBuilder();
            sb.Append("xref\n0 ").Append(objects.Count + 1).Append("\n0000000000 65535 f \n");
            foreach (var o in offsets) sb.Append(o.ToString("0000000000", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
            sb.Append("trailer\n<< /Size ").Append(objects.Count + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            w(Encoding.ASCII.GetBytes(sb.ToString()));
        }
    }
}
