// Stands in for the smaller NetAdvantage WinForms controls the parts use: Infragistics.Win.UltraWinTabControl (tab control
// on a panel with a button strip), Infragistics.Win.UltraWinTree (tree on the WinForms TreeView),
// Infragistics.Win.UltraWinEditors.UltraComboEditor (on the WinForms ComboBox), the progress bar, the formatted link
// label, the print preview dialog and Infragistics.Shared.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Shared
{
    /// <summary>A base for collections that hold their items in a list.</summary>
    public abstract partial class SparseCollectionBase : IEnumerable
    {
        protected readonly ArrayList List = new ArrayList();
        public int Count { get { return List.Count; } }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }
}

namespace Infragistics.Win
{
    /// <summary>The texts Infragistics controls show in their own dialogs.</summary>
    public static partial class SharedStrings
    {
        public static string GetString(string name) { return name; }
    }
}

namespace Infragistics.Win.Misc
{
    /// <summary>A panel whose controls sit in its client area.</summary>
    public partial class UltraPanel : Panel
    {
        public Appearance Appearance { get; set; } = new Appearance();
    }
}

namespace Infragistics.Win.Printing
{
    /// <summary>A print preview dialog for a print document.</summary>
    public partial class UltraPrintPreviewDialog : PrintPreviewDialog
    {
        public UltraPrintPreviewDialog() { }
        public UltraPrintPreviewDialog(IContainer container) { container?.Add(this); }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>A print document that prints a grid's rows.</summary>
    public partial class UltraGridPrintDocument : System.Drawing.Printing.PrintDocument
    {
        private GridPrinter _printer;
        public UltraGridPrintDocument() { }
        public UltraGridPrintDocument(IContainer container) { container?.Add(this); }
        public UltraGrid Grid { get; set; }
        protected override void OnBeginPrint(System.Drawing.Printing.PrintEventArgs e) { base.OnBeginPrint(e); _printer = new GridPrinter(Grid); _printer.Begin(); }
        protected override void OnPrintPage(System.Drawing.Printing.PrintPageEventArgs e) { base.OnPrintPage(e); _printer.Page(e); }
    }

    internal partial class GridPrinter
    {
        internal void Begin() { OnBeginPrint(new System.Drawing.Printing.PrintEventArgs()); }
        internal void Page(System.Drawing.Printing.PrintPageEventArgs e) { OnPrintPage(e); }
    }
}

namespace Infragistics.Win.UltraWinProgressBar
{
    /// <summary>A progress bar with a text over it.</summary>
    public partial class UltraProgressBar : ProgressBar
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public override string Text { get { return base.Text; } set { base.Text = value; Invalidate(); } }
    }
}

namespace Infragistics.Win.UltraWinScrollBar
{
    public enum ScrollBarDisplayStyle { Automatic, Always, Never }
}

namespace Infragistics.Win.FormattedLinkLabel
{
    public enum TreatValueAs { Auto, FormattedText, URL, Text }
    public partial class LinkClickedEventArgs : EventArgs
    {
        public LinkClickedEventArgs(string linkText, string linkRef) { LinkText = linkText; LinkRef = linkRef; }
        public LinkClickedEventArgs(string linkText, string linkRef, object context) : this(linkText, linkRef) { Context = context; }
        /// <summary>What was clicked: the grid cell when the editor serves a grid column, else null.</summary>
        public object Context { get; private set; }
        public string LinkText { get; private set; }
        public string LinkRef { get; private set; }
        public bool OpenLink { get; set; } = true;
    }
    public delegate void LinkClickedEventHandler(object sender, LinkClickedEventArgs e);

