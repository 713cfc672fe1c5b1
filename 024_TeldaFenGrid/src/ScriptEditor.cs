/*
 * A dialog for editing one VB script kept by the metadata manager, with a syntax-highlighting
 * editor, a field tree and a compile error list. On load it creates and registers a script if none
 * was given, loads its source, registers parser namespaces and snippets, and builds a tree of
 * custom table fields, entity fields and history or activity type names that can be double-clicked
 * into the code. Saving copies the editor text into the script and calls the script manager's
 * CompileScripts. It lists errors and lets the user keep or revert the change. Ctrl+Save skips the
 * compile. Scripts triggered by the ACT event then reset the ACT script and can run the login
 * event.
 */
namespace TeldaFen.Grid
{
    using TeldaFen.Grid.Layout;
    using TeldaFen.Grid.Scripting;

    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Windows.Forms;

    using QWhale.Editor;
    using QWhale.Editor.TextSource;
    using QWhale.Syntax;
    using QWhale.Syntax.Lexer;
    using QWhale.Syntax.Parsers;

    using TeldaFen.Grid.Properties;

    public partial class ScriptEditor : BaseDialog
    {
        /// <summary>
        /// Only builds the controls; source, tree and title are filled in on Load, so Script must
        /// be assigned before the form is shown if an existing script is to be edited.
        /// </summary>
        public ScriptEditor()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Order matters here: Script must exist before its source, name and edit stamp are read
        /// further down.
        /// </summary>
        private void ScriptEditor_Load(object sender, EventArgs e)
        {
            this.btnOK.Text = "Save";
            this.btnCancel.Text = "Cancel";

            //Create a new script if we don't have one
            if (this.Script == null)
            {
                // With no script supplied, a new one is created and added to the script manager at
                // once, before the user has saved anything.
                this.Script = new Script(this.MetadataManager);
                this.MetadataManager.ScriptManager.AddScript(this.Script);
            }

            // vbtextsource is the editor's Source (wired in InitializeComponent), so setting its
            // Text fills VbEditor1.
            this.vbtextsource.Text = this.Script.SourceCode;

            //Register namespaces
            this.VbParser.RegisterNamespace("TeldaFen.Grid");
            this.VbParser.RegisterAllAssemblies();

            //Prime snippets
            string snippets = Resources.VB_syntax;
            // Snippet definitions come from a resource string, so they are read through a
            // StringReader rather than from a file.
            this.VbParser.CodeSnippets.LoadStream(new StringReader(snippets));

            //Build field tree
            TreeNode CTMroot;
            // Each custom table becomes a root node keyed by its Name and labelled with its
            // DisplayName. The table is kept in Tag, but double-clicking a table node inserts
            // nothing, because treeFields_DoubleClick only acts on string and FieldClass tags.
            foreach (CustomTable tbl in this.MetadataManager.CTM.CustomTables)
            {
                CTMroot = (TreeNode)treeFields.Nodes.Add(tbl.Name, tbl.DisplayName);
                CTMroot.Tag = (object)tbl;

                //Sort our fields
                var sortedFields = new System.Collections.Generic.SortedDictionary<string, FieldClass>();

                foreach (FieldClass f in tbl.FieldDescriptors)
                {
                    // Related entity fields are left out of the tree. As in the entity loop below,
                    // the first field with a given display name wins.
                    if (f.IsRelatedEntityField || sortedFields.ContainsKey(f.DisplayName))
                        continue;

                    // The SortedDictionary orders children by display name and drops later
                    // duplicates; fields "Zip", "City", "City" give two nodes, City then Zip,
                    // holding the first City field.
                    sortedFields.Add(f.DisplayName, f);
                }

                foreach (FieldClass f in sortedFields.Values)
                {
                    // The FieldClass goes in Tag so that a double-click inserts its DisplayName
                    // into the code.
                    TreeNode node2 = (TreeNode)CTMroot.Nodes.Add(f.Name, f.DisplayName);
                    node2.Tag = (object)f;
                }
            }

            //Add ACT entities
            foreach (ACTEntity ent in this.MetadataManager.ATM.ACTEntities)
            {
                // Entity roots are added by display text only, with no key, unlike the table roots
                // above.
                TreeNode actroot = (TreeNode)treeFields.Nodes.Add(ent.DisplayName);
                actroot.Tag = (object)ent;

                //Sort our fields
                var fields = new System.Collections.Generic.SortedDictionary<string, FieldClass>();
                foreach (FieldClass f in ent.FieldDescriptors)
                {
                    if (f.IsRelatedEntityField)
                        continue;

                    // Same de-duplication as for tables: the first field with a display name is
                    // kept.
                    if (!fields.ContainsKey(f.DisplayName))
                        fields.Add(f.DisplayName, f);
                }

                foreach (FieldClass f in fields.Values)
                {
                    TreeNode node2 = (TreeNode)actroot.Nodes.Add(f.Name, f.DisplayName);
                    node2.Tag = (object)f;
                }

                //History entries
                if (ent.EntityType == EntityTypes.History)
                {
                    // History entities get an extra "Event" node with no Tag, so double-clicking
                    // it inserts nothing. Its children carry the history type name as a string
                    // Tag.
                    TreeNode events = (TreeNode)actroot.Nodes.Add("Event");

                    // GetHistoryTypes is cast to a HistoryType array so each item's Name can be
                    // read.
                    var histtypes = (Act.Framework.Histories.HistoryType[])this.MetadataManager.ActFwk.Histories.GetHistoryTypes();
                    foreach (Act.Framework.Histories.HistoryType item in histtypes)
                    {
                        TreeNode node2 = (TreeNode)events.Nodes.Add(item.Name);
                        node2.Tag = (object)item.Name;
                    }
                }
                else if (ent.EntityType == EntityTypes.Activity)
                {
                    // Activity entities get the same "Event" branch, filled with activity type
                    // names.
                    TreeNode events = (TreeNode)actroot.Nodes.Add("Event");

                    var histtypes = (Act.Framework.Activities.ActivityType[])this.MetadataManager.ActFwk.Activities.GetActivityTypes();
                    foreach (Act.Framework.Activities.ActivityType item in histtypes)
                    {
                        TreeNode node2 = (TreeNode)events.Nodes.Add(item.Name);
                        node2.Tag = (object)item.Name;
                    }

                }
            }

            // The script name is appended to the title set in InitializeComponent, e.g. "Script
            // Editor - Startup".
            this.Title = this.Title + " - " + this.Script.Name;

            //Show last edit information
            if (this.Script.LastEditDate.ToString() == DateTime.MinValue.ToString())
                this.lblStatus.Text = "";
            else
                this.lblStatus.Text = "Version: " + this.Script.Version.ToString() + "    Last edited: " + this.Script.LastEditDate.ToString() + " by " + this.Script.LastEditUser;
        }

