// Stand-in for more of the Act! window's surface the parts call: the per-entity UI managers (show lists and
// records, edit, clear and schedule activities, back up), record dialogs, layouts, and small helpers.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.Activities;
using Act.Framework.MutableEntities;
using Act.UI.LayoutDesigner;

namespace Act.UI
{
    /// <summary>A small dialog listing a record's fields for editing; OK saves the record.</summary>
    internal class RecordDialog : Form
    {
        private readonly MutableEntity _record;
        private readonly DataGridView _grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };

        internal RecordDialog(string title, MutableEntity record, params string[] columns)
        {
            _record = record;
            Text = title;
            Size = new Size(480, 360);
            StartPosition = FormStartPosition.CenterParent;
            _grid.Columns.Add("Field", "Field");
            _grid.Columns.Add("Value", "Value");
            _grid.Columns[0].ReadOnly = true;
            foreach (string c in columns)
            {
                var fd = record.Mgr.FindDescriptor(c);
                if (fd == null) continue;
                int i = _grid.Rows.Add(fd.DisplayName, record.Fields[fd]);
                _grid.Rows[i].Tag = fd;
            }
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Right };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right };
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 30 };
            buttons.Controls.Add(ok);
            buttons.Controls.Add(cancel);
            Controls.Add(_grid);
            Controls.Add(buttons);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
            {
                _grid.EndEdit();
                foreach (DataGridViewRow r in _grid.Rows) _record.Fields[(Act.Framework.Database.FieldDescriptor)r.Tag] = r.Cells[1].Value;
                _record.Update();
            }
            base.OnFormClosing(e);
        }
    }

    public abstract partial class UIEntityManager
    {
        internal readonly ActApplication App;
        private readonly string _view;
        private readonly Type _kind;

        internal UIEntityManager(ActApplication app, string view, Type kind) { App = app; _view = view; _kind = kind; }

        public void ShowListView() { ShowView(); }
        public void ShowDetailView() { ShowView(); }

        internal void Show(MutableEntity record)
        {
            App.SetCurrent(record, _kind);
            ShowView();
        }

        // A view already shown stays as it is; only its record moves.
        private void ShowView() { if (App.CurrentView != (App.ViewManager.views[_view] as ActView)?.View) App.ShowView(_view); }
    }


    public partial class UICompanyManager : UIEntityManager
    {
        internal UICompanyManager(ActApplication app) : base(app, "Companies", typeof(Act.Framework.Companies.Company)) { }
        public void ShowCompany(Act.Framework.Companies.Company company) { Show(company); }
        public void SetCurrentCompany(Act.Framework.Companies.Company company) { App.SetCurrent(company, typeof(Act.Framework.Companies.Company)); }
    }

    public partial class UIGroupManager : UIEntityManager
    {
        internal UIGroupManager(ActApplication app) : base(app, "Groups", typeof(Act.Framework.Groups.Group)) { }
        public void ShowGroup(Act.Framework.Groups.Group group) { Show(group); }
        public void SetCurrentGroup(Act.Framework.Groups.Group group) { App.SetCurrent(group, typeof(Act.Framework.Groups.Group)); }
    }

    public partial class UIOpportunityManager : UIEntityManager
    {
        internal UIOpportunityManager(ActApplication app) : base(app, "Opportunities", typeof(Act.Framework.Opportunities.Opportunity)) { }
        public void ShowOpportunity(Act.Framework.Opportunities.Opportunity opportunity) { Show(opportunity); }
        public void SetCurrentOpportunity(Act.Framework.Opportunities.Opportunity opportunity) { App.SetCurrent(opportunity, typeof(Act.Framework.Opportunities.Opportunity)); }
    }

    public partial class UIActivityManager
    {
        private readonly ActApplication _app;
        internal UIActivityManager(ActApplication app) { _app = app; }

        /// <summary>The current user, who grants the changes made through the window.</summary>
        public Act.Framework.Users.User SelfAsGrantor { get { return _app.ActFramework.CurrentUser; } }

        private static readonly string[] Columns = { "ActivityType", "Regarding", "StartTime", "EndTime", "Duration", "Priority", "Location", "Details", "Cleared" };

        public DialogResult EditActivity(Activity activity, bool readOnly)
        {
            using (var d = new RecordDialog("Activity", activity, Columns)) return d.ShowDialog(_app);
        }

        public DialogResult EditActivity(Activity activity) { return EditActivity(activity, false); }

        public void DeleteActivity(Activity activity, bool prompt)
        {
            if (prompt && MessageBox.Show(_app, "Delete the activity " + activity.Regarding + "?", "Delete", MessageBoxButtons.YesNo) != DialogResult.Yes) return;
            activity.Delete();
        }

        public void ClearActivity(Activity activity)
        {
            activity.IsCleared = true;
            activity.Update();
        }

        /// <summary>A new activity with the contacts, shown for editing; saved on OK.</summary>
        public DialogResult ScheduleNewActivity(ActivityType type, DateTime start, DateTime end, Act.Framework.Contacts.ContactList contacts)
        {
            var fwk = _app.ActFramework;
            var a = fwk.Activities.Create();
            a.Type = type;
            a.StartTime = start;
            a.EndTime = end;
            DialogResult r = EditActivity(a, false);
            if (r == DialogResult.OK && contacts != null)
            {
                foreach (var c in contacts) fwk.Store.Link("ActivityContact", a.ID, c.ID);
                fwk.Store.Save();
            }
            return r;
        }
    }

    public partial class UIMaintenanceManager
    {
        private readonly ActApplication _app;
        internal UIMaintenanceManager(ActApplication app) { _app = app; }

        /// <summary>Copies the data file to a dated backup beside it.</summary>
        public void BackupDatabase()
        {
            string file = _app.ActFramework.DatabaseFile;
            string backup = Path.Combine(Path.GetDirectoryName(file), Path.GetFileNameWithoutExtension(file) + "-" + DateTime.Now.ToString("yyyyMMdd-HHmmss") + ".bak");
            _app.ActFramework.Database.UnlockDatabase();
            File.Copy(file, backup, true);
            MessageBox.Show(_app, "The database was backed up to " + backup + ".", "Backup");
        }
    }

    public partial class ActApplication
    {
        private Act.UI.Contacts.UIContactManager _uiContacts;
        private UICompanyManager _uiCompanies;
        private UIGroupManager _uiGroups;
        private UIOpportunityManager _uiOpportunities;
        private UIActivityManager _uiActivities;
        private UIMaintenanceManager _uiMaintenance;

        public Act.UI.Contacts.UIContactManager UIContactManager { get { return _uiContacts ?? (_uiContacts = new Act.UI.Contacts.UIContactManager(this)); } }

        public event EventHandler ContactAddedToFavorites, ContactRemovedFromFavorites;
        public event EventHandler ContactsAddedToCompany, ContactsRemovedFromCompany;
        public event EventHandler ContactsAddedToGroup, ContactsRemovedFromGroup;
        public event EventHandler ContactsAddedToOpportunity, ContactsRemovedFromOpportunity;

        /// <summary>Raises the event of a contact link change ("ContactCompany", "GroupContact" or "OpportunityContact").</summary>
        internal void RaiseLinkChanged(string kind, bool added)
        {
            EventHandler h = kind == "ContactCompany" ? (added ? ContactsAddedToCompany : ContactsRemovedFromCompany)
                : kind == "GroupContact" ? (added ? ContactsAddedToGroup : ContactsRemovedFromGroup)
                : kind == "OpportunityContact" ? (added ? ContactsAddedToOpportunity : ContactsRemovedFromOpportunity)
                : kind == "Favorite" ? (added ? ContactAddedToFavorites : ContactRemovedFromFavorites) : null;
            h?.Invoke(this, EventArgs.Empty);
        }
        public UICompanyManager UICompanyManager { get { return _uiCompanies ?? (_uiCompanies = new UICompanyManager(this)); } }
        public UIGroupManager UIGroupManager { get { return _uiGroups ?? (_uiGroups = new UIGroupManager(this)); } }
        public UIOpportunityManager UIOpportunityManager { get { return _uiOpportunities ?? (_uiOpportunities = new UIOpportunityManager(this)); } }
        public UIActivityManager UIActivityManager { get { return _uiActivities ?? (_uiActivities = new UIActivityManager(this)); } }
        public UIMaintenanceManager UIMaintenanceManager { get { return _uiMaintenance ?? (_uiMaintenance = new UIMaintenanceManager(this)); } }
    }

    public partial class ActApplicationState
    {
        public void SetCurrentContactList(Act.Framework.Contacts.ContactList list, Act.Framework.Contacts.IContactSource source) { _app.SetList(list); }
        public void SetCurrentContactList(Act.Framework.Contacts.ContactList list, Act.Framework.Contacts.IContactSource source, bool keepCurrent) { _app.SetList(list); }
        public void SetCurrentOpportunityList(Act.Framework.Opportunities.OpportunityList list, Act.Framework.Opportunities.IOpportunitySource source) { _app.SetList(list); }
    }

    public partial class UILayoutDesignerManager
    {
        /// <summary>The layouts of a kind: the one built-in layout of each detail view.</summary>
        public LayoutFileInfo[] GetAvailableLayouts(LayoutType type)
        {
            LayoutType kind = type == LayoutType.ContactDetail || type == LayoutType.ContactDetails ? LayoutType.Contact
                : type == LayoutType.CompanyDetail ? LayoutType.Company
                : type == LayoutType.GroupDetail ? LayoutType.Group
                : type == LayoutType.OpportunityDetail ? LayoutType.Opportunity : type;
            return new[] { new LayoutFileInfo(kind, kind + " Layout") };
        }

        /// <summary>The layout of the shown detail view when it is of the kind asked; otherwise the kind's layout.</summary>
        public LayoutFileInfo GetCurrentLayout(LayoutType type)
        {
            LayoutFileInfo current = GetCurrentLayout();
            if (current != null && current.layoutType != type && GetAvailableLayouts(type)[0].layoutType == current.layoutType) return new LayoutFileInfo(type, current.Name);
            return current != null && current.layoutType == type ? current : GetAvailableLayouts(type)[0];
        }

        /// <summary>Loads the layout into the current detail view of its kind; false when no such view is shown.</summary>
        public bool SetCurrentLayout(LayoutFileInfo layout)
        {
            DetailView v = _app.CurrentView as DetailView;
            if (v == null || layout == null || v.LayoutKind != layout.layoutType) return false;
            v.LoadLayout();
            return true;
        }
    }

    public static partial class HTML
    {
        /// <summary>The text of an HTML fragment, tags removed and entities decoded.</summary>
        public static string StripHTML(string html)
        {
            if (html == null) return null;
            string text = System.Text.RegularExpressions.Regex.Replace(html, "<[^>]*>", "");
            return System.Net.WebUtility.HtmlDecode(text);
        }
    }
}