    /// <summary>Shows formatted text (a small subset of XHTML: &lt;a href&gt;, &lt;br/&gt;) as a link label.</summary>
    public partial class UltraFormattedTextEditor : LinkLabel
    {
        private object _value;
        public UltraFormattedTextEditor() { AutoSize = false; }
        public TreatValueAs TreatValueAs { get; set; }
        public bool ReadOnly { get; set; } = true;
        public Infragistics.Win.UltraWinScrollBar.ScrollBarDisplayStyle ScrollBarDisplayStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new event LinkClickedEventHandler LinkClicked;
        public object Value
        {
            get { return _value; }
            set
            {
                _value = value;
                string s = value == null ? "" : value.ToString();
                Links.Clear();
                if (TreatValueAs == TreatValueAs.URL) { Text = s; Links.Add(0, s.Length, s); return; }
                var sb = new System.Text.StringBuilder();
                var links = new List<Tuple<int, int, string>>();
                var m = System.Text.RegularExpressions.Regex.Matches(s, "<a\\s+href=\"([^\"]*)\"[^>]*>(.*?)</a>|<br\\s*/?>|<[^>]+>", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                int pos = 0;
                foreach (System.Text.RegularExpressions.Match x in m)
                {
                    sb.Append(System.Net.WebUtility.HtmlDecode(s.Substring(pos, x.Index - pos)));
                    if (x.Groups[1].Success) { string t = System.Net.WebUtility.HtmlDecode(x.Groups[2].Value); links.Add(Tuple.Create(sb.Length, t.Length, x.Groups[1].Value)); sb.Append(t); }
                    else if (x.Value.StartsWith("<br", StringComparison.OrdinalIgnoreCase)) sb.Append(Environment.NewLine);
                    pos = x.Index + x.Length;
                }
                sb.Append(System.Net.WebUtility.HtmlDecode(s.Substring(pos)));
                Text = sb.ToString();
                Links.Clear();
                foreach (var l in links) Links.Add(l.Item1, l.Item2, l.Item3);
            }
        }
        /// <summary>Raises LinkClicked for a link shown in a grid cell this editor serves.</summary>
        internal void OnLinkClicked(string text, string href, object context)
        {
            var a = new LinkClickedEventArgs(text, href, context);
            LinkClicked?.Invoke(this, a);
        }

        protected override void OnLinkClicked(LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            var href = e.Link.LinkData as string;
            var a = new LinkClickedEventArgs(Text.Substring(e.Link.Start, e.Link.Length), href);
            LinkClicked?.Invoke(this, a);
            if (a.OpenLink && !string.IsNullOrEmpty(href)) System.Diagnostics.Process.Start(href);
        }
    }
}

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>A combo box whose items are value list items: a data value shown by its display text.</summary>
    public partial class UltraComboEditor : ComboBox
    {
        private readonly ValueListItemsCollection _items = new ValueListItemsCollection();
        private Infragistics.Win.DropDownStyle _style = Infragistics.Win.DropDownStyle.DropDown;
        private bool _syncing;

        public UltraComboEditor()
        {
            _items.Changed += (s, e) => SyncItems();
        }

