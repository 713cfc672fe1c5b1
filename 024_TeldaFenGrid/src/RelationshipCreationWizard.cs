/*
 * Runs a seven-page wizard that collects a parent table, a custom child table, a linking field in
 * the child, a display field in the parent, a screen and a name. It then either creates a
 * relationship through the metadata manager or modifies the one held in Relationship. Pressing
 * Next calls ProcessTab on the page being left. That call validates the page, fills the controls
 * of the following pages and stores the chosen tables in fields. Only after that does it call
 * SetupTab on the page reached, which sets the title and the Previous/Next targets. Previous skips
 * validation, and leaving the Finish page calls ProcessData, which reads the controls directly and
 * closes the form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinExplorerBar;
using Act.Framework;
using TeldaFen.Grid;
using TeldaFen.Grid.Layout;
using TeldaFen.Grid.Utilities;
using TeldaFen.Grid.Client;
using TeldaFen.Grid.Properties;

namespace TeldaFen.Grid
{
    /// <summary>
    /// This dialog box is a wizard that allows the user to create a new 
    /// relationship in the database, or to modify an existing one.
    /// "Parent Table" is the entity for which the relationship is being created.
    /// "Child Table" can only be a custom table.
    /// </summary>
    public class RelationshipCreationWizard : BaseDialog
    {
        #region Member Variables
        /// <summary>
        /// Supplied by the constructor; it provides the built-in and custom tables, the existing
        /// relationships and the create and modify calls.
        /// </summary>
        private MetaDataManager _MetadataManager;
        private UltraTab _PreviousTab;   // Use this variable to track the prior tab if the user selects the Previous button
        private UltraTab _NextTab;       // Track the next tab if the user selects the next button
        /// <summary>
        /// Null means a new relationship is created. When a caller assigns an existing one before
        /// showing the form, the wizard runs in edit mode: it preloads the values and locks the
        /// table and field inputs. Nothing in this class assigns it.
        /// </summary>
        public Relationship Relationship;
        /// <summary>
        /// Set from the combo boxes when the Tables page is left and read by later pages to look
        /// fields up by name; null before that.
        /// </summary>
        private ACTEntity parentTable;
        private CustomTable childTable;
        /// <summary>
        /// Taken from the child field text box when Tables and Field Mapping are left.
        /// </summary>
        private string childTableFieldName;
        private string newParentTableFieldName;
        private string childTableFieldLabelTemplate;
        private string parentTableFieldLabelTemplate;
        /// <summary>
        /// Assigned only when an existing parent field was selected on the Parent Field page;
        /// otherwise it keeps its earlier value.
        /// </summary>
        private FieldClass parentTableField;
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Panel pnlButtons;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl tabControl;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage tabSharedControlsPage;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageGeneral;
        internal System.Windows.Forms.Button btnPrevious;
        internal System.Windows.Forms.Button btnNext;
        internal System.Windows.Forms.Label lblWelcome;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageTables;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageChildField;
        internal System.Windows.Forms.ComboBox cboChildTable;
        internal System.Windows.Forms.Label lblChildTable;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageParentField;
        internal System.Windows.Forms.ComboBox cboParentTable;
        internal System.Windows.Forms.Label lblParentTable;
        internal System.Windows.Forms.Label lblChildTableField;
        internal System.Windows.Forms.TextBox txtChildTableField;
        internal System.Windows.Forms.Label lblParentTableField;
        internal System.Windows.Forms.Label lblExistingField;
        internal System.Windows.Forms.ComboBox cboParentTableField;
        internal System.Windows.Forms.Label lblNewField;
        internal System.Windows.Forms.TextBox txtNewParentTableField;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageFinish;
        internal System.Windows.Forms.Label lblFinish;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageName;
        internal System.Windows.Forms.TextBox txtRelationshipName;
        internal System.Windows.Forms.Label lblRelationshipName;
        internal System.Windows.Forms.Label lblTitle;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebTables;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcParentTable;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcChildTable;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebChildField;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcChildField;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebParentField;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcParentField;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebName;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcName;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.PictureBox picNewField;
        internal System.Windows.Forms.PictureBox picExistingField;
        internal System.Windows.Forms.Label lblExample;
        internal System.Windows.Forms.Label lblNewFieldExample;
        internal System.Windows.Forms.Label lblExistingFieldExample;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebGeneral;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcGeneral;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebFinish;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcFinish;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageScreen;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ebScreen;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcScreen;
        internal System.Windows.Forms.Label lblScreen;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ebcDescription;
        internal System.Windows.Forms.Label lblDescription;
        internal System.Windows.Forms.TextBox txtDescription;
        internal System.Windows.Forms.ComboBox cboScreen;
        #endregion

        #region Properties
        /// <summary>
        /// Read-only, so the manager cannot be replaced after construction.
        /// </summary>
        private MetaDataManager MetadataManager
        {
            get { return _MetadataManager; }
        }
        /// <summary>
        /// Grab the prior tab if the user selects the "Previous" button.  
        /// This way, we'll know which tab to display if the user selects the "Next" button.
        /// </summary>
        public UltraTab PreviousTab
        {
            // Set by SetupTab; null on General, which is why the Previous button is disabled
            // there.
            get { return _PreviousTab; }
            set { _PreviousTab = value; }
        }
        /// <summary>
        /// Grab the next tab if the user selects the "Next" button.
        /// This way, we'll know which tab to display if the user selects the "Previous" button.
        /// </summary>
        public UltraTab NextTab
        {
            // Null on the Finish page, which makes SetupTab label the Next button "Finish".
            get { return _NextTab; }
            set { _NextTab = value; }
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Form Load event.
        /// </summary>
        private void RelationshipCreationWizard_Load(object sender, EventArgs e)
        {
            // The wizard starts on General, so this sets its title, points Next at Tables and
            // disables Previous.
            SetupTab("General");
        }

        /// <summary>
        /// Go to the next tab in the wizard when the user selects the "Next" button.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            // ProcessTab validates and fills controls for the page being left; if it sets cancel,
            // the wizard stays where it is and the next page is not set up.
            bool cancel = false;
            ProcessTab(tabControl.SelectedTab.Key, ref cancel);
            if (cancel)
                return;
            // On the Finish page ProcessTab has already saved, set cancel and closed the form, so
            // the earlier return stops there first.
            if (NextTab == null)
                return;
            // The tab changes before SetupTab runs, so if SetupTab throws, the new page is shown
            // but may keep the previous page's title and targets.
            tabControl.SelectedTab = NextTab;
            try
            {
                SetupTab(tabControl.SelectedTab.Key);
            }
            catch (Exception ex)
            {
                // Shows the full exception text; the wizard stays open on the page just selected.
                MessageBox.Show(String.Format("The wizard page could not be displayed: {0}", ex), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Go to the previous tab in the wizard when the user selects the "Previous" button.
        /// </summary>
        private void btnPrevious_Click(object sender, EventArgs e)
        {
            // Going back performs no validation and keeps whatever was entered; data is only
            // checked when Next is pressed.
            tabControl.SelectedTab = PreviousTab;
            SetupTab(tabControl.SelectedTab.Key);
        }

        /// <summary>
        /// Handle the Click event for the Cancel Button.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            // Answering No leaves the wizard open with its entered values; Yes closes it with
            // Cancel as the dialog result.
            DialogResult result = MessageBox.Show("Cancel document update?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (result != DialogResult.Yes)
                return;
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void cboChildTable_SelectedIndexChanged(object sender, EventArgs e)
        {
           
        }
        #endregion

        #region Methods

        /// <summary>
        /// Constructor for the form.
        /// </summary>
        public RelationshipCreationWizard(MetaDataManager metadataManager)
        {
            // The controls exist once InitializeComponent returns; the manager is first read when
            // the General page is left.
            InitializeComponent();
            _MetadataManager = metadataManager;
        }

        /// <summary>
        /// Validate and process the data of the tab the user is leaving.
        /// </summary>
        /// <param name="tabName">Key of the current tab</param>
        /// <param name="cancel">Set to true if the user may not leave the tab</param>
        private void ProcessTab(string tabName, ref bool cancel)
        {
            // The keys match the Key values given to the tabs in InitializeComponent. An unknown
            // key falls to default and leaves cancel false, so Next proceeds without checks.
            switch (tabName)
            {
                case "General":
                    // Populate the parent table combobox:
                    cboParentTable.Items.Clear();
                    // Both lists are cleared and rebuilt each time General is left, so returning
                    // and pressing Next again drops earlier selections unless edit mode restores
                    // them.
                    cboChildTable.Items.Clear();
                    // The parent list gets five built-in tables plus every custom table, while the
                    // child list gets only custom tables. A custom table therefore appears in both
                    // lists as the same object.
                    cboParentTable.Items.Add(MetadataManager.ATM.get_ACTTable(EntityTypes.Activity));
                    cboParentTable.Items.Add(MetadataManager.ATM.get_ACTTable(EntityTypes.Opportunity));
                    cboParentTable.Items.Add(MetadataManager.ATM.get_ACTTable(EntityTypes.Contact));
                    cboParentTable.Items.Add(MetadataManager.ATM.get_ACTTable(EntityTypes.Company));
                    cboParentTable.Items.Add(MetadataManager.ATM.get_ACTTable(EntityTypes.Group));
                    foreach (CustomTable table in MetadataManager.CTM.CustomTables)
                    {
                        cboParentTable.Items.Add(table);
                    }// next table
                    // Only Custom Tables can be child table for a relationship:
                    foreach (CustomTable table in MetadataManager.CTM.CustomTables)
                    {
                        this.cboChildTable.Items.Add(table);
                    }// next table
                    this.cboParentTable.DisplayMember = "Name";
                    this.cboChildTable.DisplayMember = "Name";
                    // For a new relationship nothing is preselected and all inputs stay editable.
                    if (Relationship == null)
                        return;
                    // Edit Existing Relationship:
                    cboParentTable.SelectedItem = Relationship.ParentTable;
                    cboChildTable.SelectedItem = Relationship.ChildTable;
                    txtChildTableField.Text = Relationship.ChildTableFieldName;
                    txtRelationshipName.Text = Relationship.RelationshipName;
                    // In edit mode the tables and field names cannot change; only the display
                    // field, the screen and the name remain editable.
                    this.cboParentTable.Enabled = false;
                    this.cboChildTable.Enabled = false;
                    this.txtChildTableField.Enabled = false;
                    this.txtNewParentTableField.Enabled = false;
                    break;
                case "Tables":
                    // Checks run in order: parent, child, then sameness. The first failure shows a
                    // message and keeps the user on this page.
                    if (cboParentTable.SelectedItem == null)
                    {
                        MessageBox.Show("Please select a parent table.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                    if (cboChildTable.SelectedItem == null)
                    {
                        MessageBox.Show("Please select a child table.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                    // Don't allow tables to be related to self:
                    if (cboParentTable.SelectedItem == cboChildTable.SelectedItem)
                    {
                        // The comparison is by reference, so it fires when the same custom table
                        // object is picked in both lists.
                        MessageBox.Show("You cannot specify the same Table for both Tables.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                        cancel = true;
                        return;
                    }
                    // Kept in fields so the Field Mapping and Parent Field pages can look up
                    // existing fields in these tables.
                    parentTable = (ACTEntity)this.cboParentTable.SelectedItem;
                    childTable = (CustomTable)this.cboChildTable.SelectedItem;
                    // Only Contact, Company and Group parents are checked against the child's link
                    // flags; any other parent type passes. For example, a child with
                    // AllowedLinkToCompany false and Company as parent is refused.
                    if ((!childTable.AllowedLinkToContact && parentTable.EntityType == EntityTypes.Contact)
                        || (!childTable.AllowedLinkToCompany && parentTable.EntityType == EntityTypes.Company)
                        || (!childTable.AllowedLinkToGroup && parentTable.EntityType == EntityTypes.Group))
                    {
                        MessageBox.Show("The selected child table cannot be linked to the selected parent table.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                        cancel = true;
                        return;
                    }
                    // Captures the current text before it is overwritten below; the Field Mapping
                    // page stores it again on exit.
                    childTableFieldName = txtChildTableField.Text;
                    // The field labels hold %ParentTable% and %ChildTable% placeholders, which are
                    // replaced here with the chosen tables' display names. The original texts are
                    // kept, so a later pass fills them again with the current tables.
                    if (childTableFieldLabelTemplate == null)
                    {
                        childTableFieldLabelTemplate = lblChildTableField.Text;
                        parentTableFieldLabelTemplate = lblParentTableField.Text;
                    }
                    lblChildTableField.Text = childTableFieldLabelTemplate.Replace("%ParentTable%", parentTable.DisplayName);
                    lblChildTableField.Text = lblChildTableField.Text.Replace("%ChildTable%", childTable.DisplayName);
                    lblParentTableField.Text = parentTableFieldLabelTemplate.Replace("%ParentTable%", parentTable.DisplayName);
                    lblParentTableField.Text = lblParentTableField.Text.Replace("%ChildTable%", childTable.DisplayName);
                    // Prefills the child field name with the parent's display name on every pass,
                    // replacing any earlier entry; for Contact, Company and Group it is replaced
                    // by "ID" further down.
                    txtChildTableField.Text = parentTable.DisplayName;
                    // Fields of the parent table:
                    cboParentTableField.Items.Clear();
                    // The blank first entry stands for no existing field, and the Parent Field
                    // page treats a blank or missing selection as not selected. Fields without a
                    // display name are left out.
                    cboParentTableField.Items.Add("");
                    foreach (FieldClass fld in parentTable.FieldDescriptors)
                    {
                        if (!String.IsNullOrEmpty(fld.DisplayName))
                            cboParentTableField.Items.Add(fld);
                    }// next fld
                    cboParentTableField.DisplayMember = "Name";
                    // Screens of the child table:
                    cboScreen.Items.Clear();
                    // Only these four parent types get a screen choice. For the others the list
                    // stays empty and disabled, so the Screen page check passes.
                    if (parentTable.EntityType == EntityTypes.Contact
                        || parentTable.EntityType == EntityTypes.Company
                        || parentTable.EntityType == EntityTypes.Group
                        || parentTable.EntityType == EntityTypes.CustomEntity)
                    {
                        cboScreen.Enabled = true;
                        cboScreen.DisplayMember = "Name";
                        foreach (TeldaFen.Grid.Layout.Screen screen in childTable.Screens)
                        {
                            cboScreen.Items.Add(screen);
                        }// next screen
                        // In edit mode the stored screen is selected; otherwise the first screen
                        // listed is, if there is any.
                        if (Relationship != null)
                            cboScreen.SelectedItem = Relationship.Screen;
                        else if (cboScreen.Items.Count > 0)
                            cboScreen.SelectedIndex = 0;
                    }
                    else
                        cboScreen.Enabled = false;
                    if (Relationship != null)
                        cboParentTableField.SelectedItem = Relationship.ParentTableDisplayField;
                    else
                        txtRelationshipName.Text = cboParentTable.Text + "_" + cboChildTable.Text;
                    // IsAssignableFrom is true only when the selected item's runtime type is
                    // ACTEntity itself or one of its base types. An instance of a subclass gives
                    // false, and then a new parent field may be entered. In edit mode the box stays
                    // locked.
                    if (Relationship != null || cboParentTable.SelectedItem.GetType().IsAssignableFrom(typeof(ACTEntity)))
                        txtNewParentTableField.Enabled = false;
                    else
                        txtNewParentTableField.Enabled = true;
                    // Compared by displayed text. For these three parents the child field is fixed
                    // to "ID" and locked, even in edit mode; otherwise it is unlocked only for a
                    // new relationship.
                    if (cboParentTable.Text == "Contact" || cboParentTable.Text == "Company" || cboParentTable.Text == "Group")
                    {
                        txtChildTableField.Enabled = false;
                        txtChildTableField.Text = "ID";
                    }
                    else if (Relationship == null)
                        txtChildTableField.Enabled = true;
                    break;
                case "Field Mapping":
                    // Names of only whitespace are refused, but the untrimmed text is what gets
                    // stored.
                    if (String.IsNullOrEmpty(txtChildTableField.Text.Trim()))
                    {
                        MessageBox.Show("Please enter the name of the child table field.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                    // Existing-field checks run only when creating; in edit mode the locked name
                    // is accepted as it is.
                    if (Relationship == null)
                    {
                        FieldClass existingField = childTable.GetField(txtChildTableField.Text);
                        if (existingField != null)
                        {
                            // An existing child field is usable only if it is Character with
                            // MaxLength 36, so a Character field of length 50 or a numeric field
                            // is refused. Lookup fields are refused next, and the user must then
                            // confirm the reuse.
                            if (existingField.ACTFieldType != FieldDataTypes.Character || existingField.MaxLength != 36)
                            {
                                MessageBox.Show("The field already exists in the child table and cannot be used for the relationship.");
                                cancel = true;
                                return;
                            }
                            if (existingField.IsLookupField)
                            {
                                MessageBox.Show("You cannot specify a lookup field as a basis for a relationship.");
                                cancel = true;
                                return;
                            }
                            if (MessageBox.Show("The field already exists in the child table. Do you want to use it for the relationship?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                            {
                                cancel = true;
                                return;
                            }
                        }
                    }
                    childTableFieldName = txtChildTableField.Text;
                    break;
                case "Parent Field":
                    // A blank entry or no selection counts as no existing field, and a new name of
                    // only whitespace counts as none; exactly one of the two must be given.
                    bool fieldSelected = cboParentTableField.SelectedItem != null && !String.IsNullOrEmpty(cboParentTableField.SelectedItem.ToString());
                    bool newFieldEntered = !String.IsNullOrEmpty(txtNewParentTableField.Text.Trim());
                    if (!fieldSelected && !newFieldEntered)
                    {
                        MessageBox.Show("Please select an existing field or enter the name of a new field.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                    if (fieldSelected && newFieldEntered)
                    {
                        MessageBox.Show("Please either select an existing field or enter the name of a new field, not both.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                    // A new field name must not match a field already in the parent table chosen
                    // on the Tables page.
                    if (newFieldEntered && parentTable.GetField(txtNewParentTableField.Text) != null)
                    {
                        MessageBox.Show("A field with this name already exists in the parent table.");
                        cancel = true;
                        return;
                    }
                    // Stored even when empty, which is the case when an existing field was chosen.
                    newParentTableFieldName = txtNewParentTableField.Text;
                    if (fieldSelected)
                        parentTableField = (FieldClass)cboParentTableField.SelectedItem;
                    break;
                case "Screen":
                    // A selection is required only when screens are listed; an empty or disabled
                    // list passes.
                    if (cboScreen.SelectedItem == null && cboScreen.Items.Count > 0)
                    {
                        MessageBox.Show("Please select a screen.");
                        cancel = true;
                    }
                    break;
                case "Name":
                    // Compares case-insensitively against every existing relationship name, so
                    // "contact_orders" matches "Contact_Orders". In edit mode every iteration is
                    // skipped, so no name is checked.
                    foreach (Relationship relationship in MetadataManager.Relationships)
                    {
                        if (this.Relationship != null)
                            continue;
                        if ((txtRelationshipName.Text.ToUpper() ?? "") == (relationship.RelationshipName.ToUpper() ?? ""))
                        {
                            Globals.ShowUpdatingForm = false;
                            MessageBox.Show("A relationship with this name already exists.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                            cancel = true;
                            return;
                        }
                    }// next relationship
                    break;
                case "Finish":
                    // Saves first, then sets cancel so btnNext does not move on, and closes the
                    // form.
                    ProcessData();
                    cancel = true;
                    this.Close();
                    break;
                default:
                    break;
            }//end switch
        }

        /// <summary>
        /// Set the title and the navigation of the tab being displayed.
        /// </summary>
        /// <param name="tabName">Key of the displayed tab</param>
        private void SetupTab(string tabName)
        {
            // Each case sets the title and both neighbours, forming the chain General, Tables,
            // Field Mapping, Parent Field, Screen, Name, Finish. Reordering pages means changing
            // the targets in the neighbouring cases too.
            switch (tabName)
            {
                case "General":
                    lblTitle.Text = "Welcome";
                    PreviousTab = null;
                    NextTab = tabControl.Tabs["Tables"];
                    break;
                case "Tables":
                    lblTitle.Text = "Select Parent and Child Tables";
                    PreviousTab = tabControl.Tabs["General"];
                    NextTab = tabControl.Tabs["Field Mapping"];
                    break;
                case "Field Mapping":
                    lblTitle.Text = "Child Table Field";
                    PreviousTab = tabControl.Tabs["Tables"];
                    NextTab = tabControl.Tabs["Parent Field"];
                    break;
                case "Parent Field":
                    lblTitle.Text = "Parent Table Display Field";
                    PreviousTab = tabControl.Tabs["Field Mapping"];
                    NextTab = tabControl.Tabs["Screen"];
                    break;
                case "Screen":
                    lblTitle.Text = "Select a Screen";
                    PreviousTab = tabControl.Tabs["Parent Field"];
                    NextTab = tabControl.Tabs["Name"];
                    break;
                case "Name":
                    lblTitle.Text = "Name the Relationship";
                    PreviousTab = tabControl.Tabs["Screen"];
                    NextTab = tabControl.Tabs["Finish"];
                    break;
                case "Finish":
                    lblTitle.Text = "Finish";
                    PreviousTab = tabControl.Tabs["Name"];
                    NextTab = null;
                    break;
                default:
                    break;
            }//end switch
            // On the last page the button reads Finish; pressing it there reaches ProcessData
            // through ProcessTab.
            if (NextTab != null)
                btnNext.Text = "Next >";
            else
                btnNext.Text = "Finish";
            // Previous is disabled only where no earlier page is set, which is on General.
            if (PreviousTab != null)
                btnPrevious.Enabled = true;
            else
                btnPrevious.Enabled = false;
        }

        #region Processing Data
        /// <summary>
        /// Create the new relationship or save the changes to the existing one.
        /// </summary>
        private void ProcessData()
        {
            // Uses the displayed text of the screen list, not the selected Screen object.
            string screenName = (string)cboScreen.Text;
            // In edit mode the new-field box is disabled, so the Parent Field page guarantees that
            // an existing FieldClass is selected and the cast holds.
            if (Relationship != null)
            {
                MetadataManager.ModifyRelationship(Relationship, txtRelationshipName.Text, ((FieldClass)cboParentTableField.SelectedItem).DisplayName, screenName);
            }
            else if (!String.IsNullOrEmpty(txtNewParentTableField.Text))
            {
                // A non-empty new-field name takes priority; it is passed by name along with the
                // selected entity's type and the displayed table names.
                MetadataManager.CreateNewRelationship(txtRelationshipName.Text, ((ACTEntity)cboParentTable.SelectedItem).EntityType, cboParentTable.Text, cboChildTable.Text, txtChildTableField.Text, txtNewParentTableField.Text, screenName);
            }
            else if (cboParentTable.SelectedItem.GetType().IsAssignableFrom(typeof(ACTTable)))
            {
                // Reached with no new field, so the Parent Field check ensures a FieldClass is
                // selected. This branch applies when the parent's runtime type is ACTTable or one
                // of its base types, and it passes that entity's own EntityType.
                MetadataManager.CreateNewRelationship(txtRelationshipName.Text, ((ACTEntity)cboParentTable.SelectedItem).EntityType, cboParentTable.Text, cboChildTable.Text, txtChildTableField.Text, ((FieldClass)cboParentTableField.SelectedItem).DisplayName, screenName);
            }
            else
            {
                // Any parent whose runtime type is neither ACTTable nor a base of it is passed as
                // EntityTypes.CustomEntity, with the chosen field's display name.
                MetadataManager.CreateNewRelationship(txtRelationshipName.Text, EntityTypes.CustomEntity, cboParentTable.Text, cboChildTable.Text, txtChildTableField.Text, ((FieldClass)cboParentTableField.SelectedItem).DisplayName, screenName);
            }
        }
        #endregion

        #endregion

        #region Designer
        /// <summary>
        /// Disposes the designer's non-control components, then lets the base class release the
        /// form and its controls.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout, with each page's controls placed in an explorer-bar group. The tab
        /// Key values set here are the strings ProcessTab and SetupTab switch on, so renaming a key
        /// breaks navigation.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RelationshipCreationWizard));
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup5 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup6 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup7 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup8 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab5 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab6 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab7 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.ebcGeneral = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblWelcome = new System.Windows.Forms.Label();
            this.ebcParentTable = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblParentTable = new System.Windows.Forms.Label();
            this.cboParentTable = new System.Windows.Forms.ComboBox();
            this.ebcChildTable = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblChildTable = new System.Windows.Forms.Label();
            this.cboChildTable = new System.Windows.Forms.ComboBox();
            this.ebcChildField = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblChildTableField = new System.Windows.Forms.Label();
            this.txtChildTableField = new System.Windows.Forms.TextBox();
            this.ebcParentField = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblNewFieldExample = new System.Windows.Forms.Label();
            this.lblExistingFieldExample = new System.Windows.Forms.Label();
            this.lblExample = new System.Windows.Forms.Label();
            this.picExistingField = new System.Windows.Forms.PictureBox();
            this.picNewField = new System.Windows.Forms.PictureBox();
            this.lblParentTableField = new System.Windows.Forms.Label();
            this.cboParentTableField = new System.Windows.Forms.ComboBox();
            this.lblNewField = new System.Windows.Forms.Label();
            this.txtNewParentTableField = new System.Windows.Forms.TextBox();
            this.lblExistingField = new System.Windows.Forms.Label();
            this.ebcScreen = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.cboScreen = new System.Windows.Forms.ComboBox();
            this.lblScreen = new System.Windows.Forms.Label();
            this.ebcName = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblRelationshipName = new System.Windows.Forms.Label();
            this.txtRelationshipName = new System.Windows.Forms.TextBox();
            this.ebcFinish = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblFinish = new System.Windows.Forms.Label();
            this.tabPageGeneral = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebGeneral = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.lblTitle = new System.Windows.Forms.Label();
            this.tabPageTables = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebTables = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageChildField = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebChildField = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageParentField = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebParentField = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageScreen = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebScreen = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageName = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebName = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageFinish = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebFinish = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.tabControl = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.tabSharedControlsPage = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.ebcDescription = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblDescription = new System.Windows.Forms.Label();
            this.txtDescription = new System.Windows.Forms.TextBox();
            this.ebcGeneral.SuspendLayout();
            this.ebcParentTable.SuspendLayout();
            this.ebcChildTable.SuspendLayout();
            this.ebcChildField.SuspendLayout();
            this.ebcParentField.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picExistingField)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picNewField)).BeginInit();
            this.ebcScreen.SuspendLayout();
            this.ebcName.SuspendLayout();
            this.ebcFinish.SuspendLayout();
            this.tabPageGeneral.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebGeneral)).BeginInit();
            this.ebGeneral.SuspendLayout();
            this.tabPageTables.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebTables)).BeginInit();
            this.ebTables.SuspendLayout();
            this.tabPageChildField.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebChildField)).BeginInit();
            this.ebChildField.SuspendLayout();
            this.tabPageParentField.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebParentField)).BeginInit();
            this.ebParentField.SuspendLayout();
            this.tabPageScreen.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebScreen)).BeginInit();
            this.ebScreen.SuspendLayout();
            this.tabPageName.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebName)).BeginInit();
            this.ebName.SuspendLayout();
            this.tabPageFinish.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebFinish)).BeginInit();
            this.ebFinish.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tabControl)).BeginInit();
            this.tabControl.SuspendLayout();
            this.tabSharedControlsPage.SuspendLayout();
            this.ebcDescription.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 442);
            this.pnlFooter.Size = new System.Drawing.Size(634, 33);
            this.pnlFooter.TabIndex = 0;
            this.pnlFooter.Visible = false;
            // 
            // ebcGeneral
            // 
            this.ebcGeneral.Controls.Add(this.lblWelcome);
            this.ebcGeneral.Location = new System.Drawing.Point(28, 47);
            this.ebcGeneral.Name = "ebcGeneral";
            this.ebcGeneral.Size = new System.Drawing.Size(585, 150);
            this.ebcGeneral.TabIndex = 0;
            // 
            // lblWelcome
            // 
            this.lblWelcome.BackColor = System.Drawing.Color.Transparent;
            this.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblWelcome.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcome.Location = new System.Drawing.Point(0, 0);
            this.lblWelcome.Name = "lblWelcome";
            this.lblWelcome.Size = new System.Drawing.Size(585, 150);
            this.lblWelcome.TabIndex = 1;
            this.lblWelcome.Text = resources.GetString("lblWelcome.Text");
            this.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ebcParentTable
            // 
            this.ebcParentTable.Controls.Add(this.lblParentTable);
            this.ebcParentTable.Controls.Add(this.cboParentTable);
            this.ebcParentTable.Location = new System.Drawing.Point(28, 47);
            this.ebcParentTable.Name = "ebcParentTable";
            this.ebcParentTable.Size = new System.Drawing.Size(585, 107);
            this.ebcParentTable.TabIndex = 0;
            // 
            // lblParentTable
            // 
            this.lblParentTable.BackColor = System.Drawing.Color.Transparent;
            this.lblParentTable.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblParentTable.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblParentTable.Location = new System.Drawing.Point(0, 0);
            this.lblParentTable.Name = "lblParentTable";
            this.lblParentTable.Size = new System.Drawing.Size(585, 75);
            this.lblParentTable.TabIndex = 0;
            this.lblParentTable.Text = resources.GetString("lblParentTable.Text");
            // 
            // cboParentTable
            // 
            this.cboParentTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboParentTable.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cboParentTable.FormattingEnabled = true;
            this.cboParentTable.Location = new System.Drawing.Point(3, 78);
            this.cboParentTable.Name = "cboParentTable";
            this.cboParentTable.Size = new System.Drawing.Size(201, 24);
            this.cboParentTable.Sorted = true;
            this.cboParentTable.TabIndex = 1;
            // 
            // ebcChildTable
            // 
            this.ebcChildTable.Controls.Add(this.lblChildTable);
            this.ebcChildTable.Controls.Add(this.cboChildTable);
            this.ebcChildTable.Location = new System.Drawing.Point(28, 207);
            this.ebcChildTable.Name = "ebcChildTable";
            this.ebcChildTable.Size = new System.Drawing.Size(585, 102);
            this.ebcChildTable.TabIndex = 1;
            // 
            // lblChildTable
            // 
            this.lblChildTable.BackColor = System.Drawing.Color.Transparent;
            this.lblChildTable.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblChildTable.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblChildTable.Location = new System.Drawing.Point(0, 0);
            this.lblChildTable.Name = "lblChildTable";
            this.lblChildTable.Size = new System.Drawing.Size(585, 72);
            this.lblChildTable.TabIndex = 0;
            this.lblChildTable.Text = resources.GetString("lblChildTable.Text");
            // 
            // cboChildTable
            // 
            this.cboChildTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboChildTable.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cboChildTable.FormattingEnabled = true;
            this.cboChildTable.Location = new System.Drawing.Point(3, 75);
            this.cboChildTable.Name = "cboChildTable";
            this.cboChildTable.Size = new System.Drawing.Size(201, 24);
            this.cboChildTable.Sorted = true;
            this.cboChildTable.TabIndex = 1;
            this.cboChildTable.SelectedIndexChanged += new System.EventHandler(this.cboChildTable_SelectedIndexChanged);
            // 
            // ebcChildField
            // 
            this.ebcChildField.Controls.Add(this.lblChildTableField);
            this.ebcChildField.Controls.Add(this.txtChildTableField);
            this.ebcChildField.Location = new System.Drawing.Point(28, 47);
            this.ebcChildField.Name = "ebcChildField";
            this.ebcChildField.Size = new System.Drawing.Size(585, 138);
            this.ebcChildField.TabIndex = 0;
            // 
            // lblChildTableField
            // 
            this.lblChildTableField.BackColor = System.Drawing.Color.Transparent;
            this.lblChildTableField.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblChildTableField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblChildTableField.Location = new System.Drawing.Point(0, 0);
            this.lblChildTableField.Name = "lblChildTableField";
            this.lblChildTableField.Size = new System.Drawing.Size(585, 109);
            this.lblChildTableField.TabIndex = 0;
            this.lblChildTableField.Text = resources.GetString("lblChildTableField.Text");
            // 
            // txtChildTableField
            // 
            this.txtChildTableField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtChildTableField.Location = new System.Drawing.Point(0, 112);
            this.txtChildTableField.Name = "txtChildTableField";
            this.txtChildTableField.Size = new System.Drawing.Size(294, 23);
            this.txtChildTableField.TabIndex = 1;
            // 
            // ebcParentField
            // 
            this.ebcParentField.Controls.Add(this.lblNewFieldExample);
            this.ebcParentField.Controls.Add(this.lblExistingFieldExample);
            this.ebcParentField.Controls.Add(this.lblExample);
            this.ebcParentField.Controls.Add(this.picExistingField);
            this.ebcParentField.Controls.Add(this.picNewField);
            this.ebcParentField.Controls.Add(this.lblParentTableField);
            this.ebcParentField.Controls.Add(this.cboParentTableField);
            this.ebcParentField.Controls.Add(this.lblNewField);
            this.ebcParentField.Controls.Add(this.txtNewParentTableField);
            this.ebcParentField.Controls.Add(this.lblExistingField);
            this.ebcParentField.Location = new System.Drawing.Point(28, 47);
            this.ebcParentField.Name = "ebcParentField";
            this.ebcParentField.Size = new System.Drawing.Size(568, 289);
            this.ebcParentField.TabIndex = 0;
            // 
            // lblNewFieldExample
            // 
            this.lblNewFieldExample.AutoSize = true;
            this.lblNewFieldExample.Location = new System.Drawing.Point(210, 270);
            this.lblNewFieldExample.Name = "lblNewFieldExample";
            this.lblNewFieldExample.Size = new System.Drawing.Size(104, 13);
            this.lblNewFieldExample.TabIndex = 10;
            this.lblNewFieldExample.Text = "New field";
            this.lblNewFieldExample.Visible = false;
            // 
            // lblExistingFieldExample
            // 
            this.lblExistingFieldExample.AutoSize = true;
            this.lblExistingFieldExample.Location = new System.Drawing.Point(210, 237);
            this.lblExistingFieldExample.Name = "lblExistingFieldExample";
            this.lblExistingFieldExample.Size = new System.Drawing.Size(119, 13);
            this.lblExistingFieldExample.TabIndex = 9;
            this.lblExistingFieldExample.Text = "Existing field";
            this.lblExistingFieldExample.Visible = false;
            // 
            // lblExample
            // 
            this.lblExample.AutoSize = true;
            this.lblExample.Location = new System.Drawing.Point(3, 216);
            this.lblExample.Name = "lblExample";
            this.lblExample.Size = new System.Drawing.Size(338, 13);
            this.lblExample.TabIndex = 8;
            this.lblExample.Text = "Example:";
            this.lblExample.Visible = false;
            // 
            // picExistingField
            // 
            this.picExistingField.BackColor = System.Drawing.Color.Transparent;
            this.picExistingField.Image = Resources.ExistingFieldSample;
            this.picExistingField.Location = new System.Drawing.Point(6, 232);
            this.picExistingField.Name = "picExistingField";
            this.picExistingField.Size = new System.Drawing.Size(201, 25);
            this.picExistingField.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picExistingField.TabIndex = 7;
            this.picExistingField.TabStop = false;
            this.picExistingField.Visible = false;
            // 
            // picNewField
            // 
            this.picNewField.BackColor = System.Drawing.Color.Transparent;
            this.picNewField.Image = Resources.NewFieldSample;
            this.picNewField.Location = new System.Drawing.Point(6, 263);
            this.picNewField.Name = "picNewField";
            this.picNewField.Size = new System.Drawing.Size(200, 24);
            this.picNewField.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picNewField.TabIndex = 6;
            this.picNewField.TabStop = false;
            this.picNewField.Visible = false;
            // 
            // lblParentTableField
            // 
            this.lblParentTableField.BackColor = System.Drawing.Color.Transparent;
            this.lblParentTableField.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblParentTableField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblParentTableField.Location = new System.Drawing.Point(0, 0);
            this.lblParentTableField.Name = "lblParentTableField";
            this.lblParentTableField.Size = new System.Drawing.Size(568, 129);
            this.lblParentTableField.TabIndex = 0;
            this.lblParentTableField.Text = resources.GetString("lblParentTableField.Text");
            // 
            // cboParentTableField
            // 
            this.cboParentTableField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboParentTableField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cboParentTableField.FormattingEnabled = true;
            this.cboParentTableField.Location = new System.Drawing.Point(325, 129);
            this.cboParentTableField.Name = "cboParentTableField";
            this.cboParentTableField.Size = new System.Drawing.Size(225, 24);
            this.cboParentTableField.Sorted = true;
            this.cboParentTableField.TabIndex = 2;
            // 
            // lblNewField
            // 
            this.lblNewField.AutoSize = true;
            this.lblNewField.BackColor = System.Drawing.Color.Transparent;
            this.lblNewField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNewField.Location = new System.Drawing.Point(0, 160);
            this.lblNewField.Name = "lblNewField";
            this.lblNewField.Size = new System.Drawing.Size(290, 17);
            this.lblNewField.TabIndex = 3;
            this.lblNewField.Text = "Or enter the name of a new field:";
            // 
            // txtNewParentTableField
            // 
            this.txtNewParentTableField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtNewParentTableField.Location = new System.Drawing.Point(325, 160);
            this.txtNewParentTableField.Name = "txtNewParentTableField";
            this.txtNewParentTableField.Size = new System.Drawing.Size(225, 23);
            this.txtNewParentTableField.TabIndex = 4;
            // 
            // lblExistingField
            // 
            this.lblExistingField.AutoSize = true;
            this.lblExistingField.BackColor = System.Drawing.Color.Transparent;
            this.lblExistingField.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExistingField.Location = new System.Drawing.Point(0, 129);
            this.lblExistingField.Name = "lblExistingField";
            this.lblExistingField.Size = new System.Drawing.Size(319, 17);
            this.lblExistingField.TabIndex = 1;
            this.lblExistingField.Text = "Select an existing field:";
            // 
            // ebcScreen
            // 
            this.ebcScreen.Controls.Add(this.cboScreen);
            this.ebcScreen.Controls.Add(this.lblScreen);
            this.ebcScreen.Location = new System.Drawing.Point(28, 47);
            this.ebcScreen.Name = "ebcScreen";
            this.ebcScreen.Size = new System.Drawing.Size(585, 66);
            this.ebcScreen.TabIndex = 0;
            // 
            // cboScreen
            // 
            this.cboScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboScreen.FormattingEnabled = true;
            this.cboScreen.Location = new System.Drawing.Point(3, 31);
            this.cboScreen.Name = "cboScreen";
            this.cboScreen.Size = new System.Drawing.Size(327, 21);
            this.cboScreen.TabIndex = 1;
            // 
            // lblScreen
            // 
            this.lblScreen.AutoSize = true;
            this.lblScreen.BackColor = System.Drawing.Color.Transparent;
            this.lblScreen.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblScreen.Location = new System.Drawing.Point(0, 11);
            this.lblScreen.Name = "lblScreen";
            this.lblScreen.Size = new System.Drawing.Size(330, 17);
            this.lblScreen.TabIndex = 0;
            this.lblScreen.Text = "Screen:";
            // 
            // ebcName
            // 
            this.ebcName.Controls.Add(this.lblRelationshipName);
            this.ebcName.Controls.Add(this.txtRelationshipName);
            this.ebcName.Location = new System.Drawing.Point(28, 47);
            this.ebcName.Name = "ebcName";
            this.ebcName.Size = new System.Drawing.Size(585, 66);
            this.ebcName.TabIndex = 0;
            // 
            // lblRelationshipName
            // 
            this.lblRelationshipName.AutoSize = true;
            this.lblRelationshipName.BackColor = System.Drawing.Color.Transparent;
            this.lblRelationshipName.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRelationshipName.Location = new System.Drawing.Point(0, 11);
            this.lblRelationshipName.Name = "lblRelationshipName";
            this.lblRelationshipName.Size = new System.Drawing.Size(282, 17);
            this.lblRelationshipName.TabIndex = 0;
            this.lblRelationshipName.Text = "Relationship name:";
            // 
            // txtRelationshipName
            // 
            this.txtRelationshipName.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtRelationshipName.Location = new System.Drawing.Point(3, 31);
            this.txtRelationshipName.Name = "txtRelationshipName";
            this.txtRelationshipName.Size = new System.Drawing.Size(308, 23);
            this.txtRelationshipName.TabIndex = 1;
            // 
            // ebcFinish
            // 
            this.ebcFinish.Controls.Add(this.lblFinish);
            this.ebcFinish.Location = new System.Drawing.Point(28, 47);
            this.ebcFinish.Name = "ebcFinish";
            this.ebcFinish.Size = new System.Drawing.Size(585, 150);
            this.ebcFinish.TabIndex = 0;
            // 
            // lblFinish
            // 
            this.lblFinish.BackColor = System.Drawing.Color.Transparent;
            this.lblFinish.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblFinish.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFinish.Location = new System.Drawing.Point(0, 0);
            this.lblFinish.Name = "lblFinish";
            this.lblFinish.Size = new System.Drawing.Size(585, 150);
            this.lblFinish.TabIndex = 0;
            this.lblFinish.Text = "Click Finish to save the relationship.";
            this.lblFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabPageGeneral
            // 
            this.tabPageGeneral.Controls.Add(this.ebGeneral);
            this.tabPageGeneral.Controls.Add(this.lblTitle);
            this.tabPageGeneral.Location = new System.Drawing.Point(0, 0);
            this.tabPageGeneral.Name = "tabPageGeneral";
            this.tabPageGeneral.Size = new System.Drawing.Size(634, 376);
            // 
            // ebGeneral
            // 
            this.ebGeneral.Controls.Add(this.ebcGeneral);
            this.ebGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup1.Container = this.ebcGeneral;
            ultraExplorerBarGroup1.Text = "Welcome";
            this.ebGeneral.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup1});
            this.ebGeneral.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebGeneral.Location = new System.Drawing.Point(0, 30);
            this.ebGeneral.Name = "ebGeneral";
            this.ebGeneral.Size = new System.Drawing.Size(634, 346);
            this.ebGeneral.TabIndex = 2;
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.White;
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 16F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(634, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Relationship Wizard";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabPageTables
            // 
            this.tabPageTables.Controls.Add(this.ebTables);
            this.tabPageTables.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageTables.Name = "tabPageTables";
            this.tabPageTables.Size = new System.Drawing.Size(634, 373);
            // 
            // ebTables
            // 
            this.ebTables.Controls.Add(this.ebcParentTable);
            this.ebTables.Controls.Add(this.ebcChildTable);
            this.ebTables.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup2.Container = this.ebcParentTable;
            ultraExplorerBarGroup2.Settings.ContainerHeight = 107;
            ultraExplorerBarGroup2.Text = "Parent Table";
            ultraExplorerBarGroup3.Container = this.ebcChildTable;
            ultraExplorerBarGroup3.Settings.ContainerHeight = 102;
            ultraExplorerBarGroup3.Text = "Child Table";
            this.ebTables.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup2,
            ultraExplorerBarGroup3});
            this.ebTables.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebTables.GroupSpacing = 0;
            this.ebTables.Location = new System.Drawing.Point(0, 0);
            this.ebTables.Name = "ebTables";
            this.ebTables.Size = new System.Drawing.Size(634, 373);
            this.ebTables.TabIndex = 0;
            // 
            // tabPageChildField
            // 
            this.tabPageChildField.Controls.Add(this.ebChildField);
            this.tabPageChildField.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageChildField.Name = "tabPageChildField";
            this.tabPageChildField.Size = new System.Drawing.Size(634, 373);
            // 
            // ebChildField
            // 
            this.ebChildField.Controls.Add(this.ebcChildField);
            this.ebChildField.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup4.Container = this.ebcChildField;
            ultraExplorerBarGroup4.Settings.ContainerHeight = 138;
            ultraExplorerBarGroup4.Text = "Field Mapping";
            this.ebChildField.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup4});
            this.ebChildField.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebChildField.Location = new System.Drawing.Point(0, 0);
            this.ebChildField.Name = "ebChildField";
            this.ebChildField.Size = new System.Drawing.Size(634, 373);
            this.ebChildField.TabIndex = 0;
            // 
            // tabPageParentField
            // 
            this.tabPageParentField.Controls.Add(this.ebParentField);
            this.tabPageParentField.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageParentField.Name = "tabPageParentField";
            this.tabPageParentField.Size = new System.Drawing.Size(634, 373);
            // 
            // ebParentField
            // 
            this.ebParentField.Controls.Add(this.ebcParentField);
            this.ebParentField.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup5.Container = this.ebcParentField;
            ultraExplorerBarGroup5.Settings.ContainerHeight = 289;
            ultraExplorerBarGroup5.Text = "Parent Field";
            this.ebParentField.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup5});
            this.ebParentField.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebParentField.Location = new System.Drawing.Point(0, 0);
            this.ebParentField.Name = "ebParentField";
            this.ebParentField.Size = new System.Drawing.Size(634, 373);
            this.ebParentField.TabIndex = 0;
            // 
            // tabPageScreen
            // 
            this.tabPageScreen.Controls.Add(this.ebScreen);
            this.tabPageScreen.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageScreen.Name = "tabPageScreen";
            this.tabPageScreen.Size = new System.Drawing.Size(634, 373);
            // 
            // ebScreen
            // 
            this.ebScreen.Controls.Add(this.ebcScreen);
            this.ebScreen.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup6.Container = this.ebcScreen;
            ultraExplorerBarGroup6.Settings.ContainerHeight = 66;
            ultraExplorerBarGroup6.Text = "Screen";
            this.ebScreen.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup6});
            this.ebScreen.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebScreen.Location = new System.Drawing.Point(0, 0);
            this.ebScreen.Name = "ebScreen";
            this.ebScreen.Size = new System.Drawing.Size(634, 373);
            this.ebScreen.TabIndex = 1;
            // 
            // tabPageName
            // 
            this.tabPageName.Controls.Add(this.ebName);
            this.tabPageName.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageName.Name = "tabPageName";
            this.tabPageName.Size = new System.Drawing.Size(634, 373);
            // 
            // ebName
            // 
            this.ebName.Controls.Add(this.ebcName);
            this.ebName.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup7.Container = this.ebcName;
            ultraExplorerBarGroup7.Settings.ContainerHeight = 66;
            ultraExplorerBarGroup7.Text = "Relationship Name";
            this.ebName.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup7});
            this.ebName.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebName.Location = new System.Drawing.Point(0, 0);
            this.ebName.Name = "ebName";
            this.ebName.Size = new System.Drawing.Size(634, 373);
            this.ebName.TabIndex = 0;
            // 
            // tabPageFinish
            // 
            this.tabPageFinish.Controls.Add(this.ebFinish);
            this.tabPageFinish.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageFinish.Name = "tabPageFinish";
            this.tabPageFinish.Size = new System.Drawing.Size(634, 373);
            // 
            // ebFinish
            // 
            this.ebFinish.Controls.Add(this.ebcFinish);
            this.ebFinish.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup8.Container = this.ebcFinish;
            ultraExplorerBarGroup8.Text = "Finish";
            this.ebFinish.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup8});
            this.ebFinish.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebFinish.Location = new System.Drawing.Point(0, 0);
            this.ebFinish.Name = "ebFinish";
            this.ebFinish.Size = new System.Drawing.Size(634, 373);
            this.ebFinish.TabIndex = 1;
            // 
            // pnlButtons
            // 
            this.pnlButtons.BackColor = System.Drawing.Color.WhiteSmoke;
            this.pnlButtons.Controls.Add(this.btnClose);
            this.pnlButtons.Controls.Add(this.btnPrevious);
            this.pnlButtons.Controls.Add(this.btnNext);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 412);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(634, 30);
            this.pnlButtons.TabIndex = 1;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(391, 4);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "Cancel";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnPrevious
            // 
            this.btnPrevious.Enabled = false;
            this.btnPrevious.Location = new System.Drawing.Point(471, 4);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(75, 23);
            this.btnPrevious.TabIndex = 1;
            this.btnPrevious.Text = "< Previous";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(552, 4);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(75, 23);
            this.btnNext.TabIndex = 0;
            this.btnNext.Text = "Next >";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabSharedControlsPage);
            this.tabControl.Controls.Add(this.tabPageGeneral);
            this.tabControl.Controls.Add(this.tabPageTables);
            this.tabControl.Controls.Add(this.tabPageChildField);
            this.tabControl.Controls.Add(this.tabPageParentField);
            this.tabControl.Controls.Add(this.tabPageFinish);
            this.tabControl.Controls.Add(this.tabPageName);
            this.tabControl.Controls.Add(this.tabPageScreen);
            this.tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl.Location = new System.Drawing.Point(0, 36);
            this.tabControl.Name = "tabControl";
            this.tabControl.SharedControls.AddRange(new System.Windows.Forms.Control[] {
            this.lblTitle});
            this.tabControl.SharedControlsPage = this.tabSharedControlsPage;
            this.tabControl.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False;
            this.tabControl.Size = new System.Drawing.Size(634, 376);
            this.tabControl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
            this.tabControl.TabIndex = 4;
            ultraTab1.Key = "General";
            ultraTab1.TabPage = this.tabPageGeneral;
            ultraTab1.Text = "General";
            ultraTab2.Key = "Tables";
            ultraTab2.TabPage = this.tabPageTables;
            ultraTab2.Text = "Tables";
            ultraTab3.Key = "Field Mapping";
            ultraTab3.TabPage = this.tabPageChildField;
            ultraTab3.Text = "Child Field";
            ultraTab4.Key = "Parent Field";
            ultraTab4.TabPage = this.tabPageParentField;
            ultraTab4.Text = "Display Field";
            ultraTab5.Key = "Screen";
            ultraTab5.TabPage = this.tabPageScreen;
            ultraTab5.Text = "Screens";
            ultraTab6.Key = "Name";
            ultraTab6.TabPage = this.tabPageName;
            ultraTab6.Text = "Relationship Name";
            ultraTab7.Key = "Finish";
            ultraTab7.TabPage = this.tabPageFinish;
            ultraTab7.Text = "Summary";
            this.tabControl.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4,
            ultraTab5,
            ultraTab6,
            ultraTab7});
            // 
            // tabSharedControlsPage
            // 
            this.tabSharedControlsPage.Controls.Add(this.lblTitle);
            this.tabSharedControlsPage.Location = new System.Drawing.Point(-10000, -10000);
            this.tabSharedControlsPage.Name = "tabSharedControlsPage";
            this.tabSharedControlsPage.Size = new System.Drawing.Size(634, 376);
            // 
            // ebcDescription
            // 
            this.ebcDescription.Controls.Add(this.lblDescription);
            this.ebcDescription.Controls.Add(this.txtDescription);
            this.ebcDescription.Location = new System.Drawing.Point(28, 47);
            this.ebcDescription.Name = "ebcDescription";
            this.ebcDescription.Size = new System.Drawing.Size(585, 66);
            this.ebcDescription.TabIndex = 0;
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.BackColor = System.Drawing.Color.Transparent;
            this.lblDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDescription.Location = new System.Drawing.Point(0, 11);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(282, 17);
            this.lblDescription.TabIndex = 0;
            this.lblDescription.Text = "Relationship name:";
            // 
            // txtDescription
            // 
            this.txtDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtDescription.Location = new System.Drawing.Point(3, 31);
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Size = new System.Drawing.Size(308, 23);
            this.txtDescription.TabIndex = 1;
            // 
            // RelationshipCreationWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(634, 475);
            this.Controls.Add(this.tabControl);
            this.Controls.Add(this.pnlButtons);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RelationshipCreationWizard";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Create Relationship";
            this.Title = "Create Relationship";
            this.Load += new System.EventHandler(this.RelationshipCreationWizard_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.Controls.SetChildIndex(this.tabControl, 0);
            this.ebcGeneral.ResumeLayout(false);
            this.ebcParentTable.ResumeLayout(false);
            this.ebcChildTable.ResumeLayout(false);
            this.ebcChildField.ResumeLayout(false);
            this.ebcChildField.PerformLayout();
            this.ebcParentField.ResumeLayout(false);
            this.ebcParentField.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picExistingField)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picNewField)).EndInit();
            this.ebcScreen.ResumeLayout(false);
            this.ebcScreen.PerformLayout();
            this.ebcName.ResumeLayout(false);
            this.ebcName.PerformLayout();
            this.ebcFinish.ResumeLayout(false);
            this.tabPageGeneral.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebGeneral)).EndInit();
            this.ebGeneral.ResumeLayout(false);
            this.tabPageTables.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebTables)).EndInit();
            this.ebTables.ResumeLayout(false);
            this.tabPageChildField.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebChildField)).EndInit();
            this.ebChildField.ResumeLayout(false);
            this.tabPageParentField.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebParentField)).EndInit();
            this.ebParentField.ResumeLayout(false);
            this.tabPageScreen.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebScreen)).EndInit();
            this.ebScreen.ResumeLayout(false);
            this.tabPageName.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebName)).EndInit();
            this.ebName.ResumeLayout(false);
            this.tabPageFinish.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebFinish)).EndInit();
            this.ebFinish.ResumeLayout(false);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tabControl)).EndInit();
            this.tabControl.ResumeLayout(false);
            this.tabSharedControlsPage.ResumeLayout(false);
            this.ebcDescription.ResumeLayout(false);
            this.ebcDescription.PerformLayout();
            this.ResumeLayout(false);
        }
        #endregion
    }
}
