/*
 * Runs a tabbed wizard that either adds a new field to a custom table or edits an existing one,
 * depending on whether Field is null when the dialog loads. The field type combo drives the
 * wizard. Its change handler shows only the inputs that apply to the chosen type, then calls
 * SetWizardButtons, which picks the next tab: Pick List, Field Properties, or none, in which case
 * Next turns into Save. Navigation state is held in PreviousTab, NextTab, CancelChangeTab and the
 * Next button's own label, and btnNext_Click reads these to decide whether to move on or to save.
 * SaveField writes the settings through the metadata manager and saves the field, and for
 * relationship types it also creates a relationship to the chosen entity or table.
 */
using Act.Framework;
using Act.Framework.ACTMath;
using Act.Framework.ComponentModel;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Framework.PickLists;
using Act.Shared.Collections;
using Act.Shared.Data;
using Act.Shared.Diagnostics;
using Act.Shared.Windows.Forms;
using Act.UI.Database;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Derives from BaseDialog. The base footer panel is hidden in InitializeComponent, and this
    /// form's own Close, Previous and Next buttons take its place.
    /// </summary>
    public class FieldWizard : BaseDialog
    {
        // Members
        private MetaDataManager _metadataManager = null;
        /// <summary>
        /// Backs NextTab. A null value means the current tab is the last step, so Next acts as
        /// Save.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTab _nextTab;
        /// <summary>
        /// Designer container; Dispose releases it when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components;

        // Controls
        internal System.Windows.Forms.Panel pnlSideBar;
        /// <summary>
        /// Wizard-style tab control. Its tabs are looked up by key in ValidateNextButtonText and
        /// SetWizardButtons, and those keys must keep matching the tab texts that btnNext_Click and
        /// ValidateTab compare against.
        /// </summary>
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl tabController;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage tabSharedControlsPage;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageNameType;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageProperties;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPagePickList;
        private System.Windows.Forms.Button _btnClose;
        private System.Windows.Forms.Button _btnPrevious;
        private System.Windows.Forms.Button _btnNext;
        internal System.Windows.Forms.Panel pnlButtons;
        internal System.Windows.Forms.GroupBox grpOptions;
        /// <summary>
        /// Lists the pick lists with a blank entry first. LoadPickLists fills it, and it is enabled
        /// only while chkUseDropdown is checked.
        /// </summary>
        internal System.Windows.Forms.ComboBox cboPickList;
        private System.Windows.Forms.CheckBox _chkUseDropdown;
        /// <summary>
        /// Stored inverted: a checked box makes SetRequired mark the field as not required.
        /// </summary>
        internal System.Windows.Forms.CheckBox chkAllowEmpty;
        /// <summary>
        /// Backing field for cboFieldType; the property below moves the SelectedIndexChanged
        /// handler when the control is replaced.
        /// </summary>
        private System.Windows.Forms.ComboBox _cboFieldType;
        internal System.Windows.Forms.Label lbFieldType;
        internal System.Windows.Forms.TextBox txtFieldName;
        internal System.Windows.Forms.Label lbFieldName;
        internal System.Windows.Forms.Label lbNameTypeTitle;
        internal System.Windows.Forms.TextBox txtDefaultValue;
        internal System.Windows.Forms.Label lbDefaultValue;
        internal System.Windows.Forms.Label lbPropertiesTitle;
        /// <summary>
        /// Free text that is parsed to a number on save. It starts at 50, and relationship types
        /// force it back to 50.
        /// </summary>
        internal System.Windows.Forms.TextBox txtFieldLength;
        internal System.Windows.Forms.Label lbFieldLength;
        internal System.Windows.Forms.CheckBox chkTypeAheadDropdown;
        internal System.Windows.Forms.CheckBox chkShowDescription;
        internal System.Windows.Forms.CheckBox chkAllowMultiSelect;
        internal System.Windows.Forms.CheckBox chkLimitPickList;
        internal System.Windows.Forms.Label lbPickListTitle;
        internal System.Windows.Forms.Label lbRightPrecision;
        internal System.Windows.Forms.Label lbLeftPrecision;
        /// <summary>
        /// The two precision spinners are kept so that left digits plus right digits stay at most
        /// 30, enforced by their ValueChanged handlers.
        /// </summary>
        private System.Windows.Forms.NumericUpDown _txtRightPrecision;
        private System.Windows.Forms.NumericUpDown _txtLeftPrecision;
        private System.Windows.Forms.LinkLabel _lnkOpenManageDD;
        /// <summary>
        /// Holds FieldClass items for the related entity or table. SaveField reads the selected
        /// item's DisplayName for Activity, Opportunity and Lookup relationships.
        /// </summary>
        internal System.Windows.Forms.ComboBox cboRelatedField;
        internal System.Windows.Forms.Label lbRelatedField;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageSummary;
        internal System.Windows.Forms.FlowLayoutPanel flowProperties;
        /// <summary>
        /// Passed to SetIsTracked on both the create and the edit path.
        /// </summary>
        internal System.Windows.Forms.CheckBox chkIsTracked;
        internal System.Windows.Forms.Label lbRelatedTable;
        /// <summary>
        /// Backing field for cboRelatedTable, which is shown only for Lookup fields and lists the
        /// custom tables.
        /// </summary>
        private System.Windows.Forms.ComboBox _cboRelatedTable;

        // Properties
        private MetaDataManager MetadataManager { get { return _metadataManager; } }

        /// <summary>
        /// The table the field belongs to. SaveField does nothing without it, and both
        /// duplicate-name checks walk its FieldDescriptors.
        /// </summary>
        public CustomTable CustomTable { get; set; }

        /// <summary>
        /// The existing field to edit, or null to create a new one. The load handler and SaveField
        /// both branch on this.
        /// </summary>
        public FieldClass Field { get; set; }

        /// <summary>
        /// Set true by failed validation and by failed saves, which stops btnNext_Click from moving
        /// to the next tab or closing the dialog. The Next path and SaveField reset it to false
        /// before each attempt.
        /// </summary>
        public bool CancelChangeTab { get; set; }

        private bool IsNewField
        {
            get { return Field == null; }
        }

        /// <summary>
        /// Target of the Previous button. ValidateNextButtonText keeps it in step with the current
        /// tab and disables Previous whenever it is null.
        /// </summary>
        public Infragistics.Win.UltraWinTabControl.UltraTab PreviousTab { get; set; }
        /// <summary>
        /// Assigning this also relabels the Next button. ValidateNextButtonText and
        /// SetWizardButtons then set the label again from NextTab straight after assigning it, and
        /// btnNext_Click branches on that label, so the label itself carries wizard state.
        /// </summary>
        public Infragistics.Win.UltraWinTabControl.UltraTab NextTab
        {
            get { return _nextTab; }
            set
            {
                _nextTab = value;
                if (value == null)
                    this.btnNext.Text = "Next";
                else
                    this.btnNext.Text = "Save";
            }
        }

        /// <summary>
        /// Reads the "Use pick list" box. When it is set, SetWizardButtons routes to the Pick List
        /// tab, and the Field Properties tab steps back to it.
        /// </summary>
        private bool HasDropdown
        {
            get { return this.chkUseDropdown.Checked; }
        }

        /// <summary>
        /// Maps the type combo to a FieldDataTypes value. An empty combo text is replaced by
        /// Character, which is returned. "Calculated" and "Calculation" both return Calculated. Any
        /// other text is parsed by name, and a text with no matching member makes Enum.Parse throw.
        /// </summary>
        private FieldDataTypes SelectedFieldType
        {
            get
            {
                if (string.IsNullOrEmpty(this.cboFieldType.Text))
                {
                    // Writing the text here can also change the combo's selection, so reading this
                    // property is not free of side effects.
                    this.cboFieldType.Text = "Character";
                    return FieldDataTypes.Character;
                }

                string typeName = this.cboFieldType.SelectedItem.ToString() ?? "";
                if (typeName == "Calculated" || typeName == "Calculation")
                    return FieldDataTypes.Calculated;

                return (FieldDataTypes)Enum.Parse(typeof(FieldDataTypes), this.cboFieldType.Text);
            }
        }

        #region Events

        /// <summary>
        /// Fills the type list, loads the pick lists, copies an existing field's settings into the
        /// controls, and finally puts navigation into its first-page state.
        /// </summary>
        private void FieldWizard_Load(object sender, EventArgs e)
        {
            // Now populate the combo box with field types
            this.cboFieldType.Items.Clear();
            // The type combo is sorted, so entries appear alphabetically rather than in enum
            // order. AutoNumber, None and Address are left out, so the user cannot choose them.
            foreach (object o in Enum.GetValues(typeof(FieldDataTypes)))
            {
                if (o.ToString() == "AutoNumber" || o.ToString() == "None" || o.ToString() == "Address")
                    continue;

                this.cboFieldType.Items.Add(o);
            }

            // Load Character type
            this.cboFieldType.SelectedItem = FieldDataTypes.Character;

            // Selecting Character above has already fired cboFieldType_SelectedIndexChanged, which
            // laid out the controls for that type. LoadPickLists also selects an existing field's
            // current pick list.
            LoadPickLists();

            // Edit mode applies only when both the wrapper and its underlying Field exist. A
            // wrapper with no Field leaves the controls at their designer defaults.
            if (this.Field != null && this.Field.Field != null)
            {
                this.txtFieldName.Text = this.Field.DisplayName;
                // Selecting the field's type refires the type handler, which hides inputs that do
                // not apply and may uncheck chkUseDropdown. That is why the dropdown box is set
                // after this line.
                this.cboFieldType.SelectedItem = this.Field.ACTFieldType;

                this.chkAllowEmpty.Checked = this.Field.Field.AllowEmpty;
                this.chkIsTracked.Checked = this.Field.Field.IsTracked;
                this.chkUseDropdown.Checked = this.Field.HasDropdown;

                // The pick list options are read from DropdownAttribute only when the field has a
                // dropdown.
                if (this.Field.HasDropdown)
                {
                    this.chkLimitPickList.Checked = this.Field.DropdownAttribute.IsLimitToList;
                    this.chkTypeAheadDropdown.Checked = this.Field.DropdownAttribute.IsTypeAhead;
                    this.chkAllowMultiSelect.Checked = this.Field.DropdownAttribute.IsMultiSelect;
                    this.chkShowDescription.Checked = this.Field.DropdownAttribute.ShowDescription;
                }

                this.txtDefaultValue.Text = this.Field.DefaultValue;
                this.txtFieldLength.Text = this.Field.MaxLength.ToString();
                // Setting left first can clamp right, and setting right can then clamp left.
                // Example: a stored 20 and 12 gives left 20, then right 12, and the right handler
                // lowers left to 18 because 20 > 30 − 12.
                this.txtLeftPrecision.Value = this.Field.PrecisionLeft;
                this.txtRightPrecision.Value = this.Field.PrecisionRight;

                // The type of an existing field can not be changed
                this.cboFieldType.Enabled = false;
            }

            // Resets navigation for the first page: no Previous tab, and Next aims at Field
            // Properties. This overrides the route the type handler set; btnNext_Click recomputes
            // it through ValidateTab once the first page validates.
            ValidateNextButtonText("Field Type & Name");
        }

        /// <summary>
        /// The button's label picks the branch: "Next" validates and moves on, any other label
        /// saves. Example: a Character field with a pick list goes Field Type &amp; Name, then Pick
        /// List, then Field Properties, then Save.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            if (this.btnNext.Text == "Next")
            {
                CancelChangeTab = false;
                // Only the first tab is checked. A valid first tab also recomputes NextTab from
                // the chosen type and the pick list setting.
                ValidateTab(this.tabController.SelectedTab.Text);

                // ValidateTab can rerun SetWizardButtons, and for types with no further tab that
                // leaves NextTab null. The field is then saved and, when the save succeeds, the
                // wizard closed from here.
                if (NextTab == null)
                {
                    // SaveField clears CancelChangeTab itself and sets it again on failure, so the
                    // dialog stays open when the save reports a problem.
                    this.SaveField();
                    if (!CancelChangeTab)
                        this.Close();
                    return;
                }

                // Validation of the first tab failed, so the wizard stays on the current tab.
                if (CancelChangeTab)
                    return;

                // Moves to the chosen tab, then recomputes Previous and Next for it, which also
                // relabels the buttons.
                this.tabController.SelectedTab = NextTab;
                this.ValidateNextButtonText(this.tabController.SelectedTab.Text);
                return;
            }

            // Save was pressed on the first tab, which happens for types with no further step. The
            // page is validated here because the Next branch above was not taken.
            if (this.tabController.SelectedTab.Text == "Field Type & Name")
            {
                if (!ValidateFieldProperties())
                    return;

                this.SaveField();
                if (!CancelChangeTab)
                    this.Close();
                return;
            }

            // Save was pressed on a later tab; the first tab was already validated when the user
            // left it.
            this.SaveField();
            if (!CancelChangeTab)
                this.Close();
        }

        private void btnPrevious_Click(object sender, EventArgs e)
        {
            // Previous is enabled only when ValidateNextButtonText left a PreviousTab to return
            // to.
            this.tabController.SelectedTab = PreviousTab;
            ValidateNextButtonText(this.tabController.SelectedTab.Text);
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void txtLeftPrecision_ValueChanged(object sender, EventArgs e)
        {
            // Keeps left plus right at most 30. Example: with right at 8, raising left to 25
            // lowers right to 5. The right handler then sees 25 ≤ 30 − 5 and changes nothing, so
            // the two handlers do not loop.
            if (this.txtRightPrecision.Value > (30 - this.txtLeftPrecision.Value))
                this.txtRightPrecision.Value = (30 - this.txtLeftPrecision.Value);
        }

        private void txtRightPrecision_ValueChanged(object sender, EventArgs e)
        {
            // Mirror of the left handler: raising right clamps left to 30 minus right.
            if (this.txtLeftPrecision.Value > (30 - this.txtRightPrecision.Value))
                this.txtLeftPrecision.Value = (30 - this.txtRightPrecision.Value);
        }

        /// <summary>
        /// Shows the inputs that fit the chosen type, then recomputes the wizard route at the end.
        /// </summary>
        private void cboFieldType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The selected enum value, compared as an integer against the relationship types.
            int selectedValue = Parser.GetIntValue(this.cboFieldType.SelectedItem);

            // Relationship types hide the options group and the length, default and precision
            // inputs, and show the related-field picker instead.
            if (selectedValue == (int)FieldDataTypes.Activity || selectedValue == (int)FieldDataTypes.Opportunity ||
                selectedValue == (int)FieldDataTypes.Contact || selectedValue == (int)FieldDataTypes.Company ||
                selectedValue == (int)FieldDataTypes.Group || selectedValue == (int)FieldDataTypes.Lookup)
            {
                // Relationship fields
                txtLeftPrecision.Visible = false;
                lbLeftPrecision.Visible = false;
                txtRightPrecision.Visible = false;
                lbRightPrecision.Visible = false;
                chkUseDropdown.Visible = false;
                cboPickList.Visible = false;
                lnkOpenManageDD.Visible = false;
                // Unchecking keeps HasDropdown false, so SetWizardButtons cannot route a
                // relationship field to the Pick List tab.
                chkUseDropdown.Checked = false;
                lbFieldLength.Visible = false;
                txtFieldLength.Visible = false;
                lbDefaultValue.Visible = false;
                txtDefaultValue.Visible = false;
                lbRelatedField.Visible = true;
                cboRelatedField.Visible = true;
                // Hiding the group also hides the allow-empty and tracking boxes, so SaveField
                // uses whatever values they currently hold.
                grpOptions.Visible = false;

                if (selectedValue == (int)FieldDataTypes.Lookup)
                {
                    lbRelatedTable.Visible = true;
                    cboRelatedTable.Visible = true;
                }
                else
                {
                    lbRelatedTable.Visible = false;
                    cboRelatedTable.Visible = false;
                }

                // Activity offers the Activity table's fields that have a display name and
                // preselects Regarding. Contact, Company and Group take none of these three
                // branches, so their related-field list keeps its previous contents.
                if (SelectedFieldType == FieldDataTypes.Activity)
                {
                    cboRelatedField.Items.Clear();
                    cboRelatedField.DisplayMember = "DisplayName";
                    foreach (FieldClass field in ((ACTEntity)this.MetadataManager.ATM.get_ACTTable(EntityTypes.Activity)).FieldDescriptors)
                    {
                        if (string.IsNullOrEmpty(field.DisplayName))
                            continue;

                        cboRelatedField.Items.Add(field);
                    }
                    cboRelatedField.SelectedItem = ((ACTEntity)this.MetadataManager.ATM.get_ACTTable(EntityTypes.Activity)).get_FieldDescriptor("Regarding");
                }

                // Opportunity lists every field of the Opportunity table, with no display-name
                // filter, and preselects Name.
                if (SelectedFieldType == FieldDataTypes.Opportunity)
                {
                    cboRelatedField.Items.Clear();
                    cboRelatedField.DisplayMember = "DisplayName";
                    foreach (FieldClass field in ((ACTEntity)this.MetadataManager.ATM.get_ACTTable(EntityTypes.Opportunity)).FieldDescriptors)
                    {
                        cboRelatedField.Items.Add(field);
                    }
                    cboRelatedField.SelectedItem = ((ACTEntity)this.MetadataManager.ATM.get_ACTTable(EntityTypes.Opportunity)).get_FieldDescriptor("Name");
                }

                // Lookup lists the custom tables and selects the first. That fires
                // cboRelatedTable_SelectedIndexChanged, which fills the related fields.
                if (SelectedFieldType == FieldDataTypes.Lookup)
                {
                    cboRelatedTable.Items.Clear();
                    cboRelatedTable.DisplayMember = "DisplayName";
                    foreach (CustomTable table in ((CustomTableManager)this.MetadataManager.CTM).CustomTables)
                    {
                        cboRelatedTable.Items.Add(table);
                    }
                    cboRelatedTable.SelectedIndex = 0;
                }
            }
            else
            {
                // Plain types show the options group; the switch below picks the property inputs.
                grpOptions.Visible = true;

                switch ((FieldDataTypes)this.cboFieldType.SelectedItem)
                {
                    // Number types show only the precision spinners.
                    case FieldDataTypes.Numeric:
                    case FieldDataTypes.Currency:
                    case FieldDataTypes.Decimal:
                        txtLeftPrecision.Visible = true;
                        lbLeftPrecision.Visible = true;
                        txtRightPrecision.Visible = true;
                        lbRightPrecision.Visible = true;
                        chkUseDropdown.Visible = false;
                        cboPickList.Visible = false;
                        lnkOpenManageDD.Visible = false;
                        chkUseDropdown.Checked = false;
                        lbFieldLength.Visible = false;
                        txtFieldLength.Visible = false;
                        lbDefaultValue.Visible = false;
                        txtDefaultValue.Visible = false;
                        lbRelatedField.Visible = false;
                        cboRelatedField.Visible = false;
                        lbRelatedTable.Visible = false;
                        cboRelatedTable.Visible = false;
                        break;
                    // Phone shows only the length box, with no pick list or default value.
                    case FieldDataTypes.Phone:
                        txtLeftPrecision.Visible = false;
                        lbLeftPrecision.Visible = false;
                        txtRightPrecision.Visible = false;
                        lbRightPrecision.Visible = false;
                        chkUseDropdown.Visible = false;
                        cboPickList.Visible = false;
                        lnkOpenManageDD.Visible = false;
                        chkUseDropdown.Checked = false;
                        lbFieldLength.Visible = true;
                        txtFieldLength.Visible = true;
                        lbDefaultValue.Visible = false;
                        txtDefaultValue.Visible = false;
                        lbRelatedField.Visible = false;
                        cboRelatedField.Visible = false;
                        lbRelatedTable.Visible = false;
                        cboRelatedTable.Visible = false;
                        break;
                    // These types show no inputs on the properties tab apart from the options
                    // group on the first page.
                    case FieldDataTypes.AutoNumber:
                    case FieldDataTypes.DateTime:
                    case FieldDataTypes.Memo:
                    case FieldDataTypes.Picture:
                    case FieldDataTypes.Logical:
                    case FieldDataTypes.Time:
                        txtLeftPrecision.Visible = false;
                        lbLeftPrecision.Visible = false;
                        txtRightPrecision.Visible = false;
                        lbRightPrecision.Visible = false;
                        chkUseDropdown.Visible = false;
                        cboPickList.Visible = false;
                        lnkOpenManageDD.Visible = false;
                        chkUseDropdown.Checked = false;
                        lbFieldLength.Visible = false;
                        txtFieldLength.Visible = false;
                        lbDefaultValue.Visible = false;
                        txtDefaultValue.Visible = false;
                        lbRelatedField.Visible = false;
                        cboRelatedField.Visible = false;
                        lbRelatedTable.Visible = false;
                        cboRelatedTable.Visible = false;
                        break;
                    // Text-like types, meaning Character and any type not listed above, get the
                    // pick list controls, the length and the default value. chkUseDropdown keeps
                    // its state here, unlike in the other branches.
                    default:
                        txtLeftPrecision.Visible = false;
                        lbLeftPrecision.Visible = false;
                        txtRightPrecision.Visible = false;
                        lbRightPrecision.Visible = false;
                        chkUseDropdown.Visible = true;
                        cboPickList.Visible = true;
                        lnkOpenManageDD.Visible = true;
                        lbFieldLength.Visible = true;
                        txtFieldLength.Visible = true;
                        lbDefaultValue.Visible = true;
                        txtDefaultValue.Visible = true;
                        lbRelatedField.Visible = false;
                        cboRelatedField.Visible = false;
                        lbRelatedTable.Visible = false;
                        cboRelatedTable.Visible = false;
                        break;
                }
            }

            // Must come after the visibility changes, because it reads chkUseDropdown, which the
            // branches above may have unchecked.
            SetWizardButtons();
        }

        /// <summary>
        /// Opens the framework's field-definition dialog on its pick list page so the user can
        /// manage pick lists, then reloads cboPickList so new lists appear.
        /// </summary>
        private void lnkOpenManageDD_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The pick list process object is created by reflection from the Act.UI.Database
            // assembly by type name. Its constructor receives the framework instance and a default
            // RecordType, and Unwrap returns the object itself.
            var dbp = new DefineFieldsDialog(this.MetadataManager.ActFwk)
            {
                CurrentProcess = (UIProcess)Activator.CreateInstance("Act.UI.Database", "Act.UI.Database.DB_PickListManager", true, System.Reflection.BindingFlags.CreateInstance, (System.Reflection.Binder)null, new object[] { this.MetadataManager.ActFwk, default(RecordType) }, (System.Globalization.CultureInfo)null, (object[])null, (System.Security.Policy.Evidence)null).Unwrap(),
                CurrentGroup = "PickList",
                PageIndex = 1
            };

            // Controls.Find searches child controls recursively, and [0] needs a match. The
            // dialog's Back button is hidden.
            Button btnBack = (Button)dbp.Controls.Find("btnBack", true)[0];
            btnBack.Visible = false;
            btnBack.Text = "Back";

            // The pick list code box is hidden under either of two control names. If neither name
            // exists, the failure is swallowed and the dialog opens anyway.
            try
            {
                dbp.Controls.Find("TxPickListCode", true)[0].Visible = false;
            }
            catch
            {
                try
                {
                    dbp.Controls.Find("txtPickListCode", true)[0].Visible = false;
                }
                catch (Exception) { }
            }

            // The dialog is modal, so the reload below runs only after the user closes it.
            dbp.ShowDialog();

            // Reload the pick lists
            LoadPickLists();
            // LoadPickLists cleared the items, so a new field's earlier pick list choice has to be
            // made again. An existing field gets its stored list reselected.
            dbp.Dispose();
        }

        /// <summary>
        /// Refills the related-field list from the chosen custom table, fetched again by its
        /// DisplayName. Fields that are themselves related-entity fields are left out, and the
        /// first remaining field is selected.
        /// </summary>
        private void cboRelatedTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.cboRelatedField.Items.Clear();
            this.cboRelatedField.DisplayMember = "DisplayName";

            // The list is cleared before this check, so a null selection leaves it empty.
            if (this.cboRelatedTable.SelectedItem == null)
                return;

            foreach (FieldClass item in ((ACTEntity)((CustomTableManager)this.MetadataManager.CTM).get_CustomTable(((CustomTable)this.cboRelatedTable.SelectedItem).DisplayName)).FieldDescriptors)
            {
                if (item.IsRelatedEntityField)
                    continue;

                this.cboRelatedField.Items.Add(item);
            }

            this.cboRelatedField.SelectedIndex = 0;
        }

        private void chkUseDropdown_CheckedChanged(object sender, EventArgs e)
        {
            // cboPickList starts disabled in the designer; this keeps it usable only while the box
            // is checked.
            cboPickList.Enabled = this.chkUseDropdown.Checked;
        }

        #endregion

        #region Helpers

        /// <summary>
        /// Only the first tab has checks; any other tab name passes with no effect. On success it
        /// reruns SetWizardButtons, so NextTab reflects the current type and pick list choice.
        /// </summary>
        private void ValidateTab(string tabText)
        {
            string selectedTabText = tabText ?? "";

            if (selectedTabText == "Field Type & Name")
            {
                if (ValidateFieldProperties())
                    SetWizardButtons();
            }
        }

        /// <summary>
        /// Sets PreviousTab and NextTab for the tab about to be shown, then relabels and enables
        /// the buttons to match. A text matching none of the three tabs keeps both tabs unchanged
        /// and only refreshes the buttons.
        /// </summary>
        private void ValidateNextButtonText(String c)
        {
            String selectedTabText = c ?? "";

            // NOTE:  Tab Names are hard coded, if change tab text, then change here:
            if (selectedTabText == "Field Type & Name")
            {
                PreviousTab = null;
                NextTab = this.tabController.Tabs["Field Properties"];
                // Puts the cursor in the name box whenever the first page is shown.
                txtFieldName.Focus();
            }
            else if (selectedTabText == "Pick List")
            {
                PreviousTab = this.tabController.Tabs["Field Type & Name"];
                NextTab = this.tabController.Tabs["Field Properties"];
            }
            else if (selectedTabText == "Field Properties")
            {
                // Going back from Field Properties returns to Pick List only when a pick list is
                // used, mirroring the forward route from SetWizardButtons.
                if (this.HasDropdown)
                    PreviousTab = this.tabController.Tabs["Pick List"];
                else
                    PreviousTab = this.tabController.Tabs["Field Type & Name"];

                // Field Properties is the last step, so Next becomes Save.
                NextTab = null;
            }

            if (NextTab != null)
                btnNext.Text = "Next";
            else
                btnNext.Text = "Save";

            if (PreviousTab != null)
                btnPrevious.Enabled = true;
            else
                btnPrevious.Enabled = false;
        }

        /// <summary>
        /// Checks the first page in order: a name is entered, the name does not clash with an
        /// existing field (new fields only), and a pick list is chosen when one is required. Each
        /// failure sets CancelChangeTab, and most also show a message.
        /// </summary>
        private bool ValidateFieldProperties()
        {
            if (string.IsNullOrEmpty(txtFieldName.Text))
            {
                MessageBox.Show("Please enter a Field name.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                CancelChangeTab = true;
                return false;
            }

            // Does field name already exist?
            if (Field == null)
            {
                // Compares case-insensitively against every descriptor that has a Field, so
                // "Status" clashes with an existing "STATUS". The typed name is not trimmed here;
                // SaveField trims it and checks again.
                foreach (FieldClass f in this.CustomTable.FieldDescriptors)
                {
                    if (f.Field == null) continue;

                    if (txtFieldName.Text.ToLower() == f.Field.Name.ToLower())
                    {
                        MessageBox.Show("A field with this name already exists on this table. Please enter another field name.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        CancelChangeTab = true;
                        return false;
                    }
                }
            }

            // These two checks only raise the flag; they do not return false.
            if (cboFieldType.SelectedItem == null)
                CancelChangeTab = true;

            if (txtFieldName.Text.Length <= 0)
                CancelChangeTab = true;

            // The blank first entry of cboPickList is a non-null item, so choosing it passes this
            // check.
            if (chkUseDropdown.Checked && cboPickList.SelectedItem == null)
            {
                MessageBox.Show("Please select a pick list.");
                CancelChangeTab = true;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Chooses the step after the first tab. Example: Character with no pick list goes to Field
        /// Properties, Logical goes straight to Save, and any type with a pick list goes to Pick
        /// List first.
        /// </summary>
        private void SetWizardButtons()
        {
            if (this.HasDropdown)
            {
                NextTab = this.tabController.Tabs["Pick List"];
            }
            else
            {
                // SelectedFieldType may switch the combo to Character if its text is empty.
                switch (SelectedFieldType)
                {
                    case FieldDataTypes.AutoNumber:
                    case FieldDataTypes.Numeric:
                    case FieldDataTypes.Memo:
                    case FieldDataTypes.Picture:
                    case FieldDataTypes.Logical:
                    case FieldDataTypes.Contact:
                    case FieldDataTypes.Company:
                    case FieldDataTypes.Group:
                        NextTab = null;
                        break;
                    default:
                        NextTab = this.tabController.Tabs["Field Properties"];
                        break;
                }
            }

            if (NextTab != null)
                btnNext.Text = "Next";
            else
                btnNext.Text = "Save";
        }

        /// <summary>
        /// Fills cboPickList from the framework's pick lists, with a blank entry first, then
        /// selects the edited field's current list if there is one.
        /// </summary>
        private void LoadPickLists()
        {
            var cfm = this.MetadataManager.ActFwk.PickLists;

            // Pick List
            this.cboPickList.Items.Clear();
            // Items are PickList objects shown by Name. The combo is sorted, which keeps the blank
            // entry at the top.
            this.cboPickList.DisplayMember = "Name";
            this.cboPickList.Items.Add("");
            foreach (PickList pl in cfm.GetPickLists())
            {
                this.cboPickList.Items.Add(pl);
            }

            // The edited field's descriptor is unwrapped twice to reach the database descriptor
            // that GetPickList takes.
            if (this.Field != null && this.Field.FieldDescriptor != null)
                this.cboPickList.SelectedItem = cfm.GetPickList((DBFieldDescriptor)((ACTFieldDescriptor)this.Field.FieldDescriptor).FieldDescriptor);
        }

        #endregion

        /// <summary>
        /// Creates a new field when Field is null, otherwise updates the existing one, and saves
        /// either through ActFwk.Fields. Failures show a message and, except on the tracked-type
        /// path, set CancelChangeTab so btnNext_Click keeps the wizard open.
        /// </summary>
        private void SaveField()
        {
            CancelChangeTab = false;

            // Without a table nothing is saved and CancelChangeTab stays false, so the caller
            // still closes the dialog.
            if (this.CustomTable == null)
                return;

            // The name is trimmed before the duplicate check, and the trimmed text is what becomes
            // the field and relationship name.
            this.txtFieldName.Text = this.txtFieldName.Text.Trim();

            if (Field == null)
            {
                // The form is disabled and the global updating flag raised for the whole create;
                // each early return below undoes both.
                this.Enabled = false;
                Globals.ShowUpdatingForm = true;

                // Repeats the duplicate check on the trimmed name, which catches a name such as "
                // Status " that the untrimmed check missed.
                foreach (FieldClass f in this.CustomTable.FieldDescriptors)
                {
                    if (f.Field == null) continue;

                    if (this.txtFieldName.Text.ToLower() == f.Field.Name.ToLower())
                    {
                        MessageBox.Show("A field with this name already exists on this table. Please enter another field name.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        CancelChangeTab = true;
                        Globals.ShowUpdatingForm = false;
                        this.Enabled = true;
                        return;
                    }
                }

                // Reparsed from the selected item's name rather than taken from SelectedFieldType.
                FieldDataTypes selectedType = (FieldDataTypes)Enum.Parse(typeof(FieldDataTypes), this.cboFieldType.SelectedItem.ToString());
                FieldDataType fieldType;

                switch (selectedType)
                {
                    case FieldDataTypes.Activity:
                    case FieldDataTypes.Opportunity:
                    case FieldDataTypes.Lookup:
                    case FieldDataTypes.Contact:
                    case FieldDataTypes.Company:
                    case FieldDataTypes.Group:
                        // Relationship fields are stored as character fields
                        fieldType = (FieldDataType)FieldDataTypes.Character;
                        // The length is fixed at 50. Clearing the default and the pick list text
                        // makes the character branch below skip both.
                        this.txtFieldLength.Text = "50";
                        this.txtDefaultValue.Text = "";
                        this.cboPickList.Text = "";
                        break;
                    default:
                        // Other types are mapped by name into FieldDataType, so each offered type
                        // needs a member with the same name there. Enum.Parse throws otherwise,
                        // and this happens before the try block.
                        fieldType = (FieldDataType)Enum.Parse(typeof(FieldDataType), this.cboFieldType.SelectedItem.ToString());
                        break;
                }

                // The trimmed name is passed for all three name arguments.
                Act.Framework.Database.FieldDescriptor descriptor = (Act.Framework.Database.FieldDescriptor)this.CustomTable.AddField(this.txtFieldName.Text, this.txtFieldName.Text, this.txtFieldName.Text, fieldType, false);

                // The switch compares underlying values, so a FieldDataType matches a case only
                // when its number equals that FieldDataTypes member.
                switch ((FieldDataTypes)fieldType)
                {
                    case FieldDataTypes.Character:
                    case FieldDataTypes.Email:
                    case FieldDataTypes.InitialCaps:
                        // Rejects a default longer than the field length. Example: a length of 10
                        // and the default "Hello World" (11 characters) stops the save with
                        // CancelChangeTab set.
                        if (this.txtDefaultValue.Text.Length > Parser.GetIntValue(this.txtFieldLength.Text))
                        {
                            MessageBox.Show("The default value is longer than the field length.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            CancelChangeTab = true;
                            Globals.ShowUpdatingForm = false;
                            this.Enabled = true;
                            return;
                        }

                        ((CustomTableManager)this.MetadataManager.CTM).SetMaxLength(descriptor, Parser.GetIntValue(this.txtFieldLength.Text), false);

                        // A pick list is assigned only when the box is checked and a non-blank
                        // list is chosen. The four options from the Pick List tab are passed along
                        // with it.
                        if (chkUseDropdown.Checked && !string.IsNullOrEmpty(cboPickList.Text))
                            ((CustomTableManager)this.MetadataManager.CTM).AssignPicklist(descriptor, cboPickList.Text, chkLimitPickList.Checked, chkAllowMultiSelect.Checked, chkTypeAheadDropdown.Checked, chkShowDescription.Checked, false);

                        if (!string.IsNullOrEmpty(this.txtDefaultValue.Text))
                            ((CustomTableManager)this.MetadataManager.CTM).SetDefaultValue(descriptor, this.txtDefaultValue.Text, false);
                        break;
                    // Phone takes only a length.
                    case FieldDataTypes.Phone:
                        ((CustomTableManager)this.MetadataManager.CTM).SetMaxLength(descriptor, Parser.GetIntValue(this.txtFieldLength.Text), false);
                        break;
                    // Precision for Decimal and Currency
                    case FieldDataTypes.Currency:
                    // The spinner values are decimals, so they are rounded and converted to int
                    // for SetPrecision.
                    case FieldDataTypes.Decimal:
                        ((CustomTableManager)this.MetadataManager.CTM).SetPrecision(descriptor, Convert.ToInt32(Math.Round(txtLeftPrecision.Value)), Convert.ToInt32(Math.Round(txtRightPrecision.Value)), false);
                        break;
                }

                ((CustomTableManager)this.MetadataManager.CTM).SetRequired(descriptor, !this.chkAllowEmpty.Checked, false);
                // Required is the inverse of "Allow empty values", and tracking follows
                // chkIsTracked. Both are set before the save below.
                this.MetadataManager.ATM.SetIsTracked(descriptor, this.chkIsTracked.Checked, false);

                try
                {
                    // Finally, create the field
                    this.MetadataManager.ActFwk.Fields.Save(descriptor);

                    // Add it to the fields grid
                    this.CustomTable.AddFieldToList(descriptor);

                    // Relationships are created only after Fields.Save succeeds. Each is named
                    // from the field name plus an entity suffix: a Contact field "Owner" gives
                    // "Owner_CONTACT". A Lookup relationship is named table_relatedTable_field,
                    // for example "Projects_Clients_Client", and is skipped when either combo has
                    // no selection.
                    FieldDataTypes dataType = (FieldDataTypes)Enum.Parse(typeof(FieldDataTypes), this.cboFieldType.SelectedItem.ToString());

                    // If Activity, then save lookup
                    if (dataType == FieldDataTypes.Activity)
                        MetadataManager.CreateNewRelationship(txtFieldName.Text + "_ACTIVITY", EntityTypes.Activity, "Activity", this.CustomTable.Name, txtFieldName.Text, ((FieldClass)cboRelatedField.SelectedItem).DisplayName, "");
                    else if (dataType == FieldDataTypes.Opportunity)
                        MetadataManager.CreateNewRelationship(txtFieldName.Text + "_OPPORTUNITY", EntityTypes.Opportunity, "Opportunity", this.CustomTable.Name, txtFieldName.Text, ((FieldClass)cboRelatedField.SelectedItem).DisplayName, "");
                    else if (dataType == FieldDataTypes.Contact)
                        MetadataManager.CreateNewRelationship(txtFieldName.Text + "_CONTACT", EntityTypes.Contact, "Contact", this.CustomTable.Name, txtFieldName.Text, "Contact", "");
                    else if (dataType == FieldDataTypes.Company)
                    {
                        // Company tries three related-field names in turn, Company, then
                        // COMPANY_ID, then ID, moving on each time CreateNewRelationship returns
                        // null.
                        if (MetadataManager.CreateNewRelationship(txtFieldName.Text + "_COMPANY", EntityTypes.Company, "Company", this.CustomTable.Name, txtFieldName.Text, "Company", "") == null)
                        {
                            if (MetadataManager.CreateNewRelationship(txtFieldName.Text + "_COMPANY", EntityTypes.Company, "Company", this.CustomTable.Name, txtFieldName.Text, "COMPANY_ID", "") == null)
                            {
                                MetadataManager.CreateNewRelationship(txtFieldName.Text + "_COMPANY", EntityTypes.Company, "Company", this.CustomTable.Name, txtFieldName.Text, "ID", "");
                            }
                        }
                    }
                    else if (dataType == FieldDataTypes.Group)
                        MetadataManager.CreateNewRelationship(txtFieldName.Text + "_Group", EntityTypes.Group, "Group", this.CustomTable.Name, txtFieldName.Text, "Group", "");
                    else if (dataType == FieldDataTypes.Lookup && this.cboRelatedTable.SelectedItem != null && this.cboRelatedField.SelectedItem != null)
                        MetadataManager.CreateNewRelationship(this.CustomTable.DisplayName + "_" + ((CustomTable)cboRelatedTable.SelectedItem).DisplayName + "_" + txtFieldName.Text, EntityTypes.CustomEntity, ((CustomTable)cboRelatedTable.SelectedItem).Name, this.CustomTable.Name, txtFieldName.Text, ((FieldClass)cboRelatedField.SelectedItem).DisplayName, "");
                }
                catch (ArgumentException error)
                {
                    // An ArgumentException whose message contains "already exists" is shown as a
                    // name clash; any other is logged as a save error.
                    Globals.ShowUpdatingForm = false;
                    CancelChangeTab = true;
                    if (error.Message.Contains("already exists"))
                        MessageBox.Show("A field with this Name already exists. Please enter another field name.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    else
                    {
                        Log.WriteToLog("--> There was an error when trying to save this new field.", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                        MessageBox.Show("The field could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
                catch (IndexOutOfRangeException error)
                {
                    // The user gets the generic message, and the stack trace text only decides
                    // which log note is written.
                    Globals.ShowUpdatingForm = false;
                    CancelChangeTab = true;
                    MessageBox.Show("The field could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Separator problems are recognised by text in the stack trace and logged with
                    // their own note; any other occurrence is logged as a general error.
                    if (!error.StackTrace.Contains("Decimal separator"))
                        Log.WriteToLog("--> There was an unknown error when trying to save this new field.", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                    else
                    {
                        // A separator error whose trace contains neither "'0'" nor "1000" writes
                        // no log entry.
                        if (error.StackTrace.Contains("'0'"))
                        {
                            Log.WriteToLog("--> Problem with decimal separator '0' entered with FieldWizard", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                        }
                        else if (error.StackTrace.Contains("1000"))
                        {
                            Log.WriteToLog("--> Problem with thousand separator '0' entered with FieldWizard", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                        }
                    }
                }
                catch (Exception error)
                {
                    // Any other failure is logged and reported, and CancelChangeTab keeps the
                    // wizard open.
                    Globals.ShowUpdatingForm = false;
                    Log.WriteToLog("--> There was an unknown error when trying to save this new field.", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                    CancelChangeTab = true;
                    MessageBox.Show("The field could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                finally
                {
                    // Restores the form after the try, whether it succeeded or failed.
                    Globals.ShowUpdatingForm = false;
                    this.Enabled = true;
                }
            }
            else
            {
                // Edit path. The type cannot change here, so only the name, length, pick list,
                // default, precision, required flag and tracking are updated.
                try
                {
                    this.Enabled = false;
                    // The trimmed name is applied to the field object before the other settings.
                    this.Field.Field.Name = this.txtFieldName.Text;

                    // Can only change size on Strings
                    switch ((FieldDataTypes)cboFieldType.SelectedItem)
                    {
                        case FieldDataTypes.Character:
                        case FieldDataTypes.Email:
                        case FieldDataTypes.InitialCaps:
                        case FieldDataTypes.Phone:
                            // The length text is compared with MaxLength as a number. Only a
                            // change calls SetMaxLength, which is followed by a notice about
                            // tracked fields.
                            if (this.Field.MaxLength != Parser.GetDouble(this.txtFieldLength.Text))
                            {
                                ((CustomTableManager)this.MetadataManager.CTM).SetMaxLength(this.Field.Field, Parser.GetIntValue(this.txtFieldLength.Text), false);
                                MessageBox.Show("A new field has been created for each access control group with this tracked field.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }

                            // With the box unchecked, an empty pick list name is passed instead,
                            // along with the current option boxes.
                            if (chkUseDropdown.Checked)
                                ((CustomTableManager)this.MetadataManager.CTM).AssignPicklist(this.Field.Field, this.cboPickList.Text, chkLimitPickList.Checked, chkAllowMultiSelect.Checked, chkTypeAheadDropdown.Checked, chkShowDescription.Checked, false);
                            else
                                ((CustomTableManager)this.MetadataManager.CTM).AssignPicklist(this.Field.Field, "", chkLimitPickList.Checked, chkAllowMultiSelect.Checked, chkTypeAheadDropdown.Checked, chkShowDescription.Checked, false);

                            // If the default box is emptied and the descriptor carries a
                            // default-value attribute, an empty DefaultValueAttribute is written
                            // into the field's attributes.
                            if (!string.IsNullOrEmpty(this.txtDefaultValue.Text))
                                ((CustomTableManager)this.MetadataManager.CTM).SetDefaultValue(this.Field.Field, this.txtDefaultValue.Text, false);
                            else if (((MemberDescriptor)this.Field.FieldDescriptor).Attributes[typeof(DefaultFieldValueAttribute)] != null)
                                this.Field.Field.Attributes[FieldProperty.DefaultValue] = new Act.Framework.Database.DefaultValueAttribute("");

                            break;
                        // Same rounding of the spinner values as on the create path.
                        case FieldDataTypes.Currency:
                        case FieldDataTypes.Decimal:
                            ((CustomTableManager)this.MetadataManager.CTM).SetPrecision(this.Field.Field, Convert.ToInt32(Math.Round(this.txtLeftPrecision.Value)), Convert.ToInt32(Math.Round(this.txtRightPrecision.Value)), false);
                            break;
                    }

                    ((CustomTableManager)this.MetadataManager.CTM).SetRequired(this.Field.Field, !this.chkAllowEmpty.Checked, false);
                    // Required and tracking are set for every type. SetDefaultValue on the next
                    // line also runs for every type, using the box's text as it stands, empty
                    // included.
                    this.MetadataManager.ATM.SetIsTracked(this.Field.Field, this.chkIsTracked.Checked, false);
                    ((CustomTableManager)this.MetadataManager.CTM).SetDefaultValue(this.Field.Field, this.txtDefaultValue.Text, false);

                    // The updating flag is raised only here, just before the save; the create path
                    // raises it at the start.
                    Globals.ShowUpdatingForm = true;

                    // Finally, save the field
                    this.MetadataManager.ActFwk.Fields.Save(this.Field.Field);

                    // Refresh the Fields grid for the from custom tables
                    this.CustomTable.RefreshFieldsLists();
                }
                catch (NotSupportedException)
                {
                    // This handler leaves CancelChangeTab false, so btnNext_Click closes the
                    // wizard after the message.
                    Globals.ShowUpdatingForm = false;
                    MessageBox.Show("Unfortunately data type can not be changed once a tracked field has been created.  Close wizard and re-select desired field.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                catch (Exception error)
                {
                    // Any other error is logged, and CancelChangeTab keeps the wizard open.
                    Globals.ShowUpdatingForm = false;
                    Log.WriteToLog("--> There was an error when trying to edit field in FieldWizard.SaveField", error, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog);
                    CancelChangeTab = true;
                    MessageBox.Show("The field could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                finally
                {
                    // Restores the form whichever way the try ended.
                    Globals.ShowUpdatingForm = false;
                    this.Enabled = true;
                }
            }
        }

        #region Controls

        /// <summary>
        /// Replacing the button through this property moves the Click handler from the old control
        /// to the new one. InitializeComponent assigns the backing field directly and wires the
        /// handler itself.
        /// </summary>
        internal System.Windows.Forms.Button btnClose
        {
            get { return _btnClose; }
            set
            {
                if (_btnClose != null)
                    _btnClose.Click -= btnClose_Click;
                _btnClose = value;
                if (_btnClose != null)
                    _btnClose.Click += btnClose_Click;
            }
        }

        internal System.Windows.Forms.Button btnPrevious
        {
            get { return _btnPrevious; }
            set
            {
                if (_btnPrevious != null)
                    _btnPrevious.Click -= btnPrevious_Click;
                _btnPrevious = value;
                if (_btnPrevious != null)
                    _btnPrevious.Click += btnPrevious_Click;
            }
        }

        internal System.Windows.Forms.Button btnNext
        {
            get { return _btnNext; }
            set
            {
                if (_btnNext != null)
                    _btnNext.Click -= btnNext_Click;
                _btnNext = value;
                if (_btnNext != null)
                    _btnNext.Click += btnNext_Click;
            }
        }

        /// <summary>
        /// Same handler swap as the buttons, here for CheckedChanged.
        /// </summary>
        internal System.Windows.Forms.CheckBox chkUseDropdown
        {
            get { return _chkUseDropdown; }
            set
            {
                if (_chkUseDropdown != null)
                    _chkUseDropdown.CheckedChanged -= chkUseDropdown_CheckedChanged;
                _chkUseDropdown = value;
                if (_chkUseDropdown != null)
                    _chkUseDropdown.CheckedChanged += chkUseDropdown_CheckedChanged;
            }
        }

        /// <summary>
        /// Same swap for SelectedIndexChanged, so a replaced combo keeps driving the type layout.
        /// </summary>
        internal System.Windows.Forms.ComboBox cboFieldType
        {
            get { return _cboFieldType; }
            set
            {
                if (_cboFieldType != null)
                    _cboFieldType.SelectedIndexChanged -= cboFieldType_SelectedIndexChanged;
                _cboFieldType = value;
                if (_cboFieldType != null)
                    _cboFieldType.SelectedIndexChanged += cboFieldType_SelectedIndexChanged;
            }
        }

        /// <summary>
        /// Same swap for ValueChanged; both spinners need their handler for the 30-digit rule to
        /// hold.
        /// </summary>
        internal System.Windows.Forms.NumericUpDown txtRightPrecision
        {
            get { return _txtRightPrecision; }
            set
            {
                if (_txtRightPrecision != null)
                    _txtRightPrecision.ValueChanged -= txtRightPrecision_ValueChanged;
                _txtRightPrecision = value;
                if (_txtRightPrecision != null)
                    _txtRightPrecision.ValueChanged += txtRightPrecision_ValueChanged;
            }
        }

        internal System.Windows.Forms.NumericUpDown txtLeftPrecision
        {
            get { return _txtLeftPrecision; }
            set
            {
                if (_txtLeftPrecision != null)
                    _txtLeftPrecision.ValueChanged -= txtLeftPrecision_ValueChanged;
                _txtLeftPrecision = value;
                if (_txtLeftPrecision != null)
                    _txtLeftPrecision.ValueChanged += txtLeftPrecision_ValueChanged;
            }
        }

        /// <summary>
        /// Same swap for LinkClicked on the pick list link.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lnkOpenManageDD
        {
            get { return _lnkOpenManageDD; }
            set
            {
                if (_lnkOpenManageDD != null)
                    _lnkOpenManageDD.LinkClicked -= lnkOpenManageDD_LinkClicked;
                _lnkOpenManageDD = value;
                if (_lnkOpenManageDD != null)
                    _lnkOpenManageDD.LinkClicked += lnkOpenManageDD_LinkClicked;
            }
        }

        /// <summary>
        /// Same swap for SelectedIndexChanged on the related-table combo.
        /// </summary>
        internal System.Windows.Forms.ComboBox cboRelatedTable
        {
            get { return _cboRelatedTable; }
            set
            {
                if (_cboRelatedTable != null)
                    _cboRelatedTable.SelectedIndexChanged -= cboRelatedTable_SelectedIndexChanged;
                _cboRelatedTable = value;
                if (_cboRelatedTable != null)
                    _cboRelatedTable.SelectedIndexChanged += cboRelatedTable_SelectedIndexChanged;
            }
        }

        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose call, not from a
            // finalizer.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Each tab's Key equals its Text ("Field Type &amp; Name", "Pick List",
        /// "Field Properties"), which the Tabs[...] lookups and the text comparisons depend on; the
        /// Summary tab has no key. The defaults set here shape the first page: allow-empty checked,
        /// pick list combo disabled, length 50, precision 9 and 2 with a maximum of 30, and the
        /// base footer hidden in favour of this form's button panel.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.tabPageNameType = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.grpOptions = new System.Windows.Forms.GroupBox();
            this.chkIsTracked = new System.Windows.Forms.CheckBox();
            this._lnkOpenManageDD = new System.Windows.Forms.LinkLabel();
            this.cboPickList = new System.Windows.Forms.ComboBox();
            this._chkUseDropdown = new System.Windows.Forms.CheckBox();
            this.chkAllowEmpty = new System.Windows.Forms.CheckBox();
            this._cboFieldType = new System.Windows.Forms.ComboBox();
            this.lbFieldType = new System.Windows.Forms.Label();
            this.txtFieldName = new System.Windows.Forms.TextBox();
            this.lbFieldName = new System.Windows.Forms.Label();
            this.lbNameTypeTitle = new System.Windows.Forms.Label();
            this.tabPagePickList = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.chkTypeAheadDropdown = new System.Windows.Forms.CheckBox();
            this.chkShowDescription = new System.Windows.Forms.CheckBox();
            this.chkAllowMultiSelect = new System.Windows.Forms.CheckBox();
            this.chkLimitPickList = new System.Windows.Forms.CheckBox();
            this.lbPickListTitle = new System.Windows.Forms.Label();
            this.tabPageProperties = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.flowProperties = new System.Windows.Forms.FlowLayoutPanel();
            this.lbDefaultValue = new System.Windows.Forms.Label();
            this.txtDefaultValue = new System.Windows.Forms.TextBox();
            this.lbLeftPrecision = new System.Windows.Forms.Label();
            this._txtLeftPrecision = new System.Windows.Forms.NumericUpDown();
            this.lbRightPrecision = new System.Windows.Forms.Label();
            this._txtRightPrecision = new System.Windows.Forms.NumericUpDown();
            this.lbFieldLength = new System.Windows.Forms.Label();
            this.txtFieldLength = new System.Windows.Forms.TextBox();
            this.lbRelatedTable = new System.Windows.Forms.Label();
            this._cboRelatedTable = new System.Windows.Forms.ComboBox();
            this.lbRelatedField = new System.Windows.Forms.Label();
            this.cboRelatedField = new System.Windows.Forms.ComboBox();
            this.lbPropertiesTitle = new System.Windows.Forms.Label();
            this.tabPageSummary = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlSideBar = new System.Windows.Forms.Panel();
            this.tabController = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.tabSharedControlsPage = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this._btnClose = new System.Windows.Forms.Button();
            this._btnPrevious = new System.Windows.Forms.Button();
            this._btnNext = new System.Windows.Forms.Button();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.tabPageNameType.SuspendLayout();
            this.grpOptions.SuspendLayout();
            this.tabPagePickList.SuspendLayout();
            this.tabPageProperties.SuspendLayout();
            this.flowProperties.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._txtLeftPrecision)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._txtRightPrecision)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabController)).BeginInit();
            this.tabController.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 340);
            this.pnlFooter.Size = new System.Drawing.Size(643, 31);
            this.pnlFooter.Visible = false;
            // 
            // tabPageNameType
            // 
            this.tabPageNameType.Controls.Add(this.grpOptions);
            this.tabPageNameType.Controls.Add(this._cboFieldType);
            this.tabPageNameType.Controls.Add(this.lbFieldType);
            this.tabPageNameType.Controls.Add(this.txtFieldName);
            this.tabPageNameType.Controls.Add(this.lbFieldName);
            this.tabPageNameType.Controls.Add(this.lbNameTypeTitle);
            this.tabPageNameType.Location = new System.Drawing.Point(0, 0);
            this.tabPageNameType.Name = "tabPageNameType";
            this.tabPageNameType.Size = new System.Drawing.Size(501, 304);
            // 
            // grpOptions
            // 
            this.grpOptions.Controls.Add(this.chkIsTracked);
            this.grpOptions.Controls.Add(this._lnkOpenManageDD);
            this.grpOptions.Controls.Add(this.cboPickList);
            this.grpOptions.Controls.Add(this._chkUseDropdown);
            this.grpOptions.Controls.Add(this.chkAllowEmpty);
            this.grpOptions.Location = new System.Drawing.Point(10, 151);
            this.grpOptions.Name = "grpOptions";
            this.grpOptions.Size = new System.Drawing.Size(385, 111);
            this.grpOptions.TabIndex = 5;
            this.grpOptions.TabStop = false;
            this.grpOptions.Text = "Properties";
            // 
            // chkIsTracked
            // 
            this.chkIsTracked.AutoSize = true;
            this.chkIsTracked.Location = new System.Drawing.Point(6, 42);
            this.chkIsTracked.Name = "chkIsTracked";
            this.chkIsTracked.Size = new System.Drawing.Size(348, 17);
            this.chkIsTracked.TabIndex = 4;
            this.chkIsTracked.Text = "Track history for this field";
            this.chkIsTracked.UseVisualStyleBackColor = true;
            // 
            // lnkOpenManageDD
            // 
            this._lnkOpenManageDD.AutoSize = true;
            this._lnkOpenManageDD.Location = new System.Drawing.Point(129, 87);
            this._lnkOpenManageDD.Name = "lnkOpenManageDD";
            this._lnkOpenManageDD.Size = new System.Drawing.Size(103, 13);
            this._lnkOpenManageDD.TabIndex = 3;
            this._lnkOpenManageDD.TabStop = true;
            this._lnkOpenManageDD.Text = "Manage pick lists";
            this._lnkOpenManageDD.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkOpenManageDD_LinkClicked);
            // 
            // cboPickList
            // 
            this.cboPickList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPickList.Enabled = false;
            this.cboPickList.FormattingEnabled = true;
            this.cboPickList.Location = new System.Drawing.Point(132, 63);
            this.cboPickList.Name = "cboPickList";
            this.cboPickList.Size = new System.Drawing.Size(219, 21);
            this.cboPickList.Sorted = true;
            this.cboPickList.TabIndex = 2;
            // 
            // chkUseDropdown
            // 
            this._chkUseDropdown.AutoSize = true;
            this._chkUseDropdown.Location = new System.Drawing.Point(6, 65);
            this._chkUseDropdown.Name = "chkUseDropdown";
            this._chkUseDropdown.Size = new System.Drawing.Size(120, 17);
            this._chkUseDropdown.TabIndex = 1;
            this._chkUseDropdown.Text = "Use pick list";
            this._chkUseDropdown.UseVisualStyleBackColor = true;
            this._chkUseDropdown.CheckedChanged += new System.EventHandler(this.chkUseDropdown_CheckedChanged);
            // 
            // chkAllowEmpty
            // 
            this.chkAllowEmpty.AutoSize = true;
            this.chkAllowEmpty.Checked = true;
            this.chkAllowEmpty.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkAllowEmpty.Location = new System.Drawing.Point(6, 19);
            this.chkAllowEmpty.Name = "chkAllowEmpty";
            this.chkAllowEmpty.Size = new System.Drawing.Size(254, 17);
            this.chkAllowEmpty.TabIndex = 0;
            this.chkAllowEmpty.Text = "Allow empty values";
            this.chkAllowEmpty.UseVisualStyleBackColor = true;
            // 
            // cboFieldType
            // 
            this._cboFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboFieldType.FormattingEnabled = true;
            this._cboFieldType.Location = new System.Drawing.Point(10, 113);
            this._cboFieldType.Name = "cboFieldType";
            this._cboFieldType.Size = new System.Drawing.Size(312, 21);
            this._cboFieldType.Sorted = true;
            this._cboFieldType.TabIndex = 1;
            this._cboFieldType.SelectedIndexChanged += new System.EventHandler(this.cboFieldType_SelectedIndexChanged);
            // 
            // lbFieldType
            // 
            this.lbFieldType.AutoSize = true;
            this.lbFieldType.Location = new System.Drawing.Point(7, 97);
            this.lbFieldType.Name = "lbFieldType";
            this.lbFieldType.Size = new System.Drawing.Size(181, 13);
            this.lbFieldType.TabIndex = 3;
            this.lbFieldType.Text = "Field type:";
            // 
            // txtFieldName
            // 
            this.txtFieldName.Location = new System.Drawing.Point(10, 62);
            this.txtFieldName.Name = "txtFieldName";
            this.txtFieldName.Size = new System.Drawing.Size(312, 20);
            this.txtFieldName.TabIndex = 0;
            // 
            // lbFieldName
            // 
            this.lbFieldName.AutoSize = true;
            this.lbFieldName.Location = new System.Drawing.Point(7, 46);
            this.lbFieldName.Name = "lbFieldName";
            this.lbFieldName.Size = new System.Drawing.Size(61, 13);
            this.lbFieldName.TabIndex = 1;
            this.lbFieldName.Text = "Field name:";
            // 
            // lbNameTypeTitle
            // 
            this.lbNameTypeTitle.AutoSize = true;
            this.lbNameTypeTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbNameTypeTitle.ForeColor = System.Drawing.Color.FromArgb(51, 153, 255);
            this.lbNameTypeTitle.Location = new System.Drawing.Point(6, 12);
            this.lbNameTypeTitle.Name = "lbNameTypeTitle";
            this.lbNameTypeTitle.Size = new System.Drawing.Size(215, 20);
            this.lbNameTypeTitle.TabIndex = 0;
            this.lbNameTypeTitle.Text = "Field Name and Type";
            // 
            // tabPagePickList
            // 
            this.tabPagePickList.Controls.Add(this.chkTypeAheadDropdown);
            this.tabPagePickList.Controls.Add(this.chkShowDescription);
            this.tabPagePickList.Controls.Add(this.chkAllowMultiSelect);
            this.tabPagePickList.Controls.Add(this.chkLimitPickList);
            this.tabPagePickList.Controls.Add(this.lbPickListTitle);
            this.tabPagePickList.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPagePickList.Name = "tabPagePickList";
            this.tabPagePickList.Size = new System.Drawing.Size(501, 310);
            // 
            // chkTypeAheadDropdown
            // 
            this.chkTypeAheadDropdown.AutoSize = true;
            this.chkTypeAheadDropdown.Location = new System.Drawing.Point(10, 161);
            this.chkTypeAheadDropdown.Name = "chkTypeAheadDropdown";
            this.chkTypeAheadDropdown.Size = new System.Drawing.Size(459, 17);
            this.chkTypeAheadDropdown.TabIndex = 3;
            this.chkTypeAheadDropdown.Text = "Complete entries automatically while typing";
            this.chkTypeAheadDropdown.UseVisualStyleBackColor = true;
            // 
            // chkShowDescription
            // 
            this.chkShowDescription.AutoSize = true;
            this.chkShowDescription.Location = new System.Drawing.Point(10, 127);
            this.chkShowDescription.Name = "chkShowDescription";
            this.chkShowDescription.Size = new System.Drawing.Size(354, 17);
            this.chkShowDescription.TabIndex = 2;
            this.chkShowDescription.Text = "Show pick list item descriptions";
            this.chkShowDescription.UseVisualStyleBackColor = true;
            // 
            // chkAllowMultiSelect
            // 
            this.chkAllowMultiSelect.AutoSize = true;
            this.chkAllowMultiSelect.Location = new System.Drawing.Point(10, 92);
            this.chkAllowMultiSelect.Name = "chkAllowMultiSelect";
            this.chkAllowMultiSelect.Size = new System.Drawing.Size(338, 17);
            this.chkAllowMultiSelect.TabIndex = 1;
            this.chkAllowMultiSelect.Text = "Allow multiple selections";
            this.chkAllowMultiSelect.UseVisualStyleBackColor = true;
            // 
            // chkLimitPickList
            // 
            this.chkLimitPickList.AutoSize = true;
            this.chkLimitPickList.Location = new System.Drawing.Point(10, 55);
            this.chkLimitPickList.Name = "chkLimitPickList";
            this.chkLimitPickList.Size = new System.Drawing.Size(353, 17);
            this.chkLimitPickList.TabIndex = 0;
            this.chkLimitPickList.Text = "Limit entries to pick list items";
            this.chkLimitPickList.UseVisualStyleBackColor = true;
            // 
            // lbPickListTitle
            // 
            this.lbPickListTitle.AutoSize = true;
            this.lbPickListTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbPickListTitle.ForeColor = System.Drawing.Color.FromArgb(51, 153, 255);
            this.lbPickListTitle.Location = new System.Drawing.Point(6, 12);
            this.lbPickListTitle.Name = "lbPickListTitle";
            this.lbPickListTitle.Size = new System.Drawing.Size(268, 20);
            this.lbPickListTitle.TabIndex = 1;
            this.lbPickListTitle.Text = "Pick List Options";
            // 
            // tabPageProperties
            // 
            this.tabPageProperties.Controls.Add(this.flowProperties);
            this.tabPageProperties.Controls.Add(this.lbPropertiesTitle);
            this.tabPageProperties.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageProperties.Name = "tabPageProperties";
            this.tabPageProperties.Size = new System.Drawing.Size(501, 310);
            // 
            // flowProperties
            // 
            this.flowProperties.AutoScroll = true;
            this.flowProperties.Controls.Add(this.lbDefaultValue);
            this.flowProperties.Controls.Add(this.txtDefaultValue);
            this.flowProperties.Controls.Add(this.lbLeftPrecision);
            this.flowProperties.Controls.Add(this._txtLeftPrecision);
            this.flowProperties.Controls.Add(this.lbRightPrecision);
            this.flowProperties.Controls.Add(this._txtRightPrecision);
            this.flowProperties.Controls.Add(this.lbFieldLength);
            this.flowProperties.Controls.Add(this.txtFieldLength);
            this.flowProperties.Controls.Add(this.lbRelatedTable);
            this.flowProperties.Controls.Add(this._cboRelatedTable);
            this.flowProperties.Controls.Add(this.lbRelatedField);
            this.flowProperties.Controls.Add(this.cboRelatedField);
            this.flowProperties.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowProperties.Location = new System.Drawing.Point(10, 48);
            this.flowProperties.Name = "flowProperties";
            this.flowProperties.Size = new System.Drawing.Size(479, 239);
            this.flowProperties.TabIndex = 13;
            this.flowProperties.WrapContents = false;
            // 
            // lbDefaultValue
            // 
            this.lbDefaultValue.AutoSize = true;
            this.lbDefaultValue.Location = new System.Drawing.Point(3, 8);
            this.lbDefaultValue.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbDefaultValue.Name = "lbDefaultValue";
            this.lbDefaultValue.Size = new System.Drawing.Size(119, 13);
            this.lbDefaultValue.TabIndex = 4;
            this.lbDefaultValue.Text = "Default value:";
            // 
            // txtDefaultValue
            // 
            this.txtDefaultValue.Location = new System.Drawing.Point(3, 24);
            this.txtDefaultValue.Name = "txtDefaultValue";
            this.txtDefaultValue.Size = new System.Drawing.Size(312, 20);
            this.txtDefaultValue.TabIndex = 0;
            // 
            // lbLeftPrecision
            // 
            this.lbLeftPrecision.AutoSize = true;
            this.lbLeftPrecision.Location = new System.Drawing.Point(3, 55);
            this.lbLeftPrecision.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbLeftPrecision.Name = "lbLeftPrecision";
            this.lbLeftPrecision.Size = new System.Drawing.Size(245, 13);
            this.lbLeftPrecision.TabIndex = 8;
            this.lbLeftPrecision.Text = "Digits to the left of the decimal point:";
            // 
            // txtLeftPrecision
            // 
            this._txtLeftPrecision.Location = new System.Drawing.Point(3, 71);
            this._txtLeftPrecision.Maximum = new decimal(new int[] { 30, 0, 0, 0 });
            this._txtLeftPrecision.Name = "txtLeftPrecision";
            this._txtLeftPrecision.Size = new System.Drawing.Size(38, 20);
            this._txtLeftPrecision.TabIndex = 1;
            this._txtLeftPrecision.Value = new decimal(new int[] { 9, 0, 0, 0 });
            this._txtLeftPrecision.ValueChanged += new System.EventHandler(this.txtLeftPrecision_ValueChanged);
            // 
            // lbRightPrecision
            // 
            this.lbRightPrecision.AutoSize = true;
            this.lbRightPrecision.Location = new System.Drawing.Point(3, 102);
            this.lbRightPrecision.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbRightPrecision.Name = "lbRightPrecision";
            this.lbRightPrecision.Size = new System.Drawing.Size(61, 13);
            this.lbRightPrecision.TabIndex = 10;
            this.lbRightPrecision.Text = "Decimals:";
            // 
            // txtRightPrecision
            // 
            this._txtRightPrecision.Location = new System.Drawing.Point(3, 118);
            this._txtRightPrecision.Maximum = new decimal(new int[] { 30, 0, 0, 0 });
            this._txtRightPrecision.Name = "txtRightPrecision";
            this._txtRightPrecision.Size = new System.Drawing.Size(38, 20);
            this._txtRightPrecision.TabIndex = 2;
            this._txtRightPrecision.Value = new decimal(new int[] { 2, 0, 0, 0 });
            this._txtRightPrecision.ValueChanged += new System.EventHandler(this.txtRightPrecision_ValueChanged);
            // 
            // lbFieldLength
            // 
            this.lbFieldLength.AutoSize = true;
            this.lbFieldLength.Location = new System.Drawing.Point(3, 149);
            this.lbFieldLength.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbFieldLength.Name = "lbFieldLength";
            this.lbFieldLength.Size = new System.Drawing.Size(68, 13);
            this.lbFieldLength.TabIndex = 6;
            this.lbFieldLength.Text = "Field length:";
            // 
            // txtFieldLength
            // 
            this.txtFieldLength.Location = new System.Drawing.Point(3, 165);
            this.txtFieldLength.Name = "txtFieldLength";
            this.txtFieldLength.Size = new System.Drawing.Size(82, 20);
            this.txtFieldLength.TabIndex = 3;
            this.txtFieldLength.Text = "50";
            // 
            // lbRelatedTable
            // 
            this.lbRelatedTable.AutoSize = true;
            this.lbRelatedTable.Location = new System.Drawing.Point(3, 196);
            this.lbRelatedTable.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbRelatedTable.Name = "lbRelatedTable";
            this.lbRelatedTable.Size = new System.Drawing.Size(73, 13);
            this.lbRelatedTable.TabIndex = 13;
            this.lbRelatedTable.Text = "Related table:";
            // 
            // cboRelatedTable
            // 
            this._cboRelatedTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboRelatedTable.FormattingEnabled = true;
            this._cboRelatedTable.Location = new System.Drawing.Point(3, 212);
            this._cboRelatedTable.Name = "cboRelatedTable";
            this._cboRelatedTable.Size = new System.Drawing.Size(312, 21);
            this._cboRelatedTable.Sorted = true;
            this._cboRelatedTable.TabIndex = 14;
            this._cboRelatedTable.SelectedIndexChanged += new System.EventHandler(this.cboRelatedTable_SelectedIndexChanged);
            // 
            // lbRelatedField
            // 
            this.lbRelatedField.AutoSize = true;
            this.lbRelatedField.Location = new System.Drawing.Point(3, 244);
            this.lbRelatedField.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lbRelatedField.Name = "lbRelatedField";
            this.lbRelatedField.Size = new System.Drawing.Size(66, 13);
            this.lbRelatedField.TabIndex = 11;
            this.lbRelatedField.Text = "Related field:";
            // 
            // cboRelatedField
            // 
            this.cboRelatedField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboRelatedField.FormattingEnabled = true;
            this.cboRelatedField.Location = new System.Drawing.Point(3, 260);
            this.cboRelatedField.Name = "cboRelatedField";
            this.cboRelatedField.Size = new System.Drawing.Size(312, 21);
            this.cboRelatedField.Sorted = true;
            this.cboRelatedField.TabIndex = 12;
            // 
            // lbPropertiesTitle
            // 
            this.lbPropertiesTitle.AutoSize = true;
            this.lbPropertiesTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbPropertiesTitle.ForeColor = System.Drawing.Color.FromArgb(51, 153, 255);
            this.lbPropertiesTitle.Location = new System.Drawing.Point(6, 12);
            this.lbPropertiesTitle.Name = "lbPropertiesTitle";
            this.lbPropertiesTitle.Size = new System.Drawing.Size(205, 20);
            this.lbPropertiesTitle.TabIndex = 3;
            this.lbPropertiesTitle.Text = "Properties";
            // 
            // tabPageSummary
            // 
            this.tabPageSummary.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageSummary.Name = "tabPageSummary";
            this.tabPageSummary.Size = new System.Drawing.Size(501, 310);
            // 
            // pnlSideBar
            // 
            this.pnlSideBar.BackColor = System.Drawing.Color.FromArgb(129, 164, 213);
            this.pnlSideBar.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlSideBar.Location = new System.Drawing.Point(0, 36);
            this.pnlSideBar.Name = "pnlSideBar";
            this.pnlSideBar.Size = new System.Drawing.Size(142, 304);
            this.pnlSideBar.TabIndex = 3;
            // 
            // tabController
            // 
            this.tabController.Controls.Add(this.tabPageNameType);
            this.tabController.Controls.Add(this.tabSharedControlsPage);
            this.tabController.Controls.Add(this.tabPageProperties);
            this.tabController.Controls.Add(this.tabPagePickList);
            this.tabController.Controls.Add(this.tabPageSummary);
            this.tabController.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabController.Location = new System.Drawing.Point(142, 36);
            this.tabController.Name = "tabController";
            this.tabController.SharedControlsPage = this.tabSharedControlsPage;
            this.tabController.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False;
            this.tabController.Size = new System.Drawing.Size(501, 304);
            this.tabController.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
            this.tabController.TabIndex = 0;
            appearance1.BackColor = System.Drawing.Color.White;
            ultraTab1.Appearance = appearance1;
            ultraTab1.Key = "Field Type & Name";
            ultraTab1.TabPage = this.tabPageNameType;
            ultraTab1.Text = "Field Type & Name";
            appearance2.BackColor = System.Drawing.Color.White;
            ultraTab2.Appearance = appearance2;
            ultraTab2.Key = "Pick List";
            ultraTab2.TabPage = this.tabPagePickList;
            ultraTab2.Text = "Pick List";
            appearance3.BackColor = System.Drawing.Color.White;
            ultraTab3.Appearance = appearance3;
            ultraTab3.Key = "Field Properties";
            ultraTab3.TabPage = this.tabPageProperties;
            ultraTab3.Text = "Field Properties";
            ultraTab4.TabPage = this.tabPageSummary;
            ultraTab4.Text = "Summary";
            this.tabController.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4});
            // 
            // tabSharedControlsPage
            // 
            this.tabSharedControlsPage.Location = new System.Drawing.Point(-10000, -10000);
            this.tabSharedControlsPage.Name = "tabSharedControlsPage";
            this.tabSharedControlsPage.Size = new System.Drawing.Size(501, 304);
            // 
            // btnClose
            // 
            this._btnClose.Location = new System.Drawing.Point(399, 3);
            this._btnClose.Name = "btnClose";
            this._btnClose.Size = new System.Drawing.Size(75, 23);
            this._btnClose.TabIndex = 2;
            this._btnClose.Text = "Close";
            this._btnClose.UseVisualStyleBackColor = true;
            this._btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnPrevious
            // 
            this._btnPrevious.Enabled = false;
            this._btnPrevious.Location = new System.Drawing.Point(480, 3);
            this._btnPrevious.Name = "btnPrevious";
            this._btnPrevious.Size = new System.Drawing.Size(75, 23);
            this._btnPrevious.TabIndex = 1;
            this._btnPrevious.Text = "Previous";
            this._btnPrevious.UseVisualStyleBackColor = true;
            this._btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this._btnNext.Location = new System.Drawing.Point(561, 3);
            this._btnNext.Name = "btnNext";
            this._btnNext.Size = new System.Drawing.Size(75, 23);
            this._btnNext.TabIndex = 0;
            this._btnNext.Text = "Next";
            this._btnNext.UseVisualStyleBackColor = true;
            this._btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this._btnClose);
            this.pnlButtons.Controls.Add(this._btnNext);
            this.pnlButtons.Controls.Add(this._btnPrevious);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 371);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(643, 31);
            this.pnlButtons.TabIndex = 1;
            // 
            // FieldWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(643, 402);
            this.Controls.Add(this.tabController);
            this.Controls.Add(this.pnlSideBar);
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FieldWizard";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Custom Field Wizard";
            this.Title = "Custom Field Wizard";
            this.Load += new System.EventHandler(this.FieldWizard_Load);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlSideBar, 0);
            this.Controls.SetChildIndex(this.tabController, 0);
            this.tabPageNameType.ResumeLayout(false);
            this.tabPageNameType.PerformLayout();
            this.grpOptions.ResumeLayout(false);
            this.grpOptions.PerformLayout();
            this.tabPagePickList.ResumeLayout(false);
            this.tabPagePickList.PerformLayout();
            this.tabPageProperties.ResumeLayout(false);
            this.tabPageProperties.PerformLayout();
            this.flowProperties.ResumeLayout(false);
            this.flowProperties.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._txtLeftPrecision)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._txtRightPrecision)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabController)).EndInit();
            this.tabController.ResumeLayout(false);
            this.pnlButtons.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
