/*
 * Runs a four-page wizard that creates a new custom table, or edits an existing one, and saves its
 * links, toolbar tabs and menu entries. The form load opens the page named by InitialTab, and
 * UpdateNavigation then points PreviousTab and NextTab at its neighbours. Each Next click calls
 * ValidatePage for the current page, which checks the input and copies the control values into
 * private fields. On the Finish page SaveTable reads those fields, so the Name and Options pages
 * must both have been left with Next before saving. Assigning CustomTable puts the wizard into
 * edit mode, locking the name and link choices.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework;
using Act.Shared;
using Act.Data;

namespace TeldaFen.Grid
{
    public partial class TableWizard : BaseDialog
    {
        /// <summary>
        /// These tab keys must match the Key values given to the tabs in InitializeComponent, since
        /// navigation looks tabs up with them; NameTabKey is also the caption of the name group.
        /// </summary>
        private const string WelcomeTabKey = "Welcome";
        private const string NameTabKey = "Table Name";
        private const string OptionsTabKey = "Options";
        /// <summary>
        /// FinishTabKey doubles as the Next button caption on the last page.
        /// </summary>
        private const string FinishTabKey = "Finish";
        /// <summary>
        /// Each prefix plus the table Name forms a menu item key, and the same key is used both to
        /// add and to remove the item, so a changed prefix no longer matches items that already
        /// exist.
        /// </summary>
        private const string LookupMenuItemPrefix = "CustomTableLookup_";
        private const string ListMenuItemPrefix = "CustomTableList_";

        private MetaDataManager metaDataManager;
        /// <summary>
        /// Set only by UpdateNavigation; null means the current page has no neighbour on that side.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTab previousTab;
        private Infragistics.Win.UltraWinTabControl.UltraTab nextTab;
        /// <summary>
        /// Writing this field directly skips the control setup that the CustomTable setter
        /// performs.
        /// </summary>
        public CustomTable _CustomTable;

        /// <summary>
        /// Snapshot of the Name page, copied by ValidatePage when that page is left with Next and
        /// read later by SaveTable.
        /// </summary>
        private string tableName;
        private bool linkToContact;
        private bool linkToCompany;
        private bool linkToGroup;
        private bool linkToOpportunity;
        /// <summary>
        /// Snapshot of the Options page, filled only when that page is left with Next.
        /// </summary>
        private bool showContactTab;
        private bool showCompanyTab;
        private bool showGroupTab;
        private bool showOpportunityTab;
        private bool showInLookupMenu;
        private bool showListView;

        /// <summary>
        /// Key of the page to open on load; it is used as a tab key, so it should be one of the
        /// four key constants.
        /// </summary>
        public string InitialTab;

        private MetaDataManager MetadataManager
        {
            get { return metaDataManager; }
        }

        /// <summary>
        /// An existing table's icon is shown first, and UpdateNavigation runs after the tab is
        /// selected so the buttons match the opening page.
        /// </summary>
        private void TableWizard_Load(object sender, System.EventArgs e)
        {
            if (this.CustomTable != null && this.CustomTable.Image != null)
            {
                picIcon.Image = this.CustomTable.Image;
            }
            tbcMain.SelectedTab = tbcMain.Tabs[InitialTab];
            UpdateNavigation(InitialTab);
        }

        public CustomTable CustomTable
        {
            get 
            {
                return _CustomTable;
            }

            // The value must not be null, because the setter reads its Name at once; the controls
            // exist only after the constructor has run, so assign this after construction.
            set
            {
                _CustomTable = value;

                txtName.Enabled = false;
                txtName.Text = this.CustomTable.Name;
                chkLinkToContact.Enabled = false;
                chkLinkToCompany.Enabled = false;
                chkLinkToGroup.Enabled = false;
                chkLinkToOpportunity.Enabled = false;
                chkLinkToContact.Checked = this.CustomTable.AllowedLinkToContact;
                chkLinkToCompany.Checked = this.CustomTable.AllowedLinkToCompany;
                chkLinkToGroup.Checked = this.CustomTable.AllowedLinkToGroup;
                chkLinkToOpportunity.Checked = this.CustomTable.AllowedLinkToOpportunity;
                chkShowContactTab.Checked = this.CustomTable.ShowContactTab;
                chkShowCompanyTab.Checked = this.CustomTable.ShowCompanyTab;
                chkShowGroupTab.Checked = this.CustomTable.ShowGroupTab;
                chkShowOpportunityTab.Checked = this.CustomTable.ShowOpportunityTab;
                chkDisabled.Visible = true;
                chkDisabled.Checked = this.CustomTable.IsDisabled;

                // The two radio buttons share a parent, so checking one clears the other.
                if (this.CustomTable.ShowInLookupMenu)
                    rdoLookupMenuYes.Checked = true;
                else
                    rdoLookupMenuNo.Checked = true;

                if (this.CustomTable.ShowListView)
                    rdoListViewYes.Checked = true;
                else
                    rdoListViewNo.Checked = true;
            }
        }

        public Infragistics.Win.UltraWinTabControl.UltraTab PreviousTab
        {
            get { return previousTab; }
            set { previousTab = value; }
        }

        public Infragistics.Win.UltraWinTabControl.UltraTab NextTab
        {
            get { return nextTab; }
            set { nextTab = value; }
        }

        /// <summary>
        /// ValidatePage can set cancel to keep the user on the page; on the Finish page it sets
        /// cancel after closing the form, which also stops the move below.
        /// </summary>
        private void btnNext_Click(object sender, System.EventArgs e)
        {
            bool cancel = false;
            ValidatePage(tbcMain.SelectedTab.Key, ref cancel);
            if (cancel)
            {
                return;
            }

            tbcMain.SelectedTab = NextTab;
            // NextTab is null on the last page, so the key is read only when a tab is actually
            // selected.
            if (tbcMain.SelectedTab != null)
            {
                UpdateNavigation(tbcMain.SelectedTab.Key);
            }
        }

        /// <summary>
        /// No validation runs going back, so nothing is copied into the snapshot fields; the button
        /// is disabled on the first page, so PreviousTab is set whenever this runs.
        /// </summary>
        private void btnPrevious_Click(object sender, System.EventArgs e)
        {
            tbcMain.SelectedTab = PreviousTab;
            UpdateNavigation(tbcMain.SelectedTab.Key);
        }

        private void ValidatePage(string tabKey, ref bool cancel)
        {
            // A null key becomes empty and matches no branch, so nothing is checked or saved.
            string key = tabKey ?? "";

            if (key == WelcomeTabKey)
            {
                return;
            }

            if (key == NameTabKey)
            {
                // The checks apply only to new tables; in edit mode the name and link boxes are
                // locked.
                if (this.CustomTable == null)
                {
                    if (string.IsNullOrEmpty(txtName.Text.Trim()))
                    {
                        MessageBox.Show("Please enter a name for the custom table.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }

                    // The test is on substrings and ignores case, so a name such as "Updates" or
                    // "MyDeleted" is refused as well.
                    string lowerName = txtName.Text.ToLower();
                    if (lowerName.Contains("select") || lowerName.Contains("insert") || lowerName.Contains("update") || lowerName.Contains("delete"))
                    {
                        MessageBox.Show("The table name contains a reserved word. Please enter a different name.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }

                    // The duplicate lookup uses the trimmed name, as tableName below does.
                    if (MetadataManager.CTM.get_CustomTable(txtName.Text.Trim()) != null)
                    {
                        MessageBox.Show("A custom table with this name already exists.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }

                    // Every table needs at least one parent link, since SaveTable builds the
                    // parent flags from these four boxes.
                    if (!chkLinkToContact.Checked && !chkLinkToCompany.Checked && !chkLinkToGroup.Checked && !chkLinkToOpportunity.Checked)
                    {
                        MessageBox.Show("Please select at least one record type to link this table to.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }

                    // Only ASCII letters, digits and characters for which Parser.GetString returns
                    // "_" pass; "Order_2" passes, while "Order-2" stops at the hyphen and shows
                    // the message.
                    string name = txtName.Text;
                    for (int i = 0; i < name.Length; i++)
                    {
                        char ch = name[i];
                        if ((ch >= '0' && ch <= '9') || (ch >= 'A' && ch <= 'Z') || (ch >= 'a' && ch <= 'z') || Parser.GetString(ch) == "_")
                        {
                            continue;
                        }

                        MessageBox.Show("The table name may only contain letters, digits and underscores.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        cancel = true;
                        return;
                    }
                }

                // The snapshot is taken for new and existing tables alike, and only after every
                // check above has passed.
                tableName = txtName.Text.Trim();
                linkToContact = chkLinkToContact.Checked;
                linkToCompany = chkLinkToCompany.Checked;
                linkToGroup = chkLinkToGroup.Checked;
                linkToOpportunity = chkLinkToOpportunity.Checked;

                // A toolbar tab can be offered only for a record type the table links to.
                chkShowContactTab.Enabled = chkLinkToContact.Checked;
                chkShowCompanyTab.Enabled = chkLinkToCompany.Checked;
                chkShowGroupTab.Enabled = chkLinkToGroup.Checked;
                chkShowOpportunityTab.Enabled = chkLinkToOpportunity.Checked;

                // New tables default each tab choice to its link choice; in edit mode the stored
                // choices loaded by the setter are kept.
                if (this.CustomTable == null)
                {
                    chkShowContactTab.Checked = chkLinkToContact.Checked;
                    chkShowCompanyTab.Checked = chkLinkToCompany.Checked;
                    chkShowGroupTab.Checked = chkLinkToGroup.Checked;
                    chkShowOpportunityTab.Checked = chkLinkToOpportunity.Checked;
                }
            }
            else if (key == OptionsTabKey)
            {
                showContactTab = chkShowContactTab.Checked;
                showCompanyTab = chkShowCompanyTab.Checked;
                showGroupTab = chkShowGroupTab.Checked;
                showOpportunityTab = chkShowOpportunityTab.Checked;
                showInLookupMenu = rdoLookupMenuYes.Checked;
                showListView = rdoListViewYes.Checked;
            }
            else if (key == FinishTabKey)
            {
                // On failure the wizard stays open on this page; on success cancel is still set so
                // btnNext_Click does not try to move past the last page.
                if (!SaveTable())
                {
                    MessageBox.Show("The custom table could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    cancel = true;
                    return;
                }
                this.DialogResult = DialogResult.OK;
                cancel = true;
                this.Close();
            }
        }

        /// <summary>
        /// Pages form a fixed chain Welcome, Table Name, Options, Finish; an unknown key leaves
        /// both neighbours as they were, but the buttons are still refreshed.
        /// </summary>
        private void UpdateNavigation(string tabKey)
        {
            string key = tabKey ?? "";

            if (key == WelcomeTabKey)
            {
                PreviousTab = null;
                NextTab = tbcMain.Tabs[NameTabKey];
            }
            else if (key == NameTabKey)
            {
                PreviousTab = tbcMain.Tabs[WelcomeTabKey];
                NextTab = tbcMain.Tabs[OptionsTabKey];
                txtName.Focus();
            }
            else if (key == OptionsTabKey)
            {
                PreviousTab = tbcMain.Tabs[NameTabKey];
                NextTab = tbcMain.Tabs[FinishTabKey];
            }
            else if (key == FinishTabKey)
            {
                PreviousTab = tbcMain.Tabs[OptionsTabKey];
                NextTab = null;
            }

            // With no next page the button reads "Finish", and the next click runs the save
            // through ValidatePage.
            if (NextTab != null)
                btnNext.Text = "&Next >";
            else
                btnNext.Text = FinishTabKey;

            btnPrevious.Enabled = PreviousTab != null;
        }

        /// <summary>
        /// The dialog result is set to Cancel only when the user confirms with Yes.
        /// </summary>
        private void btnClose_Click(object sender, System.EventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to cancel the wizard?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                return;
            }

            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Returns false after logging any exception, so ValidatePage can keep the wizard open; the
        /// updating flag is cleared on every path.
        /// </summary>
        private bool SaveTable()
        {
            Globals.ShowUpdatingForm = true;
            txtName.Text = txtName.Text.Trim();

            if (this.CustomTable == null)
            {
                try
                {
                    // The parent links are ORed as bit flags: contact 1, group 2, company 4,
                    // opportunity 8; for example contact plus opportunity selects bits 1 and 8,
                    // giving 9.
                    CustomTable table = (CustomTable)MetadataManager.CTM.CreateNewTable(tableName, tableName, (Act.Framework.CustomEntities.ParentEntity)(Parser.GetIntValue(linkToContact ? 1 : 0) | Parser.GetIntValue(linkToCompany ? 4 : 0) | Parser.GetIntValue(linkToGroup ? 2 : 0) | Parser.GetIntValue(linkToOpportunity ? 8 : 0)));
                    // Going through the property runs its setter, which locks the controls and
                    // reloads them from the new table, but the settings below come from the
                    // snapshot fields taken earlier.
                    this.CustomTable = table;
                }
                catch (System.Exception ex) 
                {
                    // This path returns before the second try block, so it clears the updating
                    // flag itself.
                    Globals.ShowUpdatingForm = false;
                    Log.WriteToLog("Error creating the custom table", ex, Log.DiagnosticLevel.ErrorLog);
                    return false;
                }
            }

            try
            {
                if (this.CustomTable != null)
                {
                    this.CustomTable.ShowContactTab = showContactTab;
                    this.CustomTable.ShowCompanyTab = showCompanyTab;
                    this.CustomTable.ShowGroupTab = showGroupTab;
                    this.CustomTable.ShowOpportunityTab = showOpportunityTab;
                    this.CustomTable.ShowInLookupMenu = showInLookupMenu;
                    this.CustomTable.ShowListView = showListView;
                    this.CustomTable.IsDisabled = chkDisabled.Checked;
                    if (picIcon != null) 
                    {
                        // A table with no chosen icon gets a null image here.
                        this.CustomTable.Image = picIcon.Image;
                    }

                    // Menu entries are kept in step with the options: each one is added when
                    // chosen and removed by its prefixed key when not.
                    if (showInLookupMenu)
                        AddLookupMenuItem();
                    else
                        new UIHelper(MetadataManager).RemoveMenuItem(LookupMenuItemPrefix + this.CustomTable.Name);

                    if (showListView)
                        AddListMenuItem();
                    else
                        new UIHelper(MetadataManager).RemoveMenuItem(ListMenuItemPrefix + this.CustomTable.Name);
                }

                return true;
            }
            catch (System.Exception ex) 
            {
                Log.WriteToLog("Error saving the custom table settings", ex, Log.DiagnosticLevel.ErrorLog);
                return false;
            }
            finally 
            {
                // Runs on success and on failure, so the updating flag never stays set after a
                // save.
                Globals.ShowUpdatingForm = false;
            }
        }

        private void AddLookupMenuItem()
        {
            // Without ActUI no menu item is added, and the save still counts as successful.
            if (MetadataManager.ActUI == null)
            {
                return;
            }

            UIHelper helper = new UIHelper(MetadataManager);
            // The item key is the prefix plus Name, while the visible caption is the table's
            // DisplayName.
            helper.AddMenuItem(LookupMenuItemPrefix + this.CustomTable.Name, this.CustomTable.DisplayName, null, false, new Act.UI.CommandHandler(helper.mnuCSELookup), false, true);
        }

        private void AddListMenuItem()
        {
            if (MetadataManager.ActUI == null)
            {
                return;
            }

            UIHelper helper = new UIHelper(MetadataManager);
            // The caption is the DisplayName with " List" appended, keyed the same way as the
            // lookup item.
            helper.AddMenuItem(ListMenuItemPrefix + this.CustomTable.Name, this.CustomTable.DisplayName + " List", null, false, new Act.UI.CommandHandler(helper.mnuCSEList), false, true);
        }

        private void btnSelectImage_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.Filter = "Image Files (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png";

            if (dialog.ShowDialog() == DialogResult.OK)
            {
                // The file is read into memory first, so the image is decoded from a memory stream
                // and the file itself is not kept open.
                Image image = Image.FromStream(new System.IO.MemoryStream(System.IO.File.ReadAllBytes(dialog.FileName)));
                if (image.Width != 32 && image.Height != 32)
                {
                    MessageBox.Show("The icon should be 32 x 32 pixels.");
                }
                Image oldImage = picIcon.Image;
                picIcon.Image = image;
                // The old image is disposed unless it is the one the table still holds, since
                // disposing that would break the table's icon.
                if (oldImage != null && (this.CustomTable == null || oldImage != this.CustomTable.Image))
                    oldImage.Dispose();
            }

            // The dialog is disposed whether or not a file was chosen.
            dialog.Dispose();
        }
    
        /// <summary>
        /// Each button property moves the Click handler when the button is replaced: it detaches
        /// the handler from the old button and attaches it to the new one. UpdateNavigation reaches
        /// the buttons through these properties.
        /// </summary>
        internal System.Windows.Forms.Button btnPrevious
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnPrevious;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnPrevious != null)
                {
                    _btnPrevious.Click -= new System.EventHandler(btnPrevious_Click);
                }
                _btnPrevious = value;
                if (_btnPrevious != null)
                {
                    _btnPrevious.Click += new System.EventHandler(btnPrevious_Click);
                }
            }
        }
        internal System.Windows.Forms.Button btnNext
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnNext;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnNext != null)
                {
                    _btnNext.Click -= new System.EventHandler(btnNext_Click);
                }
                _btnNext = value;
                if (_btnNext != null)
                {
                    _btnNext.Click += new System.EventHandler(btnNext_Click);
                }
            }
        }
        internal System.Windows.Forms.Button btnClose
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnClose;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnClose != null)
                {
                    _btnClose.Click -= new System.EventHandler(btnClose_Click);
                }
                _btnClose = value;
                if (_btnClose != null)
                {
                    _btnClose.Click += new System.EventHandler(btnClose_Click);
                }
            }
        }
        internal System.Windows.Forms.Button btnSelectImage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnSelectImage;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnSelectImage != null)
                {
                    _btnSelectImage.Click -= new System.EventHandler(btnSelectImage_Click);
                }
                _btnSelectImage = value;
                if (_btnSelectImage != null)
                {
                    _btnSelectImage.Click += new System.EventHandler(btnSelectImage_Click);
                }
            }
        }
        /// <summary>
        /// InitializeComponent builds every control, so the CustomTable setter and the navigation
        /// code can be used only after this constructor returns.
        /// </summary>
        public TableWizard()
        {

            //This call is required by the Windows Form Designer.
            InitializeComponent();

        }
    }
}
