/*
 * Gives host scripts a base class that turns host events into empty virtual hooks, plus helpers
 * for reading and changing the host's records and UI. The IACTScript entry points (the ACT_
 * methods) read the current record from ApplicationState or take it from the event's Args[0], then
 * call the matching hook for a derived script to override. The helpers all go through
 * MetadataManager. CreateActivity and CreateHistory look up types and users by name, and GetValue
 * and SetValue pick a field table from the entity's runtime type or the current view name.
 * ACTControl and its wrappers search the view's control tree for a field editor. A constructor
 * must set MetadataManager before any helper runs, because no helper checks it for null.
 */
namespace TeldaFen.Grid
{
    using Act.Framework;
    using Act.Framework.Activities;
    using Act.Framework.Companies;
    using Act.Framework.Contacts;
    using Act.Framework.CustomEntities;
    using Act.Framework.Groups;
    using Act.Framework.Histories;
    using Act.Framework.MutableEntities;
    using Act.Framework.Opportunities;
    using Act.Framework.Users;
    using Act.UI;
    using Act.UI.Core;
    using Act.UI.PickList;
    using TeldaFen.Grid.Scripting;
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>
    /// Derived scripts override only the hooks they need. A hook that is not overridden does
    /// nothing when its event arrives.
    /// </summary>
    public class ACTScriptBaseClass : IACTScript
    {
        public ActFramework ACTFwk;
        public ActApplication ACTUI;
        public MetaDataManager MetadataManager;
        /// <summary>
        /// Set only by the constructor that takes a Script. With the other constructor it stays
        /// null and ScriptName returns an empty string.
        /// </summary>
        private Script script = null;
        private string version = "1.0.1.0"; //Version of this script

        /// <summary>
        /// The event arguments are ignored here and in BeforeLogOff. The hooks receive no
        /// parameters.
        /// </summary>
        public void ACT_AfterLogon(ScriptRunEventArgs args)
        {
            this.AfterLogon();
        }

        public void ACT_BeforeLogOff(ScriptRunEventArgs args)
        {
            this.BeforeLogOff();
        }

        /// <summary>
        /// The event entry points read ApplicationState from the ACTUI field given to the
        /// constructor, while the helpers below read it through MetadataManager.ActUI.
        /// </summary>
        public void ACT_CurrentContactChanged(ScriptRunEventArgs args)
        {
            Contact contact = this.ACTUI.ApplicationState.CurrentContact;
            this.CurrentContactChanged(contact);
        }

        public void ACT_CurrentCompanyChanged(ScriptRunEventArgs args)
        {
            Company company = this.ACTUI.ApplicationState.CurrentCompany;
            this.CurrentCompanyChanged(company);
        }

        public void ACT_CurrentGroupChanged(ScriptRunEventArgs args)
        {
            Group group = this.ACTUI.ApplicationState.CurrentGroup;
            this.CurrentGroupChanged(group);
        }

        public void ACT_CurrentOpportunityChanged(ScriptRunEventArgs args)
        {
            Opportunity opportunity = this.ACTUI.ApplicationState.CurrentOpportunity;
            this.CurrentOpportunityChanged(opportunity);
        }

