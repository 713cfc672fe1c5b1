// Stand-in for the Act! main window and its plug-in surface (Act.UI): a WinForms window with the menus and
// command bars, nav bar, views and detail-view tabs that plug-ins add, and the current records.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.UI.Core;
using Act.UI.LayoutDesigner;

namespace Act.UI
{
    public delegate void CommandHandler(string command);
    public delegate void ViewEventHandler(object sender, ViewEventArgs e);

    public partial interface IPlugin
    {
        void OnLoad(ActApplication app);
        void OnUnLoad();
    }

    public partial interface IView
    {
        void OnLoad(ActApplication actApp);
        void OnUnLoad();
        CommandBar[] GetCommandBarCollection();
        void Initialize(ViewAgent viewAgent);
        string InterfaceDisplayName();
        void OnViewActivate();
        void OnViewDeactivate(CancelEventArgs ce);
        void RefreshView();
    }

    public partial interface IContactDetailView : IView
    {
        System.Windows.Forms.Control.ControlCollection Controls { get; }
        void Save();
        void ShowContact(Act.Framework.Contacts.Contact contact);
    }
    public partial interface ICompanyDetailView : IView { }
    public partial interface IGroupDetailView : IView { }
    public partial interface IOpportunityDetailView : IView { }

    public partial class ViewEventArgs : EventArgs
    {
        public ViewEventArgs(IView view, string viewName) { View = view; ViewName = viewName; }
        public IView View { get; }
        public string ViewName { get; }
    }

    /// <summary>Handed to a view when the window loads it.</summary>
    public partial class ViewAgent
    {
        internal ViewAgent(ActApplication app) { Application = app; }
        public ActApplication Application { get; }
    }

    /// <summary>A view with its name, agent and command bars, as the window keeps it (plug-ins make one by reflection).</summary>
    internal class ActView
    {
        internal ActView(IView view, string name, ViewAgent agent, CommandBar[] commandBars, string displayName)
        {
            View = view; Name = name; Agent = agent; CommandBars = commandBars ?? new CommandBar[0]; DisplayName = displayName;
        }
        public readonly IView View;
        public readonly string Name, DisplayName;
        public readonly ViewAgent Agent;
        public readonly CommandBar[] CommandBars;
    }

    /// <summary>The name older plug-ins make views under.</summary>
    internal sealed class ViewPacket : ActView
    {
        internal ViewPacket(IView view, string name, ViewAgent agent, CommandBar[] commandBars, string displayName)
            : base(view, name, agent, commandBars, displayName) { }
    }

    /// <summary>The window's command bars while views register (plug-ins switch viewAgents off around RegisterView).</summary>
    internal sealed class CommandBarManager
    {
        internal bool viewAgents = true;
    }

    /// <summary>The loaded views by name.</summary>
    public partial class ViewManager
    {
        internal Hashtable views = new Hashtable(StringComparer.OrdinalIgnoreCase);
        internal Hashtable viewAgents;
        internal ViewManager() { viewAgents = views; }
        public string[] ViewNames { get { return views.Keys.Cast<string>().OrderBy(k => k).ToArray(); } }
    }

    internal sealed class UINavigationManager
    {
        internal bool initialized = true;
    }

    public partial class ActApplicationState
    {
        public delegate void LayoutChangeHandler(LayoutFileInfo layoutFileInfo);

        private readonly ActApplication _app;
        internal ActApplicationState(ActApplication app) { _app = app; }

        public event LayoutChangeHandler LayoutLoaded;
        public delegate void LayoutChangingHandler(LayoutFileInfo layoutFileInfo, System.ComponentModel.CancelEventArgs e);
        public event LayoutChangingHandler LayoutChanging;
        public event LayoutChangeHandler LayoutChanged;

        internal void RaiseLayout(LayoutFileInfo info)
        {
            LayoutChanging?.Invoke(info, new System.ComponentModel.CancelEventArgs());
            LayoutLoaded?.Invoke(info);
            LayoutChanged?.Invoke(info);
        }

