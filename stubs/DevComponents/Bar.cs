// Stand-in for the DevComponents DotNetBar toolbar library: the Bar control with its item collection
// and the ButtonItem that 014 Script.CreateBigButton/RemoveBigButton put on the host's toolbar. The
// bar is a plain strip that shows each item as a button (image above or beside its text) and raises
// the item's Click when the button is pressed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eImagePosition { Left, Right, Top, Bottom }
    public enum eButtonStyle { Default, TextOnlyAlways, ImageAndText }

    /// <summary>An item of a bar.</summary>
    public partial class BaseItem : Component
    {
        public string Name { get; set; } = "";
        public string Text { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public string Tooltip { get; set; } = "";
        public event EventHandler Click;

        public void RaiseClick() { OnClick(EventArgs.Empty); }
        protected virtual void OnClick(EventArgs e) { Click?.Invoke(this, e); }
    }

    public partial class ButtonItem : BaseItem
    {
        public ButtonItem() { }
        public ButtonItem(string name, string text) { Name = name; Text = text; }
        public Image Image { get; set; }
        public eImagePosition ImagePosition { get; set; }
        public eButtonStyle ButtonStyle { get; set; }
    }

    /// <summary>The items of a bar, by position or by Name.</summary>
    public partial class SubItemsCollection : IEnumerable
    {
        private readonly List<BaseItem> _items = new List<BaseItem>();
        private readonly Bar _bar;
        internal SubItemsCollection(Bar bar) { _bar = bar; }

        public int Count { get { return _items.Count; } }
        public BaseItem this[int index] { get { return _items[index]; } }
        public BaseItem this[string name] { get { return _items.Find(i => i.Name == name); } }
        public bool Contains(string name) { return this[name] != null; }
        public int IndexOf(BaseItem item) { return _items.IndexOf(item); }

        public int Add(BaseItem item) { _items.Add(item); _bar.Rebuild(); return _items.Count - 1; }

        /// <summary>Inserts at index (kept within the collection).</summary>
        public int Add(BaseItem item, int index)
        {
            index = Math.Max(0, Math.Min(index, _items.Count));
            _items.Insert(index, item);
            _bar.Rebuild();
            return index;
        }

        public void AddRange(BaseItem[] items) { _items.AddRange(items); _bar.Rebuild(); }
        public void Remove(BaseItem item) { _items.Remove(item); _bar.Rebuild(); }
        public void Remove(string name) { Remove(this[name]); }
        public void Clear() { _items.Clear(); _bar.Rebuild(); }
        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public partial class Bar : Control
    {
        private readonly FlowLayoutPanel _panel = new FlowLayoutPanel { Dock = DockStyle.Fill, WrapContents = false, AutoScroll = true };

        public Bar() : this("") { }
        public Bar(string text)
        {
            Text = text;
            Items = new SubItemsCollection(this);
            Dock = DockStyle.Top;
            Height = 56;
            Controls.Add(_panel);
        }

        public SubItemsCollection Items { get; }

        internal void Rebuild()
        {
            _panel.SuspendLayout();
            _panel.Controls.Clear();
            foreach (BaseItem item in Items)
            {
                if (!item.Visible) continue;
                var b = new Button { Text = item.Text, Enabled = item.Enabled, AutoSize = true, FlatStyle = FlatStyle.Flat, Tag = item };
                if (item is ButtonItem bi && bi.Image != null && bi.ButtonStyle != eButtonStyle.TextOnlyAlways)
                {
                    b.Image = bi.Image;
                    b.TextImageRelation = bi.ImagePosition == eImagePosition.Top ? TextImageRelation.ImageAboveText
                        : bi.ImagePosition == eImagePosition.Bottom ? TextImageRelation.TextAboveImage
                        : bi.ImagePosition == eImagePosition.Right ? TextImageRelation.TextBeforeImage : TextImageRelation.ImageBeforeText;
                }
                b.Click += (s, e) => item.RaiseClick();
                _panel.Controls.Add(b);
            }
            _panel.ResumeLayout();
        }
    }
}

namespace DevComponents.DotNetBar.Tree
{
    /// <summary>A node of the DotNetBar tree: text with child nodes.</summary>
    public partial class Node
    {
        public string Text { get; set; } = "";
        public object Tag { get; set; }
        public List<Node> Nodes { get; } = new List<Node>();
    }
}

namespace DevComponents.DotNetBar.Keyboard
{
    /// <summary>The on-screen keyboard of DotNetBar. 024 imports its namespace and calls none of it; it draws nothing here.</summary>
    public partial class VirtualKeyboard : Component
    {
        public bool Visible { get; set; }
    }
}
