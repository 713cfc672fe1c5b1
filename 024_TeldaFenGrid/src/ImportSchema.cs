/*
 * Lets the user pick a metadata file, list the tables, layouts, templates and scripts it holds as
 * checked items, and import the checked ones. A file is chosen from a tree of the template folder,
 * through a file browser, or by the caller setting ImportFile before the dialog loads. In each
 * case ImportFile is set and then LoadImportedMetaData asks the shared SchemaImportHelper to parse
 * the file and fills the four lists from the helper's collections. The Import button hands the
 * checked items to the helper's CreateSchema and then CreateDesignerMetadataFromFile, and the
 * helper's ImportLog can be saved to the desktop. The helper is created in BaseDialog_Load, so
 * that handler must run before any file is loaded.
 */
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System;
using System.Xml;
using TeldaFen.Grid.Properties;
using Infragistics.Win.UltraWinTree;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Built on BaseDialog, whose footer panel, OK button, Cancel flag and Title this form uses.
    /// </summary>
    public class ImportSchema : BaseDialog
    {
        /// <summary>
        /// Backs the MetadataManager property, which supplies the helper's constructor argument and
        /// the backup action.
        /// </summary>
        private MetaDataManager m_MetadataManager;
        /// <summary>
        /// Shared by loading, importing and log saving; it keeps the parsed MetaTables,
        /// MetaLayouts, MetaTemplates and MetaScripts and the accumulated ImportLog between those
        /// calls.
        /// </summary>
        private SchemaImportHelper m_oImportSchemaHelper;
        /// <summary>
        /// Full path of the file to import. A caller may set it before showing the dialog, and it
        /// is then loaded on Load; tree selection and the file browser replace it later.
        /// </summary>
        public string ImportFile;
        /// <summary>
        /// Designer container, disposed together with the form in Dispose.
        /// </summary>
        private IContainer components;
        internal System.Windows.Forms.Label lblFile;
        internal System.Windows.Forms.TextBox txtFile;
        private System.Windows.Forms.Button _btnOpenFile;
        internal System.Windows.Forms.CheckedListBox chkListBoxObjects;
        internal System.Windows.Forms.CheckedListBox chkListBoxLayout;
        internal System.Windows.Forms.CheckedListBox chkListBoxTableDef;
        internal System.Windows.Forms.Label lblObjects;
        internal System.Windows.Forms.Label lblLayouts;
        internal System.Windows.Forms.Label lblTemplates;
        internal System.Windows.Forms.ListBox lstLog;
        private System.Windows.Forms.Button _btnImport;
        private System.Windows.Forms.Button _btnSaveLog;
        internal System.Windows.Forms.GroupBox grpFile;
        internal System.Windows.Forms.GroupBox grpObjects;
        internal System.Windows.Forms.GroupBox grpImport;
        internal System.Windows.Forms.GroupBox grpLog;
        private Infragistics.Win.UltraWinTree.UltraTree _treeTemplates;
        internal System.Windows.Forms.Label lblImportComplete;
        internal System.Windows.Forms.GroupBox grpTemplates;
        private System.Windows.Forms.LinkLabel _lnkBackupDatabase;
        internal System.Windows.Forms.Label lblBackup;
        private System.Windows.Forms.LinkLabel _lblNote;
        internal System.Windows.Forms.CheckedListBox chkListBoxScripts;
        internal System.Windows.Forms.Label lblScripts;

        /// <summary>
        /// Read-only access to the metadata manager field.
        /// </summary>
        private MetaDataManager MetadataManager
        {
            get
            {
                return m_MetadataManager;
            }
        }

        /// <summary>
        /// The helper is built before LoadImportedMetaData can run, because that method uses it.
        /// Import and Save Log stay disabled until a file has been parsed.
        /// </summary>
        private void BaseDialog_Load(object sender, EventArgs e)
        {
            m_oImportSchemaHelper = new SchemaImportHelper(MetadataManager);
            ShowCancelButton = false;
            this.btnImport.Enabled = false;
            this.btnSaveLog.Enabled = false;
            // A null ImportFile is turned into an empty string first, so the box shows nothing.
            // For "C:\x\Sales.mdesx.xml", GetFileNameWithoutExtension gives "Sales.mdesx" and the
            // Replace leaves "Sales".
            txtFile.Text = Path.GetFileNameWithoutExtension(ImportFile ?? "").Replace(".mdesx", "");
            if (!string.IsNullOrEmpty(ImportFile))
            {
                LoadImportedMetaData();
            }
            ImportSchemaHelp();
        }

        /// <summary>
        /// loads the template tree
        /// </summary>
        private void ImportSchemaHelp()
        {
            UltraTreeNode RootNode;
            // Without a template folder the tree is left as it is and no error is raised.
            if (!Directory.Exists(Globals.TemplateFolder))
            {
                return;
            }
            treeTemplates.Nodes.Clear();
            // The root node's key and text are both the folder path. It gets no Tag, which is how
            // AfterSelect tells it apart from file nodes.
            RootNode = treeTemplates.Nodes.Add(Globals.TemplateFolder, Globals.TemplateFolder);
            RootNode.LeftImages.Add(Resources.Home);
            FillTree(Globals.TemplateFolder, RootNode);
            RootNode.Expanded = true;
        }

        /// <summary>
        /// Adds the template files of a folder to the tree
        /// </summary>
        private void FillTree(string sPath, UltraTreeNode Parent)
        {
            // Directory.GetFiles without a search option looks only at the folder itself, so files
            // in subfolders do not appear in the tree.
            foreach (string sFile in Directory.GetFiles(sPath, "*" + Constants.METADATAFILEEXTENSION))
            {
                try
                {
                    // The whole file is read into memory and then parsed from a string, so the
                    // file is closed before any XML is read.
                    StreamReader sr = new StreamReader(sFile);
                    string sXmldata = sr.ReadToEnd();
                    sr.Close();
                    XmlReaderSettings settings = new XmlReaderSettings();
                    XmlReader xr = XmlReader.Create(new StringReader(sXmldata), settings);
                    // Reads nodes until the first element not named
                    // MetaDataDesignerExecutionResults, or until the end of input. This forces
                    // parsing of at least that much of the file, so badly formed XML raises an
                    // XmlException here.
                    do
                    {
                        xr.Read();
                        if (xr.NodeType == XmlNodeType.Element && xr.Name != "MetaDataDesignerExecutionResults")
                        {
                            break;
                        }
                    } while (xr.NodeType != XmlNodeType.None);
                    xr.Close();
                    string ssTemplateName = Path.GetFileNameWithoutExtension(sFile).Replace(".mdesx", "");
                    // The child key is the parent key followed directly by the template name, and
                    // the text is the bare name.
                    var childNode = Parent.Nodes.Add(Parent.Key + "" + ssTemplateName, ssTemplateName);
                    // The Tag holds the full file path; AfterSelect loads the file from it.
                    childNode.Tag = sFile;
                    childNode.LeftImages.Add(Resources.spz());
                }
                catch (XmlException)
                {
                }
                catch (Exception ex)
                {
                    Log.WriteToLog("ImportSchema.FillTree", ex, Log.DiagnosticLevel.ErrorLog);
                }
            }
        }

        /// <summary>
        /// occurs when a node in the tree is selected
        /// </summary>
        private void treeTemplates_AfterSelect(object sender, Infragistics.Win.UltraWinTree.SelectEventArgs e)
        {
            // Clearing the selection, or selecting the root node (which has no Tag), empties all
            // four lists and disables Import.
            if (e.NewSelections.Count == 0 || e.NewSelections[0].Tag == null)
            {
                ImportFile = "";
                txtFile.Text = "";
                chkListBoxObjects.Items.Clear();
                chkListBoxLayout.Items.Clear();
                chkListBoxTableDef.Items.Clear();
                chkListBoxScripts.Items.Clear();
                this.btnImport.Enabled = false;
                return;
            }
            // The name shown in the text box is built from the node key, and ImportFile is then
            // replaced by the Tag path before the file is loaded.
            string sPath = (string)treeTemplates.SelectedNodes[0].Key;
            ImportFile = sPath + Constants.METADATAFILEEXTENSION;
            txtFile.Text = Path.GetFileNameWithoutExtension(ImportFile).Replace(".mdesx", "");
            ImportFile = e.NewSelections[0].Tag.ToString();
            LoadImportedMetaData();
        }

        private void btnOpenFile_Click(object sender, EventArgs e)
        {
            OpenFileDialog fBrowse = new OpenFileDialog();
            // OpenFileDialog expects its filter as "description|pattern"; here it is built from
            // two resource strings and the metadata extension.
            fBrowse.Filter = Resources.DesignerXML + Constants.METADATAFILEEXTENSION + Resources.xmldescriptors + Constants.METADATAFILEEXTENSION;
            // Cancelling the dialog leaves ImportFile, the text box and the lists unchanged.
            if (fBrowse.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
            {
                txtFile.Text = Path.GetFileNameWithoutExtension(fBrowse.FileName).Replace(".mdesx", "");
                ImportFile = fBrowse.FileName;
                LoadImportedMetaData();
            }
            fBrowse.Dispose();
        }

        /// <summary>
        /// Reads the import file and lists its objects
        /// </summary>
        private void LoadImportedMetaData()
        {
            bool bHasLockedTables;
            // When the file is missing, the lists are emptied and Import is disabled.
            if (!File.Exists(ImportFile))
            {
                chkListBoxObjects.Items.Clear();
                chkListBoxLayout.Items.Clear();
                chkListBoxTableDef.Items.Clear();
                chkListBoxScripts.Items.Clear();
                this.btnImport.Enabled = false;
                return;
            }
            bHasLockedTables = false;
            // The helper gets the log list box on every load, before it parses the file and before
            // any later import.
            m_oImportSchemaHelper.lstLogs = lstLog;
            m_oImportSchemaHelper.GetMetaDataFromFile(ImportFile);

            chkListBoxObjects.Items.Clear();
            // With an empty DisplayMember, each item is shown through its ToString().
            chkListBoxObjects.DisplayMember = "";
            foreach (SchemaImportHelper.MetaTable table in m_oImportSchemaHelper.MetaTables)
            {
                // All three tests compare against the empty string, so only tables with an empty
                // name are left out. Every listed item starts checked, so importing without
                // changes imports everything listed.
                if (table.TableName != "" && table.TableName != "" && table.TableName != "")
                {
                    chkListBoxObjects.Items.Add(table, true);
                }
                // The locked flag is collected over every table, including those not listed.
                if (table.IsLocked)
                {
                    bHasLockedTables = true;
                }
            }

            chkListBoxLayout.Items.Clear();
            chkListBoxLayout.DisplayMember = "";
            foreach (SchemaImportHelper.MetaLayout layout in m_oImportSchemaHelper.MetaLayouts)
            {
                chkListBoxLayout.Items.Add(layout, true);
            }

            chkListBoxTableDef.Items.Clear();
            chkListBoxTableDef.DisplayMember = "";
            foreach (SchemaImportHelper.MetaTemplate template in m_oImportSchemaHelper.MetaTemplates)
            {
                chkListBoxTableDef.Items.Add(template, true);
            }

            chkListBoxScripts.Items.Clear();
            chkListBoxScripts.DisplayMember = "";
            foreach (SchemaImportHelper.MetaScript script in m_oImportSchemaHelper.MetaScripts)
            {
                chkListBoxScripts.Items.Add(script, true);
            }

            // Reached only when GetMetaDataFromFile returns normally, so the buttons are enabled
            // only for a parsed file.
            this.btnImport.Enabled = true;
            this.btnSaveLog.Enabled = true;
            // The warning comes after the lists are filled and does not stop an import.
            if (bHasLockedTables)
            {
                MessageBox.Show("");
            }
        }

        private void btnImport_Click(object sender, EventArgs e)
        {
            // The file is checked again here because CreateDesignerMetadataFromFile reads it from
            // disk once more.
            if (!File.Exists(ImportFile))
            {
                MessageBox.Show("", AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                return;
            }
            // OK and the selection controls are disabled while the import runs, so the choice
            // cannot change midway.
            btnOK.Enabled = false;
            ArrayList tables = new ArrayList();
            ArrayList layouts = new ArrayList();
            ArrayList templates = new ArrayList();
            ArrayList Scripts = new ArrayList();
            // The casts hold because LoadImportedMetaData fills each list only with its own helper
            // type.
            foreach (SchemaImportHelper.MetaTable Item in this.chkListBoxObjects.CheckedItems) { tables.Add(Item); }
            foreach (SchemaImportHelper.MetaLayout Item in this.chkListBoxLayout.CheckedItems) { layouts.Add(Item); }
            foreach (SchemaImportHelper.MetaTemplate Item in this.chkListBoxTableDef.CheckedItems) { templates.Add(Item); }
            foreach (SchemaImportHelper.MetaScript Item in this.chkListBoxScripts.CheckedItems) { Scripts.Add(Item); }
            lblImportComplete.Visible = false;
            this.btnOpenFile.Enabled = false;
            chkListBoxObjects.Enabled = false;
            chkListBoxLayout.Enabled = false;
            chkListBoxTableDef.Enabled = false;
            this.btnImport.Enabled = false;
            // The log group becomes visible on the first import and stays visible afterwards.
            grpLog.Visible = true;
            // The schema is built from the checked items first; the designer metadata is then
            // created from the whole file.
            m_oImportSchemaHelper.CreateSchema(tables, layouts, templates, Scripts);
            m_oImportSchemaHelper.CreateDesignerMetadataFromFile(ImportFile);
            this.btnOpenFile.Enabled = true;
            chkListBoxObjects.Enabled = true;
            chkListBoxLayout.Enabled = true;
            chkListBoxTableDef.Enabled = true;
            // Import is enabled again, so the same selection can be imported once more.
            this.btnImport.Enabled = true;
            lblImportComplete.Visible = true;
            btnOK.Enabled = true;
        }

        private void btnSaveLog_Click(object sender, EventArgs e)
        {
            try
            {
                // StreamWriter with only a path overwrites any existing ImportSchemaLog.txt on the
                // desktop.
                StreamWriter sw = new StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\\ImportSchemaLog.txt");
                sw.Write(m_oImportSchemaHelper.ImportLog);
                sw.Flush();
                sw.Close();
            }
            catch (Exception ent)
            {
                // On failure the error is shown and the success message is skipped.
                MessageBox.Show("There was an error tyring to save the file.\r\n" + ent.Message, AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }
            MessageBox.Show("ImportSchemaLog.txt was created on your Desktop", AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
        }

        private void lnkBackupDatabase_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The backup itself is done by the metadata manager's maintenance manager.
            MetadataManager.ActUI.UIMaintenanceManager.BackupDatabase();
        }

        private void lblNote_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            MessageBox.Show(Resources.IMPORTSCHEMA_FooterNote, AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // Designer components are disposed only on an explicit Dispose, not when the finalizer
            // runs.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Places the template tree on the left and the file, objects, import and log groups on the
        /// right. The log group and the completion label start hidden. Events are attached directly
        /// to the underscore fields, so the property setters below are not used here. Each
        /// SetChildIndex(…, 0) call brings its control to the front, so the last one called ends up
        /// frontmost.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.lblFile = new System.Windows.Forms.Label();
            this.txtFile = new System.Windows.Forms.TextBox();
            this._btnOpenFile = new System.Windows.Forms.Button();
            this.chkListBoxObjects = new System.Windows.Forms.CheckedListBox();
            this.chkListBoxLayout = new System.Windows.Forms.CheckedListBox();
            this.chkListBoxTableDef = new System.Windows.Forms.CheckedListBox();
            this.lblObjects = new System.Windows.Forms.Label();
            this.lblLayouts = new System.Windows.Forms.Label();
            this.lblTemplates = new System.Windows.Forms.Label();
            this.lstLog = new System.Windows.Forms.ListBox();
            this._btnImport = new System.Windows.Forms.Button();
            this._btnSaveLog = new System.Windows.Forms.Button();
            this.grpFile = new System.Windows.Forms.GroupBox();
            this.grpObjects = new System.Windows.Forms.GroupBox();
            this.chkListBoxScripts = new System.Windows.Forms.CheckedListBox();
            this.lblScripts = new System.Windows.Forms.Label();
            this.grpImport = new System.Windows.Forms.GroupBox();
            this.lblBackup = new System.Windows.Forms.Label();
            this._lnkBackupDatabase = new System.Windows.Forms.LinkLabel();
            this.lblImportComplete = new System.Windows.Forms.Label();
            this._lblNote = new System.Windows.Forms.LinkLabel();
            this.grpLog = new System.Windows.Forms.GroupBox();
            this._treeTemplates = new Infragistics.Win.UltraWinTree.UltraTree();
            this.grpTemplates = new System.Windows.Forms.GroupBox();
            this.grpFile.SuspendLayout();
            this.grpObjects.SuspendLayout();
            this.grpImport.SuspendLayout();
            this.grpLog.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this._treeTemplates).BeginInit();
            this.grpTemplates.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 465);
            this.pnlFooter.Size = new System.Drawing.Size(967, 31);
            // 
            // lblFile
            // 
            this.lblFile.AutoSize = true;
            this.lblFile.BackColor = System.Drawing.Color.Transparent;
            this.lblFile.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblFile.Location = new System.Drawing.Point(11, 21);
            this.lblFile.Name = "lblFile";
            this.lblFile.Size = new System.Drawing.Size(65, 13);
            this.lblFile.TabIndex = 3;
            this.lblFile.Text = "";
            // 
            // txtFile
            // 
            this.txtFile.Enabled = false;
            this.txtFile.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.txtFile.Location = new System.Drawing.Point(82, 18);
            this.txtFile.Name = "txtFile";
            this.txtFile.Size = new System.Drawing.Size(305, 20);
            this.txtFile.TabIndex = 4;
            // 
            // btnOpenFile
            // 
            this._btnOpenFile.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this._btnOpenFile.Location = new System.Drawing.Point(391, 16);
            this._btnOpenFile.Name = "btnOpenFile";
            this._btnOpenFile.Size = new System.Drawing.Size(25, 23);
            this._btnOpenFile.TabIndex = 5;
            this._btnOpenFile.Text = "";
            this._btnOpenFile.UseVisualStyleBackColor = true;
            this._btnOpenFile.Click += new System.EventHandler(this.btnOpenFile_Click);
            // 
            // chkListBoxObjects
            // 
            this.chkListBoxObjects.CheckOnClick = true;
            this.chkListBoxObjects.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.chkListBoxObjects.FormattingEnabled = true;
            this.chkListBoxObjects.HorizontalScrollbar = true;
            this.chkListBoxObjects.Location = new System.Drawing.Point(6, 35);
            this.chkListBoxObjects.Name = "chkListBoxObjects";
            this.chkListBoxObjects.Size = new System.Drawing.Size(170, 79);
            this.chkListBoxObjects.TabIndex = 6;
            // 
            // chkListBoxLayout
            // 
            this.chkListBoxLayout.CheckOnClick = true;
            this.chkListBoxLayout.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.chkListBoxLayout.FormattingEnabled = true;
            this.chkListBoxLayout.HorizontalScrollbar = true;
            this.chkListBoxLayout.Location = new System.Drawing.Point(182, 35);
            this.chkListBoxLayout.Name = "chkListBoxLayout";
            this.chkListBoxLayout.Size = new System.Drawing.Size(170, 79);
            this.chkListBoxLayout.TabIndex = 7;
            // 
            // chkListBoxTableDef
            // 
            this.chkListBoxTableDef.CheckOnClick = true;
            this.chkListBoxTableDef.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.chkListBoxTableDef.FormattingEnabled = true;
            this.chkListBoxTableDef.HorizontalScrollbar = true;
            this.chkListBoxTableDef.Location = new System.Drawing.Point(358, 35);
            this.chkListBoxTableDef.Name = "chkListBoxTableDef";
            this.chkListBoxTableDef.Size = new System.Drawing.Size(170, 79);
            this.chkListBoxTableDef.TabIndex = 8;
            // 
            // lblObjects
            // 
            this.lblObjects.AutoSize = true;
            this.lblObjects.BackColor = System.Drawing.Color.Transparent;
            this.lblObjects.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblObjects.Location = new System.Drawing.Point(3, 19);
            this.lblObjects.Name = "lblObjects";
            this.lblObjects.Size = new System.Drawing.Size(39, 13);
            this.lblObjects.TabIndex = 11;
            this.lblObjects.Text = "";
            // 
            // lblLayouts
            // 
            this.lblLayouts.AutoSize = true;
            this.lblLayouts.BackColor = System.Drawing.Color.Transparent;
            this.lblLayouts.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblLayouts.Location = new System.Drawing.Point(179, 19);
            this.lblLayouts.Name = "lblLayouts";
            this.lblLayouts.Size = new System.Drawing.Size(44, 13);
            this.lblLayouts.TabIndex = 12;
            this.lblLayouts.Text = "";
            // 
            // lblTemplates
            // 
            this.lblTemplates.AutoSize = true;
            this.lblTemplates.BackColor = System.Drawing.Color.Transparent;
            this.lblTemplates.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblTemplates.Location = new System.Drawing.Point(355, 19);
            this.lblTemplates.Name = "lblTemplates";
            this.lblTemplates.Size = new System.Drawing.Size(130, 13);
            this.lblTemplates.TabIndex = 13;
            this.lblTemplates.Text = "";
            // 
            // lstLog
            // 
            this.lstLog.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lstLog.FormattingEnabled = true;
            this.lstLog.Location = new System.Drawing.Point(6, 19);
            this.lstLog.Name = "lstLog";
            this.lstLog.Size = new System.Drawing.Size(690, 108);
            this.lstLog.TabIndex = 16;
            // 
            // btnImport
            // 
            this._btnImport.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this._btnImport.Location = new System.Drawing.Point(7, 19);
            this._btnImport.Name = "btnImport";
            this._btnImport.Size = new System.Drawing.Size(85, 23);
            this._btnImport.TabIndex = 17;
            this._btnImport.Text = "";
            this._btnImport.UseVisualStyleBackColor = true;
            this._btnImport.Click += new System.EventHandler(this.btnImport_Click);
            // 
            // btnSaveLog
            // 
            this._btnSaveLog.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this._btnSaveLog.Location = new System.Drawing.Point(6, 133);
            this._btnSaveLog.Name = "btnSaveLog";
            this._btnSaveLog.Size = new System.Drawing.Size(86, 23);
            this._btnSaveLog.TabIndex = 18;
            this._btnSaveLog.Text = "";
            this._btnSaveLog.UseVisualStyleBackColor = true;
            this._btnSaveLog.Click += new System.EventHandler(this.btnSaveLog_Click);
            // 
            // grpFile
            // 
            this.grpFile.BackColor = System.Drawing.Color.Transparent;
            this.grpFile.Controls.Add(this.txtFile);
            this.grpFile.Controls.Add(this._btnOpenFile);
            this.grpFile.Controls.Add(this.lblFile);
            this.grpFile.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.grpFile.Location = new System.Drawing.Point(253, 41);
            this.grpFile.Name = "grpFile";
            this.grpFile.Size = new System.Drawing.Size(706, 47);
            this.grpFile.TabIndex = 20;
            this.grpFile.TabStop = false;
            this.grpFile.Text = "";
            // 
            // grpObjects
            // 
            this.grpObjects.BackColor = System.Drawing.Color.Transparent;
            this.grpObjects.Controls.Add(this.chkListBoxScripts);
            this.grpObjects.Controls.Add(this.lblScripts);
            this.grpObjects.Controls.Add(this.chkListBoxObjects);
            this.grpObjects.Controls.Add(this.chkListBoxLayout);
            this.grpObjects.Controls.Add(this.chkListBoxTableDef);
            this.grpObjects.Controls.Add(this.lblObjects);
            this.grpObjects.Controls.Add(this.lblLayouts);
            this.grpObjects.Controls.Add(this.lblTemplates);
            this.grpObjects.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.grpObjects.Location = new System.Drawing.Point(253, 102);
            this.grpObjects.Name = "grpObjects";
            this.grpObjects.Size = new System.Drawing.Size(706, 123);
            this.grpObjects.TabIndex = 21;
            this.grpObjects.TabStop = false;
            this.grpObjects.Text = "";
            // 
            // chkListBoxScripts
            // 
            this.chkListBoxScripts.CheckOnClick = true;
            this.chkListBoxScripts.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.chkListBoxScripts.FormattingEnabled = true;
            this.chkListBoxScripts.HorizontalScrollbar = true;
            this.chkListBoxScripts.Location = new System.Drawing.Point(534, 35);
            this.chkListBoxScripts.Name = "chkListBoxScripts";
            this.chkListBoxScripts.Size = new System.Drawing.Size(170, 79);
            this.chkListBoxScripts.TabIndex = 14;
            // 
            // lblScripts
            // 
            this.lblScripts.AutoSize = true;
            this.lblScripts.BackColor = System.Drawing.Color.Transparent;
            this.lblScripts.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblScripts.Location = new System.Drawing.Point(531, 19);
            this.lblScripts.Name = "lblScripts";
            this.lblScripts.Size = new System.Drawing.Size(39, 13);
            this.lblScripts.TabIndex = 15;
            this.lblScripts.Text = "";
            // 
            // grpImport
            // 
            this.grpImport.BackColor = System.Drawing.Color.Transparent;
            this.grpImport.Controls.Add(this.lblBackup);
            this.grpImport.Controls.Add(this._lnkBackupDatabase);
            this.grpImport.Controls.Add(this.lblImportComplete);
            this.grpImport.Controls.Add(this._btnImport);
            this.grpImport.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.grpImport.Location = new System.Drawing.Point(253, 239);
            this.grpImport.Name = "grpImport";
            this.grpImport.Size = new System.Drawing.Size(706, 50);
            this.grpImport.TabIndex = 22;
            this.grpImport.TabStop = false;
            this.grpImport.Text = "";
            // 
            // lblBackup
            // 
            this.lblBackup.AutoSize = true;
            this.lblBackup.Location = new System.Drawing.Point(249, 24);
            this.lblBackup.Name = "lblBackup";
            this.lblBackup.Size = new System.Drawing.Size(344, 13);
            this.lblBackup.TabIndex = 20;
            this.lblBackup.Text = "";
            // 
            // lnkBackupDatabase
            // 
            this._lnkBackupDatabase.AutoSize = true;
            this._lnkBackupDatabase.Location = new System.Drawing.Point(607, 24);
            this._lnkBackupDatabase.Name = "lnkBackupDatabase";
            this._lnkBackupDatabase.Size = new System.Drawing.Size(93, 13);
            this._lnkBackupDatabase.TabIndex = 19;
            this._lnkBackupDatabase.TabStop = true;
            this._lnkBackupDatabase.Text = "";
            this._lnkBackupDatabase.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkBackupDatabase_LinkClicked);
            // 
            // lblImportComplete
            // 
            this.lblImportComplete.AutoSize = true;
            this.lblImportComplete.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblImportComplete.ForeColor = System.Drawing.Color.Chocolate;
            this.lblImportComplete.Location = new System.Drawing.Point(98, 24);
            this.lblImportComplete.Name = "lblImportComplete";
            this.lblImportComplete.Size = new System.Drawing.Size(59, 13);
            this.lblImportComplete.TabIndex = 18;
            this.lblImportComplete.Text = "";
            this.lblImportComplete.Visible = false;
            // 
            // lblNote
            // 
            this._lblNote.AutoSize = true;
            this._lblNote.Location = new System.Drawing.Point(502, 228);
            this._lblNote.Name = "lblNote";
            this._lblNote.Size = new System.Drawing.Size(205, 13);
            this._lblNote.TabIndex = 27;
            this._lblNote.TabStop = true;
            this._lblNote.Text = "";
            this._lblNote.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblNote_LinkClicked);
            // 
            // grpLog
            // 
            this.grpLog.BackColor = System.Drawing.Color.Transparent;
            this.grpLog.Controls.Add(this.lstLog);
            this.grpLog.Controls.Add(this._btnSaveLog);
            this.grpLog.Font = new System.Drawing.Font("", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.grpLog.Location = new System.Drawing.Point(253, 303);
            this.grpLog.Name = "grpLog";
            this.grpLog.Size = new System.Drawing.Size(706, 162);
            this.grpLog.TabIndex = 23;
            this.grpLog.TabStop = false;
            this.grpLog.Text = "";
            this.grpLog.Visible = false;
            // 
            // treeTemplates
            // 
            this._treeTemplates.Location = new System.Drawing.Point(6, 19);
            this._treeTemplates.Name = "treeTemplates";
            this._treeTemplates.Size = new System.Drawing.Size(230, 398);
            this._treeTemplates.TabIndex = 24;
            this._treeTemplates.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.treeTemplates_AfterSelect);
            // 
            // grpTemplates
            // 
            this.grpTemplates.BackColor = System.Drawing.Color.Transparent;
            this.grpTemplates.Controls.Add(this._treeTemplates);
            this.grpTemplates.Location = new System.Drawing.Point(5, 42);
            this.grpTemplates.Name = "grpTemplates";
            this.grpTemplates.Size = new System.Drawing.Size(242, 423);
            this.grpTemplates.TabIndex = 26;
            this.grpTemplates.TabStop = false;
            this.grpTemplates.Text = "";
            // 
            // ImportSchema
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(967, 496);
            this.Controls.Add(this._lblNote);
            this.Controls.Add(this.grpTemplates);
            this.Controls.Add(this.grpLog);
            this.Controls.Add(this.grpImport);
            this.Controls.Add(this.grpObjects);
            this.Controls.Add(this.grpFile);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ImportSchema";
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "";
            this.Title = "";
            this.Load += new System.EventHandler(this.BaseDialog_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.grpFile, 0);
            this.Controls.SetChildIndex(this.grpObjects, 0);
            this.Controls.SetChildIndex(this.grpImport, 0);
            this.Controls.SetChildIndex(this.grpLog, 0);
            this.Controls.SetChildIndex(this.grpTemplates, 0);
            this.Controls.SetChildIndex(this._lblNote, 0);
            this.grpFile.ResumeLayout(false);
            this.grpFile.PerformLayout();
            this.grpObjects.ResumeLayout(false);
            this.grpObjects.PerformLayout();
            this.grpImport.ResumeLayout(false);
            this.grpImport.PerformLayout();
            this.grpLog.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this._treeTemplates).EndInit();
            this.grpTemplates.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// The setter detaches the click handler from the old button and attaches it to the new
        /// one, so swapping the control keeps a single subscription. Synchronized locks on the form
        /// instance for both get and set.
        /// </summary>
        internal System.Windows.Forms.Button btnOpenFile
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btnOpenFile;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnOpenFile != null)
                {
                    _btnOpenFile.Click -= btnOpenFile_Click;
                }
                _btnOpenFile = value;
                if (_btnOpenFile != null)
                {
                    _btnOpenFile.Click += btnOpenFile_Click;
                }
            }
        }

        /// <summary>
        /// Same swap pattern for the Import button and btnImport_Click.
        /// </summary>
        internal System.Windows.Forms.Button btnImport
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btnImport;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnImport != null)
                {
                    _btnImport.Click -= btnImport_Click;
                }
                _btnImport = value;
                if (_btnImport != null)
                {
                    _btnImport.Click += btnImport_Click;
                }
            }
        }

        /// <summary>
        /// Same swap pattern for the Save Log button and btnSaveLog_Click.
        /// </summary>
        internal System.Windows.Forms.Button btnSaveLog
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btnSaveLog;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnSaveLog != null)
                {
                    _btnSaveLog.Click -= btnSaveLog_Click;
                }
                _btnSaveLog = value;
                if (_btnSaveLog != null)
                {
                    _btnSaveLog.Click += btnSaveLog_Click;
                }
            }
        }

        /// <summary>
        /// Same swap pattern for the template tree, using the AfterSelect event instead of Click.
        /// </summary>
        internal Infragistics.Win.UltraWinTree.UltraTree treeTemplates
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _treeTemplates;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_treeTemplates != null)
                {
                    _treeTemplates.AfterSelect -= treeTemplates_AfterSelect;
                }
                _treeTemplates = value;
                if (_treeTemplates != null)
                {
                    _treeTemplates.AfterSelect += treeTemplates_AfterSelect;
                }
            }
        }

        /// <summary>
        /// Same swap pattern for the backup link, using LinkClicked.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lnkBackupDatabase
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _lnkBackupDatabase;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkBackupDatabase != null)
                {
                    _lnkBackupDatabase.LinkClicked -= lnkBackupDatabase_LinkClicked;
                }
                _lnkBackupDatabase = value;
                if (_lnkBackupDatabase != null)
                {
                    _lnkBackupDatabase.LinkClicked += lnkBackupDatabase_LinkClicked;
                }
            }
        }

        /// <summary>
        /// Same swap pattern for the footer note link, whose handler shows the footer note
        /// resource.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lblNote
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _lblNote;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lblNote != null)
                {
                    _lblNote.LinkClicked -= lblNote_LinkClicked;
                }
                _lblNote = value;
                if (_lblNote != null)
                {
                    _lblNote.LinkClicked += lblNote_LinkClicked;
                }
            }
        }
    }
}
