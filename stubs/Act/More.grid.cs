// Stands in for the Act! members that 024's grid (DesignerGridView, the lookup engine, the entity link dialog)
// calls: record links and owner of custom records, field descriptor types, role features, the application's
// membership events, lookup manager and current screen, and the OLE DB connection string of the open database.
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.CustomEntities;
using Act.Framework.Database;

namespace Act.Framework.MutableEntities
{
    public partial class MutableEntityFieldDescriptor
    {
        /// <summary>The field's data type.</summary>
        public FieldDataType DataType { get { return ACTFieldType; } }
        /// <summary>The data type's name, lower case ("character", "number", ...).</summary>
        public string DataTypeName { get { return ACTFieldType.ToString().ToLowerInvariant(); } }
        public string Title { get { return DisplayName; } }

        /// <summary>The editor of the field's child entity; recurrence fields have a RecurrenceCriteriaEditor.</summary>
        public object GetChildEntityEditor()
        {
            return ColumnName != null && ColumnName.StartsWith("RECURRENCE", StringComparison.OrdinalIgnoreCase)
                ? new Act.Framework.MutableEntities.ComponentModel.Design.RecurrenceCriteriaEditor()
                : (object)new Act.Framework.MutableEntities.ComponentModel.Design.ChildEntityEditor();
        }
    }
}

namespace Act.Framework.MutableEntities.ComponentModel.Design
{
    public partial class ChildEntityEditor { }
    public partial class RecurrenceCriteriaEditor : ChildEntityEditor { }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomSubEntity
    {
        private Act.Framework.Users.User _owner;

        public void Save() { Update(); }

        /// <summary>The user the record belongs to.</summary>
        public Act.Framework.Users.User OwnerUser
        {
            get { return _owner ?? Mgr.Framework.CurrentUser; }
            set { _owner = value; }
        }

        public Act.Framework.Contacts.ContactList Contacts { set { SetContacts(value); } }
        public Act.Framework.Companies.CompanyList Companies { set { SetCompanies(value); } }
        public Act.Framework.Groups.GroupList Groups { set { SetGroups(value); } }
        public Act.Framework.Opportunities.OpportunityList Opportunities { set { SetOpportunities(value); } }

        public Act.Framework.Contacts.ContactList CurrentContactID { set { SetContacts(value); } }
        public Act.Framework.Companies.CompanyList CurrentCompanyID { set { SetCompanies(value); } }
        public Act.Framework.Groups.GroupList CurrentGroupID { set { SetGroups(value); } }
        public Act.Framework.Opportunities.OpportunityList CurrentOpportunityID { set { SetOpportunities(value); } }
    }

    public partial class CustomEntityDescriptor
    {
        /// <summary>The fields of the entity's records.</summary>
        public MutableEntities.MutableEntityFieldDescriptor[] GetChildFields() { return _fields(); }
        internal Func<MutableEntities.MutableEntityFieldDescriptor[]> _fields = () => new MutableEntities.MutableEntityFieldDescriptor[0];
    }

    public partial class CustomEntityManager<T>
    {
        public CustomEntityDescriptor GetEntityDescriptor()
        {
            var d = ((ICustomEntityManager)this).Descriptor;
            d._fields = () => GetMutableEntityFieldDescriptors();
            return d;
        }
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        public bool HasFeature(string feature) { return CanI(feature); }
    }
}

namespace Act.Framework.Features
{
    public partial class FeatureManager
    {
        public const string Contact_DeleteMyContacts = "Contact_DeleteMyContacts";
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public Guid UserID { get { return ID; } }
    }
}

namespace Act.Framework.MetaData
{
    /// <summary>The framework's view of its database schema; Refresh re-reads it after records' fields change.</summary>
    public partial class MetaDataManager
    {
        private readonly ActFramework _fwk;
        internal MetaDataManager(ActFramework fwk) { _fwk = fwk; }
        public DateTime LastRefresh { get; private set; }
        public void Refresh() { LastRefresh = DateTime.Now; }
    }
}

namespace Act.Framework
{
    public partial class ActFramework
    {
        private Act.Framework.MetaData.MetaDataManager _metaData;
        public Act.Framework.MetaData.MetaDataManager MetaDataManager { get { return _metaData ?? (_metaData = new Act.Framework.MetaData.MetaDataManager(this)); } }