        /// <summary>
        /// Event types not listed in this switch are ignored. Hooks that take an entity expect
        /// Args[0] to hold it with the cast type. An empty Args array throws
        /// IndexOutOfRangeException, and an item of another type throws InvalidCastException.
        /// </summary>
        public void ACT_OtherEventOccured(IACTScript.EventTypes eventType, ScriptRunEventArgs args)
        {
            switch (eventType)
            {
                // The Changing hooks receive whatever ApplicationState reports as current at the
                // moment the event is dispatched.
                case IACTScript.EventTypes.ContactChanging:
                    this.CurrentContactChanging(this.ACTUI.ApplicationState.CurrentContact);
                    break;

                case IACTScript.EventTypes.CompanyChanging:
                    this.CurrentCompanyChanging(this.ACTUI.ApplicationState.CurrentCompany);
                    break;

                case IACTScript.EventTypes.GroupChanging:
                    this.CurrentGroupChanging(this.ACTUI.ApplicationState.CurrentGroup);
                    break;

                case IACTScript.EventTypes.OpportunityChanging:
                    this.CurrentOpportunityChanging(this.ACTUI.ApplicationState.CurrentOpportunity);
                    break;

                case IACTScript.EventTypes.ViewLoaded:
                    this.ViewLoaded();
                    break;

                case IACTScript.EventTypes.ActivityCreated:
                    this.ActivityCreated((IActivity)args.Args[0]);
                    break;

                case IACTScript.EventTypes.ActivityCleared:
                    this.ActivityCleared((IActivity)args.Args[0]);
                    break;

                case IACTScript.EventTypes.HistoryCreated:
                    this.HistoryCreated((History)args.Args[0]);
                    break;

                // The delete events pass nothing to their hooks, so an override cannot learn from
                // here which record was removed.
                case IACTScript.EventTypes.HistoryDeleted:
                    this.HistoryDeleted();
                    break;

                case IACTScript.EventTypes.OpportunityCreated:
                    this.OpportunityCreated((Opportunity)args.Args[0]);
                    break;

                case IACTScript.EventTypes.OpportunityDeleted:
                    this.OpportunityDeleted();
                    break;

                case IACTScript.EventTypes.TabLoading:
                    this.TabLoading((ACTTabPage)args.Args[0]);
                    break;
            }
        }

        /// <summary>
        /// Returns null before creating anything when either name has no match. When prompt is true
        /// and the user does not confirm the dialog, it also returns null, after deleting the
        /// activity it had already saved.
        /// </summary>
        public virtual Activity CreateActivity(string activityTypeName, DateTime startDate, DateTime endDate, string userLogOn, Contact contact, string regarding, string details, bool prompt)
        {
            Activity activity;
            int i;
            User user = null;
            User[] users = this.MetadataManager.ActFwk.Users.Users;
            for (i = 0; i < users.Length; i++)
            {
                // The match is exact and case-sensitive, and the first match wins. Null on either
                // side counts as "", so a null userLogOn matches a user whose UserLogOn is null or
                // empty.
                if ((users[i].UserLogOn ?? "") == (userLogOn ?? ""))
                {
                    user = users[i];
                    break;
                }
            }
            ActivityType type = null;
            ActivityType[] activityTypes = this.MetadataManager.ActFwk.Activities.GetActivityTypes();
            for (i = 0; i < activityTypes.Length; i++)
            {
                if ((activityTypes[i].Name ?? "") == (activityTypeName ?? ""))
                {
                    type = activityTypes[i];
                    break;
                }
            }
            if ((user == null) || (type == null))
            {
                return null;
            }
            // The template is created for the matched user's ID and saved by Update before the
            // instance is fetched. Reading [0] expects the lookup by ActivityId to return at least
            // one instance.
            ActivityTemplate template = this.MetadataManager.ActFwk.Activities.CreateActivity(type, startDate, endDate, user.ID);
            template.ActivityContacts.Add(contact);
            template.Details = details;
            template.Regarding = regarding;
            template.Update();
            activity = this.MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[] { template.ActivityId })[0];
            if (!prompt)
            {
                return activity;
            }
            // Any dialog result other than OK removes the saved activity, so cancelling the prompt
            // leaves no record behind.
            if (this.MetadataManager.ActUI.UIActivityManager.EditActivity(activity, false) == DialogResult.OK)
            {
                return activity;
            }
            this.MetadataManager.ActUI.UIActivityManager.DeleteActivity(activity, false);
            return null;
        }