        public Act.Framework.Contacts.Contact CurrentContact { get { return _app.Current<Act.Framework.Contacts.Contact>(); } }
        public Act.Framework.Companies.Company CurrentCompany { get { return _app.Current<Act.Framework.Companies.Company>(); } }
        public Act.Framework.Groups.Group CurrentGroup { get { return _app.Current<Act.Framework.Groups.Group>(); } }
        public Act.Framework.Opportunities.Opportunity CurrentOpportunity { get { return _app.Current<Act.Framework.Opportunities.Opportunity>(); } }

        public Act.Framework.Contacts.ContactList CurrentContactList { get { return (Act.Framework.Contacts.ContactList)_app.CurrentList<Act.Framework.Contacts.Contact>(); } }
        public Act.Framework.Companies.CompanyList CurrentCompanyList { get { return (Act.Framework.Companies.CompanyList)_app.CurrentList<Act.Framework.Companies.Company>(); } set { SetCurrentCompanyList(value); } }
        public Act.Framework.Groups.GroupList CurrentGroupList { get { return (Act.Framework.Groups.GroupList)_app.CurrentList<Act.Framework.Groups.Group>(); } set { SetCurrentGroupList(value); } }
        public Act.Framework.Opportunities.OpportunityList CurrentOpportunities { get { return (Act.Framework.Opportunities.OpportunityList)_app.CurrentList<Act.Framework.Opportunities.Opportunity>(); } set { SetCurrentOpportunityList(value); } }

        public void SetCurrentContactList(Act.Framework.Contacts.ContactList list) { _app.SetList(list); }
        public void SetCurrentCompanyList(Act.Framework.Companies.CompanyList list) { _app.SetList(list); }
        public void SetCurrentGroupList(Act.Framework.Groups.GroupList list) { _app.SetList(list); }
        public void SetCurrentOpportunityList(Act.Framework.Opportunities.OpportunityList list) { _app.SetList(list); }
        public void SetActiveCompanies(Act.Framework.Companies.CompanyList list) { _app.SetList(list); }
    }

    /// <summary>Adds tabs to the layout of the detail view on show.</summary>
    public partial class UILayoutDesignerManager
    {
        private readonly ActApplication _app;
        internal UILayoutDesignerManager(ActApplication app) { _app = app; }

        public void AddTabToCurrentLayout(TabPage page)
        {
            DetailView v = _app.CurrentView as DetailView;
            if (v == null) throw new InvalidOperationException("The current view has no layout.");
            v.Tabs.TabPages.Add(page);
        }

        public LayoutFileInfo GetCurrentLayout()
        {
            DetailView v = _app.CurrentView as DetailView;
            return v == null ? null : v.Layout;
        }
    }

    public partial class ActExplorer
    {
        internal ActExplorer() { }
        public CommandBarCollection CommandBarCollection { get; } = new CommandBarCollection();
    }

    /// <summary>The main window: menus and toolbars from the command bars, a nav bar of views, and the view shown.</summary>
    public partial class ActApplication : Form
    {
        public const string ConnectedMenus = "Connected Menus";
        private static readonly string[] StandardMenus = { "File", "Edit", "View", "Lookup", "Contacts", "Groups", "Companies", "Schedule", "Write", "Reports", "Tools", "Help" };

        private readonly Dictionary<string, CommandHandler> _commands = new Dictionary<string, CommandHandler>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<Type, Act.Framework.MutableEntities.MutableEntity> _current = new Dictionary<Type, Act.Framework.MutableEntities.MutableEntity>();
        private readonly Dictionary<Type, IList> _lists = new Dictionary<Type, IList>();
        private readonly MenuStrip _menu = new MenuStrip();
        private readonly FlowLayoutPanel _toolbars = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
        // The nav bar: one group per view (its header shows the view); plug-ins add groups of their own.
        private readonly Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar _nav = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar { Name = "ultraExplorerBar1", Dock = DockStyle.Left, Width = 170 };
        private readonly Panel _content = new Panel { Dock = DockStyle.Fill };
        private readonly StatusStrip _status = new StatusStrip();
        private readonly ViewManager ViewManagerField = new ViewManager();
        private readonly UINavigationManager _navManager = new UINavigationManager();
        private ActView _shown;
        private readonly CommandBarManager _commandBarManager = new CommandBarManager();

