// Stands in for Infragistics.Win.UltraWinGrid.DocumentExport, Infragistics.Win.UltraWinGrid.ExcelExport and
// Infragistics.Excel (NetAdvantage): the grid's shown rows written into a report section (then a PDF) or into an
// Excel workbook, saved as an .xlsx file through ClosedXML.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraGridRow
    {
        /// <summary>A copy of the row for an exporter, with an appearance of its own.</summary>
        internal UltraGridRow CloneForExport()
        {
            var r = (UltraGridRow)MemberwiseClone();
            r.Appearance = new Appearance();
            return r;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    using Infragistics.Documents.Report;
    using Infragistics.Documents.Report.Section;

    public enum AutoSize { None, SizeColumnsToContent, SizeColumnsAndRowsToContent }

    public partial class DocumentExportInitializeRowEventArgs : EventArgs
    {
        internal DocumentExportInitializeRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; private set; }
    }
    public partial class BeginExportEventArgs : EventArgs
    {
        internal BeginExportEventArgs(UltraGridLayout layout, ISection section) { Layout = layout; Section = section; }
        public UltraGridLayout Layout { get; private set; }
        public ISection Section { get; private set; }
    }
    public partial class EndExportEventArgs : EventArgs
    {
        internal EndExportEventArgs(bool canceled) { Canceled = canceled; }
        public bool Canceled { get; private set; }
    }
    public partial class SummaryRowExportingEventArgs : CancelEventArgs
    {
        internal SummaryRowExportingEventArgs(RowsCollection rows) { Rows = rows; }
        public RowsCollection Rows { get; private set; }
    }

    /// <summary>Writes the shown rows of a grid as a table into a report section.</summary>
    public partial class UltraGridDocumentExporter : Component
    {
        public UltraGridDocumentExporter() { }
        public UltraGridDocumentExporter(IContainer container) { container?.Add(this); }
        public AutoSize AutoSize { get; set; }
        public PageSize TargetPaperSize { get; set; }
        public PageOrientation TargetPaperOrientation { get; set; }
        public event EventHandler<DocumentExportInitializeRowEventArgs> InitializeRow;
        public event EventHandler<BeginExportEventArgs> BeginExport;
        public event EventHandler<EndExportEventArgs> EndExport;
        public event EventHandler<SummaryRowExportingEventArgs> SummaryRowExporting;

        public void Export(UltraGrid grid, ISection section)
        {
            BeginExport?.Invoke(this, new BeginExportEventArgs(grid.DisplayLayout, section));
            var band = grid.DisplayLayout.Bands[0];
            var cols = band.Columns.InVisibleOrder().FindAll(c => !c.Hidden && !c.IsGroupByColumn);
            var t = new GridTable { Font = grid.Font, HeaderFont = new Font(grid.Font, FontStyle.Bold) };
            foreach (var c in cols)
            {
                t.Headers.Add(c.Header.Caption ?? c.Key);
                t.Widths.Add(c.Width * 0.75f);
                t.Aligns.Add(c.CellAppearance.TextHAlign == HAlign.Right ? Alignment.Right : c.CellAppearance.TextHAlign == HAlign.Center ? Alignment.Center : Alignment.Left);
            }
            if (cols.Count > 0) AddRows(t, grid.Rows, cols, 0);
            if (cols.Count > 0 && band.Summaries.Count > 0)
            {
                var se = new SummaryRowExportingEventArgs(grid.Rows);
                SummaryRowExporting?.Invoke(this, se);
                if (!se.Cancel) t.Lines.Add(SummaryLine(grid.Rows, cols));
            }
            var impl = section as SectionImpl;
            if (impl == null) throw new ArgumentException("The section is not from a Report.", "section");
            impl.AddGrid(t);
            EndExport?.Invoke(this, new EndExportEventArgs(false));
        }


        private void AddRows(GridTable t, RowsCollection rows, List<UltraGridColumn> cols, float indent)
        {
            foreach (UltraGridRow r in rows)
            {
                if (r.IsFilteredOut || r.Hidden) continue;
                var copy = r.CloneForExport();
                var e = new DocumentExportInitializeRowEventArgs(copy);
                InitializeRow?.Invoke(this, e);

                var line = new GridLine { Back = copy.Appearance.BackColor, Border = copy.Appearance.BorderColor, Indent = indent };
                var g = r as UltraGridGroupByRow;
                if (g != null)
                {
                    line.Span = true; line.Bold = true;
                    line.Cells.Add(g.Description);
                    t.Lines.Add(line);
                    AddRows(t, g.Rows, cols, indent + 10);
                    continue;
                }
                foreach (var c in cols) line.Cells.Add(r.GetCellText(c));
                t.Lines.Add(line);
            }
        }

        private static GridLine SummaryLine(RowsCollection rows, List<UltraGridColumn> cols)
        {
            var line = new GridLine { Bold = true };
            var vals = rows.SummaryValues;
            foreach (var c in cols)
            {
                var texts = new List<string>();
                foreach (SummaryValue v in vals) if (v.SummarySettings.SourceColumn == c) texts.Add(v.SummaryText);
                line.Cells.Add(string.Join("\n", texts));
            }
            return line;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    using Infragistics.Excel;

    public partial class HeaderCellExportedEventArgs : EventArgs
    {
        internal HeaderCellExportedEventArgs(Worksheet ws, int row, int col, UltraGridColumn gridColumn) { CurrentWorksheet = ws; CurrentRowIndex = row; CurrentColumnIndex = col; GridColumn = gridColumn; }
        public Worksheet CurrentWorksheet { get; private set; }
        public int CurrentRowIndex { get; private set; }
        public int CurrentColumnIndex { get; private set; }
        public UltraGridColumn GridColumn { get; private set; }
        public Workbook Workbook { get { return CurrentWorksheet.Workbook; } }
    }
    public delegate void HeaderCellExportedEventHandler(object sender, HeaderCellExportedEventArgs e);

    public partial class CellExportedEventArgs : EventArgs
    {
        internal CellExportedEventArgs(Worksheet ws, int row, int col, UltraGridRow gridRow, UltraGridColumn gridColumn) { CurrentWorksheet = ws; CurrentRowIndex = row; CurrentColumnIndex = col; GridRow = gridRow; GridColumn = gridColumn; }
        public Worksheet CurrentWorksheet { get; private set; }
        public int CurrentRowIndex { get; private set; }
        public int CurrentColumnIndex { get; private set; }
        public UltraGridRow GridRow { get; private set; }
        public UltraGridColumn GridColumn { get; private set; }
        public object Value { get { return CurrentWorksheet.Rows[CurrentRowIndex].Cells[CurrentColumnIndex].Value; } }
        public Workbook Workbook { get { return CurrentWorksheet.Workbook; } }
    }
    public delegate void CellExportedEventHandler(object sender, CellExportedEventArgs e);

    /// <summary>Writes the shown rows of a grid into a worksheet: a bold header row, then one row per grid row.</summary>
    public partial class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }
        public event HeaderCellExportedEventHandler HeaderCellExported;
        public event CellExportedEventHandler CellExported;

        public Workbook Export(UltraGrid grid, string fileName)
        {
            var wb = new Workbook();
            Export(grid, wb);
            wb.Save(fileName);
            return wb;
        }
        public Workbook Export(UltraGrid grid) { var wb = new Workbook(); Export(grid, wb); return wb; }
        public Workbook Export(UltraGrid grid, Workbook workbook)
        {
            var ws = workbook.Worksheets.Count > 0 ? workbook.Worksheets[0] : workbook.Worksheets.Add("Sheet1");
            return Export(grid, ws, 0, 0);
        }
        public Workbook Export(UltraGrid grid, Worksheet ws) { return Export(grid, ws, 0, 0); }
        public Workbook Export(UltraGrid grid, Worksheet ws, int startRow, int startColumn)
        {
            var band = grid.DisplayLayout.Bands[0];
            var cols = band.Columns.InVisibleOrder().FindAll(c => !c.Hidden);
            int row = startRow;
            for (int i = 0; i < cols.Count; i++)
            {
                var cell = ws.Rows[row].Cells[startColumn + i];
                cell.Value = cols[i].Header.Caption ?? cols[i].Key;
                cell.CellFormat.Font.Bold = true;
                ws.Columns[startColumn + i].Width = cols[i].Width * 36;
                HeaderCellExported?.Invoke(this, new HeaderCellExportedEventArgs(ws, row, startColumn + i, cols[i]));
            }
            row++;
            foreach (var r in grid.Rows.GetFilteredInNonGroupByRows())
            {
                for (int i = 0; i < cols.Count; i++)
                {
                    var v = r.GetCellValue(cols[i]);
                    ws.Rows[row].Cells[startColumn + i].Value = v == DBNull.Value ? null : (cols[i].EditorControl != null ? cols[i].FormatValue(v) : v);
                    CellExported?.Invoke(this, new CellExportedEventArgs(ws, row, startColumn + i, r, cols[i]));
                }
                row++;
            }
            return ws.Workbook;
        }
    }
}

