// Stands in for Infragistics.Win.UltraWinGrid (NetAdvantage UltraWinGrid): rows, group-by rows, cells, the
// selection and the grid's event arguments.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>A row of the grid: one item of the data source.</summary>
    public partial class UltraGridRow
    {
        internal readonly UltraGrid _grid;
        private CellsCollection _cells;
        internal Dictionary<UltraGridColumn, object> _unbound;
        private bool _selected;

        internal UltraGridRow(UltraGrid grid, UltraGridBand band, object listObject, int listIndex)
        { _grid = grid; Band = band; ListObject = listObject; ListIndex = listIndex; }

        public UltraGridBand Band { get; private set; }
        public object ListObject { get; internal set; }
        public int ListIndex { get; internal set; }
        /// <summary>The position of the row in the rows collection that holds it.</summary>
        public int Index { get; internal set; }
        internal RowsCollection ParentCollection { get; set; }
        public virtual bool IsGroupByRow { get { return false; } }
        public bool IsFilteredOut { get; internal set; }
        public bool Hidden { get; set; }
        internal int VisibleIndex { get; set; }
        public bool HiddenResolved { get { return Hidden || IsFilteredOut; } }
        /// <summary>Drops the row's cell objects; they are made again when asked for.</summary>
        public void DeallocateCells() { _cells = null; }
        public virtual bool Expanded { get; set; }
        public int Height { get; set; }
        public object Tag { get; set; }
        public string Description { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public CellsCollection Cells { get { return _cells ?? (_cells = new CellsCollection(this)); } }
        public bool Selected
        {
            get { return _selected; }
            set { if (_grid != null) _grid.SetRowSelected(this, value); else _selected = value; }
        }
        internal bool SelectedFlag { get { return _selected; } set { _selected = value; } }

        internal object GetCellValue(UltraGridColumn col)
        {
            if (col == null) return null;
            if (col.PropertyDescriptor != null && ListObject != null)
            {
                try { return col.PropertyDescriptor.GetValue(ListObject); }
                catch (Exception ex) when (!(ex is OutOfMemoryException)) { return null; }
            }
            object v;
            if (_unbound != null && _unbound.TryGetValue(col, out v)) return v;
            return null;
        }
        public string GetCellText(UltraGridColumn col) { return col.FormatValue(GetCellValue(col)); }

        internal void SetCellValue(UltraGridColumn col, object value)
        {
            if (col.PropertyDescriptor != null && ListObject != null)
            {
                object v = value;
                var t = col.PropertyDescriptor.PropertyType;
                var nt = System.Nullable.GetUnderlyingType(t) ?? t;
                if (v != null && v != DBNull.Value && !nt.IsInstanceOfType(v))
                {
                    if (v is string && ((string)v).Length == 0 && (nt.IsValueType || t == typeof(object))) v = t == nt && nt.IsValueType ? (ListObject is System.Data.DataRowView ? DBNull.Value : Activator.CreateInstance(nt)) : null;
                    else v = nt.IsEnum ? Enum.Parse(nt, v.ToString()) : Convert.ChangeType(v, nt, CultureInfo.CurrentCulture);
                }
                if (v == null && ListObject is System.Data.DataRowView) v = DBNull.Value;
                col.PropertyDescriptor.SetValue(ListObject, v);
            }
            else
            {
                if (_unbound == null) _unbound = new Dictionary<UltraGridColumn, object>();
                _unbound[col] = value;
            }
        }

        public void Activate() { if (_grid != null) _grid.ActiveRow = this; }
        /// <summary>Removes the row's item from the data source.</summary>
        public bool Delete() { return Delete(true); }
        public bool Delete(bool displayPrompt) { return _grid != null && _grid.DeleteRows(new[] { this }, displayPrompt); }
        public void Refresh() { _grid?.Invalidate(); }
        public override string ToString() { return ListObject == null ? base.ToString() : ListObject.ToString(); }
    }


    /// <summary>A row that heads the rows sharing one value of a group-by column.</summary>
    public partial class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGrid grid, UltraGridBand band, UltraGridColumn column, object value)
            : base(grid, band, null, -1)
        { Column = column; Value = value; Rows = new RowsCollection(band, this); }
        public override bool IsGroupByRow { get { return true; } }
        public UltraGridColumn Column { get; private set; }
        public object Value { get; private set; }
        public string ValueAsDisplayText { get { return Column.FormatValue(Value); } }
        public RowsCollection Rows { get; private set; }
        private bool _expanded;
        public override bool Expanded { get { return _expanded; } set { _expanded = value; _grid?.RememberExpanded(this, value); _grid?.DisplayChanged(); } }
    }

    /// <summary>Walks the rows of a collection.</summary>
    public partial class RowEnumerator : IEnumerator
    {
        private readonly List<UltraGridRow> _rows;
        private int _i = -1;
        internal RowEnumerator(List<UltraGridRow> rows) { _rows = rows; }
        public UltraGridRow Current { get { return _rows[_i]; } }
        object IEnumerator.Current { get { return Current; } }
        public bool MoveNext() { return ++_i < _rows.Count; }
        public void Reset() { _i = -1; }
    }

    /// <summary>Rows at one level: the top rows of the grid, or the rows of a group.</summary>
    public partial class RowsCollection : IEnumerable
    {
        internal readonly List<UltraGridRow> _rows = new List<UltraGridRow>();
        internal RowsCollection(UltraGridBand band, UltraGridRow parent) { Band = band; ParentRow = parent; }
        public UltraGridBand Band { get; private set; }
        public UltraGridRow ParentRow { get; private set; }
        public int Count { get { return _rows.Count; } }
        public UltraGridRow this[int index] { get { return _rows[index]; } }
        public bool IsGroupByRows { get { return _rows.Count > 0 && _rows[0].IsGroupByRow; } }
        internal void Add(UltraGridRow r) { r.Index = _rows.Count; r.ParentCollection = this; _rows.Add(r); }

        /// <summary>Every data row under this collection that passes the filters, in shown order.</summary>
        public UltraGridRow[] GetFilteredInNonGroupByRows()
        {
            var l = new List<UltraGridRow>();
            Collect(l, true);
            return l.ToArray();
        }
        internal UltraGridRow[] GetAllNonGroupByRows()
        {
            var l = new List<UltraGridRow>();
            Collect(l, false);
            return l.ToArray();
        }
        private void Collect(List<UltraGridRow> l, bool filteredIn)
        {
            foreach (var r in _rows)
            {
                var g = r as UltraGridGroupByRow;
                if (g != null) g.Rows.Collect(l, filteredIn);
                else if (!filteredIn || !r.IsFilteredOut) l.Add(r);
            }
        }
        public int FilteredInNonGroupByRowCount { get { return GetFilteredInNonGroupByRows().Length; } }
        /// <summary>The rows shown: rows not filtered out, children of expanded groups, and the summary footer.</summary>
        public int VisibleRowCount
        {
            get
            {
                int n = 0;
                foreach (var r in _rows)
                {
                    if (r.IsFilteredOut || r.Hidden) continue;
                    n++;
                    var g = r as UltraGridGroupByRow;
                    if (g != null && g.Expanded) n += g.Rows.VisibleRowCount;
                }
                if (ParentRow == null && Band != null && Band.Summaries.Count > 0) n++;
                return n;
            }
        }
        /// <summary>The summaries of the band, computed over the filtered-in data rows of this collection.</summary>
        public SummaryValuesCollection SummaryValues
        {
            get
            {
                var vals = new List<SummaryValue>();
                if (Band != null)
                {
                    var rows = GetFilteredInNonGroupByRows();
                    foreach (var s in Band.Summaries.List) vals.Add(new SummaryValue(s, s.Calculate(rows)));
                }
                return new SummaryValuesCollection(vals);
            }
        }
        public void ExpandAll(bool recursive) { SetExpanded(true, recursive); }
        public void CollapseAll(bool recursive) { SetExpanded(false, recursive); }
        private void SetExpanded(bool value, bool recursive)
        {
            foreach (var r in _rows)
            {
                var g = r as UltraGridGroupByRow;
                if (g == null) continue;
                g.Expanded = value;
                if (recursive) g.Rows.SetExpanded(value, true);
            }
        }
        public UltraGridRow[] All { get { return _rows.ToArray(); } }
        public RowEnumerator GetEnumerator() { return new RowEnumerator(_rows); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A cell: the value of a row's item under a column.</summary>
    public partial class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; private set; }
        public UltraGridColumn Column { get; private set; }
        public UltraGridBand Band { get { return Column.Band; } }
        public object Value
        {
            get { return Row.GetCellValue(Column); }
            set { Row.SetCellValue(Column, value); Row._grid?.DisplayChanged(); }
        }
        public string Text { get { return Column.FormatValue(Value); } }
        public object OriginalValue { get { return Value; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public object Tag { get; set; }
        public void Activate() { if (Row._grid != null) { Row._grid.ActiveRow = Row; Row._grid.ActiveCell = this; } }
        public void Refresh() { Row._grid?.DisplayChanged(); }
        public override string ToString() { return Text; }
    }

    /// <summary>The cells of a row, by column index, key or column.</summary>
    public partial class CellsCollection : IEnumerable
    {
        private readonly UltraGridRow _row;
        private readonly Dictionary<UltraGridColumn, UltraGridCell> _cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal CellsCollection(UltraGridRow row) { _row = row; }
        public int Count { get { return _row.Band.Columns.Count; } }
        public UltraGridCell this[UltraGridColumn column]
        {
            get { UltraGridCell c; if (!_cells.TryGetValue(column, out c)) { c = new UltraGridCell(_row, column); _cells[column] = c; } return c; }
        }
        public UltraGridCell this[int index] { get { return this[_row.Band.Columns[index]]; } }
        public UltraGridCell this[string key] { get { return this[_row.Band.Columns[key]]; } }
        public IEnumerator GetEnumerator()
        {
            var l = new List<UltraGridCell>();
            foreach (UltraGridColumn c in _row.Band.Columns) l.Add(this[c]);
            return l.GetEnumerator();
        }
    }

    public partial class SelectedRowsCollection : IEnumerable
    {
        internal readonly List<UltraGridRow> _rows = new List<UltraGridRow>();
        private readonly UltraGrid _grid;
        internal SelectedRowsCollection(UltraGrid grid) { _grid = grid; }
        public int Count { get { return _rows.Count; } }
        public UltraGridRow this[int i] { get { return _rows[i]; } }
        public void Add(UltraGridRow r) { r.Selected = true; }
        public void AddRange(UltraGridRow[] rows) { foreach (var r in rows) r.Selected = true; }
        public void Remove(UltraGridRow r) { r.Selected = false; }
        public void Clear() { foreach (var r in _rows.ToArray()) r.Selected = false; }
        public UltraGridRow[] All { get { return _rows.ToArray(); } }
        public bool Contains(UltraGridRow r) { return _rows.Contains(r); }
        public IEnumerator GetEnumerator() { return _rows.ToArray().GetEnumerator(); }
    }

    /// <summary>The scrolling area of the grid's rows.</summary>
    public partial class RowScrollRegion
    {
        private readonly UltraGrid _grid;
        internal RowScrollRegion(UltraGrid grid) { _grid = grid; }
        public void ScrollRowIntoView(UltraGridRow row) { _grid.ScrollRowIntoView(row); }
    }


    /// <summary>What is selected in the grid.</summary>
    public partial class Selected
    {
        internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); }
        public SelectedRowsCollection Rows { get; private set; }
    }

    // ---- event arguments and handlers ----
    public partial class BandEventArgs : EventArgs { public BandEventArgs(UltraGridBand band) { Band = band; } public UltraGridBand Band { get; private set; } }
    public delegate void BandEventHandler(object sender, BandEventArgs e);
    public partial class RowEventArgs : EventArgs { public RowEventArgs(UltraGridRow row) { Row = row; } public UltraGridRow Row { get; private set; } }
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public enum RowArea { Cells, RowSelector, GroupByRow }
    public partial class DoubleClickRowEventArgs : EventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow row, RowArea area) { Row = row; RowArea = area; }
        public UltraGridRow Row { get; private set; }
        public RowArea RowArea { get; private set; }
    }
    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);
    public partial class DoubleClickCellEventArgs : EventArgs { public DoubleClickCellEventArgs(UltraGridCell cell) { Cell = cell; } public UltraGridCell Cell { get; private set; } }
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);
    public partial class DoubleClickHeaderEventArgs : EventArgs { public DoubleClickHeaderEventArgs(HeaderBase header) { Header = header; } public HeaderBase Header { get; private set; } }
    public delegate void DoubleClickHeaderEventHandler(object sender, DoubleClickHeaderEventArgs e);
    public partial class AfterSelectChangeEventArgs : EventArgs { public AfterSelectChangeEventArgs(Type type) { Type = type; } public Type Type { get; private set; } }
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public partial class AfterColPosChangedEventArgs : EventArgs
    {
        public AfterColPosChangedEventArgs(PosChanged posChanged, ColumnHeader[] headers) { PosChanged = posChanged; ColumnHeaders = headers; }
        public PosChanged PosChanged { get; private set; }
        public ColumnHeader[] ColumnHeaders { get; private set; }
    }
    public delegate void AfterColPosChangedEventHandler(object sender, AfterColPosChangedEventArgs e);
    public partial class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row, bool reinitialize) { Row = row; ReInitialize = reinitialize; }
        public UltraGridRow Row { get; private set; }
        public bool ReInitialize { get; private set; }
    }
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);
    public partial class CellDataErrorEventArgs : EventArgs
    {
        public CellDataErrorEventArgs(bool forceExit) { ForceExit = forceExit; }
        public bool ForceExit { get; private set; }
        public bool RaiseErrorEvent { get; set; } = true;
        public bool RestoreOriginalValue { get; set; } = true;
        public bool StayInEditMode { get; set; } = true;
    }
    public delegate void CellDataErrorEventHandler(object sender, CellDataErrorEventArgs e);
    public partial class ErrorEventArgs : EventArgs
    {
        public ErrorEventArgs(string text, Exception exception) { ErrorText = text; Exception = exception; }
        public string ErrorText { get; set; }
        public Exception Exception { get; private set; }
        public bool Cancel { get; set; }
        public ErrorType ErrorType { get; set; }
    }
    public enum ErrorType { Generic, Data, MaskInput, Printing }
    public delegate void ErrorEventHandler(object sender, ErrorEventArgs e);
    public partial class AfterSummaryDialogEventArgs : EventArgs
    {
        public AfterSummaryDialogEventArgs(UltraGridColumn column, bool summariesChanged) { Column = column; SummariesChanged = summariesChanged; }
        public UltraGridColumn Column { get; private set; }
        public bool SummariesChanged { get; private set; }
    }
    public delegate void AfterSummaryDialogEventHandler(object sender, AfterSummaryDialogEventArgs e);
    public partial class AfterRowFilterChangedEventArgs : EventArgs
    {
        public AfterRowFilterChangedEventArgs(UltraGridColumn column, ColumnFilter filter) { Column = column; NewColumnFilter = filter; }
        public UltraGridColumn Column { get; private set; }
        public ColumnFilter NewColumnFilter { get; private set; }
    }
    public delegate void AfterRowFilterChangedEventHandler(object sender, AfterRowFilterChangedEventArgs e);
}
