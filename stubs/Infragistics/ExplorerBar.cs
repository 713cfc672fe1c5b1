// Stands in for Infragistics.Win.UltraWinExplorerBar (NetAdvantage UltraWinExplorerBar): a vertical bar of groups,
// each with a header that expands it and either a list of items or a container control, laid out on a WinForms panel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum GroupStyle { Default, LargeImages, LargeImagesWithText, SmallImagesWithText, ControlContainer, ControlPanel, ListView, HeaderLabelInset, OutlookNavigationPane }
    public enum ItemStyle { Default, Button, Label, Outlook, StateButton, Separator }
    public enum UltraExplorerBarStyle { ExplorerBar, Listbar, OutlookNavigationPane, Toolbox, VisualStudio2005Toolbox, OutlookLite }
    public enum UltraExplorerBarViewStyle { Default, Standard, XP, Office2003, Office2007, VisualStudio2005, OutlookNavigationPane, XPExplorerBar }
    public enum AutoScrollStyle { Default, BringActiveControlIntoView, ItemLevel, ScrollBarOnly }

    /// <summary>The appearances an item or group can take.</summary>
    public partial class ExplorerBarAppearances
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance CheckedAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
    }

    public partial class UltraExplorerBarGroupSettings
    {
        public GroupStyle Style { get; set; }
        public int ContainerHeight { get; set; } = -1;
        public ExplorerBarAppearances AppearancesSmall { get; } = new ExplorerBarAppearances();
    }

    public partial class UltraExplorerBarItemSettings
    {
        public ItemStyle Style { get; set; }
        public DefaultableBoolean UseDefaultImage { get; set; }
        public ExplorerBarAppearances AppearancesSmall { get; } = new ExplorerBarAppearances();
    }

    /// <summary>An item of a group: a line of text the user clicks, checks or double-clicks.</summary>
    public partial class UltraExplorerBarItem
    {
        private bool _checked;
        internal Label View;
        public UltraExplorerBarItem() { }
        public UltraExplorerBarItem(string key) { Key = key; Text = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public string ToolTipText { get; set; }
        public UltraExplorerBarGroup Group { get; internal set; }
        public int Index { get { return Group == null ? -1 : Group.Items.IndexOf(this); } }
        public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
        public Appearance Appearance { get { return Settings.AppearancesSmall.Appearance; } }
        public object Image { get; set; }
        public UltraExplorerBar ExplorerBar { get { return Group == null ? null : Group.ExplorerBar; } }
        public bool Checked
        {
            get { return _checked; }
            set
            {
                if (_checked == value) return;
                _checked = value;
                var bar = ExplorerBar;
                if (value && bar != null) bar.UncheckOthers(this);
                bar?.RefreshItemLook(this);
            }
        }
        public bool Active
        {
            get { var bar = ExplorerBar; return bar != null && bar.ActiveItem == this; }
            set { var bar = ExplorerBar; if (bar != null) { if (value) bar.ActiveItem = this; else if (bar.ActiveItem == this) bar.ActiveItem = null; } }
        }
        internal void SetCheckedQuiet(bool v) { _checked = v; }
        public void EnsureItemInView() { if (View != null && ExplorerBar != null && View.Visible) ExplorerBar.ScrollControlIntoView(View); }
        public override string ToString() { return Text ?? Key ?? ""; }
    }

    public partial class UltraExplorerBarItemsCollection : IEnumerable
    {
        private readonly List<UltraExplorerBarItem> _list = new List<UltraExplorerBarItem>();
        private readonly UltraExplorerBarGroup _group;
        internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup g) { _group = g; }
        public int Count { get { return _list.Count; } }
        public UltraExplorerBarItem this[int i] { get { return _list[i]; } }
        public UltraExplorerBarItem this[string key] { get { return _list.Find(x => x.Key == key); } }
        public UltraExplorerBarItem Add(UltraExplorerBarItem item) { item.Group = _group; _list.Add(item); Changed(); return item; }
        public UltraExplorerBarItem Add(string key) { return Add(new UltraExplorerBarItem(key)); }
        public UltraExplorerBarItem Add(string key, string text) { return Add(new UltraExplorerBarItem(key) { Text = text }); }
        public void AddRange(UltraExplorerBarItem[] items) { foreach (var i in items) { i.Group = _group; _list.Add(i); } Changed(); }
        public UltraExplorerBarItem Insert(int index, UltraExplorerBarItem item) { item.Group = _group; _list.Insert(index, item); Changed(); return item; }
        public UltraExplorerBarItem Insert(int index, string key, string text) { return Insert(index, new UltraExplorerBarItem(key) { Text = text }); }
        public void Remove(UltraExplorerBarItem item) { if (item == null) return; _list.Remove(item); if (item.ExplorerBar != null && item.ExplorerBar.ActiveItem == item) item.ExplorerBar.ActiveItem = null; var bar = _group.ExplorerBar; item.Group = null; bar?.Relayout(); }
        public void RemoveAt(int index) { Remove(_list[index]); }
        public void Clear() { foreach (var i in _list.ToArray()) Remove(i); }
        public bool Exists(string key) { return this[key] != null; }
        public int IndexOf(UltraExplorerBarItem item) { return _list.IndexOf(item); }
        public bool Contains(UltraExplorerBarItem item) { return _list.Contains(item); }
        public UltraExplorerBarItem[] All { get { return _list.ToArray(); } }
        private void Changed() { _group.ExplorerBar?.Relayout(); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }

    /// <summary>A group of the bar: a header and, when expanded, its items or its container control.</summary>
    public partial class UltraExplorerBarGroup
    {
        private bool _expanded = true, _visible = true;
        private UltraExplorerBarContainerControl _container;
        internal Button HeaderView;
        public UltraExplorerBarGroup() { Items = new UltraExplorerBarItemsCollection(this); }
        public UltraExplorerBarGroup(string key) : this() { Key = key; Text = key; }
        public string Key { get; set; }
        private string _text;
        public string Text { get { return _text; } set { _text = value; if (HeaderView != null) HeaderView.Text = value; } }
        public object Tag { get; set; }
        public UltraExplorerBarItemsCollection Items { get; private set; }
        public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
        public UltraExplorerBar ExplorerBar { get; internal set; }
        public int Index { get { return ExplorerBar == null ? -1 : ExplorerBar.Groups.IndexOf(this); } }
        public bool Selected { get { return ExplorerBar != null && ExplorerBar.SelectedGroup == this; } set { if (value && ExplorerBar != null) ExplorerBar.SelectedGroup = this; } }
        public bool Active { get { return Selected; } set { Selected = value; } }
        public bool Expanded { get { return _expanded; } set { if (_expanded != value) { _expanded = value; ExplorerBar?.OnGroupExpandedChanged(this); } } }
        public bool Visible { get { return _visible; } set { _visible = value; ExplorerBar?.Relayout(); } }
        public UltraExplorerBarContainerControl Container
        {
            get { return _container; }
            set { _container = value; if (value != null) value.Group = this; ExplorerBar?.Relayout(); }
        }
        internal GroupStyle EffectiveStyle
        {
            get
            {
                var s = Settings.Style;
                if (s == GroupStyle.Default && ExplorerBar != null) s = ExplorerBar.GroupSettings.Style;
                if (s == GroupStyle.Default && _container != null) s = GroupStyle.ControlContainer;
                return s;
            }
        }
        public override string ToString() { return Text ?? Key ?? ""; }
    }

    public partial class UltraExplorerBarGroupsCollection : IEnumerable
    {
        private readonly List<UltraExplorerBarGroup> _list = new List<UltraExplorerBarGroup>();
        private readonly UltraExplorerBar _bar;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar bar) { _bar = bar; }
        public int Count { get { return _list.Count; } }
        public UltraExplorerBarGroup this[int i] { get { return _list[i]; } }
        public UltraExplorerBarGroup this[string key] { get { var g = _list.Find(x => x.Key == key); if (g == null) throw new ArgumentException("Key not found: " + key); return g; } }
        public UltraExplorerBarGroup Add(UltraExplorerBarGroup g) { g.ExplorerBar = _bar; _list.Add(g); _bar.Relayout(); return g; }
        public UltraExplorerBarGroup Add(string key) { return Add(new UltraExplorerBarGroup(key)); }
        public UltraExplorerBarGroup Add(string key, string text) { return Add(new UltraExplorerBarGroup(key) { Text = text }); }
        public void AddRange(UltraExplorerBarGroup[] groups) { foreach (var g in groups) { g.ExplorerBar = _bar; _list.Add(g); } _bar.Relayout(); }
        public UltraExplorerBarGroup Insert(int index, UltraExplorerBarGroup g) { g.ExplorerBar = _bar; _list.Insert(index, g); _bar.Relayout(); return g; }
        public UltraExplorerBarGroup Insert(int index, string key, string text) { return Insert(index, new UltraExplorerBarGroup(key) { Text = text }); }
        public void Remove(UltraExplorerBarGroup g) { _list.Remove(g); _bar.Forget(g); g.ExplorerBar = null; _bar.Relayout(); }
        public void Remove(string key) { var g = _list.Find(x => x.Key == key); if (g != null) Remove(g); }
        public void RemoveAt(int i) { Remove(_list[i]); }
        public void Clear() { foreach (var g in _list.ToArray()) Remove(g); }
        public bool Exists(string key) { return _list.Exists(x => x.Key == key); }
        public int IndexOf(UltraExplorerBarGroup g) { return _list.IndexOf(g); }
        public UltraExplorerBarGroup[] All { get { return _list.ToArray(); } }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }

    /// <summary>The panel a ControlContainer group shows under its header.</summary>
    public partial class UltraExplorerBarContainerControl : Panel
    {
        public UltraExplorerBarGroup Group { get; internal set; }
    }

    // ---- events ----
    public partial class ItemEventArgs : EventArgs { public ItemEventArgs(UltraExplorerBarItem item) { Item = item; } public UltraExplorerBarItem Item { get; private set; } }
    public delegate void ItemEventHandler(object sender, ItemEventArgs e);
    public delegate void ItemDoubleClickEventHandler(object sender, ItemEventArgs e);
    public partial class CancelableItemEventArgs : CancelEventArgs { public CancelableItemEventArgs(UltraExplorerBarItem item) { Item = item; } public UltraExplorerBarItem Item { get; private set; } }
    public delegate void CancelableItemEventHandler(object sender, CancelableItemEventArgs e);
    public partial class GroupEventArgs : EventArgs { public GroupEventArgs(UltraExplorerBarGroup group) { Group = group; } public UltraExplorerBarGroup Group { get; private set; } }
    public delegate void GroupClickEventHandler(object sender, GroupEventArgs e);

    /// <summary>The bar: group headers stacked from the top; an expanded group shows its items or its container.</summary>
    public partial class UltraExplorerBar : Panel
    {
        private UltraExplorerBarItem _active;
        private UltraExplorerBarGroup _selected;
        private readonly ToolTip _tips = new ToolTip();
        private bool _layingOut;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            AutoScroll = true;
            BackColor = SystemColors.Window;
            // Takes the focus when an item is clicked, so that its KeyPress handlers see the keys.
            SetStyle(ControlStyles.Selectable, true);
            TabStop = true;
        }

        public UltraExplorerBarGroupsCollection Groups { get; private set; }
        private Appearance _appearance = new Appearance();
        public Appearance Appearance { get { return _appearance; } set { _appearance = value ?? new Appearance(); _appearance.ApplyTo(this); } }
        public UltraExplorerBarGroupSettings GroupSettings { get; } = new UltraExplorerBarGroupSettings();
        public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
        public UltraExplorerBarStyle Style { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }
        public AutoScrollStyle AutoScrollStyle { get; set; }
        public bool UseOsThemes { get; set; }
        public DefaultableBoolean UseLargeGroupHeaderImages { get; set; }
        public int GroupSpacing { get; set; } = 2;
        public bool NavigationAllowGroupReorder { get; set; }

        public event ItemDoubleClickEventHandler ItemDoubleClick;
        public event ItemEventHandler ActiveItemChanged;
        public event CancelableItemEventHandler ItemDragging;
        public event GroupClickEventHandler GroupClick;

        public UltraExplorerBarItem ActiveItem
        {
            get { return _active; }
            set
            {
                if (_active == value) return;
                var old = _active;
                _active = value;
                if (old != null) RefreshItemLook(old);
                if (value != null) RefreshItemLook(value);
                if (value != null) ActiveItemChanged?.Invoke(this, new ItemEventArgs(value));
            }
        }

        /// <summary>The item that is checked, if any.</summary>
        public UltraExplorerBarItem CheckedItem
        {
            get
            {
                foreach (UltraExplorerBarGroup g in Groups) foreach (UltraExplorerBarItem i in g.Items) if (i.Checked) return i;
                return null;
            }
            set { if (value != null) value.Checked = true; else foreach (UltraExplorerBarGroup g in Groups) foreach (UltraExplorerBarItem i in g.Items) i.Checked = false; }
        }

        public UltraExplorerBarGroup SelectedGroup
        {
            get { return _selected ?? (Groups.Count > 0 ? Groups[0] : null); }
            set { _selected = value; }
        }

        internal void UncheckOthers(UltraExplorerBarItem keep)
        {
            foreach (UltraExplorerBarGroup g in Groups)
                foreach (UltraExplorerBarItem i in g.Items)
                    if (i != keep && i.Checked) { i.SetCheckedQuiet(false); RefreshItemLook(i); }
        }


        internal void OnGroupExpandedChanged(UltraExplorerBarGroup g)
        {
            Relayout();
        }

        internal void Forget(UltraExplorerBarGroup g)
        {
            if (g.HeaderView != null) { Controls.Remove(g.HeaderView); g.HeaderView.Dispose(); g.HeaderView = null; }
            foreach (UltraExplorerBarItem i in g.Items) if (i.View != null) { Controls.Remove(i.View); i.View.Dispose(); i.View = null; }
            if (g.Container != null) g.Container.Visible = false;
        }

        protected override void OnResize(EventArgs eventargs) { base.OnResize(eventargs); Relayout(); }

        /// <summary>Places the group headers, items and containers from the top down.</summary>
        internal void Relayout()
        {
            if (_layingOut) return;
            _layingOut = true;
            SuspendLayout();
            try
            {
                int y = AutoScrollPosition.Y, w = Math.Max(20, ClientSize.Width - (VerticalScroll.Visible ? SystemInformation.VerticalScrollBarWidth : 0));
                var shownItems = new HashSet<Label>();
                foreach (UltraExplorerBarGroup g in Groups)
                {
                    if (g.HeaderView == null)
                    {
                        var grp = g;
                        g.HeaderView = new Button { FlatStyle = FlatStyle.Flat, TextAlign = ContentAlignment.MiddleLeft, Font = new Font(Font, FontStyle.Bold), TabStop = false };
                        g.HeaderView.Click += (s, e) => { SelectedGroup = grp; GroupClick?.Invoke(this, new GroupEventArgs(grp)); grp.Expanded = !grp.Expanded; };
                        Controls.Add(g.HeaderView);
                    }
                    g.HeaderView.Text = g.Text ?? g.Key;
                    g.HeaderView.Visible = g.Visible;
                    (g.Settings.AppearancesSmall.HeaderAppearance ?? GroupSettings.AppearancesSmall.HeaderAppearance).ApplyTo(g.HeaderView);
                    bool showBody = g.Visible && g.Expanded;
                    if (g.Container != null && !Controls.Contains(g.Container)) Controls.Add(g.Container);
                    if (!g.Visible) { if (g.Container != null) g.Container.Visible = false; continue; }
                    g.HeaderView.SetBounds(0, y, w, 22);
                    y += 22;
                    if (g.EffectiveStyle == GroupStyle.ControlContainer && g.Container != null)
                    {
                        g.Container.Visible = showBody;
                        if (showBody)
                        {
                            int h = g.Settings.ContainerHeight > 0 ? g.Settings.ContainerHeight : (GroupSettings.ContainerHeight > 0 ? GroupSettings.ContainerHeight : g.Container.Height);
                            g.Container.SetBounds(0, y, w, h);
                            y += h;
                        }
                    }
                    else if (g.Container != null) g.Container.Visible = false;
                    foreach (UltraExplorerBarItem i in g.Items)
                    {
                        if (i.View == null)
                        {
                            var item = i;
                            i.View = new Label { AutoSize = false, TextAlign = ContentAlignment.MiddleLeft, Padding = new Padding(12, 0, 0, 0) };
                            i.View.Click += (s, e) => OnItemClicked(item);
                            i.View.DoubleClick += (s, e) => ItemDoubleClick?.Invoke(this, new ItemEventArgs(item));
                            i.View.MouseDown += (s, e) => { if (e.Button == MouseButtons.Left && e.Clicks == 1) { var ce = new CancelableItemEventArgs(item); ItemDragging?.Invoke(this, ce); if (!ce.Cancel && ItemDragging != null) item.View.DoDragDrop(item, DragDropEffects.Copy | DragDropEffects.Move); } };
                            Controls.Add(i.View);
                        }
                        i.View.Text = i.Text;
                        if (!string.IsNullOrEmpty(i.ToolTipText)) _tips.SetToolTip(i.View, i.ToolTipText);
                        bool vis = showBody && i.Visible && g.EffectiveStyle != GroupStyle.ControlContainer;
                        i.View.Visible = vis;
                        if (vis) { i.View.SetBounds(0, y, w, 20); y += 20; shownItems.Add(i.View); }
                        RefreshItemLook(i);
                    }
                    y += GroupSpacing;
                }
                // item views of removed items
                foreach (Control c in new ArrayList(Controls))
                {
                    var l = c as Label;
                    if (l != null && !shownItems.Contains(l) && !IsItemView(l)) { Controls.Remove(l); l.Dispose(); }
                }
            }
            finally { ResumeLayout(); _layingOut = false; }
        }

        private bool IsItemView(Label l)
        {
            foreach (UltraExplorerBarGroup g in Groups) foreach (UltraExplorerBarItem i in g.Items) if (i.View == l) return true;
            return false;
        }

        internal void RefreshItemLook(UltraExplorerBarItem i)
        {
            if (i.View == null) return;
            Color back = BackColor, fore = ForeColor;
            var ap = i.Settings.AppearancesSmall;
            if (!ap.Appearance.BackColor.IsEmpty) back = ap.Appearance.BackColor;
            if (!ap.Appearance.ForeColor.IsEmpty) fore = ap.Appearance.ForeColor;
            if (i.Checked) back = !ap.CheckedAppearance.BackColor.IsEmpty ? ap.CheckedAppearance.BackColor : (!ItemSettings.AppearancesSmall.CheckedAppearance.BackColor.IsEmpty ? ItemSettings.AppearancesSmall.CheckedAppearance.BackColor : SystemColors.Highlight);
            else if (_active == i) back = !ap.ActiveAppearance.BackColor.IsEmpty ? ap.ActiveAppearance.BackColor : SystemColors.ControlLight;
            if (i.Checked && back == SystemColors.Highlight) fore = SystemColors.HighlightText;
            i.View.BackColor = back; i.View.ForeColor = fore;
            i.View.Enabled = i.Enabled;
        }

        private void OnItemClicked(UltraExplorerBarItem item)
        {
            if (!item.Enabled) return;
            ActiveItem = item;
            var style = item.Settings.Style != ItemStyle.Default ? item.Settings.Style : ItemSettings.Style;
            if (style != ItemStyle.Label) item.Checked = true;
            Focus();
        }

        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is UltraExplorerBarContainerControl) Relayout(); }
    }
}
