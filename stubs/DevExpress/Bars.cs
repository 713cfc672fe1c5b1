// Stands in for DevExpress.XtraBars (BarManager, bars, bar items, popup menus): a plain working replacement,
// written from the calls 024 makes. Bars are ToolStrips on the managed form, items are ToolStrip items, a popup
// menu is a ContextMenuStrip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars
{
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public partial class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }

    public partial class BarItemLink
    {
        public BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
    }

    /// <summary>The links of a bar, sub item or popup menu; adding one shows the item there.</summary>
    public partial class BarItemLinkCollection : List<BarItemLink>
    {
        private readonly ToolStripItemCollection _target;
        internal BarItemLinkCollection(ToolStripItemCollection target) { _target = target; }

        public BarItemLink Add(BarItem item) => Add(item, false);

        public BarItemLink Add(BarItem item, bool beginGroup)
        {
            var link = new BarItemLink(item) { BeginGroup = beginGroup };
            base.Add(link);
            if (beginGroup && _target.Count > 0) _target.Add(new ToolStripSeparator());
            _target.Add(item.CreateToolStripItem(link));
            return link;
        }

        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
    }

    public abstract partial class BarItem : Component
    {
        private string _caption = "";
        private bool _enabled = true;
        private BarItemVisibility _visibility = BarItemVisibility.Always;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();

        public event ItemClickEventHandler ItemClick;

        public BarManager Manager { get; set; }
        public int Id { get; set; }
        public string Name { get; set; }
        public string Hint { get; set; }
        public object Tag { get; set; }
        public Image Glyph { get; set; }

        public string Caption
        {
            get => _caption;
            set { _caption = value ?? ""; foreach (var v in Views) v.Text = _caption; }
        }

        public bool Enabled
        {
            get => _enabled;
            set { _enabled = value; foreach (var v in Views) v.Enabled = value; }
        }

        public BarItemVisibility Visibility
        {
            get => _visibility;
            set { _visibility = value; foreach (var v in Views) v.Visible = value != BarItemVisibility.Never; }
        }

        /// <summary>Does what a click on the item does.</summary>
        public virtual void PerformClick() => OnClick(null);

        protected internal virtual void OnClick(BarItemLink link)
        {
            if (!Enabled) return;
            ItemClick?.Invoke(this, new ItemClickEventArgs(this, link));
        }

        internal virtual ToolStripItem CreateToolStripItem(BarItemLink link)
        {
            var v = NewView();
            v.Text = Caption;
            v.Enabled = Enabled;
            v.Visible = Visibility != BarItemVisibility.Never;
            v.Image = Glyph;
            v.ToolTipText = Hint;
            v.Click += (s, e) => OnClick(link);
            Views.Add(v);
            return v;
        }

        internal virtual ToolStripItem NewView() => new ToolStripButton();
    }

    public partial class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; }
    }

    public partial class BarStaticItem : BarItem
    {
        internal override ToolStripItem NewView() => new ToolStripLabel();
    }

    public partial class BarToggleSwitchItem : BarItem
    {
        private bool _checked;
        public event ItemClickEventHandler CheckedChanged;

        public bool Checked
        {
            get => _checked;
            set
            {
                if (_checked == value) return;
                _checked = value;
                foreach (var v in Views) if (v is ToolStripButton b) b.Checked = value;
                CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null));
            }
        }

        /// <summary>A click switches the item, then raises ItemClick.</summary>
        protected internal override void OnClick(BarItemLink link)
        {
            if (!Enabled) return;
            Checked = !Checked;
            base.OnClick(link);
        }

        internal override ToolStripItem NewView() => new ToolStripButton { Checked = _checked };
    }

    public partial class BarSubItem : BarItem
    {
        private readonly ToolStripDropDown _dropDown = new ToolStripDropDownMenu();
        public BarSubItem() { ItemLinks = new BarItemLinkCollection(_dropDown.Items); }
        public BarItemLinkCollection ItemLinks { get; }
        public void AddItems(BarItem[] items) => ItemLinks.AddRange(items);
        internal override ToolStripItem NewView() => new ToolStripDropDownButton { DropDown = _dropDown };
        // A sub item opens its menu; it has no click of its own.
        protected internal override void OnClick(BarItemLink link) { }
    }

    public partial class OptionsBar
    {
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool AllowQuickCustomization { get; set; } = true;
        public bool MultiLine { get; set; }
    }

    public partial class Bar
    {
        internal readonly ToolStrip Strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        private BarDockStyle _dockStyle = BarDockStyle.Top;

        public Bar() { ItemLinks = new BarItemLinkCollection(Strip.Items); }
        public Bar(BarManager manager, string name) : this() { BarName = name; manager?.Bars.Add(this); }

        public string BarName { get; set; }
        public string Text { get => Strip.Text; set => Strip.Text = value; }
        public BarItemLinkCollection ItemLinks { get; }
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public int DockCol { get; set; }
        public int DockRow { get; set; }

        public BarDockStyle DockStyle
        {
            get => _dockStyle;
            set { _dockStyle = value; Strip.Dock = value == BarDockStyle.Bottom ? System.Windows.Forms.DockStyle.Bottom : System.Windows.Forms.DockStyle.Top; }
        }

        public void AddItems(BarItem[] items) => ItemLinks.AddRange(items);
    }

    public partial class Bars : List<Bar>
    {
        private readonly BarManager _manager;
        internal Bars(BarManager manager) { _manager = manager; }
        public new void Add(Bar bar) { base.Add(bar); _manager.Attach(bar); }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
    }

    public partial class BarItems : List<BarItem>
    {
        public void AddRange(BarItem[] items) => base.AddRange(items);
    }

    /// <summary>Places its bars on the form (or user control) it manages.</summary>
    public partial class BarManager : Component, ISupportInitialize
    {
        private Control _form;

        public BarManager() { Bars = new Bars(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public Bars Bars { get; }
        public BarItems Items { get; } = new BarItems();
        public List<BarDockControl> DockControls { get; } = new List<BarDockControl>();
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }

        public Control Form
        {
            get => _form;
            set { _form = value; foreach (var b in Bars) Attach(b); }
        }

        internal void Attach(Bar bar)
        {
            if (_form != null && bar.Strip.Parent != _form) _form.Controls.Add(bar.Strip);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class BarDockControl : Control
    {
        public bool CausesValidation2 { get; set; }
        public BarManager Manager { get; set; }
    }

    public abstract partial class PopupMenuBase : Component
    {
        internal readonly ContextMenuStrip Menu = new ContextMenuStrip();
        protected PopupMenuBase() { ItemLinks = new BarItemLinkCollection(Menu.Items); }
        public BarItemLinkCollection ItemLinks { get; }
        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public void AddItems(BarItem[] items) => ItemLinks.AddRange(items);

        /// <summary>Opens the menu at a screen point.</summary>
        public void ShowPopup(BarManager manager, Point screenPoint) => Menu.Show(screenPoint);
        public void ShowPopup(Point screenPoint) => Menu.Show(screenPoint);
        public void HidePopup() => Menu.Close();
    }

    public partial class PopupMenu : PopupMenuBase
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
    }

    public partial class FormAssistant : Component
    {
        public Control ParentControl { get; set; }
    }
}