        public static ActApplication Instance { get; private set; }

        public ActApplication()
        {
            Instance = this;
            Text = "Act!";
            Size = new Size(1100, 750);
            ApplicationState = new ActApplicationState(this);
            UILayoutDesignerManager = new UILayoutDesignerManager(this);
            Explorer = new ActExplorer();

            var menus = new CommandBar(ConnectedMenus);
            foreach (string m in StandardMenus)
                menus.AddControl(new CommandBarControl(m, "&" + m, "act-ui://com.act/application/menu/" + m.ToLowerInvariant()));
            Explorer.CommandBarCollection.Add(menus);
            Explorer.CommandBarCollection.Changed += (s, e) => RebuildBars();

            Controls.Add(_content);
            Controls.Add(_nav);
            Controls.Add(_toolbars);
            Controls.Add(_menu);
            Controls.Add(_status);
            MainMenuStrip = _menu;
            _nav.GroupClick += (s, e) => ShowView(e.Group.Key);

            foreach (var kind in new[] { "Contacts", "Companies", "Groups", "Opportunities" })
            {
                DetailView v = DetailView.For(kind);
                LoadView(new ViewPacket(v, kind, new ViewAgent(this), v.GetCommandBarCollection(), kind));
                foreach (CommandBar bar in v.GetCommandBarCollection()) Explorer.CommandBarCollection.Add(bar);
            }
            RebuildBars();
        }

        public ActFramework ActFramework { get; set; }
        public ActApplicationState ApplicationState { get; }
        public UILayoutDesignerManager UILayoutDesignerManager { get; }
        public ActExplorer Explorer { get; }
        internal ViewManager ViewManager { get { return ViewManagerField; } }
        internal UINavigationManager UINavigationManager { get { return _navManager; } }
        internal CommandBarManager CommandBarCollection { get { return _commandBarManager; } }

        public IView CurrentView { get { return _shown == null ? null : _shown.View; } }
        public IView ActiveView { get { return CurrentView; } }
        /// <summary>The shown view's name: a detail view by its interface's full name (Act.UI.IContactDetailView), others by the name they were loaded under.</summary>
        public string CurrentViewName { get { return _shown == null ? "" : _shown.View is DetailView ? "Act.UI.I" + _shown.View.GetType().Name : _shown.Name; } }

        public event EventHandler AfterLogon;
        public event EventHandler BeforeLogoff;
        public event ViewEventHandler ViewLoaded;
        public event ViewEventHandler ViewUnloaded;
        public event EventHandler CurrentViewChanged;
        public event EventHandler CurrentContactChanging, CurrentContactChanged;
        public event EventHandler CurrentCompanyChanging, CurrentCompanyChanged;
        public event EventHandler CurrentGroupChanging, CurrentGroupChanged;
        public event EventHandler CurrentOpportunityChanging, CurrentOpportunityChanged;

        /// <summary>Logs the framework on to the data file and raises AfterLogon.</summary>
        public void LogOn(string databaseFile, string userName, string password)
        {
            if (ActFramework == null) ActFramework = new ActFramework();
            ActFramework.LogOn(databaseFile, userName, password);
            OnAfterLogon();
        }

        /// <summary>Raises AfterLogon for a framework already logged on, then shows the contacts.</summary>
        public void OnAfterLogon()
        {
            _status.Items.Clear();
            _status.Items.Add(ActFramework.DatabaseName + " - " + ActFramework.CurrentUserName);
            AfterLogon?.Invoke(this, EventArgs.Empty);
            ShowView("Contacts");
        }

