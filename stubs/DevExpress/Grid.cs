// Stands in for DevExpress.XtraGrid (GridControl, GridView, columns, hit info, layout and export): a plain working
// replacement written from the calls 024 makes. The grid shows its view's data in a DataGridView; grouping sorts by
// the grouped columns; the footer shows the sums of the numeric columns; export writes xlsx (ClosedXML), csv or html.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraGrid
{
    public partial class GridControl : UserControl, ISupportInitialize
    {
        internal readonly DataGridView Grid = new DataGridView
        {
            Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true,
            SelectionMode = DataGridViewSelectionMode.FullRowSelect, AutoGenerateColumns = false, RowHeadersVisible = false
        };
        internal readonly Label GroupPanel = new Label { Dock = DockStyle.Top, Height = 22, Visible = false };
        internal readonly Label Footer = new Label { Dock = DockStyle.Bottom, Height = 22, Visible = false };
        private object _dataSource;
        private BaseView _mainView;
        private int _updates;

        public GridControl()
        {
            Controls.Add(Grid);
            Controls.Add(GroupPanel);
            Controls.Add(Footer);
        }

        public BaseView MainView
        {
            get => _mainView;
            set { _mainView = value; if (value != null) value.GridControl = this; Rebind(); }
        }

        public object DataSource
        {
            get => _dataSource;
            set { _dataSource = value; Rebind(); }
        }

        public List<BaseView> ViewCollection { get; } = new List<BaseView>();
        public List<RepositoryItem> RepositoryItems { get; } = new List<RepositoryItem>();

        public void BeginUpdate() { _updates++; }
        public void EndUpdate() { if (_updates > 0) _updates--; if (_updates == 0) Rebind(); }
        public void BeginInit() { }
        public void EndInit() { }

        internal void Rebind()
        {
            if (_updates > 0) return;
            (_mainView as GridView)?.Show(_dataSource as DataTable ?? (_dataSource as DataView)?.Table);
        }

        public void ExportToXlsx(string filePath) => ExportToXlsx(filePath, new XlsxExportOptionsEx());
        public void ExportToXlsx(string filePath, XlsxExportOptions options) => (MainView as GridView)?.ExportToXlsx(filePath);
        public void ExportToCsv(string filePath) => ExportToCsv(filePath, new CsvExportOptionsEx());
        public void ExportToCsv(string filePath, CsvExportOptions options) => (MainView as GridView)?.ExportToCsv(filePath, options?.Separator ?? ",");
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumn
    {
        public string Caption { get; set; }
        public string FieldName { get; set; }
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public int Width { get; set; } = 75;
        public int GroupIndex { get; set; } = -1;
        public RepositoryItem ColumnEdit { get; set; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public GridView View { get; internal set; }
        public string GetCaption() => string.IsNullOrEmpty(Caption) ? FieldName : Caption;
    }

    public partial class GridColumnCollection : List<GridColumn>
    {
        private readonly GridView _view;
        internal GridColumnCollection(GridView view) { _view = view; }

        public new int Add(GridColumn column)
        {
            column.View = _view;
            base.Add(column);
            return Count - 1;
        }

        public GridColumn AddField(string fieldName) { var c = new GridColumn { FieldName = fieldName }; Add(c); return c; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) Add(c); }
        public GridColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => c.FieldName == fieldName);
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName);
        public new GridColumn this[int index] => base[index];
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public delegate void ColumnEventHandler(object sender, ColumnEventArgs e);
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);

    public partial class ColumnEventArgs : EventArgs
    {
        public ColumnEventArgs(GridColumn column) { Column = column; }
        public GridColumn Column { get; }
    }

    public partial class RowEventArgs : EventArgs
    {
        public RowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public partial class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, string displayText, int rowHandle)
        { Column = column; Value = value; DisplayText = displayText; ListSourceRowIndex = rowHandle; }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
        public int ListSourceRowIndex { get; }
    }

    public abstract partial class BaseView : Component
    {
        public virtual GridControl GridControl { get; internal set; }
        public string Name { get; set; }
        public object DataSource => GridControl?.DataSource;
        public abstract int RowCount { get; }
    }

    public abstract partial class ColumnView : BaseView
    {
        public abstract int SelectedRowsCount { get; }
        public abstract int[] GetSelectedRows();
        public abstract DataRow GetDataRow(int rowHandle);
        public object GetRow(int rowHandle) => GetDataRow(rowHandle);
        public bool IsFindPanelVisible { get; protected set; }
        public void ShowFindPanel() { IsFindPanelVisible = true; }
        public void HideFindPanel() { IsFindPanelVisible = false; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GroupFooterShowMode { Hidden, VisibleIfExpanded, VisibleAlways }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(GridHitInfo hitInfo, Point point) { HitInfo = hitInfo; Point = point; }
        public GridHitInfo HitInfo { get; }
        public Point Point { get; }
        public bool Allow { get; set; } = true;
    }

    public partial class GridOptionsView
    {
        internal Action Changed;
        private bool _showGroupPanel = true, _showFooter, _showGroupedColumns, _autoFilter, _autoWidth = true;
        private GroupFooterShowMode _groupFooter = GroupFooterShowMode.VisibleIfExpanded;
        public bool ShowGroupPanel { get => _showGroupPanel; set { _showGroupPanel = value; Changed?.Invoke(); } }
        public bool ShowFooter { get => _showFooter; set { _showFooter = value; Changed?.Invoke(); } }
        public bool ShowGroupedColumns { get => _showGroupedColumns; set { _showGroupedColumns = value; Changed?.Invoke(); } }
        public bool ShowAutoFilterRow { get => _autoFilter; set { _autoFilter = value; Changed?.Invoke(); } }
        public bool ColumnAutoWidth { get => _autoWidth; set { _autoWidth = value; Changed?.Invoke(); } }
        public GroupFooterShowMode GroupFooterShowMode { get => _groupFooter; set { _groupFooter = value; Changed?.Invoke(); } }
        public bool ShowIndicator { get; set; } = true;
        public bool RowAutoHeight { get; set; }
    }

    public partial class GridOptionsSelection
    {
        public bool MultiSelect { get; set; } = true;
    }

    public partial class GridOptionsBehavior
    {
        public bool Editable { get; set; }
        public bool ReadOnly { get; set; } = true;
    }

    /// <summary>Shows a table's rows in its grid control's DataGridView; row handles are the shown rows' positions.</summary>
    public partial class GridView : ColumnView
    {
        private DataTable _table;
        private readonly List<DataRow> _rows = new List<DataRow>();
        private bool _wired;

        public GridView()
        {
            Columns = new GridColumnCollection(this);
            OptionsView.Changed = Refresh;
        }

        public GridView(GridControl grid) : this() { GridControl = grid; }

        public GridColumnCollection Columns { get; }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();

        public event EventHandler DoubleClick;
        public event EventHandler SelectionChanged;
        public event ColumnEventHandler ColumnChanged;
        public event RowEventHandler RowChanged;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event PopupMenuShowingEventHandler PopupMenuShowing;

        public override GridControl GridControl
        {
            get => base.GridControl;
            internal set { base.GridControl = value; Wire(); }
        }

        public override int RowCount => _rows.Count;
        public override int SelectedRowsCount => GetSelectedRows().Length;

        public override int[] GetSelectedRows() =>
            Grid == null ? new int[0] : Grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i).ToArray();

        public override DataRow GetDataRow(int rowHandle) => rowHandle >= 0 && rowHandle < _rows.Count ? _rows[rowHandle] : null;

        public object GetFocusedRow() => Grid?.CurrentRow == null ? null : GetDataRow(Grid.CurrentRow.Index);

        /// <summary>Selects the rows with these handles (a user's click does the same).</summary>
        public void SelectRows(params int[] rowHandles)
        {
            if (Grid == null) return;
            Grid.ClearSelection();
            foreach (int h in rowHandles) if (h >= 0 && h < Grid.Rows.Count) Grid.Rows[h].Selected = true;
        }

        public GridHitInfo CalcHitInfo(Point clientPoint)
        {
            var info = new GridHitInfo();
            if (Grid == null) return info;
            var hit = Grid.HitTest(clientPoint.X, clientPoint.Y);
            info.RowHandle = hit.RowIndex;
            info.HitTest = hit.Type == DataGridViewHitTestType.Cell ? GridHitTest.RowCell
                : hit.Type == DataGridViewHitTestType.ColumnHeader ? GridHitTest.Column : GridHitTest.None;
            return info;
        }

        public void ClearGrouping() { foreach (var c in Columns) c.GroupIndex = -1; Refresh(); }
        public void ExpandAllGroups() { GroupsExpanded = true; Refresh(); }
        public void CollapseAllGroups() { GroupsExpanded = false; Refresh(); }
        public bool GroupsExpanded { get; private set; } = true;
        public int GroupCount => Columns.Count(c => c.GroupIndex >= 0);

        /// <summary>The footer's text: the sum of each shown numeric column.</summary>
        public string FooterText { get; private set; } = "";

        internal DataGridView Grid => GridControl?.Grid;

        private void Wire()
        {
            if (_wired || Grid == null) return;
            _wired = true;
            Grid.CellDoubleClick += (s, e) => DoubleClick?.Invoke(this, EventArgs.Empty);
            Grid.SelectionChanged += (s, e) =>
            {
                SelectionChanged?.Invoke(this, EventArgs.Empty);
                if (Grid.CurrentRow != null) RowChanged?.Invoke(this, new RowEventArgs(Grid.CurrentRow.Index));
            };
            Grid.CellFormatting += OnCellFormatting;
            // Ctrl+click on a column header groups by the column (or ungroups it), as dragging it to the group panel does.
            Grid.ColumnHeaderMouseClick += (s, e) =>
            {
                if ((Control.ModifierKeys & Keys.Control) == 0 || !(Grid.Columns[e.ColumnIndex].Tag is GridColumn c)) return;
                c.GroupIndex = c.GroupIndex >= 0 ? -1 : GroupCount;
                Refresh();
            };
            Grid.ColumnWidthChanged += (s, e) => ColumnChanged?.Invoke(this, new ColumnEventArgs(e.Column.Tag as GridColumn));
            Grid.MouseUp += (s, e) =>
            {
                if (e.Button != MouseButtons.Right) return;
                var info = CalcHitInfo(e.Location);
                if (info.RowHandle >= 0 && !Grid.Rows[info.RowHandle].Selected) SelectRows(info.RowHandle);
                PopupMenuShowing?.Invoke(this, new PopupMenuShowingEventArgs(info, Grid.PointToScreen(e.Location) - (Size)GridControl.PointToScreen(Point.Empty)));
            };
        }

        private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (CustomColumnDisplayText == null || e.RowIndex < 0 || e.Value == null) return;
            var column = Grid.Columns[e.ColumnIndex].Tag as GridColumn;
            if (column == null || column.ColumnEdit is RepositoryItemCheckEdit) return;
            var args = new CustomColumnDisplayTextEventArgs(column, e.Value, Convert.ToString(e.Value), e.RowIndex);
            CustomColumnDisplayText(this, args);
            if (args.DisplayText != Convert.ToString(e.Value)) { e.Value = args.DisplayText; e.FormattingApplied = true; }
        }

        internal void Show(DataTable table)
        {
            _table = table;
            Refresh();
        }

        private IEnumerable<GridColumn> ShownColumns()
        {
            var cols = Columns.Count > 0 ? Columns.ToList()
                : (_table?.Columns.Cast<DataColumn>().Select(c => new GridColumn { FieldName = c.ColumnName }).ToList() ?? new List<GridColumn>());
            return cols.Where(c => c.Visible && (OptionsView.ShowGroupedColumns || c.GroupIndex < 0));
        }

        /// <summary>Fills the grid: rows ordered by the grouped columns, the group panel and the footer.</summary>
        public void Refresh()
        {
            _rows.Clear();
            var groups = Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).ToList();
            if (_table != null)
            {
                IEnumerable<DataRow> rows = _table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted);
                foreach (var g in groups.Where(g => _table.Columns.Contains(g.FieldName)))
                    rows = rows is IOrderedEnumerable<DataRow> o ? o.ThenBy(r => r[g.FieldName]) : rows.OrderBy(r => r[g.FieldName]);
                _rows.AddRange(rows);
            }
            if (GridControl != null)
            {
                GridControl.GroupPanel.Visible = OptionsView.ShowGroupPanel;
                GridControl.GroupPanel.Text = string.Join(" > ", groups.Select(g => g.GetCaption()));
            }
            FooterText = string.Join("   ", ShownColumns().Where(IsNumeric).Select(c => c.GetCaption() + ": " + Sum(c).ToString(CultureInfo.CurrentCulture)));
            if (GridControl != null) { GridControl.Footer.Text = FooterText; GridControl.Footer.Visible = OptionsView.ShowFooter; }
            if (Grid == null) return;

            Grid.Columns.Clear();
            Grid.Rows.Clear();
            var shown = ShownColumns().ToList();
            foreach (var c in shown)
            {
                DataGridViewColumn col = c.ColumnEdit is RepositoryItemCheckEdit chk
                    ? new DataGridViewCheckBoxColumn { TrueValue = chk.ValueChecked, FalseValue = chk.ValueUnchecked }
                    : new DataGridViewTextBoxColumn();
                col.HeaderText = c.GetCaption();
                col.Name = c.Name ?? c.FieldName;
                col.Tag = c;
                col.Width = c.Width;
                if (c.ColumnEdit is RepositoryItemTextEdit te && te.Mask.UseMaskAsDisplayFormat) col.DefaultCellStyle.Format = te.Mask.EditMask;
                if (c.AppearanceCell.TextOptions.HAlignment == HorzAlignment.Far) col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                if (c.AppearanceCell.TextOptions.WordWrap == WordWrap.Wrap) col.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                Grid.Columns.Add(col);
            }
            Grid.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            if (Grid.Columns.Count == 0) return;
            foreach (var r in _rows)
                Grid.Rows.Add(shown.Select(c => _table.Columns.Contains(c.FieldName ?? "") ? r[c.FieldName] : null).ToArray());
            Grid.ClearSelection();
        }

        private bool IsNumeric(GridColumn c)
        {
            if (_table == null || !_table.Columns.Contains(c.FieldName ?? "")) return false;
            var t = _table.Columns[c.FieldName].DataType;
            return t == typeof(decimal) || t == typeof(double) || t == typeof(float) || t == typeof(int) || t == typeof(long) || t == typeof(short);
        }

        private decimal Sum(GridColumn c) =>
            _rows.Where(r => r[c.FieldName] != DBNull.Value).Sum(r => Convert.ToDecimal(r[c.FieldName], CultureInfo.InvariantCulture));

        /// <summary>The text a cell shows, after the view's display-text handlers.</summary>
        public string GetRowCellDisplayText(int rowHandle, GridColumn column)
        {
            var row = GetDataRow(rowHandle);
            object value = row != null && _table.Columns.Contains(column.FieldName ?? "") ? row[column.FieldName] : null;
            string text = value == null || value == DBNull.Value ? ""
                : column.ColumnEdit is RepositoryItemTextEdit te && te.Mask.UseMaskAsDisplayFormat && value is IFormattable f ? f.ToString(te.Mask.EditMask, CultureInfo.CurrentCulture)
                : Convert.ToString(value, CultureInfo.CurrentCulture);
            if (value != null && value != DBNull.Value && CustomColumnDisplayText != null)
            {
                var args = new CustomColumnDisplayTextEventArgs(column, value, text, rowHandle);
                CustomColumnDisplayText(this, args);
                text = args.DisplayText;
            }
            return text;
        }

        private List<string[]> Cells(out List<GridColumn> shown)
        {
            shown = ShownColumns().ToList();
            var cols = shown;
            var lines = new List<string[]> { cols.Select(c => c.GetCaption()).ToArray() };
            for (int i = 0; i < _rows.Count; i++) { int h = i; lines.Add(cols.Select(c => GetRowCellDisplayText(h, c)).ToArray()); }
            return lines;
        }

        internal void ExportToXlsx(string filePath)
        {
            using (var s = File.Create(filePath)) WriteXlsx(s);
        }

        private void WriteXlsx(Stream stream)
        {
            var lines = Cells(out _);
            using (var book = new ClosedXML.Excel.XLWorkbook())
            {
                var sheet = book.Worksheets.Add("Sheet1");
                for (int r = 0; r < lines.Count; r++)
                    for (int c = 0; c < lines[r].Length; c++)
                        sheet.Cell(r + 1, c + 1).Value = lines[r][c];
                book.SaveAs(stream);
            }
        }

        internal void ExportToCsv(string filePath, string separator)
        {
            var sb = new StringBuilder();
            foreach (var line in Cells(out _))
                sb.AppendLine(string.Join(separator, line.Select(v => v.Contains(separator) || v.Contains("\"") || v.Contains("\n") ? "\"" + v.Replace("\"", "\"\"") + "\"" : v)));
            File.WriteAllText(filePath, sb.ToString(), Encoding.UTF8);
        }

        /// <summary>Excel workbook (the xlsx package) under the given name.</summary>
        public void ExportToXls(string filePath) { using (var s = File.Create(filePath)) WriteXlsx(s); }
        public void ExportToXlsx(string filePath, XlsxExportOptions options) => ExportToXlsx(filePath);

        public void ExportToHtml(string filePath)
        {
            var sb = new StringBuilder("<html><body><table border=\"1\">\n");
            bool head = true;
            foreach (var line in Cells(out _))
            {
                string tag = head ? "th" : "td";
                sb.Append("<tr>").Append(string.Concat(line.Select(v => "<" + tag + ">" + System.Net.WebUtility.HtmlEncode(v) + "</" + tag + ">"))).AppendLine("</tr>");
                head = false;
            }
            File.WriteAllText(filePath, sb.Append("</table></body></html>").ToString(), Encoding.UTF8);
        }

        public void ShowPrintPreview() { }

        /// <summary>Writes the columns (visibility, width, grouping) and view options as XML.</summary>
        public void SaveLayoutToXml(string xmlFile, OptionsLayoutGrid options)
        {
            var doc = new XElement("Layout",
                new XAttribute("ShowGroupPanel", OptionsView.ShowGroupPanel), new XAttribute("ShowFooter", OptionsView.ShowFooter),
                new XAttribute("ShowAutoFilterRow", OptionsView.ShowAutoFilterRow), new XAttribute("FindPanel", IsFindPanelVisible),
                Columns.Select(c => new XElement("Column", new XAttribute("Name", c.Name ?? c.FieldName ?? ""),
                    new XAttribute("Visible", c.Visible), new XAttribute("Width", c.Width), new XAttribute("GroupIndex", c.GroupIndex))));
            doc.Save(xmlFile);
        }

        public void RestoreLayoutFromXml(string xmlFile, OptionsLayoutGrid options)
        {
            var doc = XElement.Load(xmlFile);
            OptionsView.ShowGroupPanel = (bool?)doc.Attribute("ShowGroupPanel") ?? OptionsView.ShowGroupPanel;
            OptionsView.ShowFooter = (bool?)doc.Attribute("ShowFooter") ?? OptionsView.ShowFooter;
            OptionsView.ShowAutoFilterRow = (bool?)doc.Attribute("ShowAutoFilterRow") ?? OptionsView.ShowAutoFilterRow;
            IsFindPanelVisible = (bool?)doc.Attribute("FindPanel") ?? IsFindPanelVisible;
            foreach (var e in doc.Elements("Column"))
            {
                var c = Columns.FirstOrDefault(x => (x.Name ?? x.FieldName) == (string)e.Attribute("Name"));
                if (c == null) continue;
                c.Visible = (bool)e.Attribute("Visible");
                c.Width = (int)e.Attribute("Width");
                c.GroupIndex = (int)e.Attribute("GroupIndex");
            }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, RowCell, Row, Column, GroupPanel, Footer }

    public partial class GridHitInfo
    {
        public GridHitTest HitTest { get; internal set; }
        public int RowHandle { get; internal set; } = -1;
        public bool InRow => RowHandle >= 0;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
    }
}
