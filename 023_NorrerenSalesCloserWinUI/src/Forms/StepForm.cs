/*
 * Edits one step of a sales process stage in a dialog: its title, description, required flag, an
 * ordered list of tips and a list of assets (copied files, shortcut files, folder paths and
 * links). The constructor takes the stage, the process and the DataSettings object, plus the step
 * to edit or null for a new one. On load the step is copied into the controls, and each tip or
 * asset control keeps its model object in Tag while alTipList and alAssetList hold the same
 * objects. Command updates enable OK only once an edit has set IsFormDirty. On save the step is
 * written into the stage's step array, and that array is then pushed into the matching stage of
 * the process and of the matching process in DataSettings.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;

using System.Windows.Forms;

using Norreren.CommandManagement;
using Norreren.Logging;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.BaseControls;
using Norreren.SalesCloser.WinUI.BaseForms;

namespace Norreren.SalesCloser.WinUI.Forms
{
    public class StepForm : BaseDialogForm
    {
        #region Constructors

        /// <summary>
        /// Edit mode and the step are passed separately: SaveFormData creates a new step only when
        /// step is null, and appends to the stage only when isEditMode is false, so an edited step
        /// must already be in the stage's step array.
        /// </summary>
        public StepForm(SMStage stage, DataSettings dataSettings, bool isEditMode, SMStep step, SMProcess process)
        {
            log.Debug("AddStepForm");

            InitializeComponent();

            m_stage = stage;
            m_dataSettings = dataSettings;
            m_process = process;
            m_step = step;
            bIsInEditMode = isEditMode;

            // Setup the Form
            if (bIsInEditMode)
                this.Text = GlobalUtils.getResourceString("msg.step.edit");
            else
                this.Text = GlobalUtils.getResourceString("msg.step.add");
            
            SetFormTitle();
        }

        #endregion

        #region Event Handling

        protected override void OnForm_Load(object sender, EventArgs e)
        {
            // InitStepForm runs before the base load handler; assigning non-empty text to tbTitle
            // or tbTitleDescription there fires their TextChanged handlers, which set IsFormDirty.
            InitStepForm();
            base.OnForm_Load(sender, e);
        }
        /// <summary>
        /// Returns at once when m_step is null, leaving the controls empty; null entries in the tip
        /// and asset arrays are skipped.
        /// </summary>
        private void InitStepForm()
        {
            // Populate controls
            if (m_step == null)
                return;

            tbTitle.Text = m_step.StepTitle;
            tbTitleDescription.Text = m_step.StepDescription;
            cbRequired.Checked = m_step.IsRequired;
            if ((m_step.TipList != null) && (m_step.TipList.Length != 0))
            {
                for (int i = 0; i < m_step.TipList.Length; i++)
                    if (m_step.TipList[i] != null)
                        addTip(m_step.TipList[i]);
            }
            if ((m_step.AssetList != null) && (m_step.AssetList.Length != 0))
            {
                for (int i = 0; i < m_step.AssetList.Length; i++)
                    if (m_step.AssetList[i] != null)
                        addAsset(m_step.AssetList[i]);
            }
        }
        /// <summary>
        /// The control's Tag and alTipList point to the same SMTip, which is how OnTipDeleted finds
        /// what to remove and how SaveFormData reads tips back. The name suffix comes from ind,
        /// which tips and assets share, so names stay unique across both panels.
        /// </summary>
        private void addTip(SMTip tip)
        {
            SMTipControl tc = new SMTipControl();
            tc.Name        = "tcTip" + ind;
            tc.TipDeleted += new DelegateTipDeleted(OnTipDeleted);
            tc.Tag = tip;

            this.flpTips.Controls.Add(tc);
            ind++;

            alTipList.Add(tip);

            tc.tbTip.Text = tip.TipDetails;
        }
        private void addAsset(SMAsset asset)
        {
            SMAssetControl ac = new SMAssetControl();
            ac.Name         = "acAsset" + ind;
            ac.AssetDeleted += new DelegateAssetDeleted(OnAssetDeleted);
            // A location starting with "http" or "www" is shown as it stands; any other asset
            // shows its file name, so a copied file is labelled with the name part of its saved
            // path.
            if ((asset.AssetLocation != "") && (asset.AssetLocation.StartsWith("http") || asset.AssetLocation.StartsWith("www")))
                ac.lblAsset.Text  = asset.AssetLocation;
            else
                ac.lblAsset.Text  = asset.AssetFileName;
            ac.Tag = asset;
            this.flpAssets.Controls.Add(ac);
            ind++;
            alAssetList.Add(asset);
        }
        
        #endregion

        #region CommandManager

        /// <summary>
        /// OK and TipRequired are registered with null execute handlers and only drive update
        /// callbacks; AddTip is the only command here that runs code when used.
        /// </summary>
        protected override void InitializeCommandManager()
        {
            // Create System Commands
            CommandManager.Commands.Add(new Command("OK",           null,                  new Command.UpdateHandler(UpdateCommandOK)));
            CommandManager.Commands.Add(new Command("TipRequired",  null,                  new Command.UpdateHandler(UpdateCommandTipRequired)));
            CommandManager.Commands.Add(new Command("AddTip",       new Command.ExecuteHandler(OnCommandAddTip), new Command.UpdateHandler(UpdateCommandAddTip)));

            // Put Command on Controls - Force enabled state into correct mode
            CommandManager.Commands["OK"].CommandInstances.Add(                 new object[] {btnOKNext});
            CommandManager.Commands["TipRequired"].CommandInstances.Add(        new object[] {cbRequired});
            CommandManager.Commands["AddTip"].CommandInstances.Add(             new object[] {btnAddTip});
        }
        private void OnCommandAddTip(Command cmd)
        {
            log.Info("OnCommandAddTip");

            SMTipControl tc = new SMTipControl();
            tc.Name           = "tcTip" + ind;
            tc.TipDeleted    += new DelegateTipDeleted(OnTipDeleted);
            // A new SMTipControl may start out showing the placeholder text from the resource
            // "msg.tip.description"; that text is drawn gray, and any other starting text black.
            if (tc.tbTip.Text.Equals(GlobalUtils.getResourceString("msg.tip.description")))
                tc.tbTip.ForeColor = Color.Gray;
            else
                tc.tbTip.ForeColor = Color.Black;
            this.flpTips.Controls.Add(tc);
            ind++;
            IsFormDirty = true;

            SMTip tip = new SMTip();
            tip.ID = Guid.NewGuid().ToString();
            // TipDetails is copied from whatever the control shows at creation, so a new tip
            // starts out holding the placeholder text if the control showed it.
            tip.TipDetails     = tc.tbTip.Text;

            tc.Tag = tip;
            alTipList.Add(tip);

            log.Info("/OnCommandAddTip");
        }
        protected override void UpdateCommandOK(Command cmd)
        {
            // OK is enabled only while IsFormDirty is true, so an unchanged dialog cannot be
            // confirmed.
            btnOKNext.Enabled = IsFormDirty;
        }
        private void UpdateCommandAddTip(Command cmd)
        {

        }
        private void UpdateCommandTipRequired(Command cmd)
        {

        }

        #endregion

        #region Images Lists Drag n' Drop Event Handling

        private void flpTips_DragEnter(object sender, DragEventArgs e)
        {
            // Every drag that enters the tip panel is accepted as a move, whatever its data;
            // flpTips_DragDrop ignores data that is not a tip.
            e.Effect = DragDropEffects.Move;
        }
        private void flpAssets_DragEnter(object sender, DragEventArgs e)
        {
            // flpAssets does not set AllowDrop and has no DragDrop handler, so this only sets the
            // effect.
            e.Effect = DragDropEffects.Move;
        }
        private void flpTips_DragDrop(object sender, DragEventArgs e)
        {
            // Look for direct hit
            SMTipControl tc = (SMTipControl)e.Data.GetData(typeof(SMTipControl));

            // If no direct hit, try to see if it is the root control
            SMTextBox rootControl = null;
            if (tc == null)
            {
                // The drag can carry the SMTextBox inside a tip instead of the tip itself, in
                // which case that text box's Parent is taken as the tip control.
                rootControl = (SMTextBox)e.Data.GetData(typeof(SMTextBox));
                if (rootControl != null)
                    tc = (SMTipControl)rootControl.Parent;
            }

            // Get the FlowLayoutPanel that was dropped on
            FlowLayoutPanel target = (FlowLayoutPanel)sender;
            // If neither type was found, the drop is ignored.
            if (tc == null)
                return;
            FlowLayoutPanel current = (FlowLayoutPanel)tc.Parent;

            // If different panel then move item and insert into postion
            if (current != target)
            {
                // Remove from current location and insert into target
                target.Controls.Add(tc);
                // A tip moved in from another panel is resized to the target's width and a height
                // of 50 pixels.
                tc.Size = new Size(target.Width, 50);

                // Insert relative to control we dropped it on
                Point p = target.PointToClient(new Point(e.X, e.Y));
                // GetChildAtPoint returns the control under the drop point, or null over empty
                // space. GetChildIndex with false then returns -1 instead of throwing, and
                // SetChildIndex with -1 moves the tip to the end. Because flpTips flows top-down
                // without wrapping, child order is the visual order, which SaveFormData reads back
                // as the tip order. Example: dropping the first of three tips onto the third gives
                // index 2, so the dragged tip becomes last.
                Control c = target.GetChildAtPoint(p);
                int index = target.Controls.GetChildIndex(c, false);
                target.Controls.SetChildIndex(tc, index);
                target.Invalidate();
                current.Invalidate();
            }
            else
            {
                // Insert relative to control we dropped it on
                Point p = target.PointToClient(new Point(e.X, e.Y));
                // Same reordering within one panel; dropping a tip onto itself leaves its index
                // unchanged.
                Control c = target.GetChildAtPoint(p);
                int index = target.Controls.GetChildIndex(c, false);
                target.Controls.SetChildIndex(tc, index);
                target.Invalidate();
            }
        }

        #endregion

        #region Events fired from Controls

        /// <summary>
        /// Removing both the control and its Tag object keeps the panel and alTipList in step;
        /// ArrayList.Remove drops the first equal entry and does nothing if there is none.
        /// </summary>
        private void OnTipDeleted(object sender, EventArgs e)
        {
            // Remove from the control
            flpTips.Controls.Remove((SMTipControl)sender);
            flpTips.Refresh();
            IsFormDirty = true;

            // Remove from the Form's object collection
            SMTip tip = (SMTip)((SMTipControl)sender).Tag;
            alTipList.Remove(tip);
        }
        /// <summary>
        /// Asset controls and alAssetList are kept in step the same way, and alAssetList is what
        /// SaveFormData stores as the step's assets.
        /// </summary>
        private void OnAssetDeleted(object sender, EventArgs e)
        {
            // Remove from the control
            flpAssets.Controls.Remove((SMAssetControl)sender);
            flpAssets.Refresh();
            IsFormDirty = true;

            // Remove from the Form's object collection
            SMAsset asset = (SMAsset)((SMAssetControl)sender).Tag;
            alAssetList.Remove(asset);
        }
        private void OnTitle_TextChanged(object sender, EventArgs e)
        {
            IsFormDirty = true;
        }
        private void OnTitleDescription_TextChanged(object sender, EventArgs e)
        {
            IsFormDirty = true;
        }
        /// <summary>
        /// Runs when the user confirms the save dialog. The chosen file's folder plus a backslash
        /// must equal InitialDirectory plus a backslash, compared as exact, case-sensitive strings.
        /// Example: with InitialDirectory D\Assets, choosing D\Assets\a.txt passes, while
        /// D\Other\a.txt shows the "msg.save" message and sets Cancel, which keeps the dialog open
        /// for another choice.
        /// </summary>
        private void OnSaveAsset_FileOk(object sender, CancelEventArgs e)
        {
            // Make sure they did not change the path
            string s = Path.GetDirectoryName(sfdSaveAsset.FileName) + "\\";
            if ( (sfdSaveAsset.InitialDirectory + "\\") != s)
            {
                GlobalUtils.Message(GlobalUtils.getResourceString("msg.save"));
                e.Cancel = true;
            }
        }

        #endregion

        #region Implementation of Virtual Methods

        /// <summary>
        /// Only the title must have text and the description may be empty; FieldIsValid reports any
        /// problem through epDialogErrorProvider, and its result is the whole validation result.
        /// </summary>
        protected override bool ValidateFormData()
        {			
            FormValidator.ControlValidator hasValue   = new FormValidator.ControlValidator(FormValidator.HasTextValidator);
            FormValidator.ControlValidator isDataValid = new FormValidator.ControlValidator(FormValidator.IsDataValid);

            // tbTitleDescription can be empty
            
            // Step Title
            return FormValidator.FieldIsValid(epDialogErrorProvider, tbTitle,   GlobalUtils.getResourceString("warn.steptitle.empty"), hasValue);
        }
        protected override void SaveFormData()
        {
            try
            {
                // Create new or use existing object from Calling Form
                SMStep step;
                // A null m_step means a new step with a fresh GUID; otherwise the caller's step
                // object is changed in place.
                if (m_step == null)
                {
                    step = new SMStep();
                    step.ID = Guid.NewGuid().ToString();
                }
                else
                    step = m_step;

                // Setup Step
                step.StepTitle = tbTitle.Text;
                step.StepDescription = tbTitleDescription.Text;
                step.IsRequired = cbRequired.Checked;
                // Assets are stored in the order they were added, while tips take their order from
                // the panel below.
                step.AssetList  = (SMAsset[])alAssetList.ToArray(typeof(SMAsset));

                // Setup Tips
                alTipList.Clear();
                // alTipList is rebuilt from the panel's child order so that drag-and-drop
                // reordering decides the saved tip order; each tip control's Tag holds its SMTip.
                for (int i = 0; i < flpTips.Controls.Count; i++)
                {
                    // We have to test type, otherwise we end up getting Textboxes
                    if (flpTips.Controls[i] is SMTipControl)
                    {
                        alTipList.Add((SMTip)flpTips.Controls[i].Tag);
                    }
                }
                step.TipList  = (SMTip[])alTipList.ToArray(typeof(SMTip));

                // Add Step to the Stage / Process Object model
                ArrayList alStepList = new ArrayList();
                // A null step array on the stage is treated as empty.
                if (m_stage.StageStepsList != null)
                {
                    for (int i = 0; i < m_stage.StageStepsList.Length; i++)
                    {
                        alStepList.Add(m_stage.StageStepsList[i]);
                    }
                }
                // Only a new step is appended, with StepOrderNumber set to its zero-based
                // position: a stage with 3 steps gives the new step 3. In edit mode m_step is
                // changed in place and nothing is appended.
                if (!bIsInEditMode)
                {
                    step.StepOrderNumber = alStepList.Count;
                    alStepList.Add(step);
                }

                m_stage.StageStepsList = (SMStep[])alStepList.ToArray(typeof(SMStep));

                // Walk Process Stages, and replace matching ID with new Stage object
                for (int i = 0; i < m_process.ProcessStages.Length; i++)
                {
                    if (m_process.ProcessStages[i].ID.Equals(m_stage.ID))
                    {
                        m_process.ProcessStages[i].StageStepsList = m_stage.StageStepsList;
 
                        // Walk the DataSettings Process List and replace matching Stage object
                        for (int j = 0; j < m_dataSettings.ProcessList.Length; j++)
                        {
                            // Process IDs are compared through their string forms.
                            if (m_dataSettings.ProcessList[j].ID.ToString().Equals(m_process.ID.ToString()))
                            {
                                m_dataSettings.ProcessList[j].ProcessStages[i].StageStepsList = m_stage.StageStepsList;
                            }
                        }
                    }
                }
            }
            catch (Exception x)
            {
                // Failures are logged and rethrown, so OK shows them and keeps the dialog open; a
                // partly written step can remain on the stage or process.
                log.Error("Error saving step: " + x.Message, x);
                throw;
            }
        }
        #endregion

        #region Controls

        /// <summary>
        /// Handles the attach combo by selected index: 1 copies a file into the Assets folder, 2
        /// copies a file limited to .lnk, 3 stores a folder path, 4 stores a link, and 0
        /// ("Attach...") does nothing. Each branch then selects "Attach..." again; that raises this
        /// event with index 0, which falls to the final else and sets the same item, so no further
        /// change follows.
        /// </summary>
        private void cmbAddAsset_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            CustomDialogForm cdf;
            CustomAddLinkForm calf;
            cdf = new CustomDialogForm();
            calf = new CustomAddLinkForm();

            if (cmbAddAsset.SelectedIndex == 1) // File...
            {
                // Open a file dialog that basis of the Users settings folder
                ofdAddAsset.InitialDirectory = Path.GetDirectoryName(GlobalUtils.getSettingsFilePath());
                if (ofdAddAsset.ShowDialog() == DialogResult.OK)
                {
                    if (!ofdAddAsset.FileName.Equals(""))
                    {
                        // Add to list
                        SMAssetControl ac = new SMAssetControl();
                        ac.Name = "acAsset" + ind;
                        ac.AssetDeleted += new DelegateAssetDeleted(OnAssetDeleted);

                        // Basis the file path on the Users settings folder
                        string strPath = "";
                        try
                        {
                            // Create an Assets folder if it doesn't yet exist
                            strPath = Path.GetDirectoryName(GlobalUtils.getSettingsFilePath() + "\\Assets\\");
                            DirectoryInfo di = new DirectoryInfo(strPath);
                            if (!di.Exists)
                                di.Create();
                        }
                        catch (Exception x)
                        {
                            log.Error("Error creating Assets folder: ", x);
                        }
                        sfdSaveAsset.RestoreDirectory = true;
                        // The save dialog opens in the Assets folder and proposes the picked
                        // file's name; OnSaveAsset_FileOk rejects any other folder.
                        sfdSaveAsset.InitialDirectory = strPath;
                        sfdSaveAsset.FileName = ofdAddAsset.SafeFileName;
                        if (sfdSaveAsset.ShowDialog() == DialogResult.OK)
                        {
                            // Save under new name
                            if (!sfdSaveAsset.FileName.Equals(""))
                            {
                                try
                                {
                                    // The copy is skipped when the target is the source file
                                    // itself; otherwise an existing file of that name is
                                    // overwritten. Because sfdSaveAsset.FileName is a full path,
                                    // Path.Combine returns it unchanged and ignores
                                    // InitialDirectory.
                                    if (!ofdAddAsset.FileName.Equals(sfdSaveAsset.FileName))
                                        File.Copy(ofdAddAsset.FileName, Path.Combine(sfdSaveAsset.InitialDirectory, sfdSaveAsset.FileName), true);
                                
                                    // Add Filename to the AssetCtrl
                                    string fullName = sfdSaveAsset.FileName;
                                    FileInfo info = new FileInfo(fullName);
                                    string name = info.Name;
                                    ac.lblAsset.Text  = name;
                                    this.flpAssets.Controls.Add(ac);
                                    ind++;

                                    // Add to the object list
                                    SMAsset asset = new SMAsset();
                                    asset.ID = Guid.NewGuid().ToString();
                                    asset.AssetLocation  = fullName;
                                    asset.AssetFileName  = name;
                                    ac.Tag = asset;
                                    alAssetList.Add(asset);
                                }
                                catch (Exception x)
                                {
                                    // If the copy fails, a message is shown and the control is
                                    // neither displayed nor recorded, because it is only added
                                    // after the copy succeeds.
                                    MessageBox.Show("Error saving file: " + x.Message);
                                }
                            }
                        }
                    }
                    // IsFormDirty is set whenever the open dialog returns OK, even if the save was
                    // cancelled or failed.
                    IsFormDirty = true;
                }
                cmbAddAsset.SelectedItem = "Attach...";
            }
            else
            if (cmbAddAsset.SelectedIndex == 3) // Shortcut to folder...
            {
                if (fbdAddFolder.ShowDialog() == DialogResult.OK)
                {
                    if (!fbdAddFolder.SelectedPath.Equals(""))
                    {
                        // Add to list
                        SMAssetControl ac = new SMAssetControl();
                        ac.Name = "acAsset" + ind;
                        ac.AssetDeleted += new DelegateAssetDeleted(OnAssetDeleted);

                        // The folder is stored with a trailing backslash as its location and an
                        // empty file name.
                        string selectedPath = fbdAddFolder.SelectedPath + "\\";
                        ac.lblAsset.Text  = selectedPath;
                        this.flpAssets.Controls.Add(ac);
                        ind++;

                        // Add to the object list
                        SMAsset asset = new SMAsset();
                        asset.ID = Guid.NewGuid().ToString();
                        asset.AssetLocation  = selectedPath;
                        asset.AssetFileName  = "";
                        ac.Tag = asset;
                        alAssetList.Add(asset);
                    }
                    IsFormDirty = true;
                }
                cmbAddAsset.SelectedItem = "Attach...";
            }
            else
            if (cmbAddAsset.SelectedIndex == 4) // Link (URL)...
            {
                // The link dialog supplies both the location, which the label shows, and the name
                // stored as AssetFileName.
                if (calf.ShowDialog() == DialogResult.OK)
                {
                    if (!string.IsNullOrEmpty(calf.LinkLocation))
                    {
                        SMAssetControl ac;
                        // Add to list
                        ac = new SMAssetControl();
                        ac.Name = "acAsset" + ind;
                        ac.AssetDeleted += new DelegateAssetDeleted(OnAssetDeleted);

                        string fullName = calf.LinkLocation;
                        ac.lblAsset.Text  = fullName;
                        this.flpAssets.Controls.Add(ac);
                        ind++;

                        // Add to the object list
                        SMAsset asset = new SMAsset();
                        asset.ID = Guid.NewGuid().ToString();
                        asset.AssetLocation  = fullName;
                        asset.AssetFileName  = calf.LinkName;
                        ac.Tag = asset;
                        alAssetList.Add(asset);
                    }
                    IsFormDirty = true;
                }
                cmbAddAsset.SelectedItem = "Attach...";
            }
            else
            if (cmbAddAsset.SelectedIndex == 2) // Shortcut to File...
            {
                // Open a file dialog that basis of the Users settings folder
                ofdAddAsset.InitialDirectory = Path.GetDirectoryName(GlobalUtils.getSettingsFilePath());
                if (ofdAddAsset.ShowDialog() == DialogResult.OK)
                {
                    if (!ofdAddAsset.FileName.Equals(""))
                    {
                        // Add to list
                        SMAssetControl ac = new SMAssetControl();
                        ac.Name = "acAsset" + ind;
                        ac.AssetDeleted += new DelegateAssetDeleted(OnAssetDeleted);

                        // Basis the file path on the Users settings folder
                        string strPath = "";
                        try
                        {
                            // Create an Assets folder if it doesn't yet exist
                            strPath = Path.GetDirectoryName(GlobalUtils.getSettingsFilePath() + "\\Assets\\");
                            DirectoryInfo di = new DirectoryInfo(strPath);
                            if (!di.Exists)
                                di.Create();
                        }
                        catch (Exception x)
                        {
                            log.Error("Error creating Assets folder: ", x);
                        }
                        sfdSaveAsset.RestoreDirectory = true;
                        sfdSaveAsset.InitialDirectory = strPath;
                        sfdSaveAsset.FileName = ofdAddAsset.SafeFileName;
                        // Same steps as the File option, except that the save dialog is limited to
                        // .lnk files.
                        sfdSaveAsset.Filter = "Shortcut (*.lnk)|*.lnk";
                        if (sfdSaveAsset.ShowDialog() == DialogResult.OK)
                        {
                            // Save under new name
                            if (!sfdSaveAsset.FileName.Equals(""))
                            {
                                try
                                {
                                    if (!ofdAddAsset.FileName.Equals(sfdSaveAsset.FileName))
                                        File.Copy(ofdAddAsset.FileName, Path.Combine(sfdSaveAsset.InitialDirectory, sfdSaveAsset.FileName), true);
                                
                                    // Add Filename to the AssetCtrl
                                    string fullName = sfdSaveAsset.FileName;
                                    FileInfo info = new FileInfo(fullName);
                                    string name = info.Name;
                                    ac.lblAsset.Text  = name;
                                    this.flpAssets.Controls.Add(ac);
                                    ind++;

                                    // Add to the object list
                                    SMAsset asset = new SMAsset();
                                    asset.ID = Guid.NewGuid().ToString();
                                    asset.AssetLocation  = fullName;
                                    asset.AssetFileName  = name;
                                    ac.Tag = asset;
                                    alAssetList.Add(asset);
                                }
                                catch (Exception x)
                                {
                                    MessageBox.Show("Error saving file: " + x.Message);
                                }
                            }
                        }
                    }
                    IsFormDirty = true;
                }
                cmbAddAsset.SelectedItem = "Attach...";
            }
            else
                cmbAddAsset.SelectedItem = "Attach...";
        }

        #endregion

        #region Clean Up

        /// <summary>
        /// Designer components are released only when disposing is true; the base form then
        /// releases its own resources.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepForm));
            this.lblTitle = new System.Windows.Forms.Label();
            this.tbTitle = new System.Windows.Forms.TextBox();
            this.lblTitleDescription = new System.Windows.Forms.Label();
            this.tbTitleDescription = new System.Windows.Forms.TextBox();
            this.cbRequired = new System.Windows.Forms.CheckBox();
            this.lblTips = new System.Windows.Forms.Label();
            this.flpTips = new System.Windows.Forms.FlowLayoutPanel();
            this.btnAddTip = new System.Windows.Forms.Button();
            this.lblAssets = new System.Windows.Forms.Label();
            this.flpAssets = new System.Windows.Forms.FlowLayoutPanel();
            this.ofdAddAsset = new System.Windows.Forms.OpenFileDialog();
            this.sfdSaveAsset = new System.Windows.Forms.SaveFileDialog();
            this.fbdAddFolder = new System.Windows.Forms.FolderBrowserDialog();
            this.cmbAddAsset = new System.Windows.Forms.ComboBox();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlButtons
            // 
            this.pnlButtons.Location = new System.Drawing.Point(0, 503);
            this.pnlButtons.Size = new System.Drawing.Size(542, 40);
            // 
            // btnOKNext
            // 
            this.btnOKNext.Location = new System.Drawing.Point(347, 8);

            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(428, 8);

            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Location = new System.Drawing.Point(29, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(31, 13);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Title:";
            // 
            // tbTitle
            // 
            this.tbTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbTitle.Location = new System.Drawing.Point(125, 20);
            this.tbTitle.Name = "tbTitle";
            this.tbTitle.Size = new System.Drawing.Size(378, 21);
            this.tbTitle.TabIndex = 1;
            this.tbTitle.TextChanged += new System.EventHandler(this.OnTitle_TextChanged);
            // 
            // lblTitleDescription
            // 
            this.lblTitleDescription.AutoSize = true;
            this.lblTitleDescription.Location = new System.Drawing.Point(29, 54);
            this.lblTitleDescription.Name = "lblTitleDescription";
            this.lblTitleDescription.Size = new System.Drawing.Size(64, 13);
            this.lblTitleDescription.TabIndex = 2;
            this.lblTitleDescription.Text = "Description:";
            // 
            // tbTitleDescription
            // 
            this.tbTitleDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbTitleDescription.Location = new System.Drawing.Point(125, 47);
            this.tbTitleDescription.Multiline = true;
            this.tbTitleDescription.Name = "tbTitleDescription";
            this.tbTitleDescription.Size = new System.Drawing.Size(378, 48);
            this.tbTitleDescription.TabIndex = 3;
            this.tbTitleDescription.TextChanged += new System.EventHandler(this.OnTitleDescription_TextChanged);
            // 
            // cbRequired
            // 
            this.cbRequired.AutoSize = true;
            this.cbRequired.Location = new System.Drawing.Point(29, 122);
            this.cbRequired.Name = "cbRequired";
            this.cbRequired.Size = new System.Drawing.Size(69, 17);
            this.cbRequired.TabIndex = 4;
            this.cbRequired.Text = "Required";
            this.cbRequired.UseVisualStyleBackColor = true;
            // 
            // lblTips
            // 
            this.lblTips.AutoSize = true;
            this.lblTips.Location = new System.Drawing.Point(29, 159);
            this.lblTips.Name = "lblTips";
            this.lblTips.Size = new System.Drawing.Size(30, 13);
            this.lblTips.TabIndex = 5;
            this.lblTips.Text = "Tips:";
            // 
            // flpTips
            // 
            this.flpTips.AllowDrop = true;
            this.flpTips.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.flpTips.AutoScroll = true;
            this.flpTips.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.flpTips.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpTips.Location = new System.Drawing.Point(32, 186);
            this.flpTips.Name = "flpTips";
            this.flpTips.Size = new System.Drawing.Size(472, 123);
            this.flpTips.TabIndex = 6;
            this.flpTips.WrapContents = false;
            this.flpTips.DragDrop += new System.Windows.Forms.DragEventHandler(this.flpTips_DragDrop);
            this.flpTips.DragEnter += new System.Windows.Forms.DragEventHandler(this.flpTips_DragEnter);
            // 
            // btnAddTip
            // 
            this.btnAddTip.Location = new System.Drawing.Point(428, 154);
            this.btnAddTip.Name = "btnAddTip";
            this.btnAddTip.Size = new System.Drawing.Size(75, 23);
            this.btnAddTip.TabIndex = 7;
            this.btnAddTip.Text = "Add tip";
            this.btnAddTip.UseVisualStyleBackColor = true;
            // 
            // lblAssets
            // 
            this.lblAssets.AutoSize = true;
            this.lblAssets.Location = new System.Drawing.Point(29, 331);
            this.lblAssets.Name = "lblAssets";
            this.lblAssets.Size = new System.Drawing.Size(32, 13);
            this.lblAssets.TabIndex = 8;
            this.lblAssets.Text = "Files:";
            // 
            // flpAssets
            // 
            this.flpAssets.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.flpAssets.AutoScroll = true;
            this.flpAssets.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.flpAssets.Location = new System.Drawing.Point(32, 360);
            this.flpAssets.Name = "flpAssets";
            this.flpAssets.Size = new System.Drawing.Size(472, 123);
            this.flpAssets.TabIndex = 9;
            this.flpAssets.DragEnter += new System.Windows.Forms.DragEventHandler(this.flpAssets_DragEnter);
            // 
            // sfdSaveAsset
            // 
            this.sfdSaveAsset.SupportMultiDottedExtensions = true;
            this.sfdSaveAsset.FileOk += new System.ComponentModel.CancelEventHandler(this.OnSaveAsset_FileOk);
            // 
            // cmbAddAsset
            // 
            this.cmbAddAsset.FormattingEnabled = true;
            this.cmbAddAsset.Items.AddRange(new object[] {
            "Attach...",
            "File...",
            "Shortcut to file...",
            "Shortcut to folder...",
            "Link (URL)..."});
            this.cmbAddAsset.Location = new System.Drawing.Point(382, 323);
            this.cmbAddAsset.Name = "cmbAddAsset";
            this.cmbAddAsset.Size = new System.Drawing.Size(121, 21);
            this.cmbAddAsset.TabIndex = 11;
            this.cmbAddAsset.Text = "Attach...";
            this.cmbAddAsset.SelectedIndexChanged += new System.EventHandler(this.cmbAddAsset_SelectedIndexChanged);
            // 
            // StepForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(542, 543);
            this.Controls.Add(this.cmbAddAsset);
            this.Controls.Add(this.btnAddTip);
            this.Controls.Add(this.flpTips);
            this.Controls.Add(this.flpAssets);
            this.Controls.Add(this.lblTips);
            this.Controls.Add(this.cbRequired);
            this.Controls.Add(this.lblAssets);
            this.Controls.Add(this.tbTitleDescription);
            this.Controls.Add(this.lblTitleDescription);
            this.Controls.Add(this.tbTitle);
            this.Controls.Add(this.lblTitle);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "StepForm";
            this.Text = "Add step ";
            this.Controls.SetChildIndex(this.lblTitle, 0);
            this.Controls.SetChildIndex(this.tbTitle, 0);
            this.Controls.SetChildIndex(this.lblTitleDescription, 0);
            this.Controls.SetChildIndex(this.tbTitleDescription, 0);
            this.Controls.SetChildIndex(this.lblAssets, 0);
            this.Controls.SetChildIndex(this.cbRequired, 0);
            this.Controls.SetChildIndex(this.lblTips, 0);
            this.Controls.SetChildIndex(this.flpAssets, 0);
            this.Controls.SetChildIndex(this.flpTips, 0);
            this.Controls.SetChildIndex(this.btnAddTip, 0);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.Controls.SetChildIndex(this.cmbAddAsset, 0);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        // class level declarations
        private static ILogger log = LogManager.GetLogger("SalesCloser");
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.TextBox tbTitle;
        private System.Windows.Forms.Label lblTitleDescription;
        private System.Windows.Forms.TextBox tbTitleDescription;
        private System.Windows.Forms.CheckBox cbRequired;
        private System.Windows.Forms.Label lblTips;
        private System.Windows.Forms.FlowLayoutPanel flpTips;
        private System.Windows.Forms.Button btnAddTip;
        private System.Windows.Forms.Label lblAssets;
        private System.Windows.Forms.FlowLayoutPanel flpAssets;

        /// <summary>
        /// Counter appended to tip and asset control names, shared by both kinds and only ever
        /// incremented, so deleted controls never free a suffix for reuse.
        /// </summary>
        private int ind = 0;
        private SMStage m_stage;

        /// <summary>
        /// SaveFormData overwrites stage step arrays inside this object and in m_process.
        /// </summary>
        private DataSettings m_dataSettings;
        private SMProcess m_process;
        private SMStep m_step;

        /// <summary>
        /// Model objects for tips and assets, each also held in the matching control's Tag;
        /// alTipList is rebuilt from panel order on save.
        /// </summary>
        private ArrayList alTipList = new ArrayList();
        private ArrayList alAssetList = new ArrayList();

        /// <summary>
        /// Set from the constructor; it decides the window text and whether SaveFormData appends
        /// the step to the stage.
        /// </summary>
        private bool bIsInEditMode = false;
        private System.Windows.Forms.OpenFileDialog ofdAddAsset;
        private System.Windows.Forms.SaveFileDialog sfdSaveAsset;
        private FolderBrowserDialog fbdAddFolder;
        private ComboBox cmbAddAsset;
    }
}