        public new ValueListItemsCollection Items { get { return _items; } }
        public ValueListSortStyle SortStyle { get; set; }
        public bool LimitToList { get; set; }
        public bool SyncWithCurrencyManager { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }
        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get { return _style; }
            set { _style = value; base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        public new string DisplayMember { get { return base.DisplayMember; } set { base.DisplayMember = value; SyncItems(); } }

        /// <summary>The text shown for a data value: the DisplayMember property of it, else its text.</summary>
        internal string TextOf(ValueListItem i)
        {
            if (!string.IsNullOrEmpty(i.DisplayText) && !(i.DataValue != null && i.DisplayText == i.DataValue.ToString() && !string.IsNullOrEmpty(base.DisplayMember))) return i.DisplayText;
            if (i.DataValue != null && !string.IsNullOrEmpty(base.DisplayMember))
            {
                var pd = TypeDescriptor.GetProperties(i.DataValue).Find(base.DisplayMember, true);
                if (pd != null) return Convert.ToString(pd.GetValue(i.DataValue));
            }
            return i.DataValue == null ? "" : i.DataValue.ToString();
        }

        private void SyncItems()
        {
            if (_syncing) return;
            _syncing = true;
            try
            {
                var sel = SelectedItem;
                var list = new List<ValueListItem>(_items);
                if (SortStyle == ValueListSortStyle.Ascending) list.Sort((a, b) => string.Compare(TextOf(a), TextOf(b), StringComparison.CurrentCultureIgnoreCase));
                else if (SortStyle == ValueListSortStyle.Descending) list.Sort((a, b) => -string.Compare(TextOf(a), TextOf(b), StringComparison.CurrentCultureIgnoreCase));
                base.DisplayMember = "";
                base.Items.Clear();
                foreach (var i in list) base.Items.Add(new Entry(this, i));
                if (sel != null && list.Contains(sel)) SelectedItem = sel;
            }
            finally { _syncing = false; }
        }

        private sealed class Entry
        {
            internal readonly UltraComboEditor Owner; internal readonly ValueListItem Item;
            internal Entry(UltraComboEditor o, ValueListItem i) { Owner = o; Item = i; }
            public override string ToString() { return Owner.TextOf(Item); }
        }

        /// <summary>The item chosen, or null.</summary>
        public new ValueListItem SelectedItem
        {
            get { var e = base.SelectedItem as Entry; return e == null ? null : e.Item; }
            set
            {
                if (value == null) { base.SelectedIndex = -1; return; }
                for (int i = 0; i < base.Items.Count; i++) if (((Entry)base.Items[i]).Item == value) { base.SelectedIndex = i; return; }
                // A data value given in place of an item selects the item holding it.
                for (int i = 0; i < base.Items.Count; i++) if (Equals(((Entry)base.Items[i]).Item.DataValue, value)) { base.SelectedIndex = i; return; }
            }
        }

        /// <summary>The data value of the chosen item, or the text typed.</summary>
        public object Value
        {
            get { var i = SelectedItem; return i != null ? i.DataValue : (string.IsNullOrEmpty(Text) ? null : (object)Text); }
            set
            {
                for (int i = 0; i < base.Items.Count; i++) if (Equals(((Entry)base.Items[i]).Item.DataValue, value)) { base.SelectedIndex = i; return; }
                base.SelectedIndex = -1;
                if (base.DropDownStyle != ComboBoxStyle.DropDownList) Text = value == null ? "" : value.ToString();
            }
        }

        public event EventHandler ValueChanged;
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); if (!_syncing) ValueChanged?.Invoke(this, EventArgs.Empty); }
    }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default, Flat, PropertyPage, Office2003, VisualStudio, Excel, Excel2007, Wizard, StateButtons, VisualStudio2005, Office2007Ribbon, NotePage, NotePageFlat }

    /// <summary>The page a tab shows.</summary>
    public partial class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    /// <summary>The page holding the controls every tab shows.</summary>
    public partial class UltraTabSharedControlsPage : Panel
    {
        public UltraTabSharedControlsPage() { Visible = false; }
    }

    /// <summary>A tab: a header button and its page.</summary>
    public partial class UltraTab
    {
        private UltraTabPageControl _page;
        private string _text;
        internal Button HeaderView;
        public UltraTab() { }
        public UltraTab(string key, string text) { Key = key; Text = text; }
        public string Key { get; set; }
        public string Text { get { return _text; } set { _text = value; if (HeaderView != null) HeaderView.Text = value; } }
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        public bool Enabled { get; set; } = true;
        private bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; TabControl?.Relayout(); } }
        public Appearance Appearance { get; set; } = new Appearance();
        public UltraTabControl TabControl { get; internal set; }
        public int Index { get { return TabControl == null ? -1 : TabControl.Tabs.IndexOf(this); } }
        public bool Selected { get { return TabControl != null && TabControl.SelectedTab == this; } set { if (value && TabControl != null) TabControl.SelectedTab = this; } }
        public bool Active { get { return Selected; } set { Selected = value; } }
        public UltraTabPageControl TabPage
        {
            get { return _page; }
            set { _page = value; if (value != null) value.Tab = this; TabControl?.Relayout(); }
        }
        public override string ToString() { return Text ?? Key ?? ""; }
    }

    public partial class UltraTabsCollection : IEnumerable
    {
        private readonly List<UltraTab> _list = new List<UltraTab>();
        private readonly UltraTabControl _owner;
        internal UltraTabsCollection(UltraTabControl owner) { _owner = owner; }
        public int Count { get { return _list.Count; } }
        public UltraTab this[int i] { get { return _list[i]; } }
        public UltraTab this[string key] { get { var t = _list.Find(x => x.Key == key); if (t == null) throw new ArgumentException("Key not found: " + key); return t; } }
        public UltraTab Add(UltraTab t) { Attach(t); _list.Add(t); _owner.Relayout(); return t; }
        public UltraTab Add(string key, string text) { return Add(new UltraTab(key, text)); }
        public UltraTab Add(string key) { return Add(new UltraTab(key, key)); }
        public void AddRange(UltraTab[] tabs) { foreach (var t in tabs) { Attach(t); _list.Add(t); } _owner.Relayout(); }
        public UltraTab Insert(int index, UltraTab t) { Attach(t); _list.Insert(index, t); _owner.Relayout(); return t; }
        public UltraTab Insert(int index, string key, string text) { return Insert(index, new UltraTab(key, text)); }
        public void Remove(UltraTab t) { _list.Remove(t); _owner.Forget(t); t.TabControl = null; _owner.Relayout(); }
        public void RemoveAt(int i) { Remove(_list[i]); }
        public void Clear() { foreach (var t in _list.ToArray()) Remove(t); }
        public bool Exists(string key) { return _list.Exists(x => x.Key == key); }
        public int IndexOf(UltraTab t) { return _list.IndexOf(t); }
        public int IndexOf(string key) { return _list.FindIndex(x => x.Key == key); }
        public UltraTab[] All { get { return _list.ToArray(); } }
        private void Attach(UltraTab t)
        {
            t.TabControl = _owner;
            if (t.TabPage == null) { t.TabPage = new UltraTabPageControl(); }
            if (!_owner.Controls.Contains(t.TabPage)) _owner.Controls.Add(t.TabPage);
        }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }


    /// <summary>Tabs: a strip of header buttons (none in the Wizard style) over the page of the selected tab.</summary>
    public partial class UltraTabControl : Panel
    {
        private readonly FlowLayoutPanel _strip = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 26, WrapContents = false, AutoScroll = false };
        private UltraTab _selected;
        private UltraTabControlStyle _style;
        private UltraTabSharedControlsPage _shared;

        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
            Controls.Add(_strip);
        }

        public UltraTabsCollection Tabs { get; private set; }
        public UltraTabControlStyle Style { get { return _style; } set { _style = value; Relayout(); } }
        public bool ShowTabListButton { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public UltraTabSharedControlsPage SharedControlsPage
        {
            get { return _shared; }
            set { _shared = value; if (value != null) value.Visible = false; Relayout(); }
        }
        /// <summary>Controls shown on every tab.</summary>
        public ControlCollection SharedControls { get { if (_shared == null) { _shared = new UltraTabSharedControlsPage(); Controls.Add(_shared); } return _shared.Controls; } }


        public UltraTab SelectedTab
        {
            get { return _selected; }
            set
            {
                if (_selected == value) return;
                _selected = value;
                Relayout();
            }
        }

        internal void Forget(UltraTab t)
        {
            if (t.HeaderView != null) { _strip.Controls.Remove(t.HeaderView); t.HeaderView.Dispose(); t.HeaderView = null; }
            if (t.TabPage != null) t.TabPage.Visible = false;
            if (_selected == t) _selected = null;
        }

        /// <summary>Shows the selected tab's page (with the shared controls) and the header strip.</summary>
        internal void Relayout()
        {
            if (_selected == null || _selected.TabControl != this) { _selected = null; foreach (UltraTab t in Tabs) if (t.Visible) { _selected = t; break; } }
            _strip.Visible = _style != UltraTabControlStyle.Wizard;
            foreach (UltraTab t in Tabs)
            {
                if (t.HeaderView == null)
                {
                    var tab = t;
                    t.HeaderView = new Button { AutoSize = true, FlatStyle = FlatStyle.Flat, Text = t.Text, TabStop = false };
                    t.HeaderView.Click += (s, e) => { if (tab.Enabled) SelectedTab = tab; };
                    _strip.Controls.Add(t.HeaderView);
                }
                _strip.Controls.SetChildIndex(t.HeaderView, Tabs.IndexOf(t));
                t.HeaderView.Visible = t.Visible;
                t.HeaderView.Enabled = t.Enabled;
                t.HeaderView.Font = new Font(Font, t == _selected ? FontStyle.Bold : FontStyle.Regular);
                if (t.TabPage != null)
                {
                    if (t.TabPage.Parent != this) Controls.Add(t.TabPage);
                    t.TabPage.Dock = DockStyle.Fill;
                    t.TabPage.Visible = t == _selected;
                    if (t == _selected) t.TabPage.BringToFront();
                }
            }
            if (_shared != null && _selected != null && _selected.TabPage != null)
                foreach (Control c in new ArrayList(_shared.Controls)) { _selected.TabPage.Controls.Add(c); _movedShared.Add(c); }
            if (_selected != null && _selected.TabPage != null)
                foreach (var c in _movedShared.ToArray()) if (c.Parent != _selected.TabPage && !c.IsDisposed) _selected.TabPage.Controls.Add(c);
        }
        private readonly List<Control> _movedShared = new List<Control>();

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is UltraTabSharedControlsPage) { e.Control.Visible = false; }
        }
    }

}