        public void LogOff()
        {
            if (ActFramework == null || !ActFramework.IsLoggedOn) return;
            BeforeLogoff?.Invoke(this, EventArgs.Empty);
            ActFramework.LogOff();
            _current.Clear();
            _lists.Clear();
            // The nav-bar groups plug-ins added go with their panels; plug-ins add them again at the next logon.
            foreach (var g in _nav.Groups.All.Where(g => !(g.Tag is ActView))) { if (g.Container != null) _nav.Controls.Remove(g.Container); _nav.Groups.Remove(g); }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            LogOff();
            base.OnFormClosing(e);
        }

        public void Quit() { Close(); }

        public void RegisterCommand(string command, CommandHandler handler) { _commands[command] = handler; }
        public void RevokeCommand(string command) { _commands.Remove(command); }

        internal void RunCommand(string command)
        {
            if (command != null && _commands.TryGetValue(command, out CommandHandler h)) h(command);
            else ShowView(command);
        }

        public void RefreshLoadedViews()
        {
            foreach (ActView p in ViewManagerField.views.Values) p.View.RefreshView();
        }

        public void RefreshCurrentView() { if (CurrentView != null) CurrentView.RefreshView(); }

        /// <summary>Shows a view loaded before (by name).</summary>
        public void ShowView(string name)
        {
            ActView p = name == null ? null : ViewManagerField.views[name] as ActView;
            if (p == null) return;
            if (_shown != null)
            {
                var ce = new CancelEventArgs();
                _shown.View.OnViewDeactivate(ce);
                if (ce.Cancel) return;
                ViewUnloaded?.Invoke(this, new ViewEventArgs(_shown.View, _shown.Name));
            }
            _content.Controls.Clear();
            var c = p.View as Control;
            if (c != null)
            {
                if (c is Form f) { f.TopLevel = false; f.FormBorderStyle = FormBorderStyle.None; }
                c.Dock = DockStyle.Fill;
                _content.Controls.Add(c);
                c.Visible = true;
            }
            _shown = p;
            RebuildBars();
            p.View.OnViewActivate();
            if (p.View is DetailView dv && ActFramework != null && ActFramework.IsLoggedOn)
            {
                dv.LoadLayout();
                // The record the view first shows becomes current as any later one does, with its events.
                if (!_current.ContainsKey(dv.Kind) && dv.CurrentRecord != null) SetCurrent(dv.CurrentRecord, dv.Kind);
            }
            CurrentViewChanged?.Invoke(this, EventArgs.Empty);
            ViewLoaded?.Invoke(this, new ViewEventArgs(p.View, p.Name));
        }

        /// <summary>Adds a view to the nav bar (as plug-ins do through the view manager) and shows it.</summary>
        internal void RegisterView(ActView view) { LoadView(view); }

        internal void LoadView(ActView packet)
        {
            if (!ViewManagerField.views.ContainsKey(packet.Name)) ViewManagerField.views[packet.Name] = packet;
            packet.View.OnLoad(this);
            packet.View.Initialize(packet.Agent);
            if (!_nav.Groups.Exists(packet.Name))
            {
                var container = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl { Name = packet.Name, Height = 0 };
                _nav.Groups.Add(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup(packet.Name) { Text = packet.DisplayName, Container = container, Tag = packet });
            }
            if (_navManager.initialized && (ActFramework == null || !ActFramework.IsLoggedOn)) return;
            ShowView(packet.Name);
        }

        internal T Current<T>() where T : Act.Framework.MutableEntities.MutableEntity
        {
            _current.TryGetValue(typeof(T), out Act.Framework.MutableEntities.MutableEntity e);
            if (e == null)
            {
                IList l = CurrentList<T>();
                if (l != null && l.Count > 0) e = (T)l[0];
            }
            return (T)e;
        }

        internal IList CurrentList<T>() where T : Act.Framework.MutableEntities.MutableEntity
        {
            if (ActFramework == null || !ActFramework.IsLoggedOn) return null;
            if (!_lists.TryGetValue(typeof(T), out IList l))
            {
                var fw = ActFramework;
                if (typeof(T) == typeof(Act.Framework.Contacts.Contact)) l = fw.Contacts.GetContacts(null);
                else if (typeof(T) == typeof(Act.Framework.Companies.Company)) l = fw.Companies.GetCompanies(null);
                else if (typeof(T) == typeof(Act.Framework.Groups.Group)) l = fw.Groups.GetGroups(null);
                else l = fw.Opportunities.GetOpportunities(null);
                _lists[typeof(T)] = l;
            }
            return l;
        }