        /// <summary>
        /// The base handler runs first. This method then decides whether the save goes ahead;
        /// setting DialogResult to None below keeps the dialog open.
        /// </summary>
        protected override void btnOK_Click(object sender, EventArgs e)
        {
            base.btnOK_Click(sender, e);

            //Save new state, keep the old one in case the user backs out
            string oldSource = this.Script.SourceCode;
            // The edited text goes into the script before compiling. oldSource is kept so that a
            // declined save can put the previous text back.
            this.Script.SourceCode = this.vbtextsource.Text;

            //Check for control
            if (ModifierKeys == Keys.Control)
            {
                //Increment version number
                this.Script.Version++;

                //Inc date and user
                this.Script.LastEditDate = DateTime.Now;
                // This branch runs only when Ctrl alone is held at click time (exact equality, so
                // Ctrl+Shift compiles). It skips compilation but still bumps the version and
                // stamps date and user.
                this.Script.LastEditUser = MetadataManager.ActFwk.CurrentUser.DisplayName;
            }
            else
            {
                //Compile scripts
                CompilerResults results = (CompilerResults)this.MetadataManager.ScriptManager.CompileScripts();

                // On a null result the method returns after the message. The new source stays in
                // the script, and the version and edit stamp are left unchanged.
                if (results == null)
                {
                    System.Windows.Forms.MessageBox.Show("The scripts could not be compiled.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                //If we have errors, add to our list
                if (results.Errors.Count > 0)
                {
                    // The list is cleared before refilling so it shows only this compile's errors.
                    ListView1.Items.Clear();

                    foreach (CompilerError err in results.Errors)
                    {
                        // Warnings are not listed, but the prompt below counts them. With 2 errors
                        // and 1 warning, 2 rows appear and the message says 3.
                        if (err.IsWarning)
                            continue;

                        ListViewItem item = new ListViewItem(err.ErrorText);
                        // The second column holds the line number that ListView1_DoubleClick
                        // parses back. The third holds the file name without extension, and the
                        // column number is kept in Tag.
                        item.SubItems.Add(err.Line.ToString());
                        item.SubItems.Add(Path.GetFileNameWithoutExtension(err.FileName));
                        item.Tag = err.Column;

                        ListView1.Items.Add(item);
                        
                    }

                    // No is the default button. Answering No restores the old source and keeps the
                    // dialog open without touching the version; Yes falls through to the version
                    // stamp.
                    if (System.Windows.Forms.DialogResult.No == System.Windows.Forms.MessageBox.Show(String.Format("Compile Fail: {0} errors or warnings.\n\nWould you like to save this script anyway?", results.Errors.Count), AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                    {
                        this.Script.SourceCode = oldSource;
                        DialogResult = DialogResult.None;
                        return;
                    }
                }

                //Increment version number
                this.Script.Version++;

                //Inc date and user
                this.Script.LastEditDate = DateTime.Now;
                // Reached after a clean compile or when the user chose to save despite errors.
                this.Script.LastEditUser = MetadataManager.ActFwk.CurrentUser.DisplayName;
            }

            //If the event was ACT, reset the ACT script and optionally run the login event
            if (this.Script.TriggerEvent == TeldaFen.Grid.Scripting.ScriptManager.Events.ACT)
            {
                // Runs after either save branch, but not after the early returns above.
                this.MetadataManager.ScriptManager.ResetACTScript();

                // The login handler is called directly with null sender and arguments.
                if (System.Windows.Forms.MessageBox.Show("Would you like to run the login event now?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                {
                    //Call the login event to make sure project is setup properly
                    this.MetadataManager.ScriptManager.ACTApp_Logon(null, null);
                }
            }
        }

        ////////////////////////////////////////
        //Event: Goto line
        ////////////////////////////////////////
        private void ListView1_DoubleClick(object sender, EventArgs e)
        {
            //Get line number
            int nLine = Convert.ToInt32(ListView1.SelectedItems[0].SubItems[1].Text);

            // The text source and the visible editor are both moved to the error's line parsed
            // from the list row.
            this.vbtextsource.MoveToLine(nLine);
            this.VbEditor1.MoveToLine(nLine);
        }

        ////////////////////////////////////////
        //Event: User clicked Reset
        ////////////////////////////////////////
        private void btnReset_Click(object sender, EventArgs e)
        {
            // Nothing changes unless the user confirms. The editor text is replaced only in the
            // editor, and the script keeps its source until Save.
            if (System.Windows.Forms.MessageBox.Show("Replace the current code with the default script?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != System.Windows.Forms.DialogResult.Yes)
                return;

            // The Ultra check must come before the plain screen check, because both need a
            // non-null Screen. Field scripts come next, and anything else gets the exit screen
            // template.
            if (Script.Screen != null && Script.Screen.ScreenType == TeldaFen.Grid.Layout.Screen.ScreenTypes.Ultra)
            {
                vbtextsource.Text = Resources.SECreateUltraScreen;
            }
            else if (Script.Screen != null)
            {
                vbtextsource.Text = Resources.SECreateScreen;
            }
            else if (Script.Field != null)
            {
                vbtextsource.Text = Resources.SECreateField;
            }
            else
            {
                vbtextsource.Text = Resources.SEExitScreen;
            }

            // The template's SXXX placeholder becomes the script name with spaces turned into
            // underscores, so "My Script" gives "My_Script".
            vbtextsource.Text = vbtextsource.Text.Replace("SXXX", Script.Name.Replace(" ", "_"));
        }

        ////////////////////////////////////////
        //Event: Help
        ////////////////////////////////////////
        private void btnHelp_Click(object sender, EventArgs e)
        {
            // Without Ctrl, Value is left as ScriptEditorHelp sets it. With Ctrl, the help text is
            // chosen by the script's trigger event.
            ScriptEditorHelp f = new ScriptEditorHelp();

            if (ModifierKeys == Keys.Control)
            {
                if (Script.TriggerEvent == TeldaFen.Grid.Scripting.ScriptManager.Events.ExitScreen)
                {
                    f.Value = Properties.Resources.SHExitScreen;
                }
                else if (Script.TriggerEvent == TeldaFen.Grid.Scripting.ScriptManager.Events.ExitField)
                {
                    f.Value = Properties.Resources.SHExitField;
                }
                else
                {
                    f.Value = Properties.Resources.SHCreateScreen;
                }
            }

            // Modal, then disposed here because a form shown with ShowDialog is not disposed on
            // close.
            f.ShowDialog();
            f.Dispose();
        }

        ///////////////////////////////////////////
        //Event: Code snippets
        ///////////////////////////////////////////
        private void btnSnippets_Click(object sender, EventArgs e)
        {
            // Opens the editor's code snippet picker, fed by the snippets loaded on Load.
            this.VbEditor1.CodeSnippets();
        }

        ///////////////////////////////////////////
        //Pulse the snippets button for a while
        ///////////////////////////////////////////
        private void _tmrFadeOutSnippets_Tick(object sender, EventArgs e)
        {
            // Driven by the timer, which starts enabled with a 10 ms interval. Each tick moves R,
            // G and B together by one. _fRed starts false, so the button darkens from
            // SystemColors.Control until R drops below 210, then brightens until R passes 250,
            // giving a swing of about 209 to 251.
            Color color;

            if (_fRed)
            {
                btnSnippets.BackColor = Color.FromArgb(255, btnSnippets.BackColor.R + 1, btnSnippets.BackColor.G + 1, btnSnippets.BackColor.B + 1);
            }
            else
            {
                btnSnippets.BackColor = Color.FromArgb(255, btnSnippets.BackColor.R - 1, btnSnippets.BackColor.G - 1, btnSnippets.BackColor.B - 1);
            }

            color = btnSnippets.BackColor;
            if (color.R > 250)
                _fRed = false;
            else if (color.R < 210)
                _fRed = true;

            _nButtonCalls++;
            // The counter is checked after incrementing, so the pulse stops on the 601st tick and
            // the button returns to the system colour.
            if (_nButtonCalls > 600)
            {
                this.tmrFadeOutSnippets.Enabled = false;
                btnSnippets.BackColor = SystemColors.Control;
            }
        }

        ////////////////////////////////////////
        //Event: choose field guid
        ////////////////////////////////////////
        private void treeFields_DoubleClick(object sender, EventArgs e)
        {
            // Only exact types are matched. Event type names (string tags) go through
            // Parser.GetString, and FieldClass tags insert the DisplayName at the editor position.
            // Tables, entities and Event nodes insert nothing.
            object obj = treeFields.SelectedNode.Tag;

            if (obj != null)
            {
                if (obj.GetType() == typeof(string))
                    vbtextsource.Insert((string)Parser.GetString(obj));
                else if (obj.GetType() == typeof(FieldClass))
                    vbtextsource.Insert(((FieldClass)obj).DisplayName);
            }
        }

        //////////////////////////////////////////////////
        //Dispose of un-managed resource handles
        //////////////////////////////////////////////////
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // components owns the editor, text source, context menu and timer created with it in
            // InitializeComponent.
            if (disposing && (components != null))
                components.Dispose();

            base.Dispose(disposing);
        }

        /// <summary>
        /// Read-only; the dialog reads it on Load and Save but never assigns it.
        /// </summary>
        private MetaDataManager MetadataManager
        {
            get { return _metadataManager; }
        }
        private MetaDataManager _metadataManager;

        /// <summary>
        /// Set by the caller before showing the dialog. Load replaces null with a new registered
        /// script.
        /// </summary>
        public TeldaFen.Grid.Scripting.Script Script
        {
            get { return _script; }
            set { _script = value; }
        }
        private TeldaFen.Grid.Scripting.Script _script;
        /// <summary>
        /// Counts pulse ticks; the timer is stopped once it passes 600.
        /// </summary>
        private int _nButtonCalls = 0;
        /// <summary>
        /// Pulse direction: true raises the colour components, false lowers them.
        /// </summary>
        private bool _fRed = false;
        private System.ComponentModel.IContainer components;
        internal ToolStrip ToolStrip1;
        internal SplitContainer SplitContainer2;        
        private ListView _listView1;
        internal ColumnHeader ColumnHeader3;
        internal ColumnHeader ColumnHeader2;
        private ToolStripButton _btnReset;
        private ToolStripButton _btnHelp;
        internal StatusStrip StatusStrip1;
        private ToolStripButton _btnSnippets;
        internal ToolStripStatusLabel lblStatus;
        private System.Windows.Forms.Timer _tmrFadeOutSnippets;
        internal ContextMenuStrip ctxRTF;
        internal ToolStripMenuItem mnuUndo;
        internal ToolStripSeparator Separator2;
        internal ToolStripMenuItem mnuCut;
        internal ToolStripMenuItem mnuCopy;
        internal ToolStripMenuItem mnuPaste;
        internal ColumnHeader ColumnHeader1;
        /// <summary>
        /// The editor takes its text from vbtextsource and its highlighting from VbParser, both
        /// wired in InitializeComponent.
        /// </summary>
        internal QWhale.Editor.SyntaxEdit VbEditor1;
        internal QWhale.Syntax.Parsers.VbParser VbParser;
        internal QWhale.Editor.TextSource.TextSource vbtextsource;
        internal SplitContainer SplitContainer3;
        private TreeView _treeFields;

      
        /// <summary>
        /// Designer layout: the toolbar on top, the editor with the field tree at its right, and
        /// the error list beneath them. Handlers are attached here to the backing fields directly,
        /// so the property setters below are not involved.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ScriptEditor));
            this.ToolStrip1 = new System.Windows.Forms.ToolStrip();
            this._btnSnippets = new System.Windows.Forms.ToolStripButton();
            this._btnReset = new System.Windows.Forms.ToolStripButton();
            this._btnHelp = new System.Windows.Forms.ToolStripButton();
            this.SplitContainer2 = new System.Windows.Forms.SplitContainer();
            this.SplitContainer3 = new System.Windows.Forms.SplitContainer();
            this.VbEditor1 = new QWhale.Editor.SyntaxEdit(this.components);
            this.VbParser = new QWhale.Syntax.Parsers.VbParser();
            this.vbtextsource = new QWhale.Editor.TextSource.TextSource(this.components);
            this._treeFields = new System.Windows.Forms.TreeView();
            this._listView1 = new System.Windows.Forms.ListView();
            this.ColumnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.ColumnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.ColumnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.ctxRTF = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuUndo = new System.Windows.Forms.ToolStripMenuItem();
            this.Separator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuCut = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuPaste = new System.Windows.Forms.ToolStripMenuItem();
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this._tmrFadeOutSnippets = new System.Windows.Forms.Timer(this.components);
            this.ToolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer2)).BeginInit();
            this.SplitContainer2.Panel1.SuspendLayout();
            this.SplitContainer2.Panel2.SuspendLayout();
            this.SplitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer3)).BeginInit();
            this.SplitContainer3.Panel1.SuspendLayout();
            this.SplitContainer3.Panel2.SuspendLayout();
            this.SplitContainer3.SuspendLayout();
            this.ctxRTF.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 631);
            this.pnlFooter.Size = new System.Drawing.Size(952, 31);
            // 
            // ToolStrip1
            // 
            this.ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this._btnSnippets,
            this._btnReset,
            this._btnHelp});
            this.ToolStrip1.Location = new System.Drawing.Point(0, 36);
            this.ToolStrip1.Name = "ToolStrip1";
            this.ToolStrip1.Size = new System.Drawing.Size(952, 25);
            this.ToolStrip1.TabIndex = 4;
            this.ToolStrip1.Text = "ToolStrip1";
            // 
            // _btnSnippets
            // 
            this._btnSnippets.BackColor = System.Drawing.SystemColors.Control;
            this._btnSnippets.Image = global::TeldaFen.Grid.Properties.Resources.Snippet;
            this._btnSnippets.ImageTransparentColor = System.Drawing.Color.Magenta;
            this._btnSnippets.Name = "_btnSnippets";
            this._btnSnippets.Size = new System.Drawing.Size(99, 22);
            this._btnSnippets.Text = "Code Snippets";
            this._btnSnippets.ToolTipText = "Code Snippets";
            this._btnSnippets.Click += new System.EventHandler(this.btnSnippets_Click);
            // 
            // _btnReset
            // 
            this._btnReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this._btnReset.Image = ((System.Drawing.Image)(resources.GetObject("_btnReset.Image")));
            this._btnReset.ImageTransparentColor = System.Drawing.Color.Magenta;
            this._btnReset.Name = "_btnReset";
            this._btnReset.Size = new System.Drawing.Size(39, 22);
            this._btnReset.Text = "Reset";
            this._btnReset.ToolTipText = "Reset Code";
            this._btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // _btnHelp
            // 
            this._btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this._btnHelp.Image = ((System.Drawing.Image)(resources.GetObject("_btnHelp.Image")));
            this._btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta;
            this._btnHelp.Name = "_btnHelp";
            this._btnHelp.Size = new System.Drawing.Size(36, 22);
            this._btnHelp.Text = "Help";
            this._btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // SplitContainer2
            // 
            this.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer2.Location = new System.Drawing.Point(0, 61);
            this.SplitContainer2.Name = "SplitContainer2";
            this.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // SplitContainer2.Panel1
            // 
            this.SplitContainer2.Panel1.Controls.Add(this.SplitContainer3);
            // 
            // SplitContainer2.Panel2
            // 
            this.SplitContainer2.Panel2.Controls.Add(this.ListView1);
            this.SplitContainer2.Size = new System.Drawing.Size(952, 548);
            this.SplitContainer2.SplitterDistance = 421;
            this.SplitContainer2.TabIndex = 5;
            // 
            // SplitContainer3
            // 
            this.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer3.Location = new System.Drawing.Point(0, 0);
            this.SplitContainer3.Name = "SplitContainer3";
            // 
            // SplitContainer3.Panel1
            // 
            this.SplitContainer3.Panel1.Controls.Add(this.VbEditor1);
            // 
            // SplitContainer3.Panel2
            // 
            this.SplitContainer3.Panel2.Controls.Add(this.treeFields);
            this.SplitContainer3.Size = new System.Drawing.Size(952, 421);
            this.SplitContainer3.SplitterDistance = 822;
            this.SplitContainer3.TabIndex = 1;
            // 
            // VbEditor1
            // 
            this.VbEditor1.BackColor = System.Drawing.SystemColors.Window;
            this.VbEditor1.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.VbEditor1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.VbEditor1.Font = new System.Drawing.Font("Consolas", 10F);
            this.VbEditor1.Gutter.Options = ((QWhale.Editor.GutterOptions)(25));
            this.VbEditor1.Lexer = this.VbParser;
            this.VbEditor1.Location = new System.Drawing.Point(0, 0);
            this.VbEditor1.Name = "VbEditor1";
            this.VbEditor1.Size = new System.Drawing.Size(822, 421);
            this.VbEditor1.Source = this.vbtextsource;
            this.VbEditor1.TabIndex = 0;
            // 
            // VbParser
            // 
            this.VbParser.DefaultState = 0;
            this.VbParser.Options = ((QWhale.Syntax.SyntaxOptions)(991));
            this.VbParser.XmlScheme = resources.GetString("VbParser.XmlScheme");
            // 
            // vbtextsource
            // 
            this.vbtextsource.Lexer = this.VbParser;
            // 
            // treeFields
            // 
            this.treeFields.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeFields.Location = new System.Drawing.Point(0, 0);
            this.treeFields.Name = "treeFields";
            this.treeFields.Size = new System.Drawing.Size(126, 421);
            this.treeFields.TabIndex = 0;
            this.treeFields.DoubleClick += new System.EventHandler(this.treeFields_DoubleClick);
            // 
            // ListView1
            // 
            this.ListView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.ColumnHeader3,
            this.ColumnHeader2,
            this.ColumnHeader1});
            this.ListView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ListView1.HideSelection = false;
            this.ListView1.Location = new System.Drawing.Point(0, 0);
            this.ListView1.Name = "ListView1";
            this.ListView1.Size = new System.Drawing.Size(952, 123);
            this.ListView1.TabIndex = 0;
            this.ListView1.UseCompatibleStateImageBehavior = false;
            this.ListView1.View = System.Windows.Forms.View.Details;
            this.ListView1.DoubleClick += new System.EventHandler(this.ListView1_DoubleClick);
            // 
            // ColumnHeader3
            // 
            this.ColumnHeader3.Text = "Description";
            this.ColumnHeader3.Width = 566;
            // 
            // ColumnHeader2
            // 
            this.ColumnHeader2.Text = "Line";
            this.ColumnHeader2.Width = 84;
            // 
            // ColumnHeader1
            // 
            this.ColumnHeader1.Text = "Column";
            this.ColumnHeader1.Width = 162;
            // 
            // ctxRTF
            // 
            this.ctxRTF.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuUndo,
            this.Separator2,
            this.mnuCut,
            this.mnuCopy,
            this.mnuPaste});
            this.ctxRTF.Name = "ctxRichText";
            this.ctxRTF.Size = new System.Drawing.Size(145, 98);
            // 
            // mnuUndo
            // 
            this.mnuUndo.Name = "mnuUndo";
            this.mnuUndo.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Z)));
            this.mnuUndo.Size = new System.Drawing.Size(144, 22);
            this.mnuUndo.Text = "&Undo";
            // 
            // Separator2
            // 
            this.Separator2.Name = "Separator2";
            this.Separator2.Size = new System.Drawing.Size(141, 6);
            // 
            // mnuCut
            // 
            this.mnuCut.Name = "mnuCut";
            this.mnuCut.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.X)));
            this.mnuCut.Size = new System.Drawing.Size(144, 22);
            this.mnuCut.Text = "C&ut";
            // 
            // mnuCopy
            // 
            this.mnuCopy.Name = "mnuCopy";
            this.mnuCopy.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.C)));
            this.mnuCopy.Size = new System.Drawing.Size(144, 22);
            this.mnuCopy.Text = "&Copy";
            // 
            // mnuPaste
            // 
            this.mnuPaste.Name = "mnuPaste";
            this.mnuPaste.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.V)));
            this.mnuPaste.Size = new System.Drawing.Size(144, 22);
            this.mnuPaste.Text = "&Paste";
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblStatus});
            this.StatusStrip1.Location = new System.Drawing.Point(0, 609);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new System.Drawing.Size(952, 22);
            this.StatusStrip1.SizingGrip = false;
            this.StatusStrip1.TabIndex = 6;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // lblStatus
            // 
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(75, 17);
            this.lblStatus.Text = "Ready...";
            // 
            // _tmrFadeOutSnippets
            // 
            this._tmrFadeOutSnippets.Enabled = true;
            this._tmrFadeOutSnippets.Interval = 10;
            this._tmrFadeOutSnippets.Tick += new System.EventHandler(this._tmrFadeOutSnippets_Tick);
            // 
            // ScriptEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(952, 662);
            this.Controls.Add(this.SplitContainer2);
            this.Controls.Add(this.ToolStrip1);
            this.Controls.Add(this.StatusStrip1);
            this.Name = "ScriptEditor";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Script Editor";
            this.Title = "Script Editor";
            this.Load += new System.EventHandler(this.ScriptEditor_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.StatusStrip1, 0);
            this.Controls.SetChildIndex(this.ToolStrip1, 0);
            this.Controls.SetChildIndex(this.SplitContainer2, 0);
            this.ToolStrip1.ResumeLayout(false);
            this.ToolStrip1.PerformLayout();
            this.SplitContainer2.Panel1.ResumeLayout(false);
            this.SplitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer2)).EndInit();
            this.SplitContainer2.ResumeLayout(false);
            this.SplitContainer3.Panel1.ResumeLayout(false);
            this.SplitContainer3.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer3)).EndInit();
            this.SplitContainer3.ResumeLayout(false);
            this.ctxRTF.ResumeLayout(false);
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Each wrapper property's setter detaches the handler from the old control and attaches it
        /// to the new one, so swapping a control keeps exactly one subscription. Synchronized
        /// accessors lock on the form instance.
        /// </summary>
        internal ListView ListView1
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._listView1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._listView1 != null)
                {
                    this._listView1.DoubleClick -= new EventHandler(this.ListView1_DoubleClick);
                }
                this._listView1 = value;
                if (this._listView1 != null)
                {
                    this._listView1.DoubleClick += new EventHandler(this.ListView1_DoubleClick);
                }
            }
        }

        /// <summary>
        /// Same handler-moving wrapper, for the Reset button's Click.
        /// </summary>
        internal ToolStripButton btnReset
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._btnReset;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._btnReset != null)
                {
                    this._btnReset.Click -= new EventHandler(this.btnReset_Click);
                }
                this._btnReset = value;
                if (this._btnReset != null)
                {
                    this._btnReset.Click += new EventHandler(this.btnReset_Click);
                }
            }
        }

        /// <summary>
        /// Same wrapper for the Help button's Click.
        /// </summary>
        internal ToolStripButton btnHelp
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._btnHelp;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._btnHelp != null)
                {
                    this._btnHelp.Click -= new EventHandler(this.btnHelp_Click);
                }
                this._btnHelp = value;
                if (this._btnHelp != null)
                {
                    this._btnHelp.Click += new EventHandler(this.btnHelp_Click);
                }
            }
        }

        /// <summary>
        /// Same wrapper for the snippets button. The pulse timer also reads it to change its back
        /// colour.
        /// </summary>
        internal ToolStripButton btnSnippets
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._btnSnippets;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._btnSnippets != null)
                {
                    this._btnSnippets.Click -= new EventHandler(this.btnSnippets_Click);
                }
                this._btnSnippets = value;
                if (this._btnSnippets != null)
                {
                    this._btnSnippets.Click += new EventHandler(this.btnSnippets_Click);
                }
            }
        }

        /// <summary>
        /// Same wrapper for the timer's Tick. The tick handler uses it to disable the timer after
        /// 600 ticks.
        /// </summary>
        internal System.Windows.Forms.Timer tmrFadeOutSnippets
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._tmrFadeOutSnippets;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._tmrFadeOutSnippets != null)
                {
                    this._tmrFadeOutSnippets.Tick -= new EventHandler(this._tmrFadeOutSnippets_Tick);
                }
                this._tmrFadeOutSnippets = value;
                if (this._tmrFadeOutSnippets != null)
                {
                    this._tmrFadeOutSnippets.Tick += new EventHandler(this._tmrFadeOutSnippets_Tick);
                }
            }
        }

        /// <summary>
        /// Same wrapper for the field tree's DoubleClick. Load also fills its nodes through this
        /// property.
        /// </summary>
        internal TreeView treeFields
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return this._treeFields;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._treeFields != null)
                {
                    this._treeFields.DoubleClick -= new EventHandler(this.treeFields_DoubleClick);
                }
                this._treeFields = value;
                if (this._treeFields != null)
                {
                    this._treeFields.DoubleClick += new EventHandler(this.treeFields_DoubleClick);
                }
            }
        }
    }
}