namespace Act.UI.Contacts
{
    public partial class UIContactManager : UIEntityManager
    {
        internal UIContactManager(ActApplication app) : base(app, "Contacts", typeof(Act.Framework.Contacts.Contact)) { }
        public void ShowContact(Act.Framework.Contacts.Contact contact) { Show(contact); }
        public void SetCurrentContact(Act.Framework.Contacts.Contact contact) { App.SetCurrent(contact, typeof(Act.Framework.Contacts.Contact)); }
    }
}

namespace Act.UI.History
{
    /// <summary>Shows a history for editing; OK saves it.</summary>
    public partial class NuRecordHistoryDialog : Form
    {
        internal NuRecordHistoryDialog(ActApplication app, Act.Framework.Histories.History history, Guid userId, Act.Framework.Contacts.Contact contact, Act.Framework.SupplementalFiles.SupplementalFileManager files)
        {
            Text = "Record History";
            Size = new Size(480, 360);
            var d = new RecordDialog("History", history, "Regarding", "Details", "StartTime", "EndTime", "Duration", "HistoryTypeID") { TopLevel = false, Dock = DockStyle.Fill, FormBorderStyle = FormBorderStyle.None, Visible = true };
            d.FormClosed += (s, e) => { DialogResult = d.DialogResult; Close(); };
            Controls.Add(d);
        }
    }
}

