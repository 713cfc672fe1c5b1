// Stands in for the Act! members that 024's grid (DesignerGridView, the lookup engine, the entity link dialog)
// calls and the rest of the stand-in lacks: child field editors, entity descriptors, deletes, the application's
// lookup manager, current screen and layout controls, and the running application service.
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.CustomEntities;
using Act.Framework.Database;

namespace Act.Framework.MutableEntities
{
    public partial class MutableEntityFieldDescriptor
    {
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
    public partial class CustomEntityManager<T>
    {
        public void DeleteCustomEntity(T entity) { entity.Delete(); }
    }
}
