/*
 * Builds the export dialog's choices and hands them to the metadata manager's Save. On load it
 * fills four checked lists (custom tables, workgroup template files, ACT-triggered scripts, layout
 * files) and sets each category checkbox from its default; each checkbox's CheckedChanged handler
 * shows or hides its list. On OK it checks that a file name was given, collects the checked items
 * of each enabled category, asks for confirmation if any locked table or script is included, and
 * then calls Save. Setting DialogResult to None keeps the dialog open whenever validation stops
 * the export.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using Constants = TeldaFen.Licensing.Constants;
using AppInfo = TeldaFen.Licensing.AppInfo;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Summary description for ExportSchema.
    /// </summary>
    public partial class ExportSchema : BaseDialog
    {
        /// <summary>
        /// Supplies the custom tables, scripts, layout designer and workgroup path read during
        /// Load, and receives the final Save call.
        /// </summary>
        private MetaDataManager metadataMgr = null;

        // Project-level properties
        private MetaDataManager MetadataManager { get { return metadataMgr; } }

        public ExportSchema()
        {
            InitializeComponent();
        }

        #region Private Methods
        private void ExportSchema_Load(object sender, System.EventArgs e)
        {
            // Default export path built from the product name; the assignment at the end of Load
            // replaces it.
            txtbxFileToExport.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + @"\" + Constants.PRODUCTNAME + @"." + Constants.METADATAFILEEXTENSION;

            // Setting Checked raises CheckedChanged only when the value differs from the designer
            // state, and that handler sets the matching list's visibility.
            chkExportCustomEntities.Checked = Constants.DEFAULTSAVECUSTOMENTITIES;
            chkExportMainEntities.Checked = Constants.DEFAULTSAVEMAINENTITIES;
            chkExportLayouts.Checked = Constants.DEFAULTSAVELAYOUTS;
            chkExportACTScripts.Checked = Constants.DEFAULTSAVEGLOBALACTSCRIPTS;
            chkExportTemplates.Checked = Constants.DEFAULTSAVETEMPLATES;

            lstbxEntitiesToExport.DisplayMember = "";
            // Every custom table starts checked; sorting is switched on after the items are added,
            // which reorders them alphabetically.
            foreach (CustomTable table in MetadataManager.CTM.CustomTables)
            {
                int index = lstbxEntitiesToExport.Items.Add(table);
                lstbxEntitiesToExport.SetItemChecked(index, true);
            }
            lstbxEntitiesToExport.Sorted = true;

            lstbxTemplatesToExport.DisplayMember = "";
            // Every workgroup file found is added already checked, with FileItem keeping the full
            // path for export and the bare file name separately.
            foreach (string templateFile in GetWorkgroupFiles("", ""))
                lstbxTemplatesToExport.Items.Add(new FileItem(templateFile, Path.GetFileName(templateFile)), true);

            lstbxScriptsToExport.DisplayMember = "";
            // Only scripts whose trigger event is ACT are listed, and they start unchecked.
            foreach (Scripting.Script script in MetadataManager.ScriptManager.Scripts)
            {
                if (script.TriggerEvent == Scripting.ScriptManager.Events.ACT)
                    lstbxScriptsToExport.Items.Add(script);
            }

            lstbxLayouts.DisplayMember = "";
            // Each call adds the workgroup files once more and checks only the file that is the
            // current layout for that type.
            AddLayouts("", Act.UI.LayoutDesigner.LayoutType.Contact);
            AddLayouts("", Act.UI.LayoutDesigner.LayoutType.Company);
            AddLayouts("", Act.UI.LayoutDesigner.LayoutType.Group);
            AddLayouts("", Act.UI.LayoutDesigner.LayoutType.Opportunity);

            // A database named Sales gives the Desktop folder, a backslash, then Sales, a dot and
            // the metadata extension.
            txtbxFileToExport.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + @"\" + MetadataManager.ActFwk.CurrentDatabase + @"." + Constants.METADATAFILEEXTENSION;
        }

        private string[] GetWorkgroupFiles(string folder, string searchPattern)
        {
            // The folder is appended to the workgroup path with no separator, so a non-empty
            // folder must begin with one.
            return Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path + folder, searchPattern);
        }

        private void AddLayouts(string searchPattern, Act.UI.LayoutDesigner.LayoutType layoutType)
        {
            string currentLayout = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(layoutType).fileName;
            foreach (string layoutFile in GetWorkgroupFiles("", searchPattern))
                lstbxLayouts.Items.Add(new FileItem(layoutFile, Path.GetFileName(layoutFile)), (layoutFile ?? "") == (currentLayout ?? ""));
        }

        private void chkExportCustomEntities_CheckedChanged(object sender, System.EventArgs e)
        {
            lstbxEntitiesToExport.Visible = chkExportCustomEntities.Checked;
        }

        private void chkExportTemplates_CheckedChanged(object sender, System.EventArgs e)
        {
            lstbxTemplatesToExport.Visible = chkExportTemplates.Checked;
        }

        private void chkExportLayouts_CheckedChanged(object sender, System.EventArgs e)
        {
            lstbxLayouts.Visible = chkExportLayouts.Checked;
        }

        private void chkExportACTScripts_CheckedChanged(object sender, System.EventArgs e)
        {
            lstbxScriptsToExport.Visible = chkExportACTScripts.Checked;
        }

        protected override void btnOK_Click(object sender, System.EventArgs e)
        {
            // The base handler runs first; clearing DialogResult afterwards is what cancels the
            // close.
            base.btnOK_Click(sender, e);

            #region Verification
            // Only an empty name is rejected; the location box is not checked here.
            if (txtbxFileToExport.Text.Length == 0)
            {
                MessageBox.Show("", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                this.DialogResult = DialogResult.None;
                return;
            }

            bool lockedItemsSelected = false;
            string location = txtbxLocation.Text;

            ArrayList exportTableNames = new ArrayList();
            // A category whose checkbox is clear contributes an empty list, even if items in its
            // hidden list are still checked.
            if (chkExportCustomEntities.Checked)
            {
                IEnumerator enumerator = lstbxEntitiesToExport.CheckedItems.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    CustomTable table = (CustomTable)enumerator.Current;
                    exportTableNames.Add(table.Name);
                    // Lock status is read from the manager's table looked up by name, not from the
                    // list item itself.
                    if (MetadataManager.CTM.get_CustomTable(table.Name).IsLocked)
                        lockedItemsSelected = true;
                }
            }

            ArrayList exportTemplateNames = new ArrayList();
            if (chkExportTemplates.Checked)
            {
                IEnumerator enumerator = lstbxTemplatesToExport.CheckedItems.GetEnumerator();
                while (enumerator.MoveNext())
                    exportTemplateNames.Add(((FileItem)enumerator.Current).FilePath);
            }

            ArrayList exportLayoutNames = new ArrayList();
            if (chkExportLayouts.Checked)
            {
                IEnumerator enumerator = lstbxLayouts.CheckedItems.GetEnumerator();
                while (enumerator.MoveNext())
                    exportLayoutNames.Add(((FileItem)enumerator.Current).FilePath);
            }

            ArrayList exportScriptNames = new ArrayList();
            if (chkExportACTScripts.Checked)
            {
                IEnumerator enumerator = lstbxScriptsToExport.CheckedItems.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    Scripting.Script script = (Scripting.Script)enumerator.Current;
                    exportScriptNames.Add(script.Name);
                    if (script.IsLocked)
                        lockedItemsSelected = true;
                }
            }

            if (lockedItemsSelected)
            {
                // Answering No keeps the dialog open with the selections unchanged; Yes goes on to
                // save, locked items included.
                if (MessageBox.Show("", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    this.DialogResult = DialogResult.None;
                    return;
                }
            }
            #endregion

            metadataMgr.Save(txtbxFileToExport.Text, location, chkExportCustomEntities.Checked,
                chkExportMainEntities.Checked, chkExportACTScripts.Checked, exportTableNames, exportTemplateNames, exportLayoutNames, exportScriptNames);
        }

        private void btnBrowse_Click(object sender, System.EventArgs e)
        {
            SaveFileDialog saveFileDialog = new System.Windows.Forms.SaveFileDialog();
            saveFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop);
            // When the box is empty the suggested name falls back to the product name on the
            // Desktop.
            if (string.IsNullOrEmpty(txtbxFileToExport.Text))
            {
                saveFileDialog.FileName = saveFileDialog.InitialDirectory + @"\" + Constants.PRODUCTNAME + @"." + Constants.METADATAFILEEXTENSION;
            }
            else
            {
                saveFileDialog.FileName = txtbxFileToExport.Text;
            }

            saveFileDialog.Filter = Constants.METADATAFILEEXTENSION + @"|" + Constants.METADATAFILEEXTENSION;
            // Points the dialog at the folder of whatever name was proposed, overriding the
            // Desktop set above.
            saveFileDialog.InitialDirectory = Path.GetDirectoryName(saveFileDialog.FileName);

            DialogResult dResult = saveFileDialog.ShowDialog(this);
            // Either an OK or a Yes result is taken as acceptance; anything else leaves the text
            // box unchanged.
            if (dResult == DialogResult.OK || dResult == DialogResult.Yes)
                txtbxFileToExport.Text = saveFileDialog.FileName;

            saveFileDialog.Dispose();
        }
        #endregion

        /// <summary>
        /// List entry pairing a file's full path with its display name; both are stored as objects.
        /// </summary>
        private class FileItem
        {
            public object FilePath;
            public object FileName;

            public FileItem(string filePath, string fileName)
            {
                FilePath = filePath;
                FileName = fileName;
            }

            public string Name
            {
                // Casts back to string, so FileName must hold a string or null.
                get { return (string)FileName; }
            }
        }
    }
}