namespace Act.UI.Notes
{
    /// <summary>Shows a note for editing; OK saves it.</summary>
    public partial class NuInsertNoteDialog : Form
    {
        internal NuInsertNoteDialog(ActApplication app, Act.Framework.Notes.Note note, Act.Framework.Contacts.Contact contact, Guid userId)
        {
            Text = "Note";
            Size = new Size(480, 300);
            var d = new RecordDialog("Note", note, "NoteText", "ManageDate") { TopLevel = false, Dock = DockStyle.Fill, FormBorderStyle = FormBorderStyle.None, Visible = true };
            d.FormClosed += (s, e) => { DialogResult = d.DialogResult; Close(); };
            Controls.Add(d);
        }
    }
}

namespace Act.UI.LayoutDesigner
{
    public partial class LayoutFileInfo
    {
        public string layoutName { get { return Name; } }
        public string fileName { get { return Name + ".cly"; } }
    }
}

namespace Act.UI.Core
{
    public partial class CommandBarButton
    {
        public Image LargeImage { get; set; }
        public Image SmallImage { get { return Image; } set { Image = value; } }
        public bool HasSeparator { get { return BeginGroup; } set { BeginGroup = value; } }
    }

    public partial class CommandBarControl
    {
        public bool ContainsSubItem(string command) { return SubItems.Any(c => string.Equals(c.Command ?? c.Name, command, StringComparison.OrdinalIgnoreCase)); }
    }

    public partial class CommandBar
    {
        public partial class CommandBarControlCollection
        {
            public bool Contains(string path) { return this[path] != null; }
        }
    }
}