namespace Infragistics.Excel
{
    public enum CellBorderLineStyle { Default, None, Thin, Medium, Dashed, Dotted, Thick, Double }
    public enum HorizontalCellAlignment { Default, General, Left, Center, Right }
    public enum ExcelDefaultableBoolean { Default, True, False }

    public partial class WorkbookFont
    {
        private bool? _bold;
        public object Bold { get { return _bold; } set { _bold = value is bool b ? b : value is ExcelDefaultableBoolean d ? (d == ExcelDefaultableBoolean.True ? true : d == ExcelDefaultableBoolean.False ? false : null) : null; } }
        internal bool IsBold { get { return _bold == true; } }
        public Color Color { get; set; } = Color.Empty;
        public string Name { get; set; }
        public int Height { get; set; }
    }

    public partial class CellFormat
    {
        public CellBorderLineStyle TopBorderStyle { get; set; }
        public CellBorderLineStyle BottomBorderStyle { get; set; }
        public CellBorderLineStyle LeftBorderStyle { get; set; }
        public CellBorderLineStyle RightBorderStyle { get; set; }
        public Color FillPatternForegroundColor { get; set; } = Color.Empty;
        public Color FillPatternBackgroundColor { get; set; } = Color.Empty;
        public HorizontalCellAlignment Alignment { get; set; }
        public string FormatString { get; set; }
        public WorkbookFont Font { get; } = new WorkbookFont();
    }

