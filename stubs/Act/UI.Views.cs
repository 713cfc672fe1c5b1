// Stand-in for the Act! detail views (contacts, companies, groups, opportunities): the current record's fields,
// moving through the current list, and a tab strip that plug-ins add tabs to when the layout loads.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.MutableEntities;
using Act.UI.Core;
using Act.UI.LayoutDesigner;

namespace Act.UI
{
    internal class DetailView : UserControl, IView
    {
        private readonly ToolStrip _bar = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        private readonly ToolStripLabel _position = new ToolStripLabel();
        private readonly DataGridView _fields = new DataGridView
        {
            Name = "Fields", Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false,
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, BackgroundColor = Color.White
        };
        private readonly DataGridView _history = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, BackgroundColor = Color.White };
        protected ActApplication _app;
        private MutableEntity _shown;

        internal readonly TabControl Tabs = new TabControl { Dock = DockStyle.Fill };
        internal Type Kind;
        internal string Title;
        internal LayoutType LayoutKind;
        internal LayoutFileInfo Layout;

        internal static DetailView For(string kind)
        {
            switch (kind)
            {
                case "Contacts": return new ContactDetailView { Name = "ContactDetailView", Kind = typeof(Act.Framework.Contacts.Contact), Title = "Contact Detail", LayoutKind = LayoutType.Contact };
                case "Companies": return new CompanyDetailView { Name = "CompanyDetailView", Kind = typeof(Act.Framework.Companies.Company), Title = "Company Detail", LayoutKind = LayoutType.Company };
                case "Groups": return new GroupDetailView { Name = "GroupDetailView", Kind = typeof(Act.Framework.Groups.Group), Title = "Group Detail", LayoutKind = LayoutType.Group };
                default: return new OpportunityDetailView { Name = "OpportunityDetailView", Kind = typeof(Act.Framework.Opportunities.Opportunity), Title = "Opportunity Detail", LayoutKind = LayoutType.Opportunity };
            }
        }

        protected DetailView()
        {
            _fields.Columns.Add("Field", "Field");
            _fields.Columns.Add("Value", "Value");
            _fields.Columns[0].ReadOnly = true;
            // A list (the stage's) opens on the value chosen.
            _fields.EditingControlShowing += (s, e) => { if (e.Control is ComboBox list) list.SelectedIndex = list.FindStringExact(Convert.ToString(_fields.CurrentCell.Value)); };
            var split = new SplitContainer { Name = "PanelDetail", Dock = DockStyle.Fill, Orientation = Orientation.Horizontal, SplitterDistance = 250 };
            split.Panel1.Controls.Add(_fields);
            split.Panel2.Controls.Add(Tabs);
            var historyTab = new TabPage("History");
            historyTab.Controls.Add(_history);
            Tabs.TabPages.Add(historyTab);
            _bar.Items.Add(new ToolStripButton("<", null, (s, e) => Move(-1)));
            _bar.Items.Add(_position);
            _bar.Items.Add(new ToolStripButton(">", null, (s, e) => Move(1)));
            _bar.Items.Add(new ToolStripButton("Save", null, (s, e) => Save()));
            Controls.Add(split);
            Controls.Add(_bar);
        }

        private IList List { get { return _app == null ? null : (IList)typeof(ActApplication).GetMethod("CurrentList", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).MakeGenericMethod(Kind).Invoke(_app, null); } }

        internal MutableEntity CurrentRecord
        {
            get { return (MutableEntity)typeof(ActApplication).GetMethod("Current", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).MakeGenericMethod(Kind).Invoke(_app, null); }
        }

        private void Move(int step)
        {
            IList l = List;
            if (l == null || l.Count == 0) return;
            int i = l.IndexOf(CurrentRecord);
            i = Math.Max(0, Math.Min(l.Count - 1, i + step));
            _app.SetCurrent((MutableEntity)l[i], Kind);
        }