        /// <summary>
        /// Matches the history type by exact name, with null treated as "", and returns null when
        /// nothing matches. Otherwise it passes Guid.Empty and false and uses followUpDate in both
        /// date positions of the framework call.
        /// </summary>
        public virtual History CreateHistory(Contact contact, string historyTypeName, DateTime followUpDate, string regarding, string details)
        {
            HistoryType type = null;
            HistoryType[] historyTypes = this.MetadataManager.ActFwk.Histories.GetHistoryTypes();
            for (int index = 0; index < historyTypes.Length; index++)
            {
                if ((historyTypes[index].Name ?? "") == (historyTypeName ?? ""))
                {
                    type = historyTypes[index];
                    break;
                }
            }
            if (type == null)
            {
                return null;
            }
            return this.MetadataManager.ActFwk.Histories.CreateHistory(contact, Guid.Empty, type, false, followUpDate, followUpDate, regarding, details);
        }

        /// <summary>
        /// Lowercases the current view name and tests substrings in a fixed order: contact,
        /// company, group, opportunity. The first hit wins. For example, "Contact-View-Key"
        /// lowercases to "contact-view-key" and maps to "ContactViewControl". An unmatched name
        /// gives "", and a null view name throws at ToLower.
        /// </summary>
        public virtual string CurrentView
        {
            get
            {
                string viewName = this.MetadataManager.ActUI.CurrentViewName.ToLower();
                if (viewName.Contains("contact-view-key"))
                {
                    return "ContactViewControl";
                }
                if (viewName.Contains("company-view-key"))
                {
                    return "CompanyViewControl";
                }
                if (viewName.Contains("group-view-key"))
                {
                    return "GroupViewControl";
                }
                if (viewName.Contains("opportunity-view-key"))
                {
                    return "OpportunityViewControl";
                }
                return "";
            }
        }

