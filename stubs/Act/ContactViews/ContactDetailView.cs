// Stand-in for Act!'s contact detail view (Act.UI.ContactViews.ContactDetailView in act.ui.contacts.views.dll), as a
// plug-in builds it outside Act!'s window: a form with the contact's fields above a splitter and its tabs below.
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.Contacts;
using Act.UI.Core;

namespace Act.UI.ContactViews
{
    public class ContactDetailView : Form, IContactDetailView, IPlugin, IContactView
    {
        private readonly ContextMenu contextMenu = new ContextMenu(new[] { new MenuItem("Save") });
        private readonly DataGridView _fields = new DataGridView
        {
            Name = "Fields", Dock = DockStyle.Top, Height = 300, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        };
        private readonly DataGridView _history = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };
        private ActApplication _app;
        private Contact _shown;

        public ContactDetailView()
        {
            Text = "Contact Detail";
            _fields.Columns.Add("Field", "Field");
            _fields.Columns.Add("Value", "Value");
            _fields.Columns[0].ReadOnly = true;
            _fields.ContextMenu = contextMenu;
            contextMenu.MenuItems[0].Click += (s, e) => Save();
            var tabs = new TabControl { Name = "Tabs", Dock = DockStyle.Fill };
            tabs.TabPages.Add("historyTab", "History");
            tabs.TabPages[0].Controls.Add(_history);
            tabs.TabPages.Add("activitiesTab", "Activities");
            Controls.Add(tabs);
            Controls.Add(new Splitter { Name = "Split", Dock = DockStyle.Top });
            Controls.Add(_fields);
        }

        /// <summary>The contact shown.</summary>
        public Contact Contact { get { return _shown; } }

        public void OnLoad(ActApplication app) { _app = app; }
        public void OnUnLoad() { }
        public void Initialize(ViewAgent viewAgent) { }
        public CommandBar[] GetCommandBarCollection() { return new CommandBar[0]; }
        public string InterfaceDisplayName() { return Text; }
        public void OnViewActivate() { RefreshView(); }
        public void OnViewDeactivate(CancelEventArgs ce) { }

        /// <summary>Shows the contact record of the user logged on.</summary>
        public void ShowMyRecord() { ShowContact(_app.ActFramework.CurrentUser.Contact); }

        public void ShowContact(Contact contact)
        {
            _shown = contact;
            RefreshView();
        }

        public void RefreshView()
        {
            _fields.Rows.Clear();
            _history.DataSource = null;
            if (_shown == null) return;
            foreach (ContactFieldDescriptor fd in _app.ActFramework.Contacts.GetContactFieldDescriptors())
            {
                int i = _fields.Rows.Add(fd.DisplayName, fd.GetValue(_shown));
                _fields.Rows[i].Tag = fd;
                _fields.Rows[i].Cells[1].ReadOnly = fd.IsReadOnly || fd.PropertyType == typeof(Guid);
            }
            var h = _app.ActFramework.Histories;
            var list = h.GetHistories(new[] { new Act.Shared.Collections.SortCriteria(h.GetFieldDescriptor("StartTime"), ListSortDirection.Descending) }, _shown, null, true);
            list.FieldDescriptors.AddRange(new[] { "StartTime", "Regarding", "Details" }.Select(n => (Act.Framework.Database.FieldDescriptor)h.GetFieldDescriptor(n)));
            _history.DataSource = list;
        }

        /// <summary>Writes the fields changed in the view to the contact.</summary>
        public void Save()
        {
            if (_shown == null) return;
            _fields.EndEdit();
            bool changed = false;
            foreach (DataGridViewRow r in _fields.Rows)
            {
                var fd = (ContactFieldDescriptor)r.Tag;
                if (r.Cells[1].ReadOnly || Convert.ToString(r.Cells[1].Value) == Convert.ToString(fd.GetValue(_shown))) continue;
                fd.SetValue(_shown, r.Cells[1].Value);
                changed = true;
            }
            if (changed) _shown.Update();
        }
    }
}