        internal void SetList<T>(Act.Framework.MutableEntities.MutableEntityList<T> list) where T : Act.Framework.MutableEntities.MutableEntity
        {
            _lists[typeof(T)] = list;
            SetCurrent(list != null && list.Count > 0 ? list[0] : null, typeof(T));
        }

        /// <summary>Makes a record current, raising the Changing and Changed events of its kind.</summary>
        internal void SetCurrent(Act.Framework.MutableEntities.MutableEntity record, Type kind)
        {
            EventHandler changing, changed;
            if (kind == typeof(Act.Framework.Contacts.Contact)) { changing = CurrentContactChanging; changed = CurrentContactChanged; }
            else if (kind == typeof(Act.Framework.Companies.Company)) { changing = CurrentCompanyChanging; changed = CurrentCompanyChanged; }
            else if (kind == typeof(Act.Framework.Groups.Group)) { changing = CurrentGroupChanging; changed = CurrentGroupChanged; }
            else { changing = CurrentOpportunityChanging; changed = CurrentOpportunityChanged; }
            changing?.Invoke(this, EventArgs.Empty);
            _current[kind] = record;
            changed?.Invoke(this, EventArgs.Empty);
            if (CurrentView is DetailView dv && dv.Kind == kind) dv.ShowRecord();
        }

        private void RebuildBars()
        {
            _menu.Items.Clear();
            CommandBar menus = Explorer.CommandBarCollection[ConnectedMenus];
            if (menus != null)
                foreach (CommandBarControl c in menus.Root.SubItems) _menu.Items.Add(MenuItem(c));
            _toolbars.Controls.Clear();
            // A view's own bars, which the command bars also hold by name, show only with that view.
            var viewBars = ViewManagerField.views.Values.Cast<ActView>().SelectMany(p => p.CommandBars).ToList();
            var bars = Explorer.CommandBarCollection.Cast<CommandBar>().Where(b => b != menus && !viewBars.Contains(b)).ToList();
            if (_shown != null) bars.AddRange(_shown.CommandBars.Where(b => b != null));
            foreach (CommandBar bar in bars.Where(b => b.Visible && b.Root.SubItems.Length > 0))
            {
                var ts = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.None, AutoSize = true };
                foreach (CommandBarControl c in bar.Root.SubItems) ts.Items.Add(MenuItem(c));
                _toolbars.Controls.Add(ts);
            }
        }

        private ToolStripMenuItem MenuItem(CommandBarControl c)
        {
            var item = new ToolStripMenuItem(c.Text) { Enabled = c.Enabled, Visible = c.Visible, ToolTipText = c.ToolTip };
            if (c.DisplayStyle != CommandBarControl.ItemDisplayStyle.TextOnly) item.Image = c.Image;
            foreach (CommandBarControl s in c.SubItems)
            {
                if (s.BeginGroup) item.DropDownItems.Add(new ToolStripSeparator());
                item.DropDownItems.Add(MenuItem(s));
            }
            if (c.SubItems.Length == 0) item.Click += (o, e) => RunCommand(c.Command);
            return item;
        }
    }
}

namespace Act.UI.LayoutDesigner
{
    public enum LayoutType { Contact, Company, Group, Opportunity, ContactDetail, CompanyDetail, GroupDetail, OpportunityDetail, ContactDetails, ActLayout, ActWebAccess, ActGo, ActOnlineServices, GetPreviousCurrent }

    public partial class LayoutFileInfo
    {
        public LayoutFileInfo(LayoutType type, string name) { layoutType = type; Name = name; }
        public LayoutType layoutType;
        public string Name { get; }
        public override string ToString() { return Name; }
    }
}
