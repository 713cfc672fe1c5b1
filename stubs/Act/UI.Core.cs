// Stand-in for the Act! command bars (Act.UI.Core): menus and toolbars by name, their controls by act-ui:// path.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Act.UI.Core
{
    public partial class CommandBarControl
    {
        public enum ItemDisplayStyle { MenuListOnly, TextOnly, Image, ImageAndText, Both, Text }

        private readonly List<CommandBarControl> _subItems = new List<CommandBarControl>();
        private bool _enabled = true, _visible = true;

        public CommandBarControl(string name, string text, string command)
        {
            Name = name;
            Text = text;
            Command = command;
        }

        public string Name { get; set; }
        public string Text { get; set; }
        public string ToolTip { get; set; }
        /// <summary>The act-ui:// path; the command registered under it runs on a click.</summary>
        public string Command { get; set; }
        public Image Image { get; set; }
        public ItemDisplayStyle DisplayStyle { get; set; }
        public bool BeginGroup { get; set; }
        public CommandBarControl Parent { get; private set; }
        internal CommandBar Bar;

        public bool Enabled { get { return _enabled; } set { _enabled = value; Changed(); } }
        public bool Visible { get { return _visible; } set { _visible = value; Changed(); } }

        public CommandBarControl[] SubItems { get { return _subItems.ToArray(); } }

        public void AddSubItem(CommandBarControl item)
        {
            item.Parent = this;
            item.Bar = Bar;
            _subItems.Add(item);
            Changed();
        }

        public void InsertSubItem(int index, CommandBarControl item)
        {
            item.Parent = this;
            item.Bar = Bar;
            _subItems.Insert(Math.Max(0, Math.Min(index, _subItems.Count)), item);
            Changed();
        }

        public void RemoveSubItem(CommandBarControl item)
        {
            if (_subItems.Remove(item)) { item.Parent = null; Changed(); }
        }

        internal void Changed() { if (Bar != null) Bar.OnChanged(); }

        internal IEnumerable<CommandBarControl> Flatten()
        {
            yield return this;
            foreach (CommandBarControl c in _subItems)
                foreach (CommandBarControl d in c.Flatten()) yield return d;
        }

        public override string ToString() { return Text; }
    }

    public partial class CommandBarButton : CommandBarControl
    {
        public CommandBarButton(string name, string text, string toolTip, string command)
            : base(name, text, command)
        {
            ToolTip = toolTip;
        }

        public CommandBarButton(string name, string text, string toolTip, string command, Image image, Image largeImage)
            : this(name, text, toolTip, command)
        {
            Image = image ?? largeImage;
            LargeImage = largeImage;
        }

        public CommandBarButton(string name, string text, string toolTip, string command, Icon icon, ItemDisplayStyle displayStyle, bool beginGroup)
            : this(name, text, toolTip, command, icon == null ? null : icon.ToBitmap(), null)
        {
            DisplayStyle = displayStyle;
            BeginGroup = beginGroup;
        }
    }

    /// <summary>A menu bar or toolbar; its controls are found by act-ui:// path (any case).</summary>
    public partial class CommandBar
    {
        private readonly CommandBarControl _root;

        public CommandBar(string name)
        {
            Name = name;
            _root = new CommandBarControl(name, name, null) { Bar = this };
            ControlCollection = new CommandBarControlCollection(this);
        }

        public string Name { get; }
        public bool Visible { get; set; } = true;
        public CommandBarControlCollection ControlCollection { get; }
        internal CommandBarControl Root { get { return _root; } }

        internal event EventHandler ChangedEvent;
        internal void OnChanged() { ChangedEvent?.Invoke(this, EventArgs.Empty); }

        public void AddControl(CommandBarControl control) { _root.AddSubItem(control); }

        public partial class CommandBarControlCollection : IEnumerable
        {
            private readonly CommandBar _bar;
            internal CommandBarControlCollection(CommandBar bar) { _bar = bar; }

            public CommandBarControl this[string path]
            {
                get { return _bar._root.Flatten().Skip(1).FirstOrDefault(c => string.Equals(c.Command ?? c.Name, path, StringComparison.OrdinalIgnoreCase)); }
            }

            public CommandBarControl this[int index] { get { return _bar._root.SubItems[index]; } }
            public int Count { get { return _bar._root.SubItems.Length; } }
            public void Add(CommandBarControl control) { _bar._root.AddSubItem(control); }
            public void Remove(CommandBarControl control) { _bar._root.RemoveSubItem(control); }
            public IEnumerator GetEnumerator() { return _bar._root.SubItems.GetEnumerator(); }
        }
    }

    public partial class CommandBarCollection : IEnumerable
    {
        private readonly List<CommandBar> _bars = new List<CommandBar>();

        internal event EventHandler Changed;

        public CommandBar this[string name]
        {
            get { return _bars.FirstOrDefault(b => string.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }

        public CommandBar this[int index] { get { return _bars[index]; } }
        public int Count { get { return _bars.Count; } }

        public void Add(CommandBar bar)
        {
            _bars.Add(bar);
            bar.ChangedEvent += (s, e) => Changed?.Invoke(s, e);
            Changed?.Invoke(bar, EventArgs.Empty);
        }

        public void Remove(CommandBar bar) { _bars.Remove(bar); Changed?.Invoke(bar, EventArgs.Empty); }

        public IEnumerator GetEnumerator() { return _bars.GetEnumerator(); }
    }
}