namespace Infragistics.Win.UltraWinTree
{
    public enum NodeConnectorStyle { Default, None, Dotted, Dashed, Solid, Inset }

    /// <summary>A node of the tree.</summary>
    public partial class UltraTreeNode : TreeNode
    {
        public UltraTreeNode() { Nodes = new TreeNodesCollection(base.Nodes); }
        public UltraTreeNode(string key) : this() { Key = key; Text = key; }
        public UltraTreeNode(string key, string text) : this() { Key = key; Text = text; }
        public string Key { get { return Name; } set { Name = value; } }
        public new TreeNodesCollection Nodes { get; private set; }
        public new UltraTreeNode Parent { get { return base.Parent as UltraTreeNode; } }
        public UltraTree Control { get { return TreeView as UltraTree; } }
        public bool Expanded { get { return IsExpanded; } set { if (value) Expand(); else Collapse(); } }
        public bool Selected
        {
            get { var t = Control; return t != null && t.SelectedNodes.Contains(this); }
            set { var t = Control; if (t == null) return; if (value) t.SelectedNode = this; else if (t.SelectedNode == this) t.SelectedNode = null; }
        }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public List<object> LeftImages { get; } = new List<object>();
        public List<object> RightImages { get; } = new List<object>();
        public Appearance Appearance { get; } = new Appearance();
        public new void ExpandAll() { base.ExpandAll(); }
    }

