/*
 * Lets the user pick a custom table, map each of its fields to a field of the ACT entity type the
 * table links to, and copy values from the current ACT list into new rows of that table. Choosing
 * a table sets CustomTable and calls RefreshPanel, which builds one row per custom field in
 * ImportFields: a label carrying the FieldClass and a combo of compatible ACT descriptors.
 * btnOK_Click reads those rows back by control name into FormatForACT pairs. It then walks the
 * current contact, company, group or opportunity list, converting each mapped value into a new
 * row, linking that row to its entity and saving it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.ComponentModel;

using Act.Framework;
using Act.Framework.ComponentModel;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Entities;
using Act.Framework.Groups;
using Act.Shared.Collections;
using EVLEVAN.Logging;
using Act.Framework.Database;
using Infragistics.Win.UltraWinProgressBar;
using Act.Framework.CustomEntities;
using Act.UI.Core;
using Granite.Common;

namespace TeldaFen.Grid
{
    public partial class ImportDataFromACT : BaseDialog
    {
            /// <summary>
            /// Supplies the custom table list, the ACT framework used for descriptors and linking,
            /// and the UI state holding the current entity lists; every use goes through the
            /// MetadataManager property.
            /// </summary>
            private MetaDataManager _metadataManager;
            private CustomTable _customTable;

            //ACT field types that can feed numeric custom fields
            private static readonly FieldDataType[] ActNumericTypes = { (FieldDataType)7, (FieldDataType)9, (FieldDataType)8 };
            //ACT field types that can feed date and time custom fields
            private static readonly FieldDataType[] ActDateTypes = { (FieldDataType)10, (FieldDataType)12, (FieldDataType)11 };
            //ACT field type that can feed memo custom fields
            private const FieldDataType ActMemoSourceType = (FieldDataType)1;

            /// <summary>
            /// Table chosen in cboTable; RefreshPanel and btnOK_Click both read it, and its link
            /// flags decide which ACT entity type is the source.
            /// </summary>
            public CustomTable CustomTable { get { return _customTable; } set { _customTable = value; } }

        private void ImportDataFromACT_Load(object sender, EventArgs e)
        {
            // Each custom table is shown by DisplayName; any selection change caused by binding
            // rebuilds the mapping rows through cboTable_SelectedIndexChanged.
            cboTable.DisplayMember = "DisplayName";
            cboTable.DataSource = MetadataManager.CTM.CustomTables;
        }
        private MetaDataManager MetadataManager
        {
            get { return _metadataManager; }
        }

        /// <summary>
        /// Rebuilds the mapping rows for CustomTable. Source descriptors come from the first
        /// allowed link in the order contact, company, group; a table with none of these returns
        /// with the panel cleared and empty. Custom fields whose Field is null get no row, so they
        /// cannot be imported.
        /// </summary>
        private void RefreshPanel()
        {
            //Load The Work Area
            DBFieldDescriptor[] allFields = null;
            DBFieldDescriptor[] fields = null;
            if (CustomTable != null)
            {
                // Clearing first removes the rows of a previously selected table; when CustomTable
                // is null nothing is cleared.
                ImportFields.Controls.Clear();
                //First, if we are talking about Contact List, then add the contact field descriptors.
                if (CustomTable.AllowedLinkToContact)
                {
                    fields = (DBFieldDescriptor[])MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors();
                    allFields = fields;
                }
                else if (CustomTable.AllowedLinkToCompany)
                {
                    fields = (DBFieldDescriptor[])MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors();
                    allFields = fields;
                }
                else if (CustomTable.AllowedLinkToGroup)
                {
                    fields = (DBFieldDescriptor[])MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors();
                    allFields = fields;
                }

                if (allFields == null)
                    return;

                foreach (FieldClass cl in CustomTable.FieldDescriptors)
                {
                    if (cl.Field == null)
                        continue;

                    // Each custom field gets its own FlowLayoutPanel; btnOK_Click casts every
                    // control of ImportFields to FlowLayoutPanel, so only such panels may be added
                    // here.
                    FlowLayoutPanel p = new FlowLayoutPanel();
                    p.Name = cl.DisplayName;
                    p.AutoSize = true;
                    //Create the label
                    Label lbl = new Label();
                    lbl.Text = cl.DisplayName;
                    lbl.Tag = cl;
                    // btnOK_Click finds the label by this exact name and reads the FieldClass from
                    // its Tag, so renaming it breaks the import.
                    lbl.Name = "lblFieldDesc";
                    lbl.Width = lbl.Width * 2;
                    ComboBox cboField = new ComboBox();
                    cboField.DropDownStyle = ComboBoxStyle.DropDownList;

                    //Add The Field descriptors
                    foreach (DBFieldDescriptor desc in allFields)
                    {
                        // Decides whether a source descriptor is offered for this custom field.
                        // Character fields accept every descriptor, while numeric, memo and date
                        // or time fields accept the source types listed in the arrays above. Any
                        // other type needs the same numeric type code on both sides, so a Bool
                        // field lists only descriptors whose type casts to the same int.
                        bool matches;
                        if (cl.ACTFieldType == FieldDataTypes.Character)
                        {
                            matches = true;
                        }
                        else if ((cl.ACTFieldType == FieldDataTypes.Number || cl.ACTFieldType == FieldDataTypes.Decimal || cl.ACTFieldType == FieldDataTypes.Currency)
                            && Array.IndexOf(ActNumericTypes, desc.ACTFieldType) >= 0)
                        {
                            matches = true;
                        }
                        else if (cl.ACTFieldType == FieldDataTypes.Memo && desc.ACTFieldType == ActMemoSourceType)
                        {
                            matches = true;
                        }
                        else if ((cl.ACTFieldType == FieldDataTypes.Date || cl.ACTFieldType == FieldDataTypes.DateTime || cl.ACTFieldType == FieldDataTypes.Time)
                            && Array.IndexOf(ActDateTypes, desc.ACTFieldType) >= 0)
                        {
                            matches = true;
                        }
                        else
                        {
                            matches = (int)cl.ACTFieldType == (int)desc.ACTFieldType;
                        }

                        if (matches)
                            cboField.Items.Add(desc);
                    }
                    // Like the label name, btnOK_Click looks the combo up as cboField.
                    cboField.Name = "cboField";
                    //Sort
                    cboField.Sorted = true;
                    //Preselect the field with the same name
                    foreach (DBFieldDescriptor desc in allFields)
                    {
                        // Searches every descriptor, not only the ones added above. A descriptor
                        // with the same name wins; otherwise the first whose name contains the
                        // field name, using a case-sensitive substring test.
                        if (desc.DisplayName == cl.DisplayName)
                        {
                            cboField.SelectedItem = desc;
                            break;
                        }
                        if (cboField.SelectedItem == null && desc.DisplayName.Contains(cl.DisplayName))
                            cboField.SelectedItem = desc;
                    }
                    //Make sure the size is the same for all
                    cboField.Width = cboField.Width * 2;
                    //Add everyting to our panel.
                    p.Controls.Add(lbl);
                    p.Controls.Add(cboField);
                    //Add our panel to the table layout.
                    ImportFields.Controls.Add(p);
                }
            }
        }
        /// <summary>
        /// Runs the import after a confirmation; setting DialogResult to None keeps the dialog open
        /// when the user declines. The buttons are disabled first so they cannot be clicked while
        /// the loop below pumps messages through Application.DoEvents.
        /// </summary>
        protected override void btnOK_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to continue with this operation?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                this.DialogResult = DialogResult.None;
                return;
            }
            btnOK.Enabled = false;
            btnCancel.Enabled = false;
            base.btnOK_Click(sender, e);
            // Holds one FormatForACT per row whose label Tag and combo selection are both set;
            // rows left without a selection are skipped.
            ArrayList _cols = new ArrayList();
                ///Go thru each row
                foreach (FlowLayoutPanel control in ImportFields.Controls)
                {
                    try
                    {
                        control.Enabled = false;
                        // Find matches by name among the row's direct children only, and the [0]
                        // index throws if the control is missing, which the catch logs before
                        // returning without importing anything.
                        FieldClass _fieldClass = (FieldClass)control.Controls.Find("lblFieldDesc", false)[0].Tag;
                        DBFieldDescriptor _field = (DBFieldDescriptor)((ComboBox)control.Controls.Find("cboField", false)[0]).SelectedItem;
                        if (_fieldClass != null && _field != null)
                        {
                        FormatForACT F = new FormatForACT();
                        F.CustomTableFieldClass = _fieldClass;
                        F.ActField = _field;
                       _cols.Add(F);
                        }

                    }
                    catch (Exception ex)
                    {
                        Log.WriteToLog("Error Executing Import Column Correlation\r\n", ex, Log.DiagnosticLevel.ErrorLog);
                        return;
                    }
                }

            // _import records which link type was chosen so each saved row can be linked to the
            // matching entity. The order contact, company, group, opportunity decides when a table
            // allows several links.
            string _import = "";
            EntityList _list = null;
            if (CustomTable == null)
            {
                _list = null;
            }
            else if (CustomTable.AllowedLinkToContact)
            {
                _list = MetadataManager.ActUI.ApplicationState.CurrentContactList;
                _import = "Contact";
            }
            else if (CustomTable.AllowedLinkToCompany)
            {
                _list = MetadataManager.ActUI.ApplicationState.CurrentCompanyList;
                _import = "Company";
            }
            else if (CustomTable.AllowedLinkToGroup)
            {
                _list = MetadataManager.ActUI.ApplicationState.CurrentGroupList;
                _import = "Group";
            }
            else if (CustomTable.AllowedLinkToOpportunity)
            {
                _list = MetadataManager.ActUI.ApplicationState.CurrentOpportunities;
                _import = "Opportunity";
            }
            // With no table or no matching list, the buttons are restored and the dialog stays
            // open.
            if (_list == null)
            {
                this.DialogResult = DialogResult.None;
                btnOK.Enabled = true;
                btnCancel.Enabled = true;
                return;
            }
            // Progress counts entities, advancing one step for each, whether or not a row is
            // saved.
            pbProgress.Maximum = _list.Count;
            long _count = 0;
                foreach (Entity entity in _list)
                {
                    try
                    {
                        // Becomes true once any cell is written, and only then is the row linked
                        // and saved, so entities with no mapped values produce no row.
                        bool _firstcell = false;
                        CustomSubEntity _custsub = (CustomSubEntity)CustomTable.CreateRow();
                        foreach (FormatForACT cc in _cols)
                        {
                            try
                            {
                                object value = cc.ActField.GetValue(entity);

                                // Null and empty values are left unset on the row.
                                if (value == null)
                                    continue;
                                if (string.IsNullOrEmpty(value.ToString()))
                                    continue;
                                if (value.ToString() == "")
                                    continue;

                                // Conversion follows the custom field's type, not the source's:
                                // currency goes through Parser.GetDecimal, bool through
                                // GetBoolValue, number through GetIntValue, and other types get
                                // the raw value.
                                switch (cc.CustomTableFieldClass.ACTFieldType)
                                {
                                    case FieldDataTypes.Currency:
                                        cc.CustomTableFieldClass.FieldDescriptor.SetValue(_custsub, Parser.GetDecimal(value));
                                        break;
                                    case FieldDataTypes.Bool:
                                        cc.CustomTableFieldClass.FieldDescriptor.SetValue(_custsub, Parser.GetBoolValue(value));
                                        break;
                                    case FieldDataTypes.Number:
                                        cc.CustomTableFieldClass.FieldDescriptor.SetValue(_custsub, Parser.GetIntValue(value));
                                        break;
                                    ///Text is limited to the length of the field
                                    case FieldDataTypes.Character:
                                        // Text is cut to MaxLength. For example, MaxLength 10 and
                                        // "Acme Industries" (15 characters) gives Min(10, 15) = 10
                                        // and stores "Acme Indus", while shorter text is stored
                                        // whole.
                                        int _length = cc.CustomTableFieldClass.MaxLength;
                                        int _limitlength = Math.Min(_length, value.ToString().Length);
                                        cc.CustomTableFieldClass.FieldDescriptor.SetValue(_custsub, value.ToString().Substring(0, _limitlength));
                                        break;
                                    default:
                                        cc.CustomTableFieldClass.FieldDescriptor.SetValue(_custsub, value);
                                        break;
                                }
                                _firstcell = true;
                            }
                            catch (Exception ex)
                            {
                                // A failed cell discards the whole row: the flag is cleared and
                                // the remaining mappings are skipped, so earlier cells for this
                                // entity are not saved either.
                                _firstcell = false;
                                Log.WriteToLog("Error Converting Listed Contact \r\n", ex, Log.DiagnosticLevel.ErrorLog);
                                break;
                            }
                        }
                        //If we have at 1 cell with a value,
                        // then load the contact sub-entity info.
                        if (_firstcell)
                        {
                            // Links the new row to its source entity according to _import; for
                            // opportunities no link is set before Update.
                            if (_import == "Contact")
                            {
                            _custsub.SetContacts(MetadataManager.ActFwk.Contacts.GetContactAsContactList((Contact)entity));
                            Contact _c = (Contact)entity;
                            // A contact row is also linked to the contact's company when the table
                            // allows company links and CompanyID is not the empty Guid.
                            if (CustomTable.AllowedLinkToCompany)
                            {

                                string TComID = _c.CompanyID.ToString();
                                if (TComID == null)
                                    TComID = "";

                                Guid NullGUID = Guid.Empty;
                                if (!TComID.Equals(NullGUID.ToString()))
                                {
                                    _custsub.SetCompanies(MetadataManager.ActFwk.Companies.GetCompaniesByID(null , new Guid[] { _c.CompanyID }));
                                }
                            }
                            }
                            else if (_import == "Company")
                            {
                                _custsub.SetCompanies(MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList((Company)entity));
                            }
                        else if (_import == "Group")
                        {
                            _custsub.SetGroups(MetadataManager.ActFwk.Groups.GetGroupAsGroupList((Group)entity));
                        }
                        // Update persists the row, and it runs only when at least one cell was
                        // set.
                        _custsub.Update();

                        }
                        _custsub = null;
                    }
                    catch (Exception ex)
                    {
                        // A failure for one entity is logged and the loop moves on to the next, so
                        // one bad record does not stop the import.
                        Log.WriteToLog("Error Exporting Listed Contact " + entity.ToString() + "\r\n", ex, Log.DiagnosticLevel.ErrorLog);
                    }
                    _count = _count + 1;
                    pbProgress.Value = (int)_count;
                    // DoEvents lets the progress bar repaint and the window respond between
                    // entities.
                    Application.DoEvents();
                    GC.Collect();
                }
                // Re-enables the rows that were disabled while the mappings were read.
                foreach (FlowLayoutPanel control in ImportFields.Controls)
                {
                    control.Enabled = true;
                }
                // Either answer re-enables the buttons. No returns and leaves the DialogResult set
                // by the base OK handler, while Yes keeps the dialog open with the progress bar
                // reset so another table or mapping can be imported.
                if (MessageBox.Show("Are you sure you want to continue with this operation?" + "\r\n" + "\r\n" + "Additional fields can also be imported from the List of Companies or Groups if they are linked to the current table.", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
            btnOK.Enabled = true;
            btnCancel.Enabled = true;
            return;

            }
            this.DialogResult = DialogResult.None;
            btnOK.Enabled = true;
            btnCancel.Enabled = true;
            pbProgress.Value = 0;
        }

        private void cboTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The cast relies on the combo's items being the CustomTable objects bound in
            // ImportDataFromACT_Load.
            this.CustomTable = (CustomTable)cboTable.SelectedItem;
            RefreshPanel();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The designer's component container is released only on an explicit Dispose, not from
            // a finalizer; the base dialog then releases the rest.
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Swapping the combo moves the SelectedIndexChanged handler from the old instance to the
        /// new one, so table changes keep rebuilding rows. Synchronized makes get and set lock on
        /// the dialog instance.
        /// </summary>
        internal ComboBox cboTable
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _cboTable;
            }
            
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cboTable != null)
                {
                    _cboTable.SelectedIndexChanged -= cboTable_SelectedIndexChanged;
                }
                
                _cboTable = value;
                if (_cboTable != null)
                {
                    _cboTable.SelectedIndexChanged += cboTable_SelectedIndexChanged;
                }
            }
        }
    }
}