    public partial class WorksheetCell
    {
        public object Value { get; set; }
        public CellFormat CellFormat { get; } = new CellFormat();
    }

    public partial class WorksheetRow
    {
        internal readonly Dictionary<int, WorksheetCell> _cells = new Dictionary<int, WorksheetCell>();
        public WorksheetRow(int index) { Index = index; Cells = new CellsCollection(this); }
        public int Index { get; private set; }
        public CellsCollection Cells { get; private set; }
        public int Height { get; set; }
        public partial class CellsCollection
        {
            private readonly WorksheetRow _row;
            internal CellsCollection(WorksheetRow row) { _row = row; }
            public WorksheetCell this[int index] { get { WorksheetCell c; if (!_row._cells.TryGetValue(index, out c)) { c = new WorksheetCell(); _row._cells[index] = c; } return c; } }
        }
    }

    public partial class WorksheetColumn { public int Width { get; set; } = 2048; public bool Hidden { get; set; } }

    public partial class WorksheetRowCollection
    {
        internal readonly SortedDictionary<int, WorksheetRow> _rows = new SortedDictionary<int, WorksheetRow>();
        public WorksheetRow this[int index] { get { WorksheetRow r; if (!_rows.TryGetValue(index, out r)) { r = new WorksheetRow(index); _rows[index] = r; } return r; } }
    }
    public partial class WorksheetColumnCollection
    {
        internal readonly SortedDictionary<int, WorksheetColumn> _cols = new SortedDictionary<int, WorksheetColumn>();
        public WorksheetColumn this[int index] { get { WorksheetColumn c; if (!_cols.TryGetValue(index, out c)) { c = new WorksheetColumn(); _cols[index] = c; } return c; } }
    }