        /// <summary>The OLE DB connection string of the open database (the Act! OLE DB provider over its file).</summary>
        public string CurrentACTOLEDB2
        {
            get { return DatabaseFile == null ? null : "Provider=ACTOLEDB2.1;Data Source=" + DatabaseFile + ";User ID=" + (CurrentUser == null ? "" : CurrentUser.UserLogOn) + ";Persist Security Info=False"; }
        }
    }
}

namespace Act.UI
{
    public partial class UILookupManager
    {
        private readonly ActApplication _app;
        internal UILookupManager(ActApplication app) { _app = app; }
        public void LookupContacts(Act.Framework.Contacts.ContactList contacts) { _app.ApplicationState.SetCurrentContactList(contacts); }
        public void LookupGroups(Act.Framework.Groups.GroupList groups) { _app.ApplicationState.SetCurrentGroupList(groups); }
    }

    public partial class ActApplication
    {
        private UILookupManager _uiLookups;
        public UILookupManager UILookupManager { get { return _uiLookups ?? (_uiLookups = new UILookupManager(this)); } }

        /// <summary>The shown view's name ("ContactDetail", "ListView", ...).</summary>
        public string CurrentScreen { get { return CurrentViewName; } }
        /// <summary>The shown view, when one is shown.</summary>
        public object ActiveDocument { get { return CurrentView; } }

        public event EventHandler ContactAddedToFavorites, ContactRemovedFromFavorites;
        public event EventHandler ContactsAddedToGroup, ContactsRemovedFromGroup;
        public event EventHandler ContactsAddedToCompany, ContactsRemovedFromCompany;
        public event EventHandler ContactsAddedToOpportunity, ContactsRemovedFromOpportunity;

        /// <summary>
        /// Places a custom layout control (a control marked for the layout designer's toolbox) on a detail view's
        /// layout, as a tab of its own; the control loads when the view shows it.
        /// </summary>
        public void AddLayoutControl(string viewName, System.Windows.Forms.Control control)
        {
            ShowView(viewName);
            var view = CurrentView as System.Windows.Forms.Control;
            var tabs = view == null ? null : Descendants(view).OfType<System.Windows.Forms.TabControl>().FirstOrDefault();
            if (tabs == null) return;
            var page = new System.Windows.Forms.TabPage(control.Name);
            control.Dock = System.Windows.Forms.DockStyle.Fill;
            page.Controls.Add(control);
            tabs.TabPages.Add(page);
            tabs.SelectedTab = page;
        }

        private static IEnumerable<System.Windows.Forms.Control> Descendants(System.Windows.Forms.Control c)
        {
            return new[] { c }.Concat(c.Controls.Cast<System.Windows.Forms.Control>().SelectMany(Descendants));
        }

        /// <summary>Raised by the host when contacts join or leave a favorite list, group, company or opportunity.</summary>
        public void OnMembershipChanged(string kind, bool added)
        {
            EventHandler h = null;
            switch (kind)
            {
                case "Favorites": h = added ? ContactAddedToFavorites : ContactRemovedFromFavorites; break;
                case "Group": h = added ? ContactsAddedToGroup : ContactsRemovedFromGroup; break;
                case "Company": h = added ? ContactsAddedToCompany : ContactsRemovedFromCompany; break;
                case "Opportunity": h = added ? ContactsAddedToOpportunity : ContactsRemovedFromOpportunity; break;
            }
            h?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace Act.UI.Core
{
    /// <summary>The running application's services: Current is the application window.</summary>
    public static partial class ApplicationServices
    {
        public static object Current { get { return Act.UI.ActApplication.Instance; } }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityManager
    {
        /// <summary>The custom entity with this name.</summary>
        public CustomEntityDescriptor GetEntityDescriptor(string name) { return GetCustomEntityDescriptor(name); }
    }

    public partial class CustomEntityManager<T>
    {
        public void DeleteCustomEntity(T entity) { entity.Delete(); }
    }
}

namespace Act.Shared.ComponentModel
{
    /// <summary>Marks a control for the layout designer's toolbox, under its class name unless a name is given.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public partial class LayoutToolboxItemFriendlyNameAttribute : Attribute
    {
        public LayoutToolboxItemFriendlyNameAttribute() { }
        public LayoutToolboxItemFriendlyNameAttribute(string name) { Name = name; }
        public string Name { get; }
    }

    /// <summary>Marks a control that a layout may hold as a custom control.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public partial class CustomControlAttribute : Attribute
    {
        public CustomControlAttribute(bool isCustomControl) { IsCustomControl = isCustomControl; }
        public bool IsCustomControl { get; }
    }
}
