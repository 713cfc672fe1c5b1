// Stand-in for Microsoft Excel driven through Microsoft.Office.Interop.Excel: the application,
// workbooks, worksheets and ranges that 012 (Excel export) and 014 (the mail-merge data file, the
// custom tables export) call. Cells keep their values and formats in memory; a workbook is saved as
// an Excel XML Spreadsheet (SpreadsheetML 2003), with its named ranges, which Excel opens and
// Workbooks.Open and the Word stand-in's mail merge read back. Visible shows the sheets in a grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlWBATemplate { xlWBATChart = -4109, xlWBATExcel4IntlMacroSheet = 4, xlWBATExcel4MacroSheet = 3, xlWBATWorksheet = -4167 }
    public enum XlFileFormat { xlWorkbookNormal = -4143, xlExcel8 = 56, xlXMLSpreadsheet = 46, xlCSV = 6, xlOpenXMLWorkbook = 51, xlWorkbookDefault = 51 }

    [ProgId("Excel.Application")]
    public partial class Application
    {
        private Form _window;

        public Application() { Workbooks = new Workbooks(this); }

        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public Worksheet ActiveSheet { get { return ActiveWorkbook?.ActiveSheet; } }
        public bool DisplayAlerts { get; set; } = true;
        public bool ScreenUpdating { get; set; } = true;
        public bool UserControl { get; set; }
        /// <summary>The version of the file format written: the XML Spreadsheet of Excel 2003.</summary>
        public string Version { get { return "11.0"; } }
        /// <summary>No window handle: the stand-in runs in the caller's process.</summary>
        public int Hwnd { get { return 0; } }

        public bool Visible
        {
            get { return _window != null && _window.Visible; }
            set
            {
                if (!value) { _window?.Hide(); return; }
                if (_window == null || _window.IsDisposed) _window = WorkbookWindow.Create(this);
                else WorkbookWindow.Fill(_window, this);
                _window.Show();
            }
        }

        public void Quit()
        {
            if (_window != null && !_window.IsDisposed) _window.Close();
            _window = null;
            Workbooks.Clear();
        }
    }

    public partial class Workbooks : IEnumerable
    {
        private readonly Application _app;
        private readonly List<Workbook> _items = new List<Workbook>();
        internal Workbooks(Application app) { _app = app; }

        public int Count { get { return _items.Count; } }
        public Workbook this[object index] { get { return index is string s ? _items.Find(w => w.Name == s) : _items[Convert.ToInt32(index) - 1]; } }

        public Workbook Add(object Template = null)
        {
            var wb = new Workbook(_app);
            wb.Worksheets.Add();
            _items.Add(wb);
            _app.ActiveWorkbook = wb;
            return wb;
        }

        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null, object Password = null,
            object WriteResPassword = null, object IgnoreReadOnlyRecommended = null, object Origin = null, object Delimiter = null,
            object Editable = null, object Notify = null, object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            var wb = SpreadsheetXml.Read(_app, Filename);
            _items.Add(wb);
            _app.ActiveWorkbook = wb;
            return wb;
        }

        internal void Remove(Workbook wb) { _items.Remove(wb); if (_app.ActiveWorkbook == wb) _app.ActiveWorkbook = _items.Count > 0 ? _items[_items.Count - 1] : null; }
        internal void Clear() { _items.Clear(); _app.ActiveWorkbook = null; }
        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public partial class Workbook
    {
        internal readonly Dictionary<string, Range> NamedRanges = new Dictionary<string, Range>(StringComparer.OrdinalIgnoreCase);

        internal Workbook(Application app)
        {
            Application = app;
            Worksheets = new Sheets(this);
        }

        public Application Application { get; }
        public Sheets Worksheets { get; }
        public Sheets Sheets { get { return Worksheets; } }
        public Worksheet ActiveSheet { get; internal set; }
        public string FullName { get; internal set; } = "";
        public string Name { get { return FullName == "" ? "Book1" : System.IO.Path.GetFileName(FullName); } }
        public bool Saved { get; set; }

        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            string file = Convert.ToString(Filename);
            if (File.Exists(file) && !Application.DisplayAlerts) File.Delete(file);
            SpreadsheetXml.Write(this, file);
            FullName = System.IO.Path.GetFullPath(file);
            Saved = true;
        }

        public void SaveCopyAs(object Filename = null) { SpreadsheetXml.Write(this, Convert.ToString(Filename)); }

        public void Save()
        {
            if (FullName == "") throw new COMException("The workbook has no file name; use SaveAs.");
            SpreadsheetXml.Write(this, FullName);
            Saved = true;
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (SaveChanges is bool save && save)
            {
                if (Filename != null) SaveAs(Filename); else Save();
            }
            Application.Workbooks.Remove(this);
        }
    }

    public partial class Sheets : IEnumerable
    {
        private readonly Workbook _book;
        internal readonly List<Worksheet> Items = new List<Worksheet>();
        internal Sheets(Workbook book) { _book = book; }

        public int Count { get { return Items.Count; } }

        /// <summary>A sheet by its 1-based position or by its name.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                if (Index is string name) return Items.Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));
                return Items[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>A new sheet, placed before the active one as Excel does, and made active.</summary>
        public Worksheet Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            int n = Items.Count + 1;
            while (Items.Exists(s => s.Name == "Sheet" + n)) n++;
            var ws = new Worksheet(_book, "Sheet" + n);
            int at = Before is Worksheet b ? Items.IndexOf(b) : After is Worksheet a ? Items.IndexOf(a) + 1 : _book.ActiveSheet != null ? Items.IndexOf(_book.ActiveSheet) : Items.Count;
            Items.Insert(Math.Max(0, at), ws);
            _book.ActiveSheet = ws;
            return ws;
        }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    internal sealed partial class CellData
    {
        public object Value;
        public string NumberFormat = "General";
        public bool Bold;
        public int? Color;
    }

    public partial class Worksheet
    {
        internal readonly Dictionary<long, CellData> CellsData = new Dictionary<long, CellData>();
        internal readonly Dictionary<int, double> ColumnWidths = new Dictionary<int, double>();

        internal Worksheet(Workbook book, string name) { Parent = book; Name = name; }

        public Workbook Parent { get; }
        public string Name { get; set; }

        /// <summary>Every cell of the sheet; index it with (row, column), both from 1.</summary>
        public Range Cells { get { return new Range(this, 1, 1, 1048576, 16384); } }

        /// <summary>The cells from Cell1 to Cell2: ranges or "A1"-style references.</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range a = ToRange(Cell1), b = Cell2 == null ? a : ToRange(Cell2);
            int r1 = Math.Min(a.Row, b.Row), c1 = Math.Min(a.Column, b.Column);
            int r2 = Math.Max(a.Row + a.RowCount - 1, b.Row + b.RowCount - 1), c2 = Math.Max(a.Column + a.ColumnCount - 1, b.Column + b.ColumnCount - 1);
            return new Range(this, r1, c1, r2 - r1 + 1, c2 - c1 + 1);
        }

        public Range get_Range(object Cell1, object Cell2 = null) { return Range(Cell1, Cell2); }

        public Range UsedRange
        {
            get
            {
                int rows = 1, cols = 1;
                foreach (long k in CellsData.Keys) { rows = Math.Max(rows, (int)(k >> 20)); cols = Math.Max(cols, (int)(k & 0xFFFFF)); }
                return new Range(this, 1, 1, rows, cols);
            }
        }

        private Range ToRange(object cell)
        {
            if (cell is Range r) return r;
            string text = Convert.ToString(cell).Replace("$", "");
            string[] parts = text.Split(':');
            Range first = A1(parts[0]);
            return parts.Length == 1 ? first : Range(first, A1(parts[1]));
        }

        private Range A1(string reference)
        {
            Match m = Regex.Match(reference.Trim(), "^([A-Za-z]+)([0-9]+)$");
            if (!m.Success) throw new COMException("Exception from HRESULT: 0x800A03EC: bad reference " + reference);
            int col = 0;
            foreach (char ch in m.Groups[1].Value.ToUpperInvariant()) col = col * 26 + (ch - 'A' + 1);
            return new Range(this, int.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture), col, 1, 1);
        }

        internal static long Key(int row, int col) { return ((long)row << 20) | (uint)col; }

        internal CellData Data(int row, int col, bool create)
        {
            CellData d;
            if (!CellsData.TryGetValue(Key(row, col), out d) && create) CellsData[Key(row, col)] = d = new CellData();
            return d;
        }
    }

    public partial class Font
    {
        private readonly Range _range;
        internal Font(Range range) { _range = range; }
        public bool Bold
        {
            get { var d = _range.First(false); return d != null && d.Bold; }
            set { _range.Each(d => d.Bold = value); }
        }
    }

    public partial class Interior
    {
        private readonly Range _range;
        internal Interior(Range range) { _range = range; }
        /// <summary>The fill as an OLE colour (ColorTranslator.ToOle).</summary>
        public object Color
        {
            get { var d = _range.First(false); return d?.Color ?? 16777215; }
            set { int c = Convert.ToInt32(value); _range.Each(d => d.Color = c); }
        }
    }

    public partial class Range : IEnumerable
    {
        internal Range(Worksheet sheet, int row, int col, int rows, int cols)
        {
            Worksheet = sheet; Row = row; Column = col; RowCount = rows; ColumnCount = cols;
        }

        public Worksheet Worksheet { get; }
        public int Row { get; }
        public int Column { get; }
        internal int RowCount { get; }
        internal int ColumnCount { get; }
        public int Count { get { return RowCount * ColumnCount; } }
        public Range Cells { get { return this; } }
        public Application Application { get { return Worksheet.Parent.Application; } }

        /// <summary>The cell at (row, column) counted from this range's top-left cell, both from 1.</summary>
        public Range this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                int r = Convert.ToInt32(RowIndex), c = ColumnIndex == null ? 1 : Convert.ToInt32(ColumnIndex);
                return new Range(Worksheet, Row + r - 1, Column + c - 1, 1, 1);
            }
        }

        internal CellData First(bool create) { return Worksheet.Data(Row, Column, create); }

        internal void Each(Action<CellData> action)
        {
            for (int r = Row; r < Row + RowCount; r++)
                for (int c = Column; c < Column + ColumnCount; c++) action(Worksheet.Data(r, c, true));
        }

        /// <summary>One cell's value, or for several cells an array [rows, columns] from 1.</summary>
        public object Value
        {
            get
            {
                if (Count == 1) return First(false)?.Value;
                var values = (object[,])Array.CreateInstance(typeof(object), new[] { RowCount, ColumnCount }, new[] { 1, 1 });
                for (int r = 0; r < RowCount; r++)
                    for (int c = 0; c < ColumnCount; c++) values[r + 1, c + 1] = Worksheet.Data(Row + r, Column + c, false)?.Value;
                return values;
            }
            set
            {
                if (value is object[,] array)
                {
                    int lr = array.GetLowerBound(0), lc = array.GetLowerBound(1);
                    for (int r = 0; r < Math.Min(RowCount, array.GetLength(0)); r++)
                        for (int c = 0; c < Math.Min(ColumnCount, array.GetLength(1)); c++)
                            Worksheet.Data(Row + r, Column + c, true).Value = Entered(array[lr + r, lc + c]);
                }
                else Each(d => d.Value = Entered(value));
            }
        }

        public object Value2 { get { return Value; } set { Value = value; } }

        /// <summary>As in Excel, a leading apostrophe only marks the entry as text and is not kept.</summary>
        private static object Entered(object value)
        {
            return value is string s && s.StartsWith("'") ? s.Substring(1) : value;
        }

        public string Text { get { return Convert.ToString(First(false)?.Value, CultureInfo.CurrentCulture) ?? ""; } }

        public object NumberFormat
        {
            get { return First(false)?.NumberFormat ?? "General"; }
            set { string f = Convert.ToString(value); Each(d => d.NumberFormat = f); }
        }

        public Font Font { get { return new Font(this); } }
        public Interior Interior { get { return new Interior(this); } }

        public object ColumnWidth
        {
            get { double w; return Worksheet.ColumnWidths.TryGetValue(Column, out w) ? w : 8.43; }
            set { for (int c = Column; c < Column + ColumnCount; c++) Worksheet.ColumnWidths[c] = Convert.ToDouble(value, CultureInfo.CurrentCulture); }
        }

        /// <summary>Setting a name makes this a named range of the workbook.</summary>
        public object Name
        {
            get
            {
                foreach (var kv in Worksheet.Parent.NamedRanges) if (kv.Value.Address == Address) return kv.Key;
                return null;
            }
            set { Worksheet.Parent.NamedRanges[Convert.ToString(value)] = this; }
        }

        internal string Address { get { return Worksheet.Name + "!R" + Row + "C" + Column + ":R" + (Row + RowCount - 1) + "C" + (Column + ColumnCount - 1); } }

        public void Clear() { for (int r = Row; r < Row + RowCount; r++) for (int c = Column; c < Column + ColumnCount; c++) Worksheet.CellsData.Remove(Worksheet.Key(r, c)); }

        public IEnumerator GetEnumerator()
        {
            for (int r = 0; r < RowCount; r++)
                for (int c = 0; c < ColumnCount; c++) yield return new Range(Worksheet, Row + r, Column + c, 1, 1);
        }
    }

    /// <summary>Writes and reads workbooks as Excel XML Spreadsheets (SpreadsheetML 2003).</summary>
    internal static partial class SpreadsheetXml
    {
        private const string Ns = "urn:schemas-microsoft-com:office:spreadsheet";

        public static void Write(Workbook book, string file)
        {
            var styles = new List<string>();
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (var w = XmlWriter.Create(file, settings))
            {
                w.WriteStartDocument();
                w.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                w.WriteStartElement("", "Workbook", Ns);
                w.WriteAttributeString("xmlns", "ss", null, Ns);
                foreach (Worksheet ws in book.Worksheets)
                    foreach (CellData d in ws.CellsData.Values) { string s = StyleKey(d); if (s != "" && !styles.Contains(s)) styles.Add(s); }
                w.WriteStartElement("", "Styles", Ns);
                for (int i = 0; i < styles.Count; i++)
                {
                    string[] p = styles[i].Split('|');
                    w.WriteStartElement("", "Style", Ns); w.WriteAttributeString("ss", "ID", Ns, "s" + i);
                    if (p[0] == "1") { w.WriteStartElement("", "Font", Ns); w.WriteAttributeString("ss", "Bold", Ns, "1"); w.WriteEndElement(); }
                    if (p[1] != "")
                    {
                        var c = System.Drawing.ColorTranslator.FromOle(int.Parse(p[1], CultureInfo.InvariantCulture));
                        w.WriteStartElement("", "Interior", Ns);
                        w.WriteAttributeString("ss", "Color", Ns, string.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B));
                        w.WriteAttributeString("ss", "Pattern", Ns, "Solid");
                        w.WriteEndElement();
                    }
                    if (p[2] != "General") { w.WriteStartElement("", "NumberFormat", Ns); w.WriteAttributeString("ss", "Format", Ns, p[2]); w.WriteEndElement(); }
                    w.WriteEndElement();
                }
                w.WriteEndElement();
                if (book.NamedRanges.Count > 0)
                {
                    w.WriteStartElement("", "Names", Ns);
                    foreach (var kv in book.NamedRanges)
                    {
                        w.WriteStartElement("", "NamedRange", Ns);
                        w.WriteAttributeString("ss", "Name", Ns, kv.Key);
                        w.WriteAttributeString("ss", "RefersTo", Ns, "='" + kv.Value.Worksheet.Name + "'!" + kv.Value.Address.Substring(kv.Value.Address.IndexOf('!') + 1));
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }
                foreach (Worksheet ws in book.Worksheets)
                {
                    w.WriteStartElement("", "Worksheet", Ns); w.WriteAttributeString("ss", "Name", Ns, ws.Name);
                    w.WriteStartElement("", "Table", Ns);
                    var cols = new List<int>(ws.ColumnWidths.Keys); cols.Sort();
                    foreach (int c in cols)
                    {
                        w.WriteStartElement("", "Column", Ns);
                        w.WriteAttributeString("ss", "Index", Ns, c.ToString(CultureInfo.InvariantCulture));
                        w.WriteAttributeString("ss", "Width", Ns, (ws.ColumnWidths[c] * 5.25).ToString(CultureInfo.InvariantCulture));
                        w.WriteEndElement();
                    }
                    var keys = new List<long>(ws.CellsData.Keys); keys.Sort();
                    int row = -1;
                    foreach (long k in keys)
                    {
                        CellData d = ws.CellsData[k];
                        int r = (int)(k >> 20), c = (int)(k & 0xFFFFF);
                        if (r != row)
                        {
                            if (row != -1) w.WriteEndElement();
                            w.WriteStartElement("", "Row", Ns); w.WriteAttributeString("ss", "Index", Ns, r.ToString(CultureInfo.InvariantCulture));
                            row = r;
                        }
                        w.WriteStartElement("", "Cell", Ns); w.WriteAttributeString("ss", "Index", Ns, c.ToString(CultureInfo.InvariantCulture));
                        string sk = StyleKey(d);
                        if (sk != "") w.WriteAttributeString("ss", "StyleID", Ns, "s" + styles.IndexOf(sk));
                        if (d.Value != null)
                        {
                            string type, text;
                            Typed(d, out type, out text);
                            w.WriteStartElement("", "Data", Ns); w.WriteAttributeString("ss", "Type", Ns, type); w.WriteString(text); w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    if (row != -1) w.WriteEndElement();
                    w.WriteEndElement();
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
        }

        private static string StyleKey(CellData d)
        {
            if (!d.Bold && d.Color == null && d.NumberFormat == "General") return "";
            return (d.Bold ? "1" : "0") + "|" + (d.Color?.ToString(CultureInfo.InvariantCulture) ?? "") + "|" + d.NumberFormat;
        }

        private static void Typed(CellData d, out string type, out string text)
        {
            object v = d.Value;
            if (d.NumberFormat == "@") { type = "String"; text = Convert.ToString(v, CultureInfo.CurrentCulture); }
            else if (v is bool b) { type = "Boolean"; text = b ? "1" : "0"; }
            else if (v is DateTime dt) { type = "DateTime"; text = dt.ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture); }
            else if (v is sbyte || v is byte || v is short || v is ushort || v is int || v is uint || v is long || v is ulong || v is float || v is double || v is decimal)
            { type = "Number"; text = Convert.ToString(v, CultureInfo.InvariantCulture); }
            else { type = "String"; text = Convert.ToString(v, CultureInfo.CurrentCulture); }
        }

        public static Workbook Read(Application app, string file)
        {
            var doc = new XmlDocument();
            doc.Load(file);
            var nsm = new XmlNamespaceManager(doc.NameTable);
            nsm.AddNamespace("ss", Ns);
            var book = new Workbook(app);
            foreach (XmlElement wsEl in doc.SelectNodes("/ss:Workbook/ss:Worksheet", nsm))
            {
                var ws = new Worksheet(book, wsEl.GetAttribute("Name", Ns));
                book.Worksheets.Items.Add(ws);
                int r = 0;
                foreach (XmlElement rowEl in wsEl.SelectNodes("ss:Table/ss:Row", nsm))
                {
                    r = rowEl.HasAttribute("Index", Ns) ? int.Parse(rowEl.GetAttribute("Index", Ns), CultureInfo.InvariantCulture) : r + 1;
                    int c = 0;
                    foreach (XmlElement cellEl in rowEl.SelectNodes("ss:Cell", nsm))
                    {
                        c = cellEl.HasAttribute("Index", Ns) ? int.Parse(cellEl.GetAttribute("Index", Ns), CultureInfo.InvariantCulture) : c + 1;
                        var data = (XmlElement)cellEl.SelectSingleNode("ss:Data", nsm);
                        if (data == null) continue;
                        string t = data.InnerText;
                        object v;
                        switch (data.GetAttribute("Type", Ns))
                        {
                            case "Number": v = double.Parse(t, CultureInfo.InvariantCulture); break;
                            case "Boolean": v = t == "1"; break;
                            case "DateTime": v = DateTime.Parse(t, CultureInfo.InvariantCulture); break;
                            default: v = t; break;
                        }
                        ws.Data(r, c, true).Value = v;
                    }
                }
            }
            if (book.Worksheets.Count == 0) throw new COMException("The file is not an Excel XML Spreadsheet: " + file);
            book.ActiveSheet = book.Worksheets.Items[0];
            foreach (XmlElement nr in doc.SelectNodes("/ss:Workbook/ss:Names/ss:NamedRange", nsm))
            {
                Match m = Regex.Match(nr.GetAttribute("RefersTo", Ns), @"^='?(.*?)'?!R(\d+)C(\d+)(?::R(\d+)C(\d+))?$");
                if (!m.Success) continue;
                Worksheet ws = book.Worksheets[m.Groups[1].Value];
                if (ws == null) continue;
                int r1 = int.Parse(m.Groups[2].Value), c1 = int.Parse(m.Groups[3].Value);
                int r2 = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : r1, c2 = m.Groups[5].Success ? int.Parse(m.Groups[5].Value) : c1;
                book.NamedRanges[nr.GetAttribute("Name", Ns)] = new Range(ws, r1, c1, r2 - r1 + 1, c2 - c1 + 1);
            }
            book.FullName = System.IO.Path.GetFullPath(file);
            return book;
        }

        /// <summary>
        /// The rows of a table in a saved workbook, as for "SELECT * FROM [name]": the named range,
        /// else the sheet of that name, else the first sheet. The first row holds the column names.
        /// </summary>
        public static List<string[]> ReadTable(string file, string table)
        {
            Workbook book = Read(new Application(), file);
            Range range;
            if (table == null || !book.NamedRanges.TryGetValue(table, out range))
                range = ((table != null ? book.Worksheets[table] : null) ?? book.Worksheets[1]).UsedRange;
            var rows = new List<string[]>();
            for (int r = 0; r < range.RowCount; r++)
            {
                var row = new string[range.ColumnCount];
                for (int c = 0; c < range.ColumnCount; c++)
                    row[c] = Convert.ToString(range.Worksheet.Data(range.Row + r, range.Column + c, false)?.Value, CultureInfo.CurrentCulture) ?? "";
                rows.Add(row);
            }
            return rows;
        }
    }

    /// <summary>The window shown while Excel is visible: one grid per worksheet of each workbook.</summary>
    internal static partial class WorkbookWindow
    {
        public static Form Create(Application app)
        {
            var f = new Form { Text = "Excel", Width = 800, Height = 500 };
            f.Controls.Add(new TabControl { Dock = DockStyle.Fill });
            Fill(f, app);
            return f;
        }

        public static void Fill(Form f, Application app)
        {
            var tabs = (TabControl)f.Controls[0];
            tabs.TabPages.Clear();
            foreach (Workbook wb in app.Workbooks)
                foreach (Worksheet ws in wb.Worksheets)
                {
                    var grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false };
                    Range used = ws.UsedRange;
                    for (int c = 1; c <= used.ColumnCount; c++) grid.Columns.Add("C" + c, ColumnName(c));
                    for (int r = 1; r <= used.RowCount; r++)
                    {
                        var values = new object[used.ColumnCount];
                        for (int c = 1; c <= used.ColumnCount; c++) values[c - 1] = ws.Data(r, c, false)?.Value;
                        grid.Rows.Add(values);
                        grid.Rows[grid.Rows.Count - 1].HeaderCell.Value = r.ToString(CultureInfo.InvariantCulture);
                    }
                    var page = new TabPage(wb.Name + " - " + ws.Name);
                    page.Controls.Add(grid);
                    tabs.TabPages.Add(page);
                }
        }

        private static string ColumnName(int c)
        {
            string s = "";
            for (; c > 0; c = (c - 1) / 26) s = (char)('A' + (c - 1) % 26) + s;
            return s;
        }
    }
}
