// Also members of the stand-in's grid and appearance classes that the Dash calls (at the end).
// Stands in for Infragistics.Win.UltraWinExplorerBar (NetAdvantage): the explorer bar of groups and items
// that the Dash's Panel Wizard and list properties use, shown on a WinForms TreeView (groups are the top
// nodes, items their children).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum AutoScrollStyle { Default, ScrollBarOnly, ItemLevel, BringActiveItemIntoView }
    public enum ItemStyle { Default, Button, StateButton, Label, Outlook, Separator }
    public enum UltraExplorerBarStyle { Default, ExplorerBar, Listbar, OutlookNavigationPane, Toolbox, VisualStudio2005Toolbox, OutlookLite }
    public enum UltraExplorerBarViewStyle { Default, Standard, XP, Office2003, Office2007, VisualStudio2005, OutlookNavigationPane }

    public partial class AppearancesSmall
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance CheckedAppearance { get; set; } = new Appearance();
    }

    public partial class ItemSettings
    {
        public ItemStyle Style { get; set; }
        public DefaultableBoolean UseDefaultImage { get; set; }
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
    }

    public partial class GroupSettings
    {
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
    }

    public partial class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }
    public delegate void ItemEventHandler(object sender, ItemEventArgs e);

    public partial class UltraExplorerBarItem
    {
        internal TreeNode Node = new TreeNode();
        internal bool active;
        bool isChecked;
        public UltraExplorerBarItem() { Node.Tag = this; }
        public string Text { get => Node.Text; set => Node.Text = value; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public ItemSettings Settings { get; } = new ItemSettings();
        public UltraExplorerBarGroup Group { get; internal set; }
        /// <summary>Scrolls the bar so that the item shows.</summary>
        public void EnsureItemInView() { Node.EnsureVisible(); }
        UltraExplorerBar Bar => Group?.Bar;
        /// <summary>Makes this the bar's active item.</summary>
        public bool Active
        {
            get => active;
            set { active = value; if (value && Bar != null) Bar.ActiveItem = this; }
        }
        /// <summary>A checked state button; the bar has one checked item at a time.</summary>
        public bool Checked
        {
            get => isChecked;
            set
            {
                isChecked = value;
                if (value && Bar != null) foreach (var i in Bar.AllItems().Where(i => i != this)) i.isChecked = false;
                Node.NodeFont = value ? new System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont, System.Drawing.FontStyle.Bold) : null;
            }
        }
    }

    public partial class ItemsCollection : IEnumerable<UltraExplorerBarItem>
    {
        readonly UltraExplorerBarGroup group;
        readonly List<UltraExplorerBarItem> items = new List<UltraExplorerBarItem>();
        internal ItemsCollection(UltraExplorerBarGroup group) { this.group = group; }
        public int Count => items.Count;
        public UltraExplorerBarItem this[int index] => items[index];
        public UltraExplorerBarItem Add(UltraExplorerBarItem item)
        {
            items.Add(item); item.Group = group; group.Node.Nodes.Add(item.Node);
            if (item.Active && group.Bar != null) group.Bar.ActiveItem = item;
            return item;
        }
        public void AddRange(UltraExplorerBarItem[] range) { foreach (var i in range) Add(i); }
        public void Remove(UltraExplorerBarItem item)
        {
            if (!items.Remove(item)) return;
            item.Node.Remove(); item.Group = null;
        }
        public IEnumerator<UltraExplorerBarItem> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class UltraExplorerBarGroup
    {
        internal TreeNode Node = new TreeNode();
        public UltraExplorerBarGroup() { Node.Tag = this; Items = new ItemsCollection(this); }
        public string Text { get => Node.Text; set => Node.Text = value; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public ItemsCollection Items { get; }
        public UltraExplorerBar Bar { get; internal set; }
        public bool Expanded
        {
            get => Node.IsExpanded;
            set { if (value) Node.Expand(); else Node.Collapse(); }
        }
    }

    public partial class GroupsCollection : IEnumerable<UltraExplorerBarGroup>
    {
        readonly UltraExplorerBar bar;
        readonly List<UltraExplorerBarGroup> groups = new List<UltraExplorerBarGroup>();
        internal GroupsCollection(UltraExplorerBar bar) { this.bar = bar; }
        public int Count => groups.Count;
        public UltraExplorerBarGroup this[int index] => groups[index];
        public UltraExplorerBarGroup this[string key] => groups.FirstOrDefault(g => g.Key == key) ?? throw new KeyNotFoundException(key);
        public bool Exists(string key) => groups.Any(g => g.Key == key);
        public UltraExplorerBarGroup Add(UltraExplorerBarGroup group)
        {
            groups.Add(group); group.Bar = bar; bar.Tree.Nodes.Add(group.Node);
            var active = group.Items.FirstOrDefault(i => i.Active);
            if (active != null) bar.ActiveItem = active;
            return group;
        }
        public void AddRange(UltraExplorerBarGroup[] range) { foreach (var g in range) Add(g); }
        public void Clear()
        {
            foreach (var g in groups) g.Bar = null;
            groups.Clear(); bar.Tree.Nodes.Clear(); bar.ActiveItem = null;
        }
        public IEnumerator<UltraExplorerBarGroup> GetEnumerator() => groups.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => groups.GetEnumerator();
    }

    public partial class UltraExplorerBar : UserControl, ISupportInitialize
    {
        internal readonly TreeView Tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true };
        UltraExplorerBarItem activeItem;

        public event ItemEventHandler ActiveItemChanged;
        public event ItemEventHandler ItemDoubleClick;

        public UltraExplorerBar()
        {
            Groups = new GroupsCollection(this);
            Controls.Add(Tree);
            Tree.AfterSelect += (s, e) => { if (e.Node.Tag is UltraExplorerBarItem i) ActiveItem = i; };
            Tree.NodeMouseDoubleClick += (s, e) => { if (e.Node.Tag is UltraExplorerBarItem i) ItemDoubleClick?.Invoke(this, new ItemEventArgs(i)); };
            Tree.KeyPress += (s, e) => OnKeyPress(e);
        }

        public GroupsCollection Groups { get; }
        public ItemSettings ItemSettings { get; } = new ItemSettings();
        public GroupSettings GroupSettings { get; } = new GroupSettings();
        public Appearance Appearance { get; set; } = new Appearance();
        public AutoScrollStyle AutoScrollStyle { get; set; }
        public bool NavigationAllowGroupReorder { get; set; }
        public UltraExplorerBarStyle Style { get; set; }
        public DefaultableBoolean UseLargeGroupHeaderImages { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }

        internal IEnumerable<UltraExplorerBarItem> AllItems() => Groups.SelectMany(g => g.Items);

        /// <summary>The selected item; state-button bars also check it.</summary>
        public UltraExplorerBarItem ActiveItem
        {
            get => activeItem;
            set
            {
                if (activeItem == value) return;
                foreach (var i in AllItems()) if (i != value) i.active = false;
                activeItem = value;
                if (value == null) return;
                if (Tree.SelectedNode != value.Node) Tree.SelectedNode = value.Node;
                if (ItemSettings.Style == ItemStyle.StateButton || ItemSettings.Style == ItemStyle.Outlook) value.Checked = true;
                ActiveItemChanged?.Invoke(this, new ItemEventArgs(value));
            }
        }

        /// <summary>The checked item, or null.</summary>
        public UltraExplorerBarItem CheckedItem => AllItems().FirstOrDefault(i => i.Checked);

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win
{
    public partial class Appearance
    {
        /// <summary>TextHAlign by its name, as the designer writes it.</summary>
        public string TextHAlignAsString
        {
            get => TextHAlign.ToString();
            set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true);
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraGridRow
    {
        /// <summary>Drops the row's cell objects; they are made again when next read.</summary>
        public void DeallocateCells() { _cells = null; }
        /// <summary>True when the row is hidden or filtered out.</summary>
        public bool HiddenResolved => Hidden || IsFilteredOut;
    }

    public partial class UltraGridColumn
    {
        /// <summary>Compares the column's values when the grid sorts by it.</summary>
        public System.Collections.IComparer SortComparer { get; set; }
    }
}