    public partial class Worksheet
    {
        internal Worksheet(Workbook wb, string name) { Workbook = wb; Name = name; }
        public Workbook Workbook { get; private set; }
        public string Name { get; set; }
        public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();
        public WorksheetColumnCollection Columns { get; } = new WorksheetColumnCollection();
    }

    public partial class WorksheetCollection : IEnumerable
    {
        private readonly List<Worksheet> _list = new List<Worksheet>();
        private readonly Workbook _wb;
        internal WorksheetCollection(Workbook wb) { _wb = wb; }
        public int Count { get { return _list.Count; } }
        public Worksheet this[int i] { get { return _list[i]; } }
        public Worksheet this[string name] { get { return _list.Find(w => w.Name == name); } }
        public Worksheet Add(string name) { var w = new Worksheet(_wb, name); _list.Add(w); return w; }
        public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
    }

    /// <summary>A workbook of worksheets, saved as an .xlsx file.</summary>
    public partial class Workbook
    {
        public Workbook() { Worksheets = new WorksheetCollection(this); }
        public WorksheetCollection Worksheets { get; private set; }
        public void Save(string fileName) { using (var fs = System.IO.File.Create(fileName)) Save(fs); }
        public void Save(System.IO.Stream stream)
        {
            using (var xb = new ClosedXML.Excel.XLWorkbook())
            {
                if (Worksheets.Count == 0) Worksheets.Add("Sheet1");
                foreach (Worksheet ws in Worksheets)
                {
                    var xs = xb.Worksheets.Add(string.IsNullOrEmpty(ws.Name) ? "Sheet" + (xb.Worksheets.Count + 1) : ws.Name);
                    foreach (var c in ws.Columns._cols) xs.Column(c.Key + 1).Width = c.Value.Width / 256.0;
                    foreach (var r in ws.Rows._rows.Values)
                        foreach (var kv in r._cells)
                        {
                            var xc = xs.Cell(r.Index + 1, kv.Key + 1);
                            SetValue(xc, kv.Value.Value);
                            var f = kv.Value.CellFormat;
                            if (f.Font.IsBold) xc.Style.Font.Bold = true;
                            var fill = !f.FillPatternBackgroundColor.IsEmpty ? f.FillPatternBackgroundColor : f.FillPatternForegroundColor;
                            if (!fill.IsEmpty && fill != Color.White) xc.Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.FromColor(fill);
                            if (!string.IsNullOrEmpty(f.FormatString)) xc.Style.NumberFormat.Format = f.FormatString;
                            if (f.Alignment == HorizontalCellAlignment.Right) xc.Style.Alignment.Horizontal = ClosedXML.Excel.XLAlignmentHorizontalValues.Right;
                            if (f.Alignment == HorizontalCellAlignment.Center) xc.Style.Alignment.Horizontal = ClosedXML.Excel.XLAlignmentHorizontalValues.Center;
                        }
                }
                xb.SaveAs(stream);
            }
        }
        private static void SetValue(ClosedXML.Excel.IXLCell c, object v)
        {
            if (v == null || v == DBNull.Value) return;
            if (v is DateTime d) { c.Value = d; return; }
            if (v is bool b) { c.Value = b; return; }
            if (SummarySettings.IsNumber(v)) { c.Value = Convert.ToDouble(v, CultureInfo.InvariantCulture); return; }
            c.Value = Convert.ToString(v, CultureInfo.CurrentCulture);
        }
    }
}
