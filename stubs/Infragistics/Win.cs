// Stands in for Infragistics.Win (NetAdvantage): appearances, the defaultable boolean and the shared enums
// the parts set on Infragistics controls. Appearances are applied to the WinForms controls that show them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Raised, Inset, InsetSoft, RaisedSoft, Rounded1, Rounded4, TwoColor, WindowsVista, Etched }
    public enum GradientStyle { Default, None, Vertical, Horizontal, Circular, Rectangular, Elliptical, ForwardDiagonal, BackwardDiagonal, VerticalBump, HorizontalBump, GlassTop20, GlassTop37, GlassTop50, Glass }
    public enum GradientAlignment { Default, Element, Client, Form, Container }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, WindowsVista }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum ValueListSortStyle { None, Ascending, Descending, AscendingByValue, DescendingByValue }

    /// <summary>How an Infragistics element looks: colours, gradient, alignment and font.</summary>
    public partial class Appearance : ICloneable
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public HAlign TextHAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextVAlignAsString { get { return TextVAlign.ToString(); } set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); } }
        public string TextHAlignAsString { get { return TextHAlign.ToString(); } set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); } }
        public object Image { get; set; }
        public Cursor Cursor { get; set; }
        public object Clone() { return MemberwiseClone(); }
        

        /// <summary>Applies this appearance to a WinForms cell style.</summary>
        internal void ApplyTo(DataGridViewCellStyle style, Font baseFont)
        {
            if (style == null) return;
            if (!BackColor.IsEmpty && BackColor.A == 255) style.BackColor = BackColor;
            if (!ForeColor.IsEmpty) style.ForeColor = ForeColor;
            if (TextHAlign == HAlign.Right) style.Alignment = DataGridViewContentAlignment.MiddleRight;
            else if (TextHAlign == HAlign.Center) style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            else if (TextHAlign == HAlign.Left) style.Alignment = DataGridViewContentAlignment.MiddleLeft;
        }

        /// <summary>Applies this appearance to a WinForms control.</summary>
        internal void ApplyTo(Control c)
        {
            if (c == null) return;
            if (!BackColor.IsEmpty && BackColor.A == 255) c.BackColor = BackColor;
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
        }
    }

    /// <summary>An item of a value list: a data value and the text shown for it.</summary>
    public partial class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) : this(dataValue, dataValue == null ? "" : dataValue.ToString()) { }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public Appearance Appearance { get; } = new Appearance();
        public int Index { get; internal set; }
        public override string ToString() { return DisplayText ?? ""; }
    }

    /// <summary>The items of a value list.</summary>
    public partial class ValueListItemsCollection : IEnumerable<ValueListItem>
    {
        private readonly List<ValueListItem> _items = new List<ValueListItem>();
        public event EventHandler Changed;
        public int Count { get { return _items.Count; } }
        public ValueListItem this[int index] { get { return _items[index]; } }
        public ValueListItem Add(ValueListItem item) { item.Index = _items.Count; _items.Add(item); OnChanged(); return item; }
        public ValueListItem Add(object dataValue) { return Add(new ValueListItem(dataValue)); }
        public ValueListItem Add(object dataValue, string displayText) { return Add(new ValueListItem(dataValue, displayText)); }
        public void AddRange(ValueListItem[] items) { foreach (var i in items) { i.Index = _items.Count; _items.Add(i); } OnChanged(); }
        public void Remove(ValueListItem item) { _items.Remove(item); Reindex(); OnChanged(); }
        public void RemoveAt(int index) { _items.RemoveAt(index); Reindex(); OnChanged(); }
        public void Clear() { _items.Clear(); OnChanged(); }
        public bool Contains(ValueListItem item) { return _items.Contains(item); }
        public int IndexOf(ValueListItem item) { return _items.IndexOf(item); }
        internal void Sort(Comparison<ValueListItem> cmp) { _items.Sort(cmp); Reindex(); OnChanged(); }
        private void Reindex() { for (int i = 0; i < _items.Count; i++) _items[i].Index = i; }
        private void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }
        public IEnumerator<ValueListItem> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }
}
