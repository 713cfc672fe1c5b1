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
    public enum ButtonStyle { Default, Standard, Flat, Office2007RibbonButton, WindowsVistaButton, Button3D, Borderless, Popup }
    public enum UIElementButtonStyle { Default, Button, Button3D, Flat, Popup, Borderless, Office2007RibbonButton, WindowsVistaButton }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2007, WindowsVista }
    public enum ImageBackgroundStyle { Default, Centered, Stretched, Tiled }
    public enum DisplayStyle { Default, Standard, Office2007, WindowsVista }

    /// <summary>How an Infragistics element looks: colours, gradient, alignment and font.</summary>
    public partial class Appearance : ICloneable
    {
        private FontData _fontData;
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color BackColorDisabled { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Color ForeColorDisabled { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public Color BorderColor3DBase { get; set; } = Color.Empty;
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public string TextHAlignAsString { get { return TextHAlign.ToString(); } set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); } }
        public string TextVAlignAsString { get { return TextVAlign.ToString(); } set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); } }
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public ImageBackgroundStyle ImageBackgroundStyle { get; set; }
        public Cursor Cursor { get; set; }
        public object Tag { get; set; }
        public FontData FontData { get { return _fontData ?? (_fontData = new FontData()); } }
        public object Clone() { var a = (Appearance)MemberwiseClone(); a._fontData = _fontData == null ? null : _fontData.Clone(); return a; }
        public void Reset() { BackColor = BackColor2 = ForeColor = BorderColor = Color.Empty; _fontData = null; Image = null; TextHAlign = HAlign.Default; }

        /// <summary>Applies this appearance to a WinForms cell style.</summary>
        internal void ApplyTo(DataGridViewCellStyle style, Font baseFont)
        {
            if (style == null) return;
            if (!BackColor.IsEmpty && BackColor.A == 255) style.BackColor = BackColor;
            if (!ForeColor.IsEmpty) style.ForeColor = ForeColor;
            if (TextHAlign == HAlign.Right) style.Alignment = DataGridViewContentAlignment.MiddleRight;
            else if (TextHAlign == HAlign.Center) style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            else if (TextHAlign == HAlign.Left) style.Alignment = DataGridViewContentAlignment.MiddleLeft;
            if (_fontData != null && baseFont != null) style.Font = _fontData.Apply(baseFont);
        }

        /// <summary>Applies this appearance to a WinForms control.</summary>
        internal void ApplyTo(Control c)
        {
            if (c == null) return;
            if (!BackColor.IsEmpty && BackColor.A == 255) c.BackColor = BackColor;
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
            if (_fontData != null) c.Font = _fontData.Apply(c.Font);
        }
    }

    /// <summary>Font settings of an appearance; unset values keep the control's font.</summary>
    public partial class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public DefaultableBoolean Strikeout { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public FontData Clone() { return (FontData)MemberwiseClone(); }
        public void Reset() { Bold = Italic = Underline = Strikeout = DefaultableBoolean.Default; Name = null; SizeInPoints = 0; }
        internal Font Apply(Font baseFont)
        {
            FontStyle st = baseFont.Style;
            st = Set(st, FontStyle.Bold, Bold); st = Set(st, FontStyle.Italic, Italic);
            st = Set(st, FontStyle.Underline, Underline); st = Set(st, FontStyle.Strikeout, Strikeout);
            string name = string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name;
            float size = SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints;
            if (st == baseFont.Style && name == baseFont.FontFamily.Name && size == baseFont.SizeInPoints) return baseFont;
            return new Font(name, size, st, GraphicsUnit.Point);
        }
        private static FontStyle Set(FontStyle st, FontStyle bit, DefaultableBoolean v)
        {
            if (v == DefaultableBoolean.True) return st | bit;
            if (v == DefaultableBoolean.False) return st & ~bit;
            return st;
        }
    }

    /// <summary>A keyed list of appearances.</summary>
    public partial class AppearancesCollection : List<Appearance>
    {
        public new Appearance Add(Appearance a) { base.Add(a); return a; }
        public Appearance Add(string key) { var a = new Appearance(key); base.Add(a); return a; }
        public Appearance this[string key] { get { return Find(a => a.Key == key); } }
    }

    /// <summary>An item of a value list: a data value and the text shown for it.</summary>
    public partial class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) : this(dataValue, dataValue == null ? "" : dataValue.ToString()) { }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public object Tag { get; set; }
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
        public ValueListItem[] All { get { return _items.ToArray(); } }
        internal void Sort(Comparison<ValueListItem> cmp) { _items.Sort(cmp); Reindex(); OnChanged(); }
        private void Reindex() { for (int i = 0; i < _items.Count; i++) _items[i].Index = i; }
        private void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }
        public IEnumerator<ValueListItem> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }

    /// <summary>A list of values with display texts, used by combo editors and grid columns.</summary>
    public partial class ValueList
    {
        public ValueList() { }
        public ValueList(int key) { Key = key.ToString(); }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public ValueListSortStyle SortStyle { get; set; }
        public DisplayStyle DisplayStyle { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public Appearance Appearance { get; } = new Appearance();
        public object Tag { get; set; }
        /// <summary>The display text of the item holding the value, or null.</summary>
        public string GetText(object dataValue)
        {
            foreach (var i in ValueListItems) if (Equals(i.DataValue, dataValue) || (i.DataValue != null && dataValue != null && i.DataValue.ToString() == dataValue.ToString())) return i.DisplayText;
            return null;
        }
        public ValueListItem FindByDataValue(object dataValue)
        {
            foreach (var i in ValueListItems) if (Equals(i.DataValue, dataValue)) return i;
            return null;
        }
    }

    /// <summary>The value lists of a layout, by key.</summary>
    public partial class ValueListsCollection : List<ValueList>
    {
        public ValueList Add(string key) { var v = new ValueList { Key = key }; base.Add(v); return v; }
        public new ValueList Add(ValueList v) { base.Add(v); return v; }
        public ValueList this[string key] { get { return Find(v => v.Key == key); } }
        public bool Exists(string key) { return this[key] != null; }
    }
}