        /// <summary>
        /// Uses the same view-name tests and order as CurrentView to pick the current record.
        /// Returns null when the view is unmatched or that record is null.
        /// </summary>
        public virtual object GetValue(string fieldName)
        {
            object currentRecord = null;
            string lower = this.MetadataManager.ActUI.CurrentViewName.ToLower();
            if (lower.Contains("contact-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentContact;
            }
            else if (lower.Contains("company-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentCompany;
            }
            else if (lower.Contains("group-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentGroup;
            }
            else if (lower.Contains("opportunity-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentOpportunity;
            }
            if (currentRecord == null)
            {
                return null;
            }
            return this.GetValue(currentRecord, fieldName);
        }

        /// <summary>
        /// Passes "" as the custom table name, so for a CustomSubEntity this overload returns "".
        /// </summary>
        public virtual object GetValue(object entity, string fieldName)
        {
            return this.GetValue(entity, "", fieldName);
        }

        public virtual object GetValue(object entity, string custTableName, string fieldName)
        {
            if (entity == null)
            {
                return null;
            }
            // Activity is the fallback. GetType() equality matches exact types only, so an object
            // of any other type, including a subclass of the types below, is looked up in the
            // Activity table.
            EntityTypes type = EntityTypes.Activity;
            if (entity.GetType() == typeof(Contact))
            {
                type = EntityTypes.Contact;
            }
            else if (entity.GetType() == typeof(Company))
            {
                type = EntityTypes.Company;
            }
            else if (entity.GetType() == typeof(Group))
            {
                type = EntityTypes.Group;
            }
            else if (entity.GetType() == typeof(Opportunity))
            {
                type = EntityTypes.Opportunity;
            }
            else if (entity.GetType() == typeof(CustomSubEntity))
            {
                type = EntityTypes.CustomEntity;
                // Without a table name the custom field cannot be found. This path returns ""
                // rather than null.
                if (string.IsNullOrEmpty(custTableName))
                {
                    return "";
                }
            }
            FieldClass field = null;
            if (type == EntityTypes.CustomEntity)
            {
                field = this.MetadataManager.CTM.get_CustomTable(custTableName).GetField(fieldName);
            }
            else
            {
                field = this.MetadataManager.ATM.get_ACTTable(type).GetField(fieldName);
            }
            // An unknown field name gives null, the same result as a null entity.
            if (field != null)
            {
                return field.GetValue(entity);
            }
            return null;
        }

        public virtual Contact CurrentContact
        {
            get { return this.MetadataManager.ActUI.ApplicationState.CurrentContact; }
        }

        public virtual Company CurrentCompany
        {
            get { return this.MetadataManager.ActUI.ApplicationState.CurrentCompany; }
        }

        public virtual Group CurrentGroup
        {
            get { return this.MetadataManager.ActUI.ApplicationState.CurrentGroup; }
        }

        public virtual Opportunity CurrentOpportunity
        {
            get { return this.MetadataManager.ActUI.ApplicationState.CurrentOpportunity; }
        }

        /// <summary>
        /// Searches the control tree depth-first, and the first match wins. Controls derived from
        /// BasePickListControl are matched on their field descriptor's DisplayName and are not
        /// searched further. Checkbox subclasses are skipped entirely. All other controls are
        /// searched recursively. A null root returns null, so callers can pass a view control that
        /// was not found.
        /// </summary>
        public virtual Control ACTControl(Control c, string ACTControlName)
        {
            if (c == null)
            {
                return null;
            }
            foreach (Control control in c.Controls)
            {
                if (control.GetType().IsSubclassOf(typeof(BasePickListControl)))
                {
                    // A pick-list control that is not a MutableEntityFieldEditor fails the cast.
                    // The error is logged and the search goes on with the next sibling.
                    try
                    {
                        MutableEntityFieldEditor editor = (MutableEntityFieldEditor)control;
                        if (editor.MutableEntityFieldDescriptor == null)
                        {
                            continue;
                        }
                        if ((editor.MutableEntityFieldDescriptor.DisplayName ?? "") == (ACTControlName ?? ""))
                        {
                            return editor;
                        }
                    }
                    catch (Exception exception)
                    {
                        Log.WriteToLog("Error reading the field of a pick list control", exception, Log.DiagnosticLevel.ErrorLog);
                    }
                }
                else if (!control.GetType().IsSubclassOf(typeof(Act.Shared.Windows.Forms.ActCheckBox)))
                {
                    object foundControl = this.ACTControl(control, ACTControlName);
                    if (foundControl != null)
                    {
                        return (Control)foundControl;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Does nothing if the host UI is missing. Any failure while registering is rethrown
        /// wrapped, with the description in the message.
        /// </summary>
        public virtual void AddMenuItem(string menuName, string description, CommandHandler cmdHandler)
        {
            try
            {
                string key;
                if (this.MetadataManager.ActUI == null)
                {
                    return;
                }
                // The parent menu is the key up to its last backslash. For example, menuName
                // "Tools\\Export" gives key "&Scripts\\Tools\\Export" and parent
                // "&Scripts\\Tools", while "Export" gives parent "&Scripts". The parent menu must
                // already exist.
                key = $"&Scripts\\{menuName}";
                object parentMenu = this.MetadataManager.ActUI.Explorer.CommandBarCollection["MainMenu"].ControlCollection[key.Substring(0, key.LastIndexOf("\\"))];
                CommandBarButton c = new CommandBarButton(description, description, null, key, null, null);
                c.DisplayStyle = CommandBarControl.ItemDisplayStyle.ImageAndText;
                // The command is registered under the same key that is given to the button.
                this.MetadataManager.ActUI.RegisterCommand(key, cmdHandler, RegisterType.MDI);
                ((CommandBarControl)parentMenu).AddSubItem(c);
            }
            catch (Exception exception)
            {
                throw new Exception($"Failed to register menu {description}", exception);
            }
        }

        /// <summary>
        /// The tab is added to the current layout before it is returned empty, so the caller fills
        /// it with controls afterwards.
        /// </summary>
        public virtual TabPage CreateTab(string tabName)
        {
            TabPage key = new TabPage();
            key.Text = tabName;
            this.MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(key);
            return key;
        }

        /// <summary>
        /// Chooses the record with the same view-name tests as GetValue. Passes update as false, so
        /// the change is not saved to the database.
        /// </summary>
        public virtual void SetValue(string fieldName, object value)
        {
            object currentRecord = null;
            string lower = this.MetadataManager.ActUI.CurrentViewName.ToLower();
            if (lower.Contains("contact-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentContact;
            }
            else if (lower.Contains("company-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentCompany;
            }
            else if (lower.Contains("group-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentGroup;
            }
            else if (lower.Contains("opportunity-view-key"))
            {
                currentRecord = this.MetadataManager.ActUI.ApplicationState.CurrentOpportunity;
            }
            if (currentRecord == null)
            {
                return;
            }
            this.SetValue(currentRecord, fieldName, value, false);
        }

        /// <summary>
        /// Passes "" as the table name, so a CustomSubEntity is left unchanged by this overload.
        /// </summary>
        public virtual void SetValue(object entity, string fieldName, object value, bool update = false)
        {
            string custTableName = "";
            this.SetValue(entity, custTableName, fieldName, value, update);
        }

        public virtual void SetValue(object entity, string custTableName, string fieldName, object value, bool update = false)
        {
            if (entity == null)
            {
                return;
            }
            // Same exact-type mapping as GetValue: any other type falls back to the Activity
            // table, and a CustomSubEntity needs a table name.
            EntityTypes activity = EntityTypes.Activity;
            if (entity.GetType() == typeof(Contact))
            {
                activity = EntityTypes.Contact;
            }
            else if (entity.GetType() == typeof(Company))
            {
                activity = EntityTypes.Company;
            }
            else if (entity.GetType() == typeof(Group))
            {
                activity = EntityTypes.Group;
            }
            else if (entity.GetType() == typeof(Opportunity))
            {
                activity = EntityTypes.Opportunity;
            }
            else if (entity.GetType() == typeof(CustomSubEntity))
            {
                activity = EntityTypes.CustomEntity;
                if (string.IsNullOrEmpty(custTableName))
                {
                    return;
                }
            }
            FieldClass field = null;
            if (activity == EntityTypes.CustomEntity)
            {
                field = this.MetadataManager.CTM.get_CustomTable(custTableName).GetField(fieldName);
            }
            else
            {
                field = this.MetadataManager.ATM.get_ACTTable(activity).GetField(fieldName);
            }
            if (field == null)
            {
                return;
            }
            // With object operands, == compares references. Two separately boxed values such as 5
            // and 5 count as different, so only the same reference or two nulls skip the write.
            object current = field.GetValue(entity);
            try
            {
                if (current == value)
                {
                    return;
                }
            }
            catch
            {
            }
            // Null clears the field directly, without going through Parser.
            if (value == null)
            {
                field.SetValue(entity, null);
            }
            else
            {
                DateTime time = DateTime.Now;
                // The value is converted according to the field's numeric type code. Code 0 goes
                // through GetBoolValue, 7 through GetIntValue, and 8 or 9 through GetDecimal.
                // Codes 10 to 12 are parsed as dates from the string form of the value. Every
                // other code is written as a string.
                switch ((int)field.ACTFieldType)
                {
                    case 0:
                        field.SetValue(entity, Parser.GetBoolValue(value));
                        break;

                    case 7:
                        field.SetValue(entity, Parser.GetIntValue(value));
                        break;

                    case 8:
                    case 9:
                        field.SetValue(entity, Parser.GetDecimal(value));
                        break;

                    case 10:
                    case 11:
                    case 12:
                        // If the text does not parse as a date, the field keeps its old value and
                        // no error is raised.
                        if (DateTime.TryParse(Parser.GetString(value), out time))
                        {
                            field.SetValue(entity, time);
                        }
                        break;

                    case 1:
                    case 2:
                    case 3:
                    case 4:
                    case 5:
                    case 6:
                    default:
                        field.SetValue(entity, Parser.GetString(value));
                        break;
                }
            }
            // Saves only when update is true. The entity must then be a MutableEntity, and a
            // failed Update is rethrown wrapped.
            if (!update)
            {
                return;
            }
            try
            {
                ((MutableEntity)entity).Update();
            }
            catch (Exception exception)
            {
                throw new Exception("An error occured updating the entity", exception);
            }
        }

        /// <summary>
        /// Searches the whole UI control tree for the name CurrentView + "ViewSuffix", for example
        /// "ContactViewControlViewSuffix". Returns the first hit, or null. An unmatched view
        /// searches for plain "ViewSuffix".
        /// </summary>
        public virtual Control CurrentViewControl
        {
            get
            {
                Control[] controlArray = this.MetadataManager.ActUI.Controls.Find(this.CurrentView + "ViewSuffix", true);
                if (controlArray.Length > 0)
                {
                    return controlArray[0];
                }
                return null;
            }
        }

        /// <summary>
        /// Finds the view control the same way as CurrentViewControl, then the first control named
        /// "PanelDetail" inside it. Returns null if either search fails.
        /// </summary>
        public virtual Control PanelDetailControl
        {
            get
            {
                Control[] controlArray = this.MetadataManager.ActUI.Controls.Find(this.CurrentView + "ViewSuffix", true);
                if (controlArray.Length == 0)
                {
                    return null;
                }
                Control[] controlArray2 = controlArray[0].Controls.Find("PanelDetail", true);
                if (controlArray2.Length != 0)
                {
                    return controlArray2[0];
                }
                return null;
            }
        }

        /// <summary>
        /// Returns null when no view control is found, because ACTControl accepts a null root.
        /// </summary>
        public virtual Control FindFieldControl(string ACTControlName)
        {
            return this.ACTControl(this.CurrentViewControl, ACTControlName);
        }

        /// <summary>
        /// Passes 0 as the last argument to the Globals call and returns its result.
        /// </summary>
        public virtual bool SendEmailViaOutlook(string to, string subject, string body, string attachmentFilePath)
        {
            return Globals.SendEmailViaOutlook(to, subject, body, attachmentFilePath, 0);
        }

        /// <summary>
        /// Default event hooks. Each has an empty body, so an event is only handled when a derived
        /// script overrides the matching method.
        /// </summary>
        public virtual void ActivityCleared(IActivity entity)
        {
        }

        public virtual void ActivityCreated(IActivity entity)
        {
        }

        public virtual void AfterLogon()
        {
        }

        public virtual void BeforeLogOff()
        {
        }

        public virtual void CurrentCompanyChanged(Company entity)
        {
        }

        public virtual void CurrentCompanyChanging(Company entity)
        {
        }

        public virtual void CurrentContactChanged(Contact entity)
        {
        }

        public virtual void CurrentContactChanging(Contact entity)
        {
        }

        public virtual void CurrentGroupChanged(Group entity)
        {
        }

        public virtual void CurrentGroupChanging(Group entity)
        {
        }

        public virtual void CurrentOpportunityChanged(Opportunity entity)
        {
        }

        public virtual void CurrentOpportunityChanging(Opportunity entity)
        {
        }

        public virtual void HistoryCreated(History entity)
        {
        }

        public virtual void HistoryDeleted()
        {
        }

        public virtual void OpportunityCreated(Opportunity entity)
        {
        }

        public virtual void OpportunityDeleted()
        {
        }

        public virtual void TabLoading(ACTTabPage sender)
        {
        }

        public virtual void ViewLoaded()
        {
        }

        public string Version
        {
            get { return version; }
        }

        public string ScriptName
        {
            get
            {
                return (this.script != null) ? this.script.Name : "";
            }
        }

        /// <summary>
        /// Always false here, and the expiration date is DateTime.MaxValue.
        /// </summary>
        public bool IsTrial
        {
            get
            {
                return false;
            }
        }

        public DateTime TrialExpirationDate
        {
            get { return DateTime.MaxValue; }
        }

        public ACTScriptBaseClass(ActFramework ACTFwk, ActApplication ACTUI, MetaDataManager metadataManager)
        {
            this.ACTFwk = ACTFwk;
            this.ACTUI = ACTUI;
            this.MetadataManager = metadataManager;
        }

        public ACTScriptBaseClass(ActFramework ACTFwk, ActApplication ACTUI, MetaDataManager metadataManager, Script script)
        {
            this.ACTFwk = ACTFwk;
            this.ACTUI = ACTUI;
            this.version = "0.1.0.0";
            this.MetadataManager = metadataManager;
            this.script = script;
        }
    }
}
