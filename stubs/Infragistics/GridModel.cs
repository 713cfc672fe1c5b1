// Stands in for Infragistics.Win.UltraWinGrid (NetAdvantage UltraWinGrid): the layout, bands, columns, sorting,
// grouping, filters and summaries of the grid. The rows and the control that shows them are in GridRows.cs and
// UltraGrid.cs.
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
    public enum AllowAddNew { Default, No, Yes, TemplateOnTop, TemplateOnBottom, FixedAddRowOnTop, FixedAddRowOnBottom, TemplateOnTopWithTabRepeat }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowRowSummaries { Default, False, True, BasedOnDataType, SingleSummary, SingleSummaryBasedOnDataType }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText, ActivateOnly }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, DropDown, DropDownList, DropDownValidate, Button, DropDownCalendar, Date, DateTime, DateTimeWithoutDropDown, DateWithoutDropDown, Time, TimeWithSpin, Integer, IntegerNonNegative, IntegerPositive, Double, DoubleNonNegative, DoublePositive, Currency, CurrencyNonNegative, CurrencyPositive, URL, Color, Font, Image, FormattedText, TriStateCheckBox }
    public enum GroupBySummaryDisplayStyle { Default, Text, SummaryCells, SummaryCellsAlwaysBelowDescription }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum LoadStyle { PreloadRows, LoadOnDemand }
    public enum Nullable { Automatic, Null, EmptyString, Nothing, Disallow }
    public enum PosChanged { Moved, Sized, Swapped, HiddenStateChanged }
    public enum ExcludeFromColumnChooser { Default, True, False }
    public enum RowSelectorHeaderStyle { Default, None, ExtendFirstColumn, SeparateElement, ColumnChooserButton, ColumnChooserButtonFixedSize }
    public enum RowConnectorStyle { Default, None, Dotted, Dashed, Solid, Inset, Raised }
    public enum RowLayoutStyle { None, ColumnLayout, GroupLayout }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Deferred, Immediate }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum SortIndicator { None, Ascending, Descending, Disabled }
    [Flags] public enum SummaryDisplayAreas { Default = 0, None = 1, Top = 2, TopFixed = 4, Bottom = 8, BottomFixed = 16, InGroupByRows = 32, GroupByRowsFooter = 64, HideDataRowFooters = 128, RootRowsFootersOnly = 256 }
    public enum SummaryType { Average, Count, Custom, Formula, Maximum, Minimum, Sum }
    public enum ViewStyle { SingleBand, MultiBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy, Card }
    public enum FilterLogicalOperator { And, Or }
    public enum FilterComparisionOperator { Equals, NotEquals, LessThan, LessThanOrEqualTo, GreaterThan, GreaterThanOrEqualTo, Like, Match, NotLike, DoesNotMatch, StartsWith, DoesNotStartWith, EndsWith, DoesNotEndWith, Contains, DoesNotContain, Custom }
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }

    /// <summary>Settings that bands and the layout share; unset values fall back to the layout's.</summary>
    public partial class UltraGridOverride
    {
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public AllowRowSummaries AllowRowSummaries { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public int CellPadding { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public RowSizing RowSizing { get; set; }
        public int RowSizingAutoMaxLines { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SelectType SelectTypeGroupByRow { get; set; }
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public GroupBySummaryDisplayStyle GroupBySummaryDisplayStyle { get; set; }
        public DefaultableBoolean WrapHeaderText { get; set; }
        public int MaxSelectedRows { get; set; }
        public int MaxSelectedCells { get; set; }
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance HotTrackCellAppearance { get; set; } = new Appearance();
        public Appearance HotTrackRowAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance RowSelectorAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance SummaryFooterCaptionAppearance { get; set; } = new Appearance();
        public Appearance SummaryValueAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
    }

    /// <summary>The box above the grid where group-by columns are shown.</summary>
    public partial class GroupByBox
    {
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; } = true;
        public string Prompt { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
    }

    /// <summary>The whole layout of a grid: its bands, settings and appearances.</summary>
    public partial class UltraGridLayout
    {
        private UltraGridOverride _override = new UltraGridOverride();
        private ViewStyleBand _viewStyleBand;
        internal UltraGrid _grid;

        public UltraGridLayout() { Bands = new BandsCollection(this); }
        internal UltraGridLayout(UltraGrid grid) : this() { _grid = grid; }

        public UltraGrid Grid { get { return _grid; } }
        public BandsCollection Bands { get; private set; }
        /// <summary>The bands the designer code sets up before the data source is bound.</summary>
        public BandsCollection BandsSerializer { get { return Bands; } }
        public UltraGridOverride Override { get { return _override; } set { _override = value ?? new UltraGridOverride(); } }
        public Appearance Appearance { get; set; } = new Appearance();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public DefaultableBoolean CaptionVisible { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public LoadStyle LoadStyle { get; set; }
        public RowConnectorStyle RowConnectorStyle { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public object Tag { get; set; }
        public string Key { get; set; }

        public ViewStyleBand ViewStyleBand
        {
            get { return _viewStyleBand; }
            set
            {
                _viewStyleBand = value;
                GroupByBox.Hidden = value != ViewStyleBand.OutlookGroupBy;
                if (value != ViewStyleBand.OutlookGroupBy)
                    foreach (UltraGridBand b in Bands) b.SortedColumns.ClearGroupBy();
                Changed();
            }
        }

        /// <summary>The rows shown at the top level.</summary>
        public RowsCollection Rows { get { return _grid == null ? new RowsCollection(Bands.Count > 0 ? Bands[0] : null, null) : _grid.Rows; } }

        internal void Changed() { if (_grid != null) _grid.LayoutChanged(); }

        public void Reset() { }
    }


    /// <summary>The bands of a layout.</summary>
    public partial class BandsCollection : IEnumerable
    {
        private readonly List<UltraGridBand> _bands = new List<UltraGridBand>();
        private readonly UltraGridLayout _layout;
        internal BandsCollection(UltraGridLayout layout) { _layout = layout; }
        public int Count { get { return _bands.Count; } }
        public UltraGridBand this[int index]
        {
            get
            {
                if (index == 0 && _bands.Count == 0) Add(new UltraGridBand("Band 0", -1) { AutoCreated = true });
                return _bands[index];
            }
        }
        public UltraGridBand this[string key] { get { return _bands.Find(b => b.Key == key); } }
        public UltraGridBand Add(UltraGridBand band)
        {
            band._layout = _layout;
            // A band the designer code adds takes the place of the empty band made on first use.
            if (_bands.Count == 1 && _bands[0].AutoCreated && _bands[0].Columns.Count == 0 && !band.AutoCreated) _bands.Clear();
            band.Index = _bands.Count; _bands.Add(band); return band;
        }
        public void AddRange(object[] bands) { foreach (UltraGridBand b in bands) Add(b); }
        public void Clear() { _bands.Clear(); }
        public UltraGridBand[] All { get { return _bands.ToArray(); } }
        public bool Exists(string key) { return this[key] != null; }
        public IEnumerator GetEnumerator() { return _bands.GetEnumerator(); }
    }

    /// <summary>A level of the grid's data: its columns, sort, filters and summaries.</summary>
    public partial class UltraGridBand
    {
        internal UltraGridLayout _layout;
        private UltraGridOverride _override;
        public UltraGridBand() : this("Band 0", -1) { }
        public UltraGridBand(string key, int parentIndex)
        {
            Key = key;
            Columns = new ColumnsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
            Summaries = new SummarySettingsCollection(this);
            ColumnFilters = new ColumnFiltersCollection(this);
        }
        public string Key { get; set; }
        public int Index { get; internal set; }
        internal bool AutoCreated;
        public UltraGridLayout Layout { get { return _layout; } }
        public ColumnsCollection Columns { get; private set; }
        public SortedColumnsCollection SortedColumns { get; private set; }
        public SummarySettingsCollection Summaries { get; private set; }
        public ColumnFiltersCollection ColumnFilters { get; private set; }
        public UltraGridOverride Override { get { return _override ?? (_override = new UltraGridOverride()); } set { _override = value; } }
        internal bool HasOverride { get { return _override != null; } }
        public bool Hidden { get; set; }
        public bool HeaderVisible { get; set; }
        public bool HasSortedColumns { get { return SortedColumns.Count > 0; } }
        public BandHeader Header { get; } = new BandHeader();
        public string SummaryFooterCaption { get; set; } = "Grand Summaries";
        public RowLayoutStyle RowLayoutStyle { get; set; }
        public object Tag { get; set; }
        /// <summary>Hides every column but the ones named.</summary>
        public void AddNew() { if (_layout != null && _layout._grid != null) _layout._grid.AddNewRow(); }
        internal void Changed() { if (_layout != null) _layout.Changed(); }

        /// <summary>The column settings that a row uses: an Override set on the band first, else the layout's.</summary>
        internal T Setting<T>(Func<UltraGridOverride, T> get, T unset)
        {
            if (_override != null) { var v = get(_override); if (!Equals(v, unset)) return v; }
            if (_layout != null) return get(_layout.Override);
            return unset;
        }
    }

    public partial class BandHeader
    {
        public string Caption { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }

    /// <summary>The header of a column.</summary>
    public partial class HeaderBase
    {
        public string Caption { get; set; }
        public int VisiblePosition { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public string ToolTipText { get; set; }
        public UltraGridColumn Column { get; internal set; }
        public UltraGridBand Band { get { return Column == null ? null : Column.Band; } }
    }

    public partial class ColumnHeader : HeaderBase { }

    public partial class RowLayoutColumnInfo
    {
        public Size PreferredCellSize { get; set; }
    }

    /// <summary>A column of a band: bound to a property of the data source's items, or unbound.</summary>
    public partial class UltraGridColumn
    {
        private readonly ColumnHeader _header = new ColumnHeader();
        private int _width = 100;
        private bool _hidden;
        internal object _unboundDefault;
        internal SortIndicator _sortIndicator;

        public UltraGridColumn() : this("") { }
        public UltraGridColumn(string key) : this(key, -1, null, 0, SortIndicator.None, false) { }
        public UltraGridColumn(string key, int index, int? width, int visiblePosition, SortIndicator sort, bool hidden)
        {
            Key = key; _header.Column = this; _header.Caption = key; _header.VisiblePosition = visiblePosition;
            _sortIndicator = sort; _hidden = hidden; if (width.HasValue) _width = width.Value;
        }

        public string Key { get; set; }
        public int Index { get; internal set; }
        public UltraGridBand Band { get; internal set; }
        public ColumnHeader Header { get { return _header; } }
        public PropertyDescriptor PropertyDescriptor { get; internal set; }
        public Type DataType
        {
            get { return _dataType ?? (PropertyDescriptor != null ? PropertyDescriptor.PropertyType : typeof(string)); }
            set { _dataType = value; }
        }
        private Type _dataType;
        public int Width { get { return _width; } set { _width = value; Band?.Changed(); } }
        public bool Hidden { get { return _hidden; } set { if (_hidden != value) { _hidden = value; Band?.Changed(); } } }
        public string Format { get; set; }
        public Nullable Nullable { get; set; }
        public ColumnStyle Style { get; set; }
        public Activation CellActivation { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowSummaries { get; set; }
        public ExcludeFromColumnChooser ExcludeFromColumnChooser { get; set; }
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public RowLayoutColumnInfo RowLayoutColumnInfo { get; } = new RowLayoutColumnInfo();
        public Control EditorControl { get; set; }
        public Control EditorComponent { get { return EditorControl; } set { EditorControl = value; } }
        /// <summary>Compares two cells of this column for sorting, in place of their values.</summary>
        public IComparer SortComparer { get; set; }
        public object Tag { get; set; }
        public bool IsGroupByColumn { get { return Band != null && Band.SortedColumns.IsGroupBy(this); } }
        public SortIndicator SortIndicator
        {
            get { return _sortIndicator; }
            set
            {
                _sortIndicator = value;
                if (Band == null) return;
                if (value == SortIndicator.Ascending || value == SortIndicator.Descending) Band.SortedColumns.Mark(this);
                else Band.SortedColumns.Unmark(this);
                Band.Changed();
            }
        }

        /// <summary>The text shown for a value: from the combo editor's items, else formatted with Format.</summary>
        internal string FormatValue(object value)
        {
            if (value == null || value == DBNull.Value) return "";
            var ed = EditorControl as Infragistics.Win.UltraWinEditors.UltraComboEditor;
            if (ed != null) foreach (var i in ed.Items) if (Equals(i.DataValue, value)) return ed.TextOf(i);
            if (!string.IsNullOrEmpty(Format) && value is IFormattable f) return f.ToString(Format, CultureInfo.CurrentCulture);
            if (value is DateTime d)
            {
                if (Style == ColumnStyle.Date) return d.ToShortDateString();
                if (Style == ColumnStyle.Time) return d.ToShortTimeString();
            }
            if (Style == ColumnStyle.Currency && value is IFormattable c) return c.ToString("C", CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public override string ToString() { return Key; }
    }

    /// <summary>Walks the columns of a collection.</summary>
    public partial class ColumnEnumerator : IEnumerator
    {
        private readonly List<UltraGridColumn> _cols;
        private int _i = -1;
        internal ColumnEnumerator(List<UltraGridColumn> cols) { _cols = cols; }
        public UltraGridColumn Current { get { return _cols[_i]; } }
        object IEnumerator.Current { get { return Current; } }
        public bool MoveNext() { return ++_i < _cols.Count; }
        public void Reset() { _i = -1; }
    }

    /// <summary>The columns of a band, by index or key.</summary>
    public partial class ColumnsCollection : IEnumerable
    {
        private readonly List<UltraGridColumn> _cols = new List<UltraGridColumn>();
        private readonly UltraGridBand _band;
        internal ColumnsCollection(UltraGridBand band) { _band = band; }
        public UltraGridBand Band { get { return _band; } }
        public int Count { get { return _cols.Count; } }
        public UltraGridColumn this[int index] { get { return _cols[index]; } }
        public UltraGridColumn this[string key]
        {
            get
            {
                var c = Find(key);
                if (c == null) throw new ArgumentException("Key not found: " + key, "key");
                return c;
            }
        }
        public UltraGridColumn this[UltraGridColumn column] { get { return column; } }
        internal UltraGridColumn Find(string key)
        {
            foreach (var c in _cols) if (string.Equals(c.Key, key, StringComparison.Ordinal)) return c;
            foreach (var c in _cols) if (string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)) return c;
            return null;
        }
        public bool Exists(string key) { return Find(key) != null; }
        public int IndexOf(string key) { var c = Find(key); return c == null ? -1 : c.Index; }
        public UltraGridColumn Add() { return Add("Column" + _cols.Count); }
        public UltraGridColumn Add(string key) { return Add(key, key); }
        public UltraGridColumn Add(string key, string caption)
        {
            var c = new UltraGridColumn(key);
            c.Header.Caption = caption;
            c.Header.VisiblePosition = _cols.Count;
            Attach(c);
            return c;
        }
        public void AddRange(object[] columns) { foreach (UltraGridColumn c in columns) Attach(c); }
        internal void Attach(UltraGridColumn c)
        {
            c.Band = _band; c.Index = _cols.Count; _cols.Add(c);
            if (c._sortIndicator == SortIndicator.Ascending || c._sortIndicator == SortIndicator.Descending) _band.SortedColumns.Mark(c);
            _band.Changed();
        }
        /// <summary>Removes a column with its sort, summaries and filter.</summary>
        public void Remove(UltraGridColumn c)
        {
            _cols.Remove(c); Reindex();
            _band.SortedColumns.Unmark(c);
            foreach (var s in _band.Summaries.List.ToArray()) if (s.SourceColumn == c) _band.Summaries.List.Remove(s);
            _band.ColumnFilters.Forget(c);
            _band.Changed();
        }
        public void Remove(string key) { var c = Find(key); if (c != null) Remove(c); }
        public void RemoveAt(int index) { Remove(_cols[index]); }
        internal void Clear() { _cols.Clear(); }
        internal List<UltraGridColumn> List { get { return _cols; } }
        private void Reindex() { for (int i = 0; i < _cols.Count; i++) _cols[i].Index = i; }
        public UltraGridColumn[] All { get { return _cols.ToArray(); } }
        /// <summary>The columns in the order they are shown.</summary>
        internal List<UltraGridColumn> InVisibleOrder()
        {
            var l = new List<UltraGridColumn>(_cols);
            l.Sort((a, b) => a.Header.VisiblePosition != b.Header.VisiblePosition ? a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition) : a.Index.CompareTo(b.Index));
            return l;
        }
        public ColumnEnumerator GetEnumerator() { return new ColumnEnumerator(_cols); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>The columns a band sorts by, group-by columns first.</summary>
    public partial class SortedColumnsCollection : IEnumerable
    {
        private readonly List<UltraGridColumn> _cols = new List<UltraGridColumn>();
        private readonly HashSet<UltraGridColumn> _groupBy = new HashSet<UltraGridColumn>();
        private readonly UltraGridBand _band;
        internal SortedColumnsCollection(UltraGridBand band) { _band = band; }
        public int Count { get { return _cols.Count; } }
        public UltraGridColumn this[int index] { get { return _cols[index]; } }
        public UltraGridColumn this[string key] { get { return _cols.Find(c => c.Key == key); } }
        public int Add(string key, bool descending) { return Add(_band.Columns[key], descending, false); }
        public int Add(string key, bool descending, bool groupBy) { return Add(_band.Columns[key], descending, groupBy); }
        public int Add(UltraGridColumn column, bool descending) { return Add(column, descending, false); }
        public int Add(UltraGridColumn column, bool descending, bool groupBy)
        {
            _cols.Remove(column);
            if (groupBy)
            {
                _groupBy.Add(column);
                int at = 0; while (at < _cols.Count && _groupBy.Contains(_cols[at])) at++;
                _cols.Insert(at, column);
                if (_band.Layout != null && _band.Layout.ViewStyleBand != ViewStyleBand.OutlookGroupBy) _band.Layout.ViewStyleBand = ViewStyleBand.OutlookGroupBy;
            }
            else { _groupBy.Remove(column); _cols.Add(column); }
            column._sortIndicator = descending ? SortIndicator.Descending : SortIndicator.Ascending;
            _band.Changed();
            return _cols.IndexOf(column);
        }
        public void Remove(UltraGridColumn column) { Unmark(column); column._sortIndicator = SortIndicator.None; _band.Changed(); }
        public void Remove(string key) { var c = this[key]; if (c != null) Remove(c); }
        public void RemoveAt(int index) { Remove(_cols[index]); }
        public void Clear() { foreach (var c in _cols) c._sortIndicator = SortIndicator.None; _cols.Clear(); _groupBy.Clear(); _band.Changed(); }
        public bool Exists(string key) { return this[key] != null; }
        internal bool IsGroupBy(UltraGridColumn c) { return _groupBy.Contains(c); }
        internal void Mark(UltraGridColumn c) { if (!_cols.Contains(c)) _cols.Add(c); }
        internal void Unmark(UltraGridColumn c) { _cols.Remove(c); _groupBy.Remove(c); }
        internal void ClearGroupBy() { foreach (var c in _groupBy) { _cols.Remove(c); c._sortIndicator = SortIndicator.None; } _groupBy.Clear(); }
        internal List<UltraGridColumn> GroupByColumns { get { return _cols.FindAll(c => _groupBy.Contains(c)); } }
        internal List<UltraGridColumn> SortColumns { get { return _cols.FindAll(c => !_groupBy.Contains(c)); } }
        public IEnumerator GetEnumerator() { return _cols.ToArray().GetEnumerator(); }
    }

    /// <summary>A summary (sum, count, ...) of a column, shown in the footer of the rows.</summary>
    public partial class SummarySettings
    {
        public SummarySettings(string key, SummaryType type, UltraGridColumn source) { Key = key; SummaryType = type; SourceColumn = source; }
        public string Key { get; set; }
        public SummaryType SummaryType { get; set; }
        public UltraGridColumn SourceColumn { get; set; }
        public string DisplayFormat { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public bool Hidden { get; set; }
        public UltraGridBand Band { get; internal set; }
        public object Tag { get; set; }

        /// <summary>The summary of the rows given.</summary>
        internal object Calculate(IEnumerable<UltraGridRow> rows)
        {
            int count = 0; decimal sum = 0; object min = null, max = null; int numeric = 0;
            foreach (var r in rows)
            {
                var v = SourceColumn == null ? null : r.GetCellValue(SourceColumn);
                if (v == null || v == DBNull.Value) continue;
                count++;
                if (IsNumber(v)) { sum += Convert.ToDecimal(v, CultureInfo.InvariantCulture); numeric++; }
                var cv = v as IComparable;
                if (cv != null)
                {
                    if (min == null || cv.CompareTo(min) < 0) min = v;
                    if (max == null || cv.CompareTo(max) > 0) max = v;
                }
            }
            switch (SummaryType)
            {
                case SummaryType.Count: return count;
                case SummaryType.Sum: return sum;
                case SummaryType.Average: return numeric == 0 ? 0m : sum / numeric;
                case SummaryType.Minimum: return min;
                case SummaryType.Maximum: return max;
                default: return null;
            }
        }
        internal static bool IsNumber(object v) { return v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float || v is uint || v is ulong || v is ushort || v is sbyte; }
    }

    /// <summary>The summaries of a band.</summary>
    public partial class SummarySettingsCollection : IEnumerable
    {
        private readonly List<SummarySettings> _list = new List<SummarySettings>();
        private readonly UltraGridBand _band;
        internal SummarySettingsCollection(UltraGridBand band) { _band = band; }
        public int Count { get { return _list.Count; } }
        public SummarySettings this[int i] { get { return _list[i]; } }
        public SummarySettings this[string key] { get { return _list.Find(s => s.Key == key); } }
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn source)
        {
            var s = new SummarySettings(key, type, source) { Band = _band };
            _list.RemoveAll(x => x.Key == key);
            _list.Add(s); _band.Changed(); return s;
        }
        public SummarySettings Add(SummaryType type, UltraGridColumn source) { return Add(source.Key + type, type, source); }
        public void Remove(SummarySettings s) { _list.Remove(s); _band.Changed(); }
        public void Remove(string key) { var s = this[key]; if (s != null) Remove(s); }
        public void Clear() { _list.Clear(); _band.Changed(); }
        public bool Exists(string key) { return this[key] != null; }
        internal List<SummarySettings> List { get { return _list; } }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }


    /// <summary>A computed summary of a set of rows.</summary>
    public partial class SummaryValue
    {
        internal SummaryValue(SummarySettings s, object value) { SummarySettings = s; Value = value; }
        public SummarySettings SummarySettings { get; private set; }
        public object Value { get; private set; }
        public string SummaryText
        {
            get
            {
                string v = Value is IFormattable f && SummarySettings.SourceColumn != null && !string.IsNullOrEmpty(SummarySettings.SourceColumn.Format) ? f.ToString(SummarySettings.SourceColumn.Format, CultureInfo.CurrentCulture) : Convert.ToString(Value, CultureInfo.CurrentCulture);
                if (!string.IsNullOrEmpty(SummarySettings.DisplayFormat)) return string.Format(SummarySettings.DisplayFormat, Value);
                return SummarySettings.SummaryType + " = " + v;
            }
        }
        public Appearance Appearance { get { return SummarySettings.Appearance; } }
        public string Key { get { return SummarySettings.Key; } }
    }

    public partial class SummaryValuesCollection : IEnumerable
    {
        private readonly List<SummaryValue> _list = new List<SummaryValue>();
        internal SummaryValuesCollection(IEnumerable<SummaryValue> values) { _list.AddRange(values); }
        public int Count { get { return _list.Count; } }
        public SummaryValue this[int i] { get { return _list[i]; } }
        public SummaryValue this[string key] { get { return _list.Find(s => s.Key == key); } }
        public SummaryValue this[SummarySettings s] { get { return _list.Find(v => v.SummarySettings == s); } }
        public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
    }

    /// <summary>A condition a row's cell must meet to stay shown.</summary>
    public partial class FilterCondition
    {
        public FilterCondition() { }
        public FilterCondition(FilterComparisionOperator op, object compareValue) { ComparisionOperator = op; CompareValue = compareValue; }
        public FilterCondition(UltraGridColumn column, FilterComparisionOperator op, object compareValue) : this(op, compareValue) { Column = column; }
        public FilterComparisionOperator ComparisionOperator { get; set; }
        public object CompareValue { get; set; }
        public UltraGridColumn Column { get; internal set; }

        /// <summary>Whether a cell value meets the condition.</summary>
        internal bool MeetsCriteria(object value)
        {
            string s = value == null || value == DBNull.Value ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
            string c = CompareValue == null || CompareValue == DBNull.Value ? "" : Convert.ToString(CompareValue, CultureInfo.CurrentCulture);
            int cmp = Compare(value, CompareValue, s, c);
            switch (ComparisionOperator)
            {
                case FilterComparisionOperator.Equals: return cmp == 0;
                case FilterComparisionOperator.NotEquals: return cmp != 0;
                case FilterComparisionOperator.LessThan: return cmp < 0;
                case FilterComparisionOperator.LessThanOrEqualTo: return cmp <= 0;
                case FilterComparisionOperator.GreaterThan: return cmp > 0;
                case FilterComparisionOperator.GreaterThanOrEqualTo: return cmp >= 0;
                case FilterComparisionOperator.StartsWith: return s.StartsWith(c, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.DoesNotStartWith: return !s.StartsWith(c, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.EndsWith: return s.EndsWith(c, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.DoesNotEndWith: return !s.EndsWith(c, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.Contains: return s.IndexOf(c, StringComparison.CurrentCultureIgnoreCase) >= 0;
                case FilterComparisionOperator.DoesNotContain: return s.IndexOf(c, StringComparison.CurrentCultureIgnoreCase) < 0;
                case FilterComparisionOperator.Like: return Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(s, c, Microsoft.VisualBasic.CompareMethod.Text);
                case FilterComparisionOperator.NotLike: return !Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(s, c, Microsoft.VisualBasic.CompareMethod.Text);
                case FilterComparisionOperator.Match: return System.Text.RegularExpressions.Regex.IsMatch(s, c);
                case FilterComparisionOperator.DoesNotMatch: return !System.Text.RegularExpressions.Regex.IsMatch(s, c);
                default: return true;
            }
        }

        private static int Compare(object v, object cv, string s, string c)
        {
            if (v != null && v != DBNull.Value && cv != null && cv != DBNull.Value)
            {
                try
                {
                    if (v is DateTime) return ((DateTime)v).CompareTo(Convert.ToDateTime(cv, CultureInfo.CurrentCulture));
                    if (SummarySettings.IsNumber(v)) return Convert.ToDecimal(v, CultureInfo.CurrentCulture).CompareTo(Convert.ToDecimal(cv, CultureInfo.CurrentCulture));
                }
                catch (FormatException) { }
                catch (InvalidCastException) { }
            }
            return string.Compare(s, c, StringComparison.CurrentCultureIgnoreCase);
        }
    }

    public partial class FilterConditionsCollection : IEnumerable
    {
        private readonly List<FilterCondition> _list = new List<FilterCondition>();
        private readonly ColumnFilter _filter;
        internal FilterConditionsCollection(ColumnFilter f) { _filter = f; }
        public int Count { get { return _list.Count; } }
        public FilterCondition this[int i] { get { return _list[i]; } }
        public FilterCondition Add(FilterComparisionOperator op, object value) { return Add(new FilterCondition(op, value)); }
        public FilterCondition Add(FilterCondition c) { c.Column = _filter.Column; _list.Add(c); _filter.Changed(); return c; }
        public void Remove(FilterCondition c) { _list.Remove(c); _filter.Changed(); }
        public void Clear() { _list.Clear(); _filter.Changed(); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }

    /// <summary>The filter conditions on one column.</summary>
    public partial class ColumnFilter
    {
        internal ColumnFilter(UltraGridColumn column) { Column = column; FilterConditions = new FilterConditionsCollection(this); }
        public UltraGridColumn Column { get; private set; }
        public FilterConditionsCollection FilterConditions { get; private set; }
        private FilterLogicalOperator _op;
        public FilterLogicalOperator LogicalOperator { get { return _op; } set { _op = value; Changed(); } }
        internal void Changed() { Column?.Band?.Changed(); }
        internal bool Passes(UltraGridRow row)
        {
            if (FilterConditions.Count == 0) return true;
            var v = row.GetCellValue(Column);
            bool any = false, all = true;
            foreach (FilterCondition c in FilterConditions) { bool m = c.MeetsCriteria(v); any |= m; all &= m; }
            return LogicalOperator == FilterLogicalOperator.Or ? any : all;
        }
    }

    public partial class ColumnFiltersCollection : IEnumerable
    {
        private readonly Dictionary<UltraGridColumn, ColumnFilter> _filters = new Dictionary<UltraGridColumn, ColumnFilter>();
        private readonly UltraGridBand _band;
        internal ColumnFiltersCollection(UltraGridBand band) { _band = band; }
        public ColumnFilter this[UltraGridColumn column]
        {
            get { ColumnFilter f; if (!_filters.TryGetValue(column, out f)) { f = new ColumnFilter(column); _filters[column] = f; } return f; }
        }
        public ColumnFilter this[string key] { get { return this[_band.Columns[key]]; } }
        public ColumnFilter this[int index] { get { return this[_band.Columns[index]]; } }
        public int Count { get { return _band.Columns.Count; } }
        internal void Forget(UltraGridColumn c) { _filters.Remove(c); }
        public void ClearAllFilters() { foreach (var f in _filters.Values) f.FilterConditions.Clear(); }
        internal bool Passes(UltraGridRow row)
        {
            foreach (var f in _filters.Values) if (!f.Passes(row)) return false;
            return true;
        }
        public IEnumerator GetEnumerator()
        {
            var l = new List<ColumnFilter>();
            foreach (UltraGridColumn c in _band.Columns) l.Add(this[c]);
            return l.GetEnumerator();
        }
    }

}
