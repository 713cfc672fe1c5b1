using System;
using System.Windows.Forms;
using System.Text;

using Act.Framework;
using Act.UI;
using Act.Framework.ComponentModel;
using Act.UI.PickList;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.CustomEntities;
using System.ComponentModel;
using Act.Shared.Windows.Forms;
using Act.Framework.MutableEntities;

namespace TeldaFen.Grid
    {
    //-------------------------------------------------------------
    public class ExitFieldScriptBaseClass : IExitFieldScript
        {
        /// <summary>
        /// Pointer to the ACT Framework.
        /// </summary>
        public ActFramework ACTFwk;

        /// <summary>
        /// Pointer to the ACT Application.
        /// </summary>
        public ActApplication ACTUI;

        /// <summary>
        /// Pointer to the metadata manager
        /// </summary>
        public MetaDataManager MetadataManager;

        /// <summary>
        /// The helpers dereference MetadataManager, so it must not be null for SetValue, GetValue
        /// or the Current properties to work.
        /// </summary>
        public ExitFieldScriptBaseClass(ActFramework actFwk, ActApplication actApp, MetaDataManager metadataMgr)
            {
            this.ACTFwk = actFwk;
            this.ACTUI = actApp;
            this.MetadataManager = metadataMgr;
            }

        /// <summary>
        /// Returns the version of the current script
        /// </summary>
        private string _Version = "8.0.6";
        /// <summary>
        /// Fixed at construction; there is no setter.
        /// </summary>
        public string Version
            {
            get { return this._Version; }
            }

        //---------------------------------------------------------
        /// <summary>
        /// Main entry point for all scripts where they actually perform their actions.
        /// </summary>
        /// <param name="args"></param>
        public void Run(ExitFieldScriptRunEventArgs args)
            {
            // Dispatch relies on a fixed slot order: Args[0] is the parent control, Args[1] the
            // edited control and Args[2] the field descriptor, so Args needs at least three
            // entries. Only types derived from CheckBox go to CheckboxChanged. Everything else,
            // including a plain CheckBox, is cast to BasePickListControl, and a mismatched type
            // throws InvalidCastException here.
            if (args.Args[1].GetType().IsSubclassOf(typeof(CheckBox)))      //these are custom enhanced checkboxes
                this.CheckboxChanged((ActCheckBox)args.Args[1], (Control)args.Args[0], (DBFieldDescriptor)args.Args[2]);
            else                                                            //EditField, RelatedRecordField, ComboBoxes
                this.FieldChanged((BasePickListControl)args.Args[1], (Control)args.Args[0], (DBFieldDescriptor)args.Args[2]);
            }

        //---------------------------------------------------------
        #region SetValues
        /// <summary>
        /// Helper function used to set field values for the current entity
        /// </summary>
        public virtual void SetValue(string strFieldName, object oValue)
            {
            //Local variables
            object oEntity = null;
            // The view is matched by lower-cased substring and checked in the order contact,
            // company, group, so the first match wins. Any other view leaves oEntity null and the
            // call does nothing.
            string strView = this.MetadataManager.ActUI.CurrentViewName.ToLower();

            if (strView.Contains(Globals.STR_CONSTANT_CON))
                {
                oEntity = (Contact)(this.MetadataManager.ActUI.ApplicationState.CurrentContact);
                }
            else if (strView.Contains(Globals.STR_CONSTANT_COM))
                {
                oEntity = (Company)(this.MetadataManager.ActUI.ApplicationState.CurrentCompany);
                }
            else if (strView.Contains(Globals.STR_CONSTANT_GRP))
                {
                oEntity = (Group)(this.MetadataManager.ActUI.ApplicationState.CurrentGroup);
                }

            //Driver
            if (oEntity != null)
                this.SetValue(oEntity, strFieldName, oValue);
            }

        /// <summary>
        /// Helper function used to set field values for the specified entity type
        /// </summary>
        public virtual void SetValue(object oEntity, string strFieldName, object oValue, bool bUpdate = false)
            {
            // Passing an empty table name means a CustomSubEntity is never written through this
            // overload, because the method below returns early for it.
            this.SetValue(oEntity, "", strFieldName, oValue, bUpdate);
            }

        /// <summary>
        /// Helper function used to set field values for the specified entity type
        /// </summary>
        public virtual void SetValue(object oEntity, string strEntityName, string strFieldName, object oValue, bool bUpdate = false)
            {
            //Local variables
            EntityTypes eEntityType;
            FieldClass fieldDescriptor;
            int iValue;
            decimal dValue;
            DateTime dtValue;

            if (oEntity != null)
                {
                // Exact type comparison: a subclass of Contact, Company, Group or CustomSubEntity
                // does not match, and any unmatched type is treated as an Activity.
                if (oEntity.GetType() == typeof(Contact))
                    eEntityType = EntityTypes.Contact;
                else if (oEntity.GetType() == typeof(Company))
                    eEntityType = EntityTypes.Company;
                else if (oEntity.GetType() == typeof(Group))
                    eEntityType = EntityTypes.Group;
                else if (oEntity.GetType() == typeof(CustomSubEntity))
                    eEntityType = EntityTypes.CustomEntity;
                else
                    eEntityType = EntityTypes.Activity;

                //custom entities need the name of their table
                if (eEntityType == EntityTypes.CustomEntity && string.IsNullOrEmpty(strEntityName))
                    return;

                // Custom entities look fields up by table name, while built-in entities look them
                // up by entity type.
                if (eEntityType == EntityTypes.CustomEntity)
                    fieldDescriptor = (FieldClass)this.MetadataManager.CTM.get_CustomTable(strEntityName).GetField(strFieldName);
                else
                    fieldDescriptor = (FieldClass)this.MetadataManager.ATM.get_ACTTable(eEntityType).GetField(strFieldName);

                if (strFieldName == null)
                    return;

                //switch on the ACT! field type
                switch (fieldDescriptor.ACTFieldType)
                    {
                    // Each field type gets its value converted by Parser before assignment, so
                    // callers may pass strings or other boxed values.
                    case FieldDataTypes.Boolean:
                        fieldDescriptor.SetValue(oEntity, Parser.GetBoolValue(oValue));
                        break;
                    case FieldDataTypes.Char:
                    case FieldDataTypes.Memo:
                    case FieldDataTypes.Text:
                    // Unknown field types fall through to the string conversion along with Char,
                    // Memo and Text.
                    default:
                        fieldDescriptor.SetValue(oEntity, Parser.GetString(oValue));
                        break;
                    // Currency and Number both store a decimal.
                    case FieldDataTypes.Currency:
                        dValue = Parser.GetDecimal(oValue);
                        fieldDescriptor.SetValue(oEntity, dValue);
                        break;
                    case FieldDataTypes.Date:
                    case FieldDataTypes.Time:
                    case FieldDataTypes.DateTime:
                        // A value that does not parse as a date leaves the field unchanged, and no
                        // error is raised.
                        if (DateTime.TryParse(Parser.GetString(oValue), out dtValue))
                            fieldDescriptor.SetValue(oEntity, dtValue);
                        break;
                    case FieldDataTypes.Integer:
                        iValue = Parser.GetIntValue(oValue);
                        fieldDescriptor.SetValue(oEntity, iValue);
                        break;
                    case FieldDataTypes.Number:
                        dValue = Parser.GetDecimal(oValue);
                        fieldDescriptor.SetValue(oEntity, dValue);
                        break;
                    }

                // Without bUpdate the value is only set on the in-memory entity and is not saved.
                // The single-argument overload always takes this path.
                if (bUpdate)
                    {
                    // A failed save, or an entity that is not a MutableEntity, surfaces as a
                    // generic Exception with the cause kept as InnerException.
                    try
                        {
                        ((MutableEntity)oEntity).Update();
                        }
                    catch (Exception e)
                        {
                        throw new Exception("Error setting value in script. ", e);
                        }
                    }
                }
            }

        #endregion SetValues

        //---------------------------------------------------------
        #region GetValues

        /// <summary>
        /// Helper function used to get field values for the current entity
        /// </summary>
        public virtual object GetValue(string strFieldName)
            {
            //Local variables
            object oEntity = null;
            string strView = this.MetadataManager.ActUI.CurrentViewName.ToLower();

            //Functional Logic
            if (strView.Contains(Globals.STR_CONSTANT_CON))
                {
                oEntity = (Contact)(this.MetadataManager.ActUI.ApplicationState.CurrentContact);
                }
            else if (strView.Contains(Globals.STR_CONSTANT_COM))
                {
                oEntity = (Company)(this.MetadataManager.ActUI.ApplicationState.CurrentCompany);
                }
            else if (strView.Contains(Globals.STR_CONSTANT_GRP))
                {
                oEntity = (Group)(this.MetadataManager.ActUI.ApplicationState.CurrentGroup);
                }

            // Returns null when the current view is not a contact, company or group view.
            if (oEntity != null)
                return this.GetValue(oEntity, strFieldName);
            else
                return null;
            }

        /// <summary>
        /// Helper function used to get field values for the specified entity type
        /// </summary>
        public virtual object GetValue(object oEntity, string strFieldName)
            {
            // An empty table name makes a CustomSubEntity return "" instead of a field value.
            return this.GetValue(oEntity, "", strFieldName);
            }

        /// <summary>
        /// Helper function used to get field values for the specified entity type
        /// </summary>
        public virtual object GetValue(object oEntity, string strEntityName, string strFieldName)
            {
            //Local variables
            EntityTypes eEntityType;
            FieldClass fieldDescriptor;

            // Callers must handle both null (no entity) and "" (custom entity without a table
            // name).
            if (oEntity == null)
                return null;

            //non-customfields
            if (oEntity.GetType() == typeof(Contact))
                eEntityType = EntityTypes.Contact;
            else if (oEntity.GetType() == typeof(Company))
                eEntityType = EntityTypes.Company;
            else if (oEntity.GetType() == typeof(Group))
                eEntityType = EntityTypes.Group;
            else if (oEntity.GetType() == typeof(CustomSubEntity))
                eEntityType = EntityTypes.CustomEntity;
            else
                eEntityType = EntityTypes.Activity;

            //custom entities need the name of their table
            if (eEntityType == EntityTypes.CustomEntity && string.IsNullOrEmpty(strEntityName))
                return "";

            if (eEntityType == EntityTypes.CustomEntity)
                fieldDescriptor = (FieldClass)this.MetadataManager.CTM.get_CustomTable(strEntityName).GetField(strFieldName);
            else
                fieldDescriptor = (FieldClass)this.MetadataManager.ATM.get_ACTTable(eEntityType).GetField(strFieldName);

            //Driver
            return fieldDescriptor.GetValue(oEntity);
            }

        #endregion GetValues

        //---------------------------------------------------------
        #region Entities
        /// <summary>
        /// Helper function that returns the current Contact
        /// </summary>
        public virtual Contact CurrentContact
            {
            // These properties read the application state directly and ignore the current view,
            // unlike the view-driven SetValue and GetValue.
            get { return (Contact)(this.MetadataManager.ActUI.ApplicationState.CurrentContact); }
            }

        /// <summary>
        /// Helper function that returns the current Company
        /// </summary>
        public virtual Company CurrentCompany
            {
            get { return (Company)(this.MetadataManager.ActUI.ApplicationState.CurrentCompany); }
            }

        /// <summary>
        /// Helper function that returns the current Group
        /// </summary>
        public virtual Group CurrentGroup
            {
            get { return (Group)(this.MetadataManager.ActUI.ApplicationState.CurrentGroup); }
            }
        #endregion Entities

        //---------------------------------------------------------
        #region Email
        /// <summary>
        /// Helper function to send email
        /// </summary>
        public virtual bool SendEmailViaOutlook(string strAddress, string strCc, string strSubject, string strBody)
            {
            //Local variables
            int iOutlookVersion = 0;

            return Globals.SendEmailViaOutlook(strAddress, strCc, strSubject, strBody, iOutlookVersion);
            }
        #endregion Email

        //---------------------------------------------------------
        #region Extenders
        public virtual void FieldChanged(BasePickListControl pickListCtrl, Control parentControl, DBFieldDescriptor fieldDescriptor)
            {
            }

        /// <summary>
        /// Default handlers do nothing; derived scripts override whichever of the two they need.
        /// </summary>
        public virtual void CheckboxChanged(ActCheckBox checkboxCtrl, Control parentControl, DBFieldDescriptor fieldDescriptor)
            {
            }
        #endregion Extenders
        } //end class

    /// <summary>
    /// Script arguments event class for the ActionFieldScript event.
    /// </summary>
    public class ScriptRunEventArgs : EventArgs
        {
        /// <summary>
        /// Arguements passed along
        /// </summary>
        public object[] Args;

        /// <summary>
        /// Stores the caller's array reference, so later changes to that array are visible through
        /// Args.
        /// </summary>
        public ScriptRunEventArgs(object[] Args)
            {
            this.Args = Args;
            }
        } //end class


    /// <summary>
    /// Script arguments event class for the ActionFieldScript event.
    /// </summary>
    public class ExitFieldScriptRunEventArgs : EventArgs
        {
        /// <summary>
        /// Arguements passed along
        /// </summary>
        public object[] Args;

        /// <summary>
        /// Stores the caller's array reference; Run reads entries 0 to 2 from it.
        /// </summary>
        public ExitFieldScriptRunEventArgs(object[] Args)
            {
            this.Args = Args;
            }
        } //end class

    /// <summary>
    /// Script arguments event class for the ActionFieldScript event.
    /// </summary>
    public class ScriptOnLoadEventArgs : EventArgs
        {
        public ScriptOnLoadEventArgs()
            {
            }
        } //end class
    }
