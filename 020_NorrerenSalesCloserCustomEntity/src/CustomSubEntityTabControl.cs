/*
 * Shows a grid of sales-process steps for the current opportunity's stage, fills those step
 * records from the process configuration, and checks required steps when the stage moves forward.
 * Host events for opportunity change, visibility and field change all lead to LoadGridData.
 * LoadGridData queries the sub-entities for the current stage and the selected filter, binds them
 * through bindingSource1 to the grid, and calls initSMEntityList to write each configured step's
 * title, tips and assets into the records. The cached currentOpportunity, currentStage,
 * currentProcess and initialStage fields are shared by every handler and must be refreshed before
 * a load. A stage change sets isStageUpdated and hooks history creation, so the step check runs
 * once the host writes the stage-change history.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Act.UI;
using Act.Shared.Collections;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.Framework.Histories;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;
using Norreren.Logging;
using Norreren.SalesCloser.DomainModel;
using System.Collections;
using System.Text;
using System.ComponentModel;

namespace Norreren.SalesCloser.CustomEntity {
    /// <summary>
    /// User control hosted in a tab page: a toolbar with process and stage labels, a refresh button
    /// and a view filter sits above a grid bound to the step sub-entities of the current
    /// opportunity.
    /// </summary>
    public class CustomSubEntityTabControl : UserControl {
        /// <summary>
        /// One shared logger for every instance; all trace output of this control goes under the
        /// same logger name.
        /// </summary>
        private static readonly ILogger log = Norreren.Logging.LogManager.GetLogger("SalesCloser");

        /// <summary>
        /// Host application handle; every query, event subscription and history lookup goes through
        /// it.
        /// </summary>
        private ActApplication actApplication;
        /// <summary>
        /// Describes the custom sub-entity type; passed to GetSubEntityManager on each load, so it
        /// must stay set while the control can still load data.
        /// </summary>
        private CustomEntityDescriptor descriptor;
        private System.Windows.Forms.DataGridView subEntityDataGridView;
        private BindingSource bindingSource1;
        private Panel panel1;
        private ToolStrip toolStripSalesCloser;
        private ToolStripLabel toolStripLblProcessNameDescription;
        private ToolStripLabel toolStripLblStageName;
        private ToolStripLabel ToolStripLblView;
        private ToolStripComboBox toolStripCbFilter;
        private ToolStripLabel toolStripLblProcessName;
        private ToolStripLabel toolStripLblStage;
        private ToolStripButton toolStripBtnRefresh;
        /// <summary>
        /// Opportunity whose steps are shown; compared by ID in
        /// actApplication_CurrentOpportunityChanged to decide whether a reload is needed.
        /// </summary>
        private Opportunity currentOpportunity = null;
        /// <summary>
        /// Process of currentStage, kept in step with it; getStages and isSalesCloserDataValid
        /// match configuration entries against its ID.
        /// </summary>
        private Process currentProcess = null;
        /// <summary>
        /// Stage whose steps the grid shows; reread from the opportunity before every load.
        /// </summary>
        private Stage currentStage = null;
        /// <summary>
        /// Index of the view filter: 0 all steps, 1 completed, 2 incompleted, 3 assets, following
        /// the combo box item order. Only index 0 lets initSMEntityList add new records.
        /// </summary>
        private int selectedFilterIndex = 0;
        /// <summary>
        /// Set when the opportunity's stage field changes and cleared after the next
        /// history-created callback, so only the first history after a stage change is checked.
        /// </summary>
        private bool isStageUpdated = false;
        /// <summary>
        /// Stage the opportunity had when it became current; the step check compares the new stage
        /// against it and reads the required steps of this stage.
        /// </summary>
        private Stage initialStage = null;
        /// <summary>
        /// List bound to the grid through bindingSource1. Grid row indexes are used as indexes into
        /// this list by setRowsVisible, getAssets and getTips.
        /// </summary>
        private CustomEntityList<SalesCloserSubEntity> salesMgrEntitiesList = null;
        /// <summary>
        /// Flags naming the parent entity kinds; tested bitwise against ParentEntity.Opportunity to
        /// decide whether opportunity events are hooked.
        /// </summary>
        private ParentEntity parentEntity;

        /// <summary>
        /// Process configuration with processes, stages, steps, tips and assets; reloaded from XML
        /// by the refresh button.
        /// </summary>
        private Norreren.SalesCloser.ConfigurationManager.ConfigurationMgr m_configMgr;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Stores its arguments, builds the designer controls, then captures the current
        /// opportunity's stage and process when the host is logged on. Event hooks come last, so no
        /// handler can run before the fields they read are set.
        /// </summary>
        public CustomSubEntityTabControl(ActApplication actApplication, CustomEntityDescriptor descriptor, ParentEntity parentEntity, ConfigurationMgr configMgr) {
            // Entry and exit trace lines bracket the whole constructor.
            log.Debug("init CustomSubEntityTabControl");
            this.parentEntity = parentEntity;
            m_configMgr = configMgr;
            // Must run before any control field is touched; it creates the grid, binding source
            // and toolbar items.
            InitializeComponent();

            this.actApplication = actApplication;
            this.descriptor = descriptor;

            // Initialize control properties
            // Test for valid instance
            if ((this.actApplication != null) && this.Visible && this.actApplication.ActFramework.IsLoggedOn) {
				// The stage held at this point becomes initialStage as well, so a later forward
				// move is measured from here.
				this.currentOpportunity = this.actApplication.ApplicationState.CurrentOpportunity;
                if (currentOpportunity != null) {
                    // The Updated handler only writes a trace line.
                    currentOpportunity.Updated += new MutableEntity.UpdatedEventHandler(currentOpportunity_Updated);
                    currentStage = currentOpportunity.Stage;
                    currentProcess = currentStage.Process;
                    initialStage = currentOpportunity.Stage;
                }
            }

            // Bitwise flag test: the opportunity change events are hooked only when the
            // Opportunity bit is set, and other bits may be set alongside it.
            if ((parentEntity & ParentEntity.Opportunity) == ParentEntity.Opportunity) {
                this.actApplication.CurrentOpportunityChanged += new EventHandler(actApplication_CurrentOpportunityChanged);
                this.actApplication.CurrentOpportunityChanging += new EventHandler(actApplication_CurrentOpportunityChanging);
            }

            // Visibility changes trigger a reload, so data is fetched only once the tab is
            // actually shown.
            this.VisibleChanged += new EventHandler(SalesCloserTabControl_VisibleChanged);
            // Detaches the event handlers at logoff; see actApplication_BeforeLogoff.
            this.actApplication.BeforeLogoff += new EventHandler(actApplication_BeforeLogoff);
            log.Debug("/init CustomSubEntityTabControl");
        }


        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
            // Releases designer components such as bindingSource1; the grid and toolbar are
            // released through the Controls collection by the base class.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CustomSubEntityTabControl));
            this.subEntityDataGridView = new System.Windows.Forms.DataGridView();
            this.bindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.toolStripSalesCloser = new System.Windows.Forms.ToolStrip();
            this.toolStripLblProcessNameDescription = new System.Windows.Forms.ToolStripLabel();
            this.toolStripLblProcessName = new System.Windows.Forms.ToolStripLabel();
            this.toolStripLblStageName = new System.Windows.Forms.ToolStripLabel();
            this.toolStripLblStage = new System.Windows.Forms.ToolStripLabel();
            this.toolStripCbFilter = new System.Windows.Forms.ToolStripComboBox();
            this.ToolStripLblView = new System.Windows.Forms.ToolStripLabel();
            this.toolStripBtnRefresh = new System.Windows.Forms.ToolStripButton();
            ((System.ComponentModel.ISupportInitialize)(this.subEntityDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).BeginInit();
            this.panel1.SuspendLayout();
            this.toolStripSalesCloser.SuspendLayout();
            this.SuspendLayout();
            // 
            // subEntityDataGridView
            // 
            this.subEntityDataGridView.AllowUserToAddRows = false;
            this.subEntityDataGridView.AllowUserToDeleteRows = false;
            this.subEntityDataGridView.AllowUserToOrderColumns = true;
            this.subEntityDataGridView.AllowUserToResizeRows = false;
            this.subEntityDataGridView.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.subEntityDataGridView.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.subEntityDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.subEntityDataGridView.DefaultCellStyle = dataGridViewCellStyle2;
            this.subEntityDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.subEntityDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke;
            this.subEntityDataGridView.Location = new System.Drawing.Point(0, 24);
            this.subEntityDataGridView.Name = "subEntityDataGridView";
            this.subEntityDataGridView.RowHeadersVisible = false;
            this.subEntityDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.subEntityDataGridView.Size = new System.Drawing.Size(363, 150);
            this.subEntityDataGridView.TabIndex = 2;
            this.subEntityDataGridView.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.subEntityDataGridView_CellClick);
            this.subEntityDataGridView.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.subEntityDataGridView_CellValueChanged);
            this.subEntityDataGridView.CurrentCellDirtyStateChanged += new System.EventHandler(this.subEntityDataGridView_CurrentCellDirtyStateChanged);
            this.subEntityDataGridView.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.subEntityDataGridView_CellContentClick);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.toolStripSalesCloser);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(363, 24);
            this.panel1.TabIndex = 3;
            // 
            // toolStripSalesCloser
            // 
            this.toolStripSalesCloser.AutoSize = false;
            this.toolStripSalesCloser.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripLblProcessNameDescription,
            this.toolStripLblProcessName,
            this.toolStripLblStageName,
            this.toolStripLblStage,
            this.toolStripBtnRefresh,
            this.toolStripCbFilter,
            this.ToolStripLblView});
            this.toolStripSalesCloser.Location = new System.Drawing.Point(0, 0);
            this.toolStripSalesCloser.Name = "toolStripSalesCloser";
            this.toolStripSalesCloser.Size = new System.Drawing.Size(363, 24);
            this.toolStripSalesCloser.Stretch = true;
            this.toolStripSalesCloser.TabIndex = 0;
            // 
            // toolStripLblProcessNameDescription
            // 
            this.toolStripLblProcessNameDescription.Name = "toolStripLblProcessNameDescription";
            this.toolStripLblProcessNameDescription.Size = new System.Drawing.Size(50, 21);
            this.toolStripLblProcessNameDescription.Text = "Process:";
            // 
            // toolStripLblProcessName
            // 
            this.toolStripLblProcessName.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold);
            this.toolStripLblProcessName.Name = "toolStripLblProcessName";
            this.toolStripLblProcessName.Size = new System.Drawing.Size(0, 21);
            // 
            // toolStripLblStageName
            // 
            this.toolStripLblStageName.Name = "toolStripLblStageName";
            this.toolStripLblStageName.Size = new System.Drawing.Size(39, 21);
            this.toolStripLblStageName.Text = "Stage:";
            // 
            // toolStripLblStage
            // 
            this.toolStripLblStage.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold);
            this.toolStripLblStage.Name = "toolStripLblStage";
            this.toolStripLblStage.Size = new System.Drawing.Size(0, 21);
            // 
            // toolStripCbFilter
            // 
            this.toolStripCbFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripCbFilter.FlatStyle = System.Windows.Forms.FlatStyle.Standard;
            this.toolStripCbFilter.Items.AddRange(new object[] {
            "All steps",
            "Completed steps",
            "Incompleted steps",
            "Assets"});
            this.toolStripCbFilter.Name = "toolStripCbFilter";
            this.toolStripCbFilter.Size = new System.Drawing.Size(121, 24);
            this.toolStripCbFilter.Text = "All steps";
            this.toolStripCbFilter.SelectedIndexChanged += new System.EventHandler(this.OnFilter_SelectedIndexChanged);
            // 
            // ToolStripLblView
            // 
            this.ToolStripLblView.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.ToolStripLblView.Name = "ToolStripLblView";
            this.ToolStripLblView.Size = new System.Drawing.Size(35, 21);
            this.ToolStripLblView.Text = "View:";
            // 
            // toolStripBtnRefresh
            // 
            this.toolStripBtnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripBtnRefresh.Image = ((System.Drawing.Image)(resources.GetObject("toolStripBtnRefresh.Image")));
            this.toolStripBtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtnRefresh.Name = "toolStripBtnRefresh";
            this.toolStripBtnRefresh.Size = new System.Drawing.Size(23, 21);
            this.toolStripBtnRefresh.Text = "Refresh";
            this.toolStripBtnRefresh.Click += new System.EventHandler(this.OnBtnRefreshClick);
            // 
            // CustomSubEntityTabControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.subEntityDataGridView);
            this.Controls.Add(this.panel1);
            this.Name = "CustomSubEntityTabControl";
            this.Size = new System.Drawing.Size(363, 174);
            ((System.ComponentModel.ISupportInitialize)(this.subEntityDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).EndInit();
            this.panel1.ResumeLayout(false);
            this.toolStripSalesCloser.ResumeLayout(false);
            this.toolStripSalesCloser.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Initialize Sale Closer tab sheet requirements
        /// </summary>
        private void initTabControl() {
            // Fills the toolbar labels with the current process and stage names. It needs
            // currentOpportunity to be set, because the stage name is read from it directly.
            log.Debug("initTabControl");

            // GlobalUtils.returnIfExists wraps both names before display.
            toolStripLblProcessName.Text = GlobalUtils.returnIfExists(getCurrentProcessName());
            toolStripLblStage.Text = GlobalUtils.returnIfExists(currentOpportunity.Stage.Name.ToString());
            

            log.Debug("/initTabControl");
        }

        /// <summary>
        /// Get name of current opportunity process
        /// </summary>
        /// <returns></returns>
        private string getCurrentProcessName() {
            // With no opportunity there is no process, so an empty name is returned and the label
            // shows nothing.
            if (currentOpportunity == null) {
                return "";
            }

            return GlobalUtils.returnIfExists(currentOpportunity.Stage.Process.Name);
        }

        /// <summary>
        /// Get current process stages
        /// </summary>
        /// <returns></returns>
        private SMStage[] getStages() {
            // Returns null, not an empty array, when no opportunity is set; callers that loop over
            // the result need an opportunity.
            if (currentOpportunity == null) {
                return null;
            }
            SMProcess process = null; SMStage stage = null;
            ArrayList arrListStage = new ArrayList();

            // Scans every configured process and collects the non-null stages of each one whose ID
            // string equals the host process ID. If no process matches, the result is an empty
            // array.
            for (int i = 0; i < m_configMgr.DataSettings.ProcessList.Length; i++) {
                process = m_configMgr.DataSettings.ProcessList[i];
                // The host ID is turned into a string so it can be compared with the
                // configuration's string ID; the comparison is exact and case-sensitive.
                if (process != null && currentProcess.ID.ToString().Equals(process.ID)) {
                    for (int j = 0; j < process.ProcessStages.Length; j++) {
                        stage = process.ProcessStages[j];
                        if (stage != null) {
                            arrListStage.Add(stage);
                        }
                    }
                }
            }
            // The ArrayList is converted to a typed array in configuration order; that order is
            // what isSalesCloserDataValid uses as stage position.
            return (SMStage[])arrListStage.ToArray(typeof(SMStage));
        }

        /// <summary>
        /// Set hosting contacts
        /// </summary>
        private void SetParentEntity(CustomSubEntity customSubEntity) {
            // Links a sub-entity to the current opportunity when the Opportunity parent flag is
            // set. Any failure is only logged at debug level, so the caller goes on with an
            // unlinked record.
            try {
                
                if ((parentEntity & ParentEntity.Opportunity) == ParentEntity.Opportunity)
                    customSubEntity.SetOpportunities(actApplication.ActFramework.Opportunities.GetOpportunityAsOpportunityList(actApplication.ApplicationState.CurrentOpportunity));
            } catch (Exception exp) {
                log.Debug("SetParentEntity: " + exp.Message);
            }
        }

        #endregion

        #region Events

        /// <summary>
        /// Hooked in the constructor; it only writes a trace line.
        /// </summary>
        private void currentOpportunity_Updated() {
            log.Debug("Opportunity updated");
        }

        /// <summary>
        /// Complete the cleanup when the user logs off
        /// </summary>
        private void actApplication_BeforeLogoff(object sender, EventArgs e) {
            // Detaching these handlers keeps the control from reacting to host events after
            // logoff, when the framework is no longer logged on.
            actApplication.CurrentOpportunityChanged -= new EventHandler(actApplication_CurrentOpportunityChanged);
            actApplication.BeforeLogoff -= new EventHandler(actApplication_BeforeLogoff);
            this.VisibleChanged -= new EventHandler(SalesCloserTabControl_VisibleChanged);
            // Clearing the descriptor drops the reference to the entity description at logoff.
            descriptor = null;
        }

        /// <summary>
        /// A tab page shows or hides, repopulate the data grid view (while an opportunity is current)
        /// </summary>
        private void SalesCloserTabControl_VisibleChanged(object sender, EventArgs e) {
            // Reloads the grid and labels only when the control becomes visible with an
            // opportunity current. Hiding the tab does nothing, and showing it always fetches
            // fresh data.
            if (Visible && actApplication.ApplicationState.CurrentOpportunity != null) {
                log.Debug("SalesCloserTabControl_VisibleChanged - loadGridData");
                // The grid loads before the labels. LoadGridData refreshes currentStage from the
                // opportunity first, so the labels show the same stage as the rows.
                LoadGridData();
                initTabControl();
            }
        }

        /// <summary>
        /// Actions to perform when the Current Opportunity changing
        /// </summary>
        private void actApplication_CurrentOpportunityChanging(object sender, EventArgs e) {
            // Hooked together with the Changed event; it only traces.
            log.Debug("actApplication_CurrentOpportunityChanging");
        }

        /// <summary>
        /// Actions to perform when the Current Opportunity has changed
        /// </summary>
        private void actApplication_CurrentOpportunityChanged(object sender, EventArgs e) {
            // No opportunity selected means nothing to show or watch, so the handler returns
            // before subscribing.
            if (actApplication.ApplicationState.CurrentOpportunity == null) return;
            // Watching the new opportunity's fields is what lets Fields_FieldChanged spot stage
            // changes. LoadGridData then detaches and reattaches this same handler.
            actApplication.ApplicationState.CurrentOpportunity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            log.Debug("actApplication_CurrentOpportunityChanged: " + (currentOpportunity == null ? "" : currentOpportunity.Name));
            log.Debug("actApplication_CurrentOpportunityChanged");
            try {
                // Reloads only when the opportunity is new or has a different ID. Raising the
                // event again for the same record keeps the cached stages, including initialStage.
                if (currentOpportunity == null || currentOpportunity.ID != actApplication.ApplicationState.CurrentOpportunity.ID) {
                    log.Debug("actApplication_CurrentChanged - opp");
                    currentOpportunity = actApplication.ApplicationState.CurrentOpportunity;
                    if (currentOpportunity != null) {
                        currentStage = currentOpportunity.Stage;
                        currentProcess = currentStage.Process;
                        // initialStage is reset here, so the step check measures forward moves
                        // from the stage the opportunity had when it was selected.
                        initialStage = currentOpportunity.Stage;
                        LoadGridData();
                        initTabControl();
                    }
                }
            } catch (Exception exp) {
                // Errors are logged and not shown, so a failed reload leaves the previous rows in
                // the grid.
                log.Error("actApplication_CurrentChanged: " + exp.Message, exp);
            }
        }

        /// <summary>
        /// Actions to perform when the opportunity stage has changed
        /// </summary>
        private void Fields_FieldChanged(string fieldName) {
            log.Debug("Fields_FieldChanged - " + fieldName);
            if (fieldName.Equals("TBL_OPPORTUNITY.STAGEID")) {
                log.Debug("Opportunity stage changed");

                // Step validation has to wait until the host has written the history entry for the
                // stage change, since Histories_CreateHistoryComplete writes its note into that
                // entry.
                actApplication.ActFramework.Histories.CreateHistoryComplete += new HistoryManager.CreateHistoryCompleteDelegate(Histories_CreateHistoryComplete);

                // The flag is set before any reload, so the next history-created callback knows it
                // follows a stage change.
                isStageUpdated = true;
                currentStage = currentOpportunity.Stage;
                currentProcess = currentStage.Process;
                // When the tab is visible, the labels and grid are refreshed in place. Otherwise
                // the parent tab page is selected, which makes this control visible and lets
                // SalesCloserTabControl_VisibleChanged reload it.
                if (Visible) {
                    initTabControl();
                    LoadGridData();
                } else {
                    // The control is expected to sit directly on a TabPage inside a TabControl;
                    // both casts depend on that layout.
                    TabPage parentTpg = (TabPage)Parent;
                    if (parentTpg != null) {
                        parentTpg.BringToFront();
                        ((TabControl)parentTpg.Parent).SelectedTab = parentTpg;
                    }
                    // Asks the host to repaint after the tab selection changes.
                    actApplication.Invalidate();
                }
                log.Debug("/Opportunity stage changed");
            }
        }

        /// <summary>
        /// Validate Sales Closer steps completion for current opportunity
        /// </summary>
        private bool isSalesCloserDataValid() {
            // Returns false and shows a message when the opportunity moved forward within the same
            // process while a required step of the stage it left is still incomplete; in every
            // other case it returns true.
            string currentProcessName = getCurrentProcessName();
            SMStage[] stages = getStages();
            Stage actCurrentStage = currentOpportunity.Stage;
            int currentStageIndex = 0;
            int initialStageIndex = 0;
            // Finds the configured positions of the current and initial stages. A stage that is
            // not found keeps index 0. Example: stages [Lead, Qualify, Propose], initial Qualify,
            // current Propose gives initialStageIndex 1 and currentStageIndex 2.
            for (int x = 0; x < stages.Length; x++) {
                
                // Each configured stage is tagged with its position in the array.
                stages[x].Tag = x;
                if (stages[x].ID.ToString().Equals(actCurrentStage.ID.ToString())) {
                    currentStageIndex = x;
                }
                if (stages[x].ID.ToString().Equals(initialStage.ID.ToString())) {
                    initialStageIndex = x;
                }
            }
            // A move to a different process is not checked and passes.
            if (currentProcess.ID.ToString().Equals(initialStage.Process.ID.ToString())) {
                
                // Only a forward move is checked. In the example, 2 > 1 checks Qualify's steps;
                // moving back to Lead, index 0, skips the check and returns true.
                if (currentStageIndex > initialStageIndex) {
                    log.Debug("isSalesCloserDataValid");
                    string isStepRequired = "", isStepCompleted = "";
                    CustomSubEntity customSubEntity = null;
                    // The check reads the stored step records of the stage that was left, with
                    // filter 0 so every step of that stage is examined.
                    CustomSubEntityManager<SalesCloserSubEntity> manager = actApplication.ActFramework.CustomEntities.GetSubEntityManager<SalesCloserSubEntity>(this.descriptor);
                    CustomEntityList<SalesCloserSubEntity> salesMgrStagesList = getSMEntitiesByStage(0, manager, initialStage);
                    for (int x = 0; x < salesMgrStagesList.Count; x++) {
                        customSubEntity = salesMgrStagesList[x];
                        if (customSubEntity != null)
                            isStepRequired = customSubEntity.Fields["IS_STEP_REQUIRED"].ToString();
                        if (customSubEntity != null)
                            isStepCompleted = customSubEntity.Fields["IS_STEP_COMPLETED"].ToString();
                        // Both flags are compared as text, case-insensitively, so True and TRUE
                        // count alike; a step stops the check only when it is required and its
                        // completed value reads FALSE.
                        if (isStepRequired.ToUpper().Equals("TRUE")) {
                            if (isStepCompleted.ToUpper().Equals("FALSE")) {
                                // Alert the user that not all steps are completed

                                MessageBox.Show("Not all required SalesCloser steps are completed!!!");
                                log.Debug("/Not all required SalesCloser steps are completed!!! - isSalesCloserDataValid - false");

                                // Stops at the first failing step, so the user sees one message
                                // however many steps are open.
                                return false;
                            }


                        }
                    }
                    log.Debug("/isSalesCloserDataValid true");
                }
            }
            return true;
        }

        /// <summary>
        /// Create history notification when the opportunity stage changed
        /// </summary>
        
        private void Histories_CreateHistoryComplete(History history) {
            if (isStageUpdated) {
                // Validate Sales Closer Steps
                if (!isSalesCloserDataValid()) {
                    log.Debug("Histories_CreateHistoryComplete");
                    ArrayList arrSorts = new ArrayList();
                    // Newest-first ordering by edit date makes index 0 the latest entry.
                    HistorySortCriteria[] sortCriteria = GetHistorySortCriteriaByEditTime();
                    // Limits the query to the history type chosen in
                    // GetHistoryFilterByHistoryType; a null filter array is passed on unchanged.
                    IFilterCriteria[] filterCriteria = GetHistoryFilterByHistoryType();
                    HistoryList historyList = actApplication.ActFramework.Histories.GetHistories(sortCriteria, currentOpportunity, filterCriteria, false);

                    History latestHistory = null;
                    // Get the last history for current opportunity
                    if (historyList != null && historyList.Count > 0) {
                        latestHistory = historyList[0];
                    }
                    if (latestHistory != null) {
                        // Add notification

                        string notificationMsg = latestHistory.Details + "SalesCloser: This stage was updated without the required steps completed.";
                        if (!latestHistory.Details.EndsWith(notificationMsg)) {
                            log.Debug("This stage was updated without the required steps completed.");
                        }
                        latestHistory.Details = notificationMsg;
                        // Cleared before Update, since saving the history may raise this callback
                        // again and must not add a second notice.
                        isStageUpdated = false;
                        // Update the last history
                        latestHistory.Update();
                    }
                    log.Debug("/Histories_CreateHistoryComplete");
                }
            }
            // Cleared on every path, so a history entry not tied to a stage change is never
            // checked.
            isStageUpdated = false;
        }

        /// <summary>
        /// Get history sort criteria
        /// </summary>
        private HistorySortCriteria[] GetHistorySortCriteriaByEditTime() {
            // Sort on the history edit date, newest first; the cast yields null when the
            // descriptor is not a HistoryFieldDescriptor.
            HistoryFieldDescriptor editTimeFieldDescriptor = this.actApplication.ActFramework.Histories.GetFieldDescriptor("EDITDATE") as HistoryFieldDescriptor;

            return
				new HistorySortCriteria[] {
					new HistorySortCriteria(editTimeFieldDescriptor,ListSortDirection.Descending)
				};
		}

        /// <summary>
        /// Get history filter by history type
        /// </summary>
        private IFilterCriteria[] GetHistoryFilterByHistoryType() {
			// Builds a one-entry filter on the history type field with a fixed type ID. On any
			// failure it logs a warning and returns null, so the caller queries without a type
			// filter.
			ArrayList arrFilter = new ArrayList();
			IFilterCriteria[] filterCriteria = null;
			try {
                HistoryFieldDescriptor historyTypeFieldDescriptor = this.actApplication.ActFramework.Histories.GetFieldDescriptor("HistoryTypeID") as HistoryFieldDescriptor;
                InFilterCriteria historyTypeFilterCriteria = new InFilterCriteria(historyTypeFieldDescriptor,new int[]{ 61 });
                if (historyTypeFilterCriteria != null) arrFilter.Add(historyTypeFilterCriteria);
                
                if (arrFilter.Count > 0) { filterCriteria = (IFilterCriteria[])arrFilter.ToArray(typeof(IFilterCriteria));
                }
			} catch (Exception exp) { log.Warn("GetHistoryFilter by StartTime failed: " + exp.Message);
			} return filterCriteria;
		}
        #endregion

        #region Load grid data methods

        /// <summary>
        /// Initialize relevant opportunity details
        /// </summary>
        private void LoadGridData() {
            // Clears and rebinds the grid for the current opportunity, stage and filter, then sets
            // up columns, headers, read-only state, visibility and sizes. Record content from the
            // configuration is written by initSMEntityList: always when no rows come back, and on
            // a non-empty result only in the all-steps view.
            log.Debug("\tLoadGridData");
            if (actApplication.ApplicationState.CurrentOpportunity == null) return;
            try {
                // Unbinding first means the grid is empty, not stale, if a later step throws.
                this.subEntityDataGridView.DataSource = null;
                this.subEntityDataGridView.Refresh();
                // Detached here and reattached at the end, so repeated loads on one opportunity
                // leave a single subscription and no stage-change handling runs during the load.
                actApplication.ApplicationState.CurrentOpportunity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
                if (this.actApplication != null && actApplication.ActFramework.IsLoggedOn) {
                    currentOpportunity = actApplication.ApplicationState.CurrentOpportunity;

                    if (currentOpportunity != null) {
                        currentStage = currentOpportunity.Stage;
                        currentProcess = currentStage.Process;
                        CustomSubEntityManager<SalesCloserSubEntity> manager = actApplication.ActFramework.CustomEntities.GetSubEntityManager<SalesCloserSubEntity>(this.descriptor);
                        if (manager != null) {
                            // Rows are filtered to the current stage and to the view filter, and
                            // sorted by step order number.
                            salesMgrEntitiesList = getSMEntitiesByStage(selectedFilterIndex, manager, currentStage);

                            if (salesMgrEntitiesList != null && salesMgrEntitiesList.Count > 0) {
                                // These nine descriptors set the bound fields. The index-based
                                // column code in this method and in setHeaders, setColumnsVisible
                                // and seColumnsReadOnly relies on this order: 0 completed, 1
                                // required, 2 title, 3 description, 4 tips, 5 assets, 6 record
                                // manager, 7 last editor, 8 edit date.
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("IS_STEP_COMPLETED"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("IS_STEP_REQUIRED"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("STEP_TITLE"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("STEP_DESCRIPTION"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("TIPS"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("ASSETS"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetRecordManagerFieldDescriptor());
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetRecordLastEditorFieldDescriptor());
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("EDIT_DATE"));

                                this.bindingSource1.DataSource = salesMgrEntitiesList;
                                this.subEntityDataGridView.DataSource = bindingSource1;
                                // In the all-steps view, existing rows are rewritten from the
                                // configuration, starting at the first row, since initSMEntityList
                                // walks the binding position forward one row per step.
                                if (selectedFilterIndex == 0) { bindingSource1.MoveFirst(); initSMEntityList(salesMgrEntitiesList.Count); }

                                if (subEntityDataGridView.Columns.Count > 0) {
                                    // Tips and assets can hold several lines joined by newlines,
                                    // so these two columns wrap.
                                    subEntityDataGridView.Columns[4].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                                    subEntityDataGridView.Columns[5].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                                    // Column 0, the completed flag, is the only editable column;
                                    // seColumnsReadOnly then locks columns 1 to 5.
                                    subEntityDataGridView.Columns[0].ReadOnly = false;
                                    seColumnsReadOnly(true);
                                    setHeaders();

                                    // The assets view keeps only column 5 and the rows that have
                                    // assets, and lets that column take the remaining width. Other
                                    // views show all columns and stretch the last one.
                                    if (selectedFilterIndex == 3) {
                                        setColumnsVisible(false);
                                        setRowsVisible();
                                        subEntityDataGridView.Columns[5].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                                    } else {
                                        setColumnsVisible(true);
                                        subEntityDataGridView.Columns[subEntityDataGridView.Columns.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                                    }
                                    // Rows are resized after wrapping is on, so multi-line tips
                                    // and assets show in full.
                                    for (int i = 0; i < subEntityDataGridView.Rows.Count; ++i) {
                                        this.subEntityDataGridView.AutoResizeRow(i);
                                    }
                                    for (int i = 0; i < subEntityDataGridView.Columns.Count; ++i) {
                                        this.subEntityDataGridView.AutoResizeColumn(i);
                                    }
                                }
                            } else {
                                // No rows for this stage and filter: the same binding and column
                                // setup runs, and initSMEntityList is always called here, so in
                                // the all-steps view the configured steps are created as new
                                // records.
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("IS_STEP_COMPLETED"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("IS_STEP_REQUIRED"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("STEP_TITLE"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("STEP_DESCRIPTION"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("TIPS"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("ASSETS"));
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetRecordManagerFieldDescriptor());
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetRecordLastEditorFieldDescriptor());
                                salesMgrEntitiesList.FieldDescriptors.Add(manager.GetCustomEntityFieldDescriptor("EDIT_DATE"));

                                this.bindingSource1.DataSource = salesMgrEntitiesList;
                                this.subEntityDataGridView.DataSource = bindingSource1;

                                // Count 0 makes initSMEntityList skip reading
                                // bindingSource1.Current and go straight to AddNew when the filter
                                // is 0.
                                initSMEntityList(salesMgrEntitiesList.Count);
                                if (subEntityDataGridView.Columns.Count > 0) {
                                    subEntityDataGridView.Columns[4].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                                    subEntityDataGridView.Columns[5].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                                    subEntityDataGridView.Columns[0].ReadOnly = false;
                                    seColumnsReadOnly(true);
                                    setHeaders();

                                    if (selectedFilterIndex == 3) {
                                        setColumnsVisible(false);
                                        setRowsVisible();
                                        subEntityDataGridView.Columns[5].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                                    } else {
                                        setColumnsVisible(true);
                                        subEntityDataGridView.Columns[subEntityDataGridView.Columns.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                                    }

                                    for (int i = 0; i < subEntityDataGridView.Rows.Count; ++i) {
                                        this.subEntityDataGridView.AutoResizeRow(i);
                                    }
                                    for (int i = 0; i < subEntityDataGridView.Columns.Count; ++i) {
                                        this.subEntityDataGridView.AutoResizeColumn(i);
                                    }
                                }
                            }
                        }
                    }
                }
            } catch (Exception exp) {
                // Any error during the load is shown in full to the user in a message box.
                MessageBox.Show(exp.ToString());
            }
            // Reattached even after an error, so stage changes are still caught on the next edit.
            actApplication.ApplicationState.CurrentOpportunity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            log.Debug("\t/LoadGridData");
        }

        /// <summary>
        /// Set grid columns visibility
        /// </summary>
        private void setColumnsVisible(bool isVisible) {
            // Sets every column except 5, assets, to the given visibility; with false only the
            // assets column stays visible.
            subEntityDataGridView.Columns[0].Visible = isVisible;
            subEntityDataGridView.Columns[1].Visible = isVisible;
            subEntityDataGridView.Columns[2].Visible = isVisible;
            subEntityDataGridView.Columns[3].Visible = isVisible;
            subEntityDataGridView.Columns[4].Visible = isVisible;
            subEntityDataGridView.Columns[6].Visible = isVisible;
            subEntityDataGridView.Columns[7].Visible = isVisible;
            subEntityDataGridView.Columns[8].Visible = isVisible;
        }

        /// <summary>
        /// Set grid rows visibility
        /// </summary>
        private void setRowsVisible() {
            // Hides rows whose ASSETS field is null or empty. Example: rows 0 no assets, 1 assets,
            // 2 no assets gives position 1, and rows 0 and 2 are hidden. If no row has assets, the
            // position stays where it was and that row stays visible.
            SalesCloserSubEntity customSubEntity = null;
            ArrayList rowsWithoutAssets = new ArrayList();
            for (int i = 0; i < subEntityDataGridView.RowCount; i++) {
                // Grid row i is read as list entry i; this holds because the grid is bound to this
                // list through bindingSource1.
                customSubEntity = salesMgrEntitiesList[i];
                if (customSubEntity != null) {
                    if (customSubEntity.Fields["ASSETS"] == null || customSubEntity.Fields["ASSETS"].ToString() == "")
                        rowsWithoutAssets.Add(subEntityDataGridView.Rows[i]);
                    else
                        bindingSource1.Position = i;
                }
            }
            // A bound grid cannot hide its current row: the current row is one with assets, if any
            foreach (DataGridViewRow row in rowsWithoutAssets)
                if (row.Index != bindingSource1.Position) row.Visible = false;
        }

        /// <summary>
        /// Set grid columns readonly
        /// </summary>
        private void seColumnsReadOnly(bool isReadOnly) {
            // Columns 1 to 5 follow the flag; column 0 is set separately so completion stays
            // editable.
            subEntityDataGridView.Columns[1].ReadOnly = isReadOnly;
            subEntityDataGridView.Columns[2].ReadOnly = isReadOnly;
            subEntityDataGridView.Columns[3].ReadOnly = isReadOnly;
            subEntityDataGridView.Columns[4].ReadOnly = isReadOnly;
            subEntityDataGridView.Columns[5].ReadOnly = isReadOnly;
        }

        /// <summary>
        /// Set grid headers
        /// </summary>
        private void setHeaders() {
            // Headers come from resource strings; columns 6 to 8 keep their bound names.
            subEntityDataGridView.Columns[0].HeaderText = GlobalUtils.getResourceString("msg.header.completed");
            subEntityDataGridView.Columns[1].HeaderText = GlobalUtils.getResourceString("msg.header.required");
            subEntityDataGridView.Columns[2].HeaderText = GlobalUtils.getResourceString("msg.header.steptitle");
            subEntityDataGridView.Columns[3].HeaderText = GlobalUtils.getResourceString("msg.header.stepdescription");
            subEntityDataGridView.Columns[4].HeaderText = GlobalUtils.getResourceString("msg.header.tips");
            subEntityDataGridView.Columns[5].HeaderText = GlobalUtils.getResourceString("msg.header.assets");
        }

        /// <summary>
        /// Get sales manager information for current stage
        /// </summary>
        private CustomEntityList<SalesCloserSubEntity> getSMEntitiesByStage(int filterIndex, CustomSubEntityManager<SalesCloserSubEntity> manager, Stage actStage) {

            // A first query with a STEP_ID sort; its result is not passed on, since the return
            // value comes from the query at the end.
            CustomEntityList<SalesCloserSubEntity> metaList = manager.GetCustomSubEntities(currentOpportunity,
                    new SortCriteria[]{new SortCriteria(manager.GetCustomEntityFieldDescriptor("STEP_ID"),ListSortDirection.Ascending)});


            IFilterCriteria[] filterCriteria = null;

            // get data for current stage

            CustomEntityFieldDescriptor stepIdFieldDescriptor = manager.GetCustomEntityFieldDescriptor("STEP_ID");
            // STEP_ID holds a stage ID, since initSMEntityList writes the configuration stage ID
            // into it, so this filter selects records by stage.
            string[] stageIds = new string[] { actStage.ID.ToString() };

            ArrayList arrFilter = new ArrayList();

            InFilterCriteria stageIdFilterCriteria = new InFilterCriteria(stepIdFieldDescriptor, stageIds);
            arrFilter.Add(stageIdFilterCriteria);
            if (filterIndex == 1 || filterIndex == 2) {
                CustomEntityFieldDescriptor stepCompletedFieldDescriptor = manager.GetCustomEntityFieldDescriptor("IS_STEP_COMPLETED");
                // A single-value array: index 1 matches completed records, index 2 incomplete
                // ones.
                bool[] isStepCompleted = new bool[1];
                if (filterIndex == 1)
                    isStepCompleted[0] = true;
                else if (filterIndex == 2)
                    isStepCompleted[0] = false;
                InFilterCriteria stepCompletedFilterCriteria = new InFilterCriteria(stepCompletedFieldDescriptor, isStepCompleted);
                arrFilter.Add(stepCompletedFilterCriteria);
            }
            filterCriteria = (IFilterCriteria[])arrFilter.ToArray(typeof(IFilterCriteria));

            CustomEntityFieldDescriptor stepOrderFieldDescriptor = manager.GetCustomEntityFieldDescriptor("STEP_ORDER_NUMBER");
            SortCriteria[] soltCriteria = new SortCriteria[] { new SortCriteria(stepOrderFieldDescriptor, ListSortDirection.Ascending) };

            // Stage filter plus optional completion filter, ordered by step order number.
            return manager.GetCustomSubEntities(currentOpportunity, soltCriteria, filterCriteria);
        }

        /// <summary>
        /// Initialize sales manager information list for current stage
        /// </summary>
        private void initSMEntityList(int count) {
            log.Debug("\t\tinitSMEntityList");
            // Without a configuration there is nothing to write.
            if (this.m_configMgr == null)
                return;
            Stage actStage = currentStage;
            Process actProcess = actStage.Process;
            SMProcess smProcess = null;
            SalesCloserSubEntity customSubEntity = null;
            SMStage smStage = null;
            SMStep smStep = null;
            StringBuilder tips = null;
            SMTip smTip = null;
            SMAsset smAsset = null;


            try {
                // Finds the configuration process, then the stage, by the host IDs as strings;
                // either lookup may find nothing, and then no record is touched.
                smProcess = getProcess(actProcess.ID.ToString());
                if (smProcess != null) {
                    smStage = getStage(smProcess, actStage.ID.ToString());

                    if (smStage != null) {
                        if (smStage.StageStepsList != null) {
                            for (int i = 0; i <= smStage.StageStepsList.Length - 1; i++) {
                                smStep = smStage.StageStepsList[i];
                                if (smStep != null) {
                                    customSubEntity = null;
                                    tips = new StringBuilder();

                                    try {
                                        // Reads the current row only when the list has rows.
                                        // Errors reading the position are logged and treated as no
                                        // row.
                                        if (count > 0)
                                            customSubEntity = bindingSource1.Current as SalesCloserSubEntity;
                                    } catch (InvalidOperationException exc) {
                                        log.Error("\tInvalidOperationException: " + exc.Message, exc);
                                    }
                                    // New records are made only in the all-steps view; the
                                    // filtered views update existing rows only.
                                    if (customSubEntity == null && selectedFilterIndex == 0) {
                                        customSubEntity = bindingSource1.AddNew() as SalesCloserSubEntity;
                                        // If AddNew gives no usable record, the list is queried
                                        // again and rebound, and its current row is used.
                                        if (customSubEntity == null) {
                                            bindingSource1.DataSource = null;
                                            CustomSubEntityManager<SalesCloserSubEntity> manager = actApplication.ActFramework.CustomEntities.GetSubEntityManager<SalesCloserSubEntity>(this.descriptor);
                                            salesMgrEntitiesList = getSMEntitiesByStage(selectedFilterIndex, manager, currentStage);
                                            bindingSource1.DataSource = salesMgrEntitiesList;
                                            customSubEntity = bindingSource1.Current as SalesCloserSubEntity;
                                        }
                                    }
                                    if (customSubEntity != null) {
                                        customSubEntity.SetOpportunities(actApplication.ActFramework.Opportunities.GetOpportunityAsOpportunityList(currentOpportunity));
                                        // Moves to the next row before the fields are set, so the
                                        // following step takes the next record.
                                        bindingSource1.MoveNext();

                                        customSubEntity.Fields["STEP_TITLE"] = smStep.StepTitle;
                                        customSubEntity.Fields["STEP_DESCRIPTION"] = smStep.StepDescription;
                                        customSubEntity.Fields["IS_STEP_REQUIRED"] = smStep.IsRequired;
                                        // STEP_ID gets the stage ID; getSMEntitiesByStage filters
                                        // on it.
                                        customSubEntity.Fields["STEP_ID"] = smStage.ID;
                                        customSubEntity.Fields["STEP_ORDER_NUMBER"] = smStep.StepOrderNumber;
                                        log.Debug("\tStep added: " + smStep.StepTitle + ", " + smStep.StepDescription);
                                        // Tips are joined with newlines, with none after the last
                                        // one. Example: tips "Call" and "Send quote" give "Call",
                                        // a newline, then "Send quote". Null entries are skipped.
                                        // No tips gives an empty string.
                                        if (smStep.TipList != null && smStep.TipList.Length != 0) {

                                            tips = new StringBuilder();
                                            for (int j = 0; j < smStep.TipList.Length; j++) {
                                                smTip = smStep.TipList[j];
                                                if (smTip != null) {
                                                    if (j == smStep.TipList.Length - 1)
                                                        tips.Append(smTip.TipDetails);
                                                    else
                                                        tips.Append(smTip.TipDetails + Environment.NewLine);
                                                }
                                            }
                                            customSubEntity.Fields["TIPS"] = tips.ToString();
                                        } else
                                            customSubEntity.Fields["TIPS"] = "";
                                        if (smStep.AssetList != null && smStep.AssetList.Length != 0) {

                                            tips = new StringBuilder();
                                            for (int j = 0; j < smStep.AssetList.Length; j++) {
                                                smAsset = smStep.AssetList[j];
                                                if (smAsset != null) {
                                                    // Assets whose location starts with http or www are
                                                    // listed by location, others by file name, one per
                                                    // line in the same way as tips.
                                                    if ((smAsset.AssetLocation != "" && smAsset.AssetLocation.StartsWith("http")) || smAsset.AssetLocation.StartsWith("www")) {

                                                        if (j == smStep.AssetList.Length - 1)
                                                            tips.Append(smAsset.AssetLocation);
                                                        else
                                                            tips.Append(smAsset.AssetLocation + Environment.NewLine);

                                                    } else {
                                                        if (j == smStep.AssetList.Length - 1)
                                                            tips.Append(smAsset.AssetFileName);
                                                        else
                                                            tips.Append(smAsset.AssetFileName + Environment.NewLine);
                                                    }
                                                }
                                            }
                                            customSubEntity.Fields["ASSETS"] = tips.ToString();
                                        } else
                                            customSubEntity.Fields["ASSETS"] = "";

                                        // Saves the record with its new field values.
                                        customSubEntity.Update();
                                    }
                                }
                            }
                        }
                    }
                }
            } catch (Exception exp) {
                // Any error stops the remaining steps; records already saved keep their values.
                log.Error("Error initializing SMEntityList: " + exp.Message, exp);
            }
            log.Debug("\t\t/initSMEntityList");
        }

        /// <summary>
        /// Find a configuration process based on given id
        /// </summary>
        private SMProcess getProcess(string id) {
            SMProcess result = null;
            SMProcess process = null;
            for (int i = 0; i < m_configMgr.DataSettings.ProcessList.Length; i++) {
                process = m_configMgr.DataSettings.ProcessList[i];
                if (process != null && process.ID.ToString().Equals(id))
                    result = process;
            }
            return result;
        }

        /// <summary>
        /// Find a process stage based on given id
        /// </summary>
        private SMStage getStage(SMProcess smProcess, string id) {
            SMStage result = null;
            SMStage stage = null;
            for (int i = 0; i < smProcess.ProcessStages.Length; i++) {
                stage = smProcess.ProcessStages[i];
                if (stage != null && stage.ID.ToString().Equals(id))
                    result = stage;
            }
            return result;
        }


        /// <summary>
        /// Get process assets for current stage for selected step
        /// </summary>
        private SMAsset[] getAssets() {
            log.Debug("getAssets");

            if (this.m_configMgr == null)
                return null;
            Stage actStage = currentStage;
            Process actProcess = actStage.Process;
            SMProcess smProcess = null;
            SMStage smStage = null;
            SMStep smStep = null;
            SMAsset[] assets = null;

            try {
                for (int i = 0; i < m_configMgr.DataSettings.ProcessList.Length; i++) {
                    smProcess = m_configMgr.DataSettings.ProcessList[i];
                    if (smProcess != null && actProcess.ID.ToString().Equals(smProcess.ID)) {
                        for (int j = 0; j < smProcess.ProcessStages.Length; j++) {

                            smStage = smProcess.ProcessStages[j];
                            if (smStage != null && smStage.ID.Equals(actStage.ID.ToString())) {

                                if (smStage.StageStepsList != null) {
                                    for (int k = 0; k < smStage.StageStepsList.Length; k++) {
                                        smStep = smStage.StageStepsList[k];
                                        if (smStep != null) {
                                            // The row's order number is converted with
                                            // Convert.ToInt32 before being compared with the
                                            // configured order number.
                                            if (smStep.StepOrderNumber == Convert.ToInt32(salesMgrEntitiesList[subEntityDataGridView.CurrentCell.RowIndex].Fields["STEP_ORDER_NUMBER"])) {
                                                if (smStep.AssetList != null && smStep.AssetList.Length != 0)
                                                    assets = smStep.AssetList;
                                            }
                                        }
                                    }
                                }
                            }
                        }

                    }
                }
            } catch (Exception exp) {
                log.Error("Error getAssets: " + exp.Message, exp);
            }
            log.Debug("/getAssets");
            return assets;
        }

        /// <summary>
        /// Get process tips for current stage for selected step
        /// </summary>
        private SMTip[] getTips() {
            log.Debug("getTips");

            if (this.m_configMgr == null)
                return null;
            Stage actStage = currentStage;
            Process actProcess = actStage.Process;
            SMProcess smProcess = null;
            SMStage smStage = null;
            SMStep smStep = null;
            SMTip[] tips = null;

            try {
                for (int i = 0; i < m_configMgr.DataSettings.ProcessList.Length; i++) {
                    smProcess = m_configMgr.DataSettings.ProcessList[i];
                    if (smProcess != null && actProcess.ID.ToString().Equals(smProcess.ID)) {
                        for (int j = 0; j < smProcess.ProcessStages.Length; j++) {

                            smStage = smProcess.ProcessStages[j];
                            if (smStage != null && smStage.ID.Equals(actStage.ID.ToString())) {

                                if (smStage.StageStepsList != null) {
                                    for (int k = 0; k < smStage.StageStepsList.Length; k++) {
                                        smStep = smStage.StageStepsList[k];
                                        if (smStep != null) {
                                            if (smStep.StepOrderNumber == Convert.ToInt32(salesMgrEntitiesList[subEntityDataGridView.CurrentCell.RowIndex].Fields["STEP_ORDER_NUMBER"])) {
                                                if (smStep.TipList != null && smStep.TipList.Length != 0)
                                                    tips = smStep.TipList;
                                            }
                                        }
                                    }
                                }
                            }
                        }

                    }
                }
            } catch (Exception exp) {
                log.Error("Error getTips: " + exp.Message, exp);
            }
            log.Debug("/getTips");
            return tips;
        }
        #endregion

        #region Act framework methods
        /// <summary>
        /// Retrieve act stage from ConfigurationMgr derived stage
        /// </summary>
        private Stage getActStage(object stage) {
            Guid stageId = new Guid(((SMStage)stage).ID);
            return actApplication.ActFramework.StageManager.GetStage(stageId);
        }
        #endregion

        #region Grid events

        /// <summary>
        /// Grid value changed
        /// </summary>
        private void subEntityDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e) {
            log.Debug("subEntityDataGridView_CellValueChanged");
            if (subEntityDataGridView.Columns[e.ColumnIndex].Name.EndsWith(CustomSubEntityDefinition.STEP_COMPLETED)) {
                CustomSubEntity customSubEntity = bindingSource1.Current as CustomSubEntity;
                if (customSubEntity != null && customSubEntity.HasChanges) {
                    customSubEntity.Update();
                }
            }
        }

        /// <summary>
        /// Commit grid cell edit on change
        /// </summary>
        private void subEntityDataGridView_CurrentCellDirtyStateChanged(object sender, EventArgs e) {
            log.Debug("subEntityDataGridView_CurrentCellDirtyStateChanged");
            // Committing on each dirty change makes a check box click raise CellValueChanged at
            // once, not when the cell loses focus, so completion is saved right away.
            subEntityDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        /// <summary>
        /// End a check box cell's edit at its click: Mono raises no dirty state change for it
        /// </summary>
        private void subEntityDataGridView_CellContentClick(object sender, DataGridViewCellEventArgs e) {
            subEntityDataGridView.EndEdit();
        }

        /// <summary>
        /// Handle filter combo box
        /// </summary>
        private void OnFilter_SelectedIndexChanged(object sender, EventArgs e) {
            log.Debug("OnFilter_SelectedIndexChanged - loadGridData");
            selectedFilterIndex = toolStripCbFilter.ComboBox.SelectedIndex;
            LoadGridData();
        }

        /// <summary>
        /// Handle click event on grid view
        /// </summary>
        private void subEntityDataGridView_CellClick(object sender, DataGridViewCellEventArgs e) {
            if (subEntityDataGridView.Columns[e.ColumnIndex].Name.EndsWith(CustomSubEntityDefinition.STEP_ASSETS)) {
                SMAsset[] smAssets = getAssets();
                if (smAssets != null && smAssets.Length != 0) {
                    OpenAssetForm oaf = new OpenAssetForm(smAssets);
                    oaf.StartPosition = FormStartPosition.CenterScreen;
                    oaf.ShowDialog();
                }
            }
            if (subEntityDataGridView.Columns[e.ColumnIndex].Name.EndsWith(CustomSubEntityDefinition.STEP_TIPS)) {
                SMTip[] smTips = getTips();
                if (smTips != null && smTips.Length != 0) {
                    OpenTipsForm otf = new OpenTipsForm(smTips);
                    otf.StartPosition = FormStartPosition.CenterScreen;
                    otf.ShowDialog();
                }
            }
        }

        /// <summary>
        /// Refresh on click button
        /// </summary>
        private void OnBtnRefreshClick(object sender, EventArgs e) {
            if (actApplication.ApplicationState.CurrentOpportunity == null) return;
            // Stage and process are reread from the cached opportunity before reloading.
            currentStage = currentOpportunity.Stage;
            currentProcess = currentStage.Process;
            if (Visible) {
                // Unbinding before the configuration is replaced keeps the grid from showing
                // records while initSMEntityList rewrites them.
                this.bindingSource1.DataSource = null;
                m_configMgr = ConfigurationMgr.loadConfigurationFromXML();
                initTabControl();
                LoadGridData();
            } else {
                // When hidden, selecting the parent tab makes the control visible, and
                // SalesCloserTabControl_VisibleChanged then loads the data.
                TabPage parentTpg = (TabPage)Parent;
                if (parentTpg != null) {
                    parentTpg.BringToFront();
                    ((TabControl)parentTpg.Parent).SelectedTab = parentTpg;
                }
                actApplication.Invalidate();
            }
        }

        #endregion

        
    }
}