    /// <summary>The child nodes of a tree or node.</summary>
    public partial class TreeNodesCollection : IEnumerable
    {
        private readonly TreeNodeCollection _inner;
        internal TreeNodesCollection(TreeNodeCollection inner) { _inner = inner; }
        public int Count { get { return _inner.Count; } }
        public UltraTreeNode this[int i] { get { return (UltraTreeNode)_inner[i]; } }
        public UltraTreeNode this[string key] { get { return (UltraTreeNode)_inner[key]; } }
        public UltraTreeNode Add(UltraTreeNode n) { _inner.Add(n); return n; }
        public UltraTreeNode Add(string key) { return Add(new UltraTreeNode(key)); }
        public UltraTreeNode Add(string key, string text) { return Add(new UltraTreeNode(key, text)); }
        public UltraTreeNode Add() { return Add(new UltraTreeNode()); }
        public void AddRange(UltraTreeNode[] nodes) { _inner.AddRange(nodes); }
        public UltraTreeNode Insert(int index, UltraTreeNode n) { _inner.Insert(index, n); return n; }
        public void Remove(UltraTreeNode n) { _inner.Remove(n); }
        public void RemoveAt(int i) { _inner.RemoveAt(i); }
        public void Clear() { _inner.Clear(); }
        public bool Exists(string key) { return _inner.ContainsKey(key); }
        public int IndexOf(UltraTreeNode n) { return _inner.IndexOf(n); }
        public IEnumerator GetEnumerator() { return _inner.GetEnumerator(); }
    }

    public partial class SelectedNodesCollection : IEnumerable
    {
        internal readonly List<UltraTreeNode> _list = new List<UltraTreeNode>();
        private readonly UltraTree _tree;
        internal SelectedNodesCollection(UltraTree tree) { _tree = tree; }
        public int Count { get { return _list.Count; } }
        public UltraTreeNode this[int i] { get { return _list[i]; } }
        public bool Contains(UltraTreeNode n) { return _list.Contains(n); }
        public void Add(UltraTreeNode n) { _tree.SelectedNode = n; }
        public void Clear() { _list.Clear(); _tree.ClearSelectionQuiet(); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
    }

    public partial class SelectEventArgs : EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; private set; }
    }
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);

    /// <summary>A tree of UltraTreeNodes on the WinForms TreeView.</summary>
    public partial class UltraTree : TreeView
    {
        private bool _quiet;
        public UltraTree() { Nodes = new TreeNodesCollection(base.Nodes); SelectedNodes = new SelectedNodesCollection(this); HideSelection = false; }
        public new TreeNodesCollection Nodes { get; private set; }
        public SelectedNodesCollection SelectedNodes { get; private set; }
        public NodeConnectorStyle NodeConnectorStyle { get; set; }
        public Color NodeConnectorColor { get; set; }
        public Color ImageTransparentColor { get; set; }
        public Image ExpansionIndicatorImageExpanded { get; set; }
        public Image ExpansionIndicatorImageCollapsed { get; set; }
        public Image ExpansionIndicatorImageExpandedHotTracked { get; set; }
        public Image ExpansionIndicatorImageCollapsedHotTracked { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new UltraTreeNode SelectedNode { get { return base.SelectedNode as UltraTreeNode; } set { base.SelectedNode = value; } }
        public UltraTreeNode GetNodeFromPoint(int x, int y) { return GetNodeAt(x, y) as UltraTreeNode; }
        public UltraTreeNode GetNodeFromPoint(Point p) { return GetNodeAt(p) as UltraTreeNode; }
        public new event AfterNodeSelectEventHandler AfterSelect;

        internal void ClearSelectionQuiet() { _quiet = true; try { base.SelectedNode = null; } finally { _quiet = false; } }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            SelectedNodes._list.Clear();
            var n = e.Node as UltraTreeNode;
            if (n != null) SelectedNodes._list.Add(n);
            if (!_quiet) AfterSelect?.Invoke(this, new SelectEventArgs(SelectedNodes));
        }
    }
}
