// Stands in for Infragistics.Win.UltraWinGrid.UltraGrid (NetAdvantage UltraWinGrid): a grid on the WinForms
// DataGridView. It binds to a data source through the WinForms binding helpers, keeps its own rows (sorted,
// grouped and filtered as the layout says) and shows them in the DataGridView, one row per shown grid row.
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

    /// <summary>What the grid controls share: a layout and a data source.</summary>
    public abstract partial class UltraGridBase : DataGridView
    {
        public abstract UltraGridLayout DisplayLayout { get; }
        public new abstract object DataSource { get; set; }
        public abstract void DataBind();
    }

    public partial class UltraGrid : UltraGridBase
    {
        private readonly UltraGridLayout _layout;
        private object _dataSource;
        private string _dataMember = "";
        private IBindingList _watched;
        private readonly List<UltraGridRow> _dataRows = new List<UltraGridRow>();
        private RowsCollection _root;
        private bool _rowsDirty = true, _displayDirty, _displayPending, _filling;
        private UltraGridRow _activeRow;
        private UltraGridCell _activeCell;
        private readonly Dictionary<string, bool> _expanded = new Dictionary<string, bool>();

        public UltraGrid()
        {
            _layout = new UltraGridLayout(this);
            Selected = new Selected(this);
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToOrderColumns = false;
            RowHeadersVisible = false;
            ReadOnly = true;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            BackgroundColor = SystemColors.Window;
            _root = new RowsCollection(null, null);
        }

        public override UltraGridLayout DisplayLayout { get { return _layout; } }
        public Selected Selected { get; private set; }
        public bool SyncWithCurrencyManager { get; set; } = true;

        public override object DataSource
        {
            get { return _dataSource; }
            set { _dataSource = value; Watch(); DataBind(); }
        }

        public new string DataMember
        {
            get { return _dataMember; }
            set { _dataMember = value ?? ""; DataBind(); }
        }


        /// <summary>The rows at the top level, grouped and sorted as the layout says.</summary>
        public new RowsCollection Rows
        {
            get { if (_rowsDirty) Regroup(); return _root; }
        }

        public UltraGridRow ActiveRow
        {
            get { return _activeRow; }
            set
            {
                if (_activeRow == value) return;
                _activeRow = value;
                if (value != null && !_filling)
                {
                    foreach (DataGridViewRow r in base.Rows)
                        if (r.Tag == value && r.Cells.Count > 0)
                        {
                            _filling = true;
                            try { CurrentCell = FirstVisibleCell(r); } catch (InvalidOperationException) { } finally { _filling = false; }
                        }
                }
            }
        }

        /// <summary>The scroll region of the rows: brings a row into view.</summary>
        public RowScrollRegion ActiveRowScrollRegion { get { return new RowScrollRegion(this); } }

        public event CancelEventHandler SelectionDrag;
        private Point _dragFrom = Point.Empty;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var hit = HitTest(e.X, e.Y);
            _dragFrom = e.Button == MouseButtons.Left && hit.RowIndex >= 0 && hit.RowIndex < base.Rows.Count && base.Rows[hit.RowIndex].Selected ? e.Location : Point.Empty;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (_dragFrom.IsEmpty || e.Button != MouseButtons.Left) return;
            var d = SystemInformation.DragSize;
            if (Math.Abs(e.X - _dragFrom.X) < d.Width && Math.Abs(e.Y - _dragFrom.Y) < d.Height) return;
            _dragFrom = Point.Empty;
            SelectionDrag?.Invoke(this, new CancelEventArgs());
        }

        internal void ScrollRowIntoView(UltraGridRow row)
        {
            foreach (DataGridViewRow dr in base.Rows)
                if (dr.Tag == row) { try { FirstDisplayedScrollingRowIndex = dr.Index; } catch (InvalidOperationException) { } return; }
        }

        public UltraGridCell ActiveCell { get { return _activeCell; } set { _activeCell = value; if (value != null) ActiveRow = value.Row; } }

        // ---- events ----
        public event InitializeRowEventHandler InitializeRow;
        public event BandEventHandler AfterSortChange;
        public event AfterColPosChangedEventHandler AfterColPosChanged;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event DoubleClickCellEventHandler DoubleClickCell;
        public event DoubleClickHeaderEventHandler DoubleClickHeader;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event CellDataErrorEventHandler CellDataError;
        public event ErrorEventHandler Error;
        public event AfterSummaryDialogEventHandler AfterSummaryDialog;
        public event AfterRowFilterChangedEventHandler AfterRowFilterChanged;
        public event CancelEventHandler BeforeEnterEditMode;
        public event EventHandler AfterRowsDeleted;
        public event RowEventHandler AfterRowUpdate;

        /// <summary>Raises AfterRowFilterChanged after code changed a column's filter conditions.</summary>
        internal void OnAfterRowFilterChanged(UltraGridColumn column, ColumnFilter filter) { AfterRowFilterChanged?.Invoke(this, new AfterRowFilterChangedEventArgs(column, filter)); }
        internal void OnAfterSummaryDialog(UltraGridColumn column, bool changed) { AfterSummaryDialog?.Invoke(this, new AfterSummaryDialogEventArgs(column, changed)); }

        // ---- binding ----
        private void Watch()
        {
            if (_watched != null) _watched.ListChanged -= OnListChanged;
            _watched = Binding.List(_dataSource, _dataMember) as IBindingList;
            if (_watched != null) _watched.ListChanged += OnListChanged;
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemChanged: DisplayChanged(); break;
                case ListChangedType.PropertyDescriptorAdded:
                case ListChangedType.PropertyDescriptorChanged:
                case ListChangedType.PropertyDescriptorDeleted: DataBind(); break;
                default: LoadDataRows(); LayoutChanged(); break;
            }
        }

        /// <summary>Reads the columns and rows of the data source again.</summary>
        public override void DataBind()
        {
            var band = _layout.Bands[0];
            BuildColumns(band);
            LoadDataRows();
            _activeRow = null;
            Selected.Rows._rows.Clear();
            foreach (var r in _dataRows) InitializeRow?.Invoke(this, new InitializeRowEventArgs(r, false));
            LayoutChanged();
        }

        private void BuildColumns(UltraGridBand band)
        {
            PropertyDescriptorCollection props = null;
            if (_dataSource != null)
            {
                try { props = Binding.ItemProperties(Binding.List(_dataSource, _dataMember)); }
                catch (ArgumentException) { props = null; }
            }
            var seen = new HashSet<string>();
            if (props != null)
            {
                var tl = Binding.List(_dataSource, _dataMember) as ITypedList;
                if (tl != null && string.IsNullOrEmpty(band.Key)) band.Key = tl.GetListName(null);
                foreach (PropertyDescriptor pd in props)
                {
                    if (typeof(IList).IsAssignableFrom(pd.PropertyType) && pd.PropertyType != typeof(byte[])) continue;
                    seen.Add(pd.Name);
                    var col = band.Columns.Find(pd.Name);
                    if (col == null)
                    {
                        col = new UltraGridColumn(pd.Name);
                        col.Header.Caption = string.IsNullOrEmpty(pd.DisplayName) ? pd.Name : pd.DisplayName;
                        col.Header.VisiblePosition = band.Columns.Count;
                        col.PropertyDescriptor = pd;
                        band.Columns.Attach(col);
                    }
                    else col.PropertyDescriptor = pd;
                }
            }
            foreach (var c in band.Columns.All)
                if (c.PropertyDescriptor != null && !seen.Contains(c.PropertyDescriptor.Name)) band.Columns.Remove(c);
        }

        private void LoadDataRows()
        {
            _dataRows.Clear();
            var band = _layout.Bands[0];
            if (_dataSource == null) return;
            IEnumerable list;
            try { list = Binding.List(_dataSource, _dataMember) as IEnumerable; }
            catch (ArgumentException) { list = null; }
            if (list == null || list is string) return;
            int i = 0;
            foreach (var item in list) _dataRows.Add(new UltraGridRow(this, band, item, i++));
        }

        /// <summary>Called when the layout changed: rows are grouped again and shown again.</summary>
        internal void LayoutChanged() { _rowsDirty = true; DisplayChanged(); }

        /// <summary>Called when what is shown changed: the DataGridView is filled again, once, when the UI is idle.</summary>
        internal void DisplayChanged()
        {
            _displayDirty = true;
            if (IsHandleCreated && !_displayPending && !IsDisposed)
            {
                _displayPending = true;
                BeginInvoke(new MethodInvoker(RefreshDisplay));
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (_displayDirty) RefreshDisplay();
        }

        public override void Refresh() { RefreshDisplay(); base.Refresh(); }

        // ---- grouping, sorting, filtering ----
        private void Regroup()
        {
            _rowsDirty = false;
            var band = _layout.Bands[0];
            foreach (var r in _dataRows) r.IsFilteredOut = !band.ColumnFilters.Passes(r);
            var sorted = new List<UltraGridRow>(_dataRows);
            var sortCols = band.SortedColumns.SortColumns;
            if (sortCols.Count > 0)
            {
                var keyed = new List<KeyValuePair<int, UltraGridRow>>();
                for (int i = 0; i < sorted.Count; i++) keyed.Add(new KeyValuePair<int, UltraGridRow>(i, sorted[i]));
                keyed.Sort((a, b) =>
                {
                    foreach (var c in sortCols)
                    {
                        int r = c.SortComparer != null ? c.SortComparer.Compare(a.Value.Cells[c], b.Value.Cells[c]) : CompareValues(a.Value.GetCellValue(c), b.Value.GetCellValue(c));
                        if (r != 0) return c.SortIndicator == SortIndicator.Descending ? -r : r;
                    }
                    return a.Key.CompareTo(b.Key);
                });
                sorted = keyed.ConvertAll(k => k.Value);
            }
            _root = new RowsCollection(band, null);
            var groupCols = band.SortedColumns.GroupByColumns;
            if (_layout.ViewStyleBand == ViewStyleBand.OutlookGroupBy && groupCols.Count > 0) Group(_root, sorted, groupCols, 0, "");
            else foreach (var r in sorted) _root.Add(r);
        }

        private void Group(RowsCollection into, List<UltraGridRow> rows, List<UltraGridColumn> groupCols, int level, string path)
        {
            var col = groupCols[level];
            var groups = new List<KeyValuePair<object, List<UltraGridRow>>>();
            foreach (var r in rows)
            {
                var v = r.GetCellValue(col);
                var g = groups.Find(x => CompareValues(x.Key, v) == 0);
                if (g.Value == null) { g = new KeyValuePair<object, List<UltraGridRow>>(v, new List<UltraGridRow>()); groups.Add(g); }
                g.Value.Add(r);
            }
            groups.Sort((a, b) => col.SortIndicator == SortIndicator.Descending ? -CompareValues(a.Key, b.Key) : CompareValues(a.Key, b.Key));
            foreach (var g in groups)
            {
                var gr = new UltraGridGroupByRow(this, into.Band, col, g.Key);
                string key = path + "|" + col.Key + "=" + Convert.ToString(g.Key, CultureInfo.InvariantCulture);
                bool exp; if (_expanded.TryGetValue(key, out exp)) gr.ExpandedQuiet = exp;
                gr.PathKey = key;
                int shown = g.Value.FindAll(x => !x.IsFilteredOut).Count;
                gr.Description = (col.Header.Caption ?? col.Key) + ": " + col.FormatValue(g.Key) + " (" + shown + (shown == 1 ? " item)" : " items)");
                gr.IsFilteredOut = shown == 0;
                into.Add(gr);
                if (level + 1 < groupCols.Count) Group(gr.Rows, g.Value, groupCols, level + 1, key);
                else foreach (var r in g.Value) gr.Rows.Add(r);
            }
        }

        internal void RememberExpanded(UltraGridGroupByRow g, bool value) { if (g.PathKey != null) _expanded[g.PathKey] = value; }

        internal static int CompareValues(object a, object b)
        {
            bool an = a == null || a == DBNull.Value, bn = b == null || b == DBNull.Value;
            if (an || bn) return an && bn ? 0 : (an ? -1 : 1);
            if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
            if (SummarySettings.IsNumber(a) && SummarySettings.IsNumber(b)) return Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(b));
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCultureIgnoreCase);
        }

        // ---- showing ----
        private List<UltraGridColumn> _shown = new List<UltraGridColumn>();

        private bool CanEdit(UltraGridColumn c)
        {
            var band = c.Band;
            if (band.Setting(o => o.AllowUpdate, DefaultableBoolean.Default) == DefaultableBoolean.False) return false;
            if (c.CellActivation == Activation.NoEdit || c.CellActivation == Activation.Disabled || c.CellActivation == Activation.ActivateOnly) return false;
            var cca = c.CellClickAction != CellClickAction.Default ? c.CellClickAction : band.Setting(o => o.CellClickAction, CellClickAction.Default);
            if (cca == CellClickAction.RowSelect || cca == CellClickAction.CellSelect || cca == CellClickAction.ActivateOnly) return false;
            return c.PropertyDescriptor == null || !c.PropertyDescriptor.IsReadOnly;
        }

        /// <summary>Fills the DataGridView with the shown columns and rows.</summary>
        public void RefreshDisplay()
        {
            _displayDirty = false; _displayPending = false;
            if (IsDisposed) return;
            var rows = Rows;
            var band = _layout.Bands[0];
            _filling = true;
            try
            {
                base.Rows.Clear();
                base.Columns.Clear();
                _shown = band.Columns.InVisibleOrder().FindAll(c => !c.Hidden);
                var ov = _layout.Override;
                _layout.Appearance.ApplyTo(this);
                if (!_layout.Appearance.BackColor.IsEmpty && _layout.Appearance.BackColor.A == 255) BackgroundColor = _layout.Appearance.BackColor;
                RowHeadersVisible = band.Setting(o => o.RowSelectors, DefaultableBoolean.Default) == DefaultableBoolean.True;
                var srt = band.Setting(o => o.SelectTypeRow, SelectType.Default);
                MultiSelect = srt != SelectType.Single && srt != SelectType.None;
                bool anyEdit = false;
                foreach (var c in _shown)
                {
                    DataGridViewColumn dc = (c.DataType == typeof(bool) || c.Style == ColumnStyle.CheckBox) ? new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                    dc.Name = c.Key;
                    dc.HeaderText = c.Header.Caption ?? c.Key;
                    dc.Width = Math.Max(c.Width, 5);
                    dc.SortMode = DataGridViewColumnSortMode.Programmatic;
                    dc.Tag = c;
                    dc.ReadOnly = !CanEdit(c);
                    anyEdit |= !dc.ReadOnly;
                    ov.HeaderAppearance.ApplyTo(dc.HeaderCell.Style, Font);
                    c.Header.Appearance.ApplyTo(dc.HeaderCell.Style, Font);
                    ov.CellAppearance.ApplyTo(dc.DefaultCellStyle, Font);
                    c.CellAppearance.ApplyTo(dc.DefaultCellStyle, Font);
                    if (c.CellMultiLine == DefaultableBoolean.True || ov.CellMultiLine == DefaultableBoolean.True) dc.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                    if (!string.IsNullOrEmpty(c.Header.ToolTipText)) dc.ToolTipText = c.Header.ToolTipText;
                    base.Columns.Add(dc);
                    if (c.SortIndicator == SortIndicator.Ascending) dc.HeaderCell.SortGlyphDirection = SortOrder.Ascending;
                    else if (c.SortIndicator == SortIndicator.Descending) dc.HeaderCell.SortGlyphDirection = SortOrder.Descending;
                }
                ReadOnly = !anyEdit;
                if (_shown.Count == 0) return;
                int visible = 0;
                var allowAdd = band.Setting(o => o.AllowAddNew, AllowAddNew.Default);
                bool addRow = allowAdd != AllowAddNew.Default && allowAdd != AllowAddNew.No && !ReadOnly && Binding.List(_dataSource, _dataMember) is IBindingList bl && bl.AllowNew;
                bool addOnTop = allowAdd == AllowAddNew.TemplateOnTop || allowAdd == AllowAddNew.FixedAddRowOnTop || allowAdd == AllowAddNew.TemplateOnTopWithTabRepeat;
                if (addRow && addOnTop) AddTemplateRow();
                AddRows(rows, 0, ref visible);
                if (addRow && !addOnTop) AddTemplateRow();
                if (band.Summaries.Count > 0) AddSummaryRow(rows, band);
                if (_activeRow == null) { try { CurrentCell = null; } catch (InvalidOperationException) { } }
                else
                    foreach (DataGridViewRow r in base.Rows)
                        if (r.Tag == _activeRow) { try { CurrentCell = FirstVisibleCell(r); } catch (InvalidOperationException) { } break; }
                ClearSelection();
                foreach (DataGridViewRow r in base.Rows)
                {
                    var gr = r.Tag as UltraGridRow;
                    if (gr != null && gr.SelectedFlag) r.Selected = true;
                }
            }
            finally { _filling = false; }
        }

        private static DataGridViewCell FirstVisibleCell(DataGridViewRow r)
        {
            foreach (DataGridViewCell c in r.Cells) if (c.Visible) return c;
            return null;
        }

        private void AddRows(RowsCollection rows, int depth, ref int visible)
        {
            var ov = _layout.Override;
            foreach (UltraGridRow r in rows)
            {
                if (r.IsFilteredOut || r.Hidden) continue;
                int idx = base.Rows.Add();
                var dr = base.Rows[idx];
                dr.Tag = r;
                r.VisibleIndex = visible++;
                var g = r as UltraGridGroupByRow;
                if (g != null)
                {
                    PlainCells(dr);
                    int textCol = _shown.FindIndex(c => !(base.Columns[_shown.IndexOf(c)] is DataGridViewCheckBoxColumn));
                    if (textCol >= 0) dr.Cells[textCol].Value = new string(' ', depth * 4) + (g.Expanded ? "- " : "+ ") + g.Description;
                    dr.ReadOnly = true;
                    dr.DefaultCellStyle.Font = new Font(Font, FontStyle.Bold);
                    ov.GroupByRowAppearance.ApplyTo(dr.DefaultCellStyle, Font);
                    if (g.Expanded) AddRows(g.Rows, depth + 1, ref visible);
                    continue;
                }
                for (int i = 0; i < _shown.Count; i++)
                {
                    var c = _shown[i];
                    if (base.Columns[i] is DataGridViewCheckBoxColumn)
                    {
                        var v = r.GetCellValue(c);
                        dr.Cells[i].Value = v is bool ? v : false;
                    }
                    else dr.Cells[i].Value = r.GetCellText(c);
                    var cell = r.Cells[c];
                    cell.Appearance.ApplyTo(dr.Cells[i].Style, Font);
                }
                ov.RowAppearance.ApplyTo(dr.DefaultCellStyle, Font);
                r.Appearance.ApplyTo(dr.DefaultCellStyle, Font);
            }
        }

        /// <summary>Leaves the check boxes of a group or summary row empty.</summary>
        private static void PlainCells(DataGridViewRow dr)
        {
            // (Replacing the cells would be plainer, but Mono's DataGridView loops on it.)
            for (int i = 0; i < dr.Cells.Count; i++)
                if (dr.Cells[i] is DataGridViewCheckBoxCell) { dr.Cells[i].Value = null; dr.Cells[i].ReadOnly = true; }
        }

        private void AddTemplateRow()
        {
            int idx = base.Rows.Add();
            base.Rows[idx].Tag = AddRowMarker;
            _layout.Override.TemplateAddRowAppearance.ApplyTo(base.Rows[idx].DefaultCellStyle, Font);
        }

        private void AddSummaryRow(RowsCollection rows, UltraGridBand band)
        {
            var vals = rows.SummaryValues;
            int idx = base.Rows.Add();
            var dr = base.Rows[idx];
            PlainCells(dr);
            dr.ReadOnly = true;
            dr.DefaultCellStyle.Font = new Font(Font, FontStyle.Bold);
            _layout.Override.SummaryValueAppearance.ApplyTo(dr.DefaultCellStyle, Font);
            bool captionPlaced = false;
            for (int i = 0; i < _shown.Count; i++)
            {
                if (base.Columns[i] is DataGridViewCheckBoxColumn) continue;
                var texts = new List<string>();
                foreach (SummaryValue v in vals) if (v.SummarySettings.SourceColumn == _shown[i]) texts.Add(v.SummaryText);
                if (texts.Count > 0) dr.Cells[i].Value = string.Join(Environment.NewLine, texts);
                else if (!captionPlaced) { dr.Cells[i].Value = (band.SummaryFooterCaption ?? "").Replace("[GROUPBYROWVALUE]", ""); captionPlaced = true; }
            }
        }

        // ---- user actions ----
        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnColumnHeaderMouseClick(e);
            if (e.Button != MouseButtons.Left || e.ColumnIndex < 0 || e.ColumnIndex >= _shown.Count) return;
            var col = _shown[e.ColumnIndex];
            var band = col.Band;
            var action = band.Setting(o => o.HeaderClickAction, HeaderClickAction.Default);
            if (action != HeaderClickAction.SortSingle && action != HeaderClickAction.SortMulti && action != HeaderClickAction.ExternalSortSingle && action != HeaderClickAction.ExternalSortMulti) return;
            bool descending = col.SortIndicator == SortIndicator.Ascending;
            bool multi = (action == HeaderClickAction.SortMulti || action == HeaderClickAction.ExternalSortMulti) && (ModifierKeys & Keys.Control) == Keys.Control;
            if (!multi) foreach (var c in band.SortedColumns.SortColumns) if (c != col) band.SortedColumns.Remove(c);
            band.SortedColumns.Add(col, descending, col.IsGroupByColumn);
            AfterSortChange?.Invoke(this, new BandEventArgs(band));
        }

        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            if (_filling) return;
            var col = e.Column.Tag as UltraGridColumn;
            if (col == null) return;
            col.SetWidthQuiet(e.Column.Width);
            AfterColPosChanged?.Invoke(this, new AfterColPosChangedEventArgs(PosChanged.Sized, new[] { col.Header }));
        }

        protected override void OnCellClick(DataGridViewCellEventArgs e)
        {
            base.OnCellClick(e);
            var r = RowAt(e.RowIndex);
            if (r == null || r.IsGroupByRow || e.ColumnIndex < 0 || e.ColumnIndex >= _shown.Count) return;
            var cell = r.Cells[_shown[e.ColumnIndex]];
            _activeCell = cell;
            var fte = cell.Column.EditorControl as Infragistics.Win.FormattedLinkLabel.UltraFormattedTextEditor;
            if (fte != null && !string.IsNullOrEmpty(cell.Text)) fte.OnLinkClicked(cell.Text, cell.Text, cell);
        }

        protected override void OnCellDoubleClick(DataGridViewCellEventArgs e)
        {
            base.OnCellDoubleClick(e);
            if (e.RowIndex < 0)
            {
                if (e.ColumnIndex >= 0 && e.ColumnIndex < _shown.Count) DoubleClickHeader?.Invoke(this, new DoubleClickHeaderEventArgs(_shown[e.ColumnIndex].Header));
                return;
            }
            var r = RowAt(e.RowIndex);
            if (r == null) return;
            var g = r as UltraGridGroupByRow;
            if (g != null) { g.Expanded = !g.Expanded; DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(g, RowArea.GroupByRow)); return; }
            if (e.ColumnIndex >= 0 && e.ColumnIndex < _shown.Count) DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(r.Cells[_shown[e.ColumnIndex]]));
            DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(r, e.ColumnIndex < 0 ? RowArea.RowSelector : RowArea.Cells));
        }

        /// <summary>The grid fills its rows itself: the row DataGridView selects when it is moved to another parent is no user's selection.</summary>
        protected override void OnBindingContextChanged(EventArgs e)
        {
            _filling = true;
            try { base.OnBindingContextChanged(e); } finally { _filling = false; }
        }

        protected override void OnSelectionChanged(EventArgs e)
        {
            base.OnSelectionChanged(e);
            if (_filling) return;
            var sel = Selected.Rows._rows;
            foreach (var r in sel) r.SelectedFlag = false;
            sel.Clear();
            foreach (DataGridViewRow dr in base.Rows)
            {
                var r = dr.Tag as UltraGridRow;
                if (r != null && dr.Selected) { r.SelectedFlag = true; sel.Add(r); }
            }
            if (CurrentRow != null)
            {
                var cr = CurrentRow.Tag as UltraGridRow;
                if (cr != null && cr != _activeRow)
                {
                    _activeRow = cr;
                }
            }
            AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow)));
        }

        protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            base.OnCellBeginEdit(e);
            if (e.RowIndex >= 0 && e.RowIndex < base.Rows.Count && base.Rows[e.RowIndex].Tag == AddRowMarker)
            {
                // Typing into the add row adds an item to the data source, then edits its row.
                e.Cancel = true;
                int col = e.ColumnIndex;
                var added = AddNewRow();
                if (added != null) BeginInvoke(new MethodInvoker(() => { RefreshDisplay(); EditCell(added, col); }));
                return;
            }
            var r = RowAt(e.RowIndex);
            if (r == null || r.IsGroupByRow || e.ColumnIndex < 0 || e.ColumnIndex >= _shown.Count) { e.Cancel = true; return; }
            var cell = r.Cells[_shown[e.ColumnIndex]];
            _activeRow = r; _activeCell = cell;
            var a = new CancelEventArgs();
            BeforeEnterEditMode?.Invoke(this, a);
            if (a.Cancel) { e.Cancel = true; return; }
            var editor = cell.Column.EditorControl as Infragistics.Win.UltraWinEditors.UltraComboEditor;
            if (editor != null) { e.Cancel = true; ShowDropDown(cell, e.RowIndex, e.ColumnIndex, editor); }
        }

        internal static readonly object AddRowMarker = new object();
        private ComboBox _dropDown;

        private void EditCell(UltraGridRow row, int col)
        {
            foreach (DataGridViewRow dr in base.Rows)
                if (dr.Tag == row && col >= 0 && col < dr.Cells.Count) { CurrentCell = dr.Cells[col]; BeginEdit(true); return; }
        }

        /// <summary>Edits a cell through the column's combo editor: a list of its items over the cell, in the editor's style
        /// (an editable drop-down takes the text typed, on Enter or on leaving it).</summary>
        private void ShowDropDown(UltraGridCell cell, int rowIndex, int colIndex, Infragistics.Win.UltraWinEditors.UltraComboEditor editor)
        {
            if (_dropDown == null)
            {
                _dropDown = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Visible = false };
                _dropDown.SelectionChangeCommitted += (s, ev) => CommitDropDown();
                _dropDown.Leave += (s, ev) => CommitText();
                Controls.Add(_dropDown);
            }
            _dropDown.Tag = cell;
            _dropDown.Items.Clear();
            _dropDown.DropDownStyle = ((ComboBox)editor).DropDownStyle;
            _dropDown.Text = Convert.ToString(cell.Value);
            var items = new List<ValueListItem>(editor.Items);
            if (editor.SortStyle == ValueListSortStyle.Ascending) items.Sort((a, b) => string.Compare(editor.TextOf(a), editor.TextOf(b), StringComparison.CurrentCultureIgnoreCase));
            foreach (var i in items) _dropDown.Items.Add(new DropDownEntry(editor, i));
            var v = cell.Value;
            for (int i = 0; i < _dropDown.Items.Count; i++) if (Equals(((DropDownEntry)_dropDown.Items[i]).Item.DataValue, v)) _dropDown.SelectedIndex = i;
            var rect = GetCellDisplayRectangle(colIndex, rowIndex, false);
            _dropDown.SetBounds(rect.X, rect.Y, Math.Max(rect.Width, 60), rect.Height);
            _dropDown.Visible = true;
            _dropDown.BringToFront();
            _dropDown.Focus();
            try { _dropDown.DroppedDown = true; } catch (InvalidOperationException) { }
        }

        private sealed class DropDownEntry
        {
            internal readonly Infragistics.Win.UltraWinEditors.UltraComboEditor Editor; internal readonly ValueListItem Item;
            internal DropDownEntry(Infragistics.Win.UltraWinEditors.UltraComboEditor e, ValueListItem i) { Editor = e; Item = i; }
            public override string ToString() { return Editor.TextOf(Item); }
        }

        private void CommitDropDown()
        {
            var cell = _dropDown.Tag as UltraGridCell;
            var entry = _dropDown.SelectedItem as DropDownEntry;
            _dropDown.Visible = false;
            if (cell == null || entry == null) return;
            UpdateCell(cell, entry.Item.DataValue);
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (keyData == Keys.Enter && _dropDown != null && _dropDown.ContainsFocus) { CommitText(); return true; }
            return base.ProcessDialogKey(keyData);
        }

        /// <summary>The text typed into an editable drop-down: the item shown by it, else (unless limited to the list) the text.</summary>
        private void CommitText()
        {
            var cell = _dropDown.Tag as UltraGridCell;
            bool shown = _dropDown.Visible;
            _dropDown.Visible = false;
            var editor = cell?.Column.EditorControl as Infragistics.Win.UltraWinEditors.UltraComboEditor;
            if (!shown || editor == null || _dropDown.DropDownStyle != ComboBoxStyle.DropDown) return;
            DropDownEntry entry = null;
            foreach (DropDownEntry i in _dropDown.Items) if (i.ToString() == _dropDown.Text) entry = i;
            if (entry == null && (editor.LimitToList || _dropDown.Text == Convert.ToString(cell.Value))) return;
            object value = entry != null ? entry.Item.DataValue : _dropDown.Text;
            if (!Equals(value, cell.Value)) UpdateCell(cell, value);
        }

        /// <summary>Writes a value the user chose into a cell, with the update events around it.</summary>
        private void UpdateCell(UltraGridCell cell, object newValue)
        {
            var r = cell.Row;
            {
                try
                {
                    r.SetCellValue(cell.Column, newValue);
                    AfterRowUpdate?.Invoke(this, new RowEventArgs(r));
                }
                catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is ArgumentException || ex is OverflowException || ex is System.Data.DataException)
                {
                    var ce = new CellDataErrorEventArgs(false);
                    CellDataError?.Invoke(this, ce);
                    if (ce.RaiseErrorEvent) Error?.Invoke(this, new ErrorEventArgs(ex.Message, ex) { ErrorType = ErrorType.Data });
                }
            }
            DisplayChanged();
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (_filling || e.RowIndex < 0 || e.ColumnIndex < 0 || e.ColumnIndex >= _shown.Count) return;
            var r = RowAt(e.RowIndex);
            if (r == null || r.IsGroupByRow) return;
            var cell = r.Cells[_shown[e.ColumnIndex]];
            object newValue = base.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
            UpdateCell(cell, newValue);
        }

        protected override void OnCurrentCellDirtyStateChanged(EventArgs e)
        {
            base.OnCurrentCellDirtyStateChanged(e);
            if (IsCurrentCellDirty && CurrentCell is DataGridViewCheckBoxCell) CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Delete && !IsCurrentCellInEditMode && _layout.Bands[0].Setting(o => o.AllowDelete, DefaultableBoolean.Default) == DefaultableBoolean.True)
            {
                DeleteSelectedRows(true);
                e.Handled = true;
            }
        }

        private UltraGridRow RowAt(int index) { return index >= 0 && index < base.Rows.Count ? base.Rows[index].Tag as UltraGridRow : null; }

        internal void SetRowSelected(UltraGridRow row, bool value)
        {
            row.SelectedFlag = value;
            var sel = Selected.Rows._rows;
            if (value && !sel.Contains(row)) sel.Add(row);
            if (!value) sel.Remove(row);
            _filling = true;
            try { foreach (DataGridViewRow dr in base.Rows) if (dr.Tag == row) dr.Selected = value; }
            finally { _filling = false; }
        }

        public void DeleteSelectedRows() { DeleteSelectedRows(true); }
        public void DeleteSelectedRows(bool displayPrompt) { DeleteRows(Selected.Rows.All, displayPrompt); }

        /// <summary>Removes the rows' items from the data source, after BeforeRowsDeleted and the prompt.</summary>
        internal bool DeleteRows(UltraGridRow[] rows, bool displayPrompt)
        {
            rows = Array.FindAll(rows, r => !r.IsGroupByRow);
            if (rows.Length == 0) return false;
            if (displayPrompt && MessageBox.Show(this, "You have selected " + rows.Length + " row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) != DialogResult.Yes) return false;
            var list = Binding.List(_dataSource, _dataMember) as IList;
            foreach (var r in rows)
            {
                var drv = r.ListObject as System.Data.DataRowView;
                if (drv != null) drv.Delete();
                else if (list != null && !list.IsFixedSize && !list.IsReadOnly) list.Remove(r.ListObject);
                r.SelectedFlag = false;
                Selected.Rows._rows.Remove(r);
                if (_activeRow == r) _activeRow = null;
            }
            LoadDataRows();
            LayoutChanged();
            AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }

        /// <summary>Adds a new item to the data source (a bindable list) and activates its row.</summary>
        internal UltraGridRow AddNewRow()
        {
            var bl = Binding.List(_dataSource, _dataMember) as IBindingList;
            if (bl == null || !bl.AllowNew) return null;
            var item = bl.AddNew();
            var ce = item as IEditableObject; if (ce != null) ce.EndEdit();
            LoadDataRows();
            LayoutChanged();
            var row = _dataRows.Find(r => ReferenceEquals(r.ListObject, item) || Equals(r.ListObject, item));
            if (row != null) { InitializeRow?.Invoke(this, new InitializeRowEventArgs(row, false)); ActiveRow = row; }
            return row;
        }

        /// <summary>Commits the cell under edit, the text typed into its drop-down too (as Enter does).</summary>
        public void UpdateData() { if (_dropDown != null) CommitText(); if (IsCurrentCellInEditMode) EndEdit(); }


        /// <summary>Sets a column as wide as its header and the texts of the rows shown.</summary>
        internal void AutoResizeColumn(UltraGridColumn c)
        {
            int w = TextRenderer.MeasureText(c.Header.Caption ?? c.Key, Font).Width + 16;
            foreach (var r in Rows.GetFilteredInNonGroupByRows()) w = Math.Max(w, TextRenderer.MeasureText(r.GetCellText(c), Font).Width + 8);
            c.Width = w;
        }
        internal void AutoResizeAllColumns() { foreach (UltraGridColumn c in _layout.Bands[0].Columns) AutoResizeColumn(c); }

        public void Print() { using (var pd = new GridPrinter(this)) pd.Print(); }
    }

    /// <summary>Finds the list and the item properties of a data source (the WinForms binding helper is not in Mono).</summary>
    internal static class Binding
    {
        internal static object List(object dataSource, string dataMember)
        {
            if (dataSource == null) return null;
            var ds = dataSource as System.Data.DataSet;
            if (ds != null)
            {
                if (string.IsNullOrEmpty(dataMember)) return ds.Tables.Count > 0 ? ds.Tables[0].DefaultView : null;
                var t = ds.Tables[dataMember.Split('.')[0]];
                return t == null ? null : t.DefaultView;
            }
            object list = dataSource;
            var src = list as IListSource;
            if (src != null && !(list is IList)) list = src.GetList();
            if (!string.IsNullOrEmpty(dataMember) && !(list is System.Data.DataView))
            {
                foreach (var part in dataMember.Split('.'))
                {
                    var pd = ItemProperties(list)?.Find(part, true);
                    if (pd == null) break;
                    var l = list as IList;
                    object owner = l != null ? (l.Count > 0 ? l[0] : null) : list;
                    list = owner == null ? null : pd.GetValue(owner);
                    var listSource = list as IListSource; if (listSource != null && !(list is IList)) list = listSource.GetList();
                }
            }
            return list;
        }

        internal static PropertyDescriptorCollection ItemProperties(object list)
        {
            if (list == null) return null;
            var tl = list as ITypedList;
            if (tl != null) return tl.GetItemProperties(null);
            var t = ItemType(list);
            if (t != null && t != typeof(object)) return TypeDescriptor.GetProperties(t);
            var l = list as IList;
            if (l != null && l.Count > 0 && l[0] != null) return TypeDescriptor.GetProperties(l[0]);
            return list is IEnumerable ? new PropertyDescriptorCollection(new PropertyDescriptor[0]) : TypeDescriptor.GetProperties(list);
        }

        private static Type ItemType(object list)
        {
            var type = list.GetType();
            if (type.IsArray) return type.GetElementType();
            foreach (var i in type.GetInterfaces())
                if (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IList<>)) return i.GetGenericArguments()[0];
            var idx = type.GetProperty("Item", new[] { typeof(int) });
            return idx == null ? null : idx.PropertyType;
        }
    }

    public partial class UltraGridColumn
    {
        internal void SetWidthQuiet(int w) { _width = w; }
    }

    public partial class UltraGridGroupByRow
    {
        internal string PathKey;
        internal bool ExpandedQuiet { set { _expanded = value; } }
    }

    /// <summary>Prints the shown rows of a grid as a plain table, page after page.</summary>
    internal partial class GridPrinter : System.Drawing.Printing.PrintDocument
    {
        private readonly UltraGrid _grid;
        private UltraGridRow[] _rows;
        private int _next;
        internal GridPrinter(UltraGrid grid) { _grid = grid; }
        protected override void OnBeginPrint(System.Drawing.Printing.PrintEventArgs e) { base.OnBeginPrint(e); _rows = _grid.Rows.GetFilteredInNonGroupByRows(); _next = 0; }
        protected override void OnPrintPage(System.Drawing.Printing.PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            var cols = _grid.DisplayLayout.Bands[0].Columns.InVisibleOrder().FindAll(c => !c.Hidden);
            var m = e.MarginBounds;
            float total = 0; foreach (var c in cols) total += c.Width;
            float scale = total > 0 ? m.Width / total : 1, y = m.Top;
            using (var bold = new Font(_grid.Font, FontStyle.Bold))
            {
                float x = m.Left, h = bold.GetHeight(e.Graphics) + 4;
                foreach (var c in cols) { e.Graphics.DrawString(c.Header.Caption ?? c.Key, bold, Brushes.Black, new RectangleF(x, y, c.Width * scale, h)); x += c.Width * scale; }
                y += h;
                e.Graphics.DrawLine(Pens.Black, m.Left, y, m.Right, y);
            }
            float lh = _grid.Font.GetHeight(e.Graphics) + 4;
            while (_next < _rows.Length && y + lh <= m.Bottom)
            {
                float x = m.Left;
                foreach (var c in cols) { e.Graphics.DrawString(_rows[_next].GetCellText(c), _grid.Font, Brushes.Black, new RectangleF(x, y, c.Width * scale, lh)); x += c.Width * scale; }
                y += lh; _next++;
            }
            e.HasMorePages = _next < _rows.Length;
        }
    }
}