        public void Save()
        {
            if (_shown == null) return;
            _fields.EndEdit();
            foreach (DataGridViewRow r in _fields.Rows)
            {
                var fd = (Act.Framework.Database.FieldDescriptor)r.Tag;
                if (r.Cells[1].ReadOnly) continue;
                object now = r.Cells[1].Value;
                // The stage picked (the list gives its name) is kept by its ID.
                if (r.Cells[1] is DataGridViewComboBoxCell pick) now = pick.Items.Cast<Act.Framework.Opportunities.Stage>().First(st => st.ToString() == Convert.ToString(now)).ID;
                if (!Equals(Convert.ToString(now), Convert.ToString(_shown.Fields[fd]))) _shown.Fields[fd] = now;
            }
            _shown.Update();
            ShowRecord();
        }

        /// <summary>Shows the current record of the view's kind.</summary>
        internal void ShowRecord()
        {
            _fields.Rows.Clear();
            _history.DataSource = null;
            if (_app == null || _app.ActFramework == null || !_app.ActFramework.IsLoggedOn) return;
            _shown = CurrentRecord;
            IList l = List;
            _position.Text = _shown == null ? "no records" : (l.IndexOf(_shown) + 1) + " of " + l.Count + ": " + _shown;
            if (_shown == null) return;
            foreach (var fd in _shown.Mgr.AllDescriptors())
            {
                object v = _shown.Fields[fd];
                bool isLink = v is Guid;
                if (isLink && fd.ColumnName == "STAGEID") v = _app.ActFramework.StageManager.GetStage((Guid)v);
                int i = _fields.Rows.Add(fd.DisplayName, v);
                _fields.Rows[i].Tag = fd;
                // The stage is chosen from its process's stages.
                if (v is Act.Framework.Opportunities.Stage stage) { var pick = new DataGridViewComboBoxCell(); pick.Items.AddRange(stage.Process.Stages); _fields.Rows[i].Cells[1] = pick; pick.Value = stage; }
                _fields.Rows[i].Cells[1].ReadOnly = fd.IsReadOnly || isLink && !(v is Act.Framework.Opportunities.Stage);
            }
            var h = _app.ActFramework.Histories;
            var list = h.GetHistories(new[] { new Act.Shared.Collections.SortCriteria(h.GetFieldDescriptor("StartTime"), ListSortDirection.Descending) }, _shown, null, true);
            list.FieldDescriptors.AddRange(new[] { "StartTime", "Regarding", "Details", "RECORDMANAGER" }.Select(n => (Act.Framework.Database.FieldDescriptor)h.GetFieldDescriptor(n)));
            _history.DataSource = list;
        }

        /// <summary>Loads the layout: plug-in tabs go, then the layout events let plug-ins add theirs.</summary>
        internal void LoadLayout()
        {
            while (Tabs.TabPages.Count > 1) Tabs.TabPages.RemoveAt(1);
            Layout = new LayoutFileInfo(LayoutKind, LayoutKind + " Layout");
            ShowRecord();
            _app.ApplicationState.RaiseLayout(Layout);
        }

        public void OnLoad(ActApplication actApp) { _app = actApp; }
        public void OnUnLoad() { }
        /// <summary>The view's toolbar, named after it ("Opportunity Detail Toolbar"); shown while the view is, once it holds a control.</summary>
        public CommandBar[] GetCommandBarCollection() { return new[] { _toolbar ?? (_toolbar = new CommandBar(Title + " Toolbar")) }; }
        private CommandBar _toolbar;
        public void Initialize(ViewAgent viewAgent) { }
        public string InterfaceDisplayName() { return Title; }
        public void OnViewActivate() { ShowRecord(); }
        public void OnViewDeactivate(CancelEventArgs ce) { }
        public void RefreshView() { ShowRecord(); }
    }

    internal sealed class ContactDetailView : DetailView, IContactDetailView
    {
        public void ShowContact(Act.Framework.Contacts.Contact contact) { _app.SetCurrent(contact, Kind); ShowRecord(); }
    }
    internal sealed class CompanyDetailView : DetailView, ICompanyDetailView { }
    internal sealed class GroupDetailView : DetailView, IGroupDetailView { }
    internal sealed class OpportunityDetailView : DetailView, IOpportunityDetailView { }
}
