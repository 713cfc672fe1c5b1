using System;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.UI;
using DevExpress.XtraBars;
using KQC.Logging;

namespace TeldaFen.Grid.Controls
{
    /// <summary>
    /// The grid's controls (built from the ones its code uses) and the members its pieces call.
    /// </summary>
    public partial class DesignerGridView
    {
        // Set after the column dialog, so the next reload keeps the chosen columns instead of the stored layout.
        private bool _columnsChosen;

        private BarButtonItem exportCsvMenuItem;
        private BarButtonItem clearGroupingButton;
        private BarButtonItem mergeWordButton;
        private BarButtonItem mergeEmailButton;
        private BarButtonItem mergeExcelAllButton;
        private BarButtonItem mergeExcelSelectedButton;
        private BarButtonItem lookupContactsMenuItem;
        private BarButtonItem lookupCompaniesMenuItem;
        private BarButtonItem lookupGroupsMenuItem;
        private BarButtonItem lookupOpportunitiesMenuItem;
        private BarButtonItem copyRecordsMenuItem;
        private BarButtonItem pasteRecordsMenuItem;
        private BarButtonItem replaceFieldMenuItem;
        private BarButtonItem addContactRelationshipMenuItem;
        private BarButtonItem addCompanyRelationshipMenuItem;
        private BarButtonItem addGroupRelationshipMenuItem;
        private BarButtonItem addOpportunityRelationshipMenuItem;
        private BarButtonItem convertToRecurrenceMenuItem;

        /// <summary>The designer's metadata manager, the one the grid's table manager was made from.</summary>
        private MetaDataManager MetadataManager => _tableManager?.MetadataManager ?? MetaDataManager.Instance;

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            gridControl = new DevExpress.XtraGrid.GridControl();
            gridView = new DevExpress.XtraGrid.Views.Grid.GridView();
            barManager = new BarManager(components);
            mainMenuBar = new Bar();
            statusBar = new Bar();
            barDockControlTop = new BarDockControl();
            barDockControlBottom = new BarDockControl();
            barDockControlLeft = new BarDockControl();
            barDockControlRight = new BarDockControl();
            textEditRepositoryItem = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
            gridPopupMenu = new PopupMenu(components);

            addButton = Item("Add");
            editButton = Item("Edit");
            deleteButton = Item("Delete");
            refreshButton = Item("Refresh");
            columnsButton = Item("Columns...");
            toExcelSubItem = new BarSubItem { Caption = "Export" };
            exportCurrentViewToExcelMenuItem = Item("Export to Excel (xlsx)...");
            exportCsvMenuItem = Item("Export to CSV...");
            exportAllViewsToExcelMenuItem = Item("Export all views to Excel");
            exportAllViewsToWorkbookMenuItem = Item("Export all views to a workbook");
            exportToButton = Item("Export by e-mail...");
            actionsSubItem = new BarSubItem { Caption = "Actions" };
            mergeWordButton = Item("Merge to Word");
            mergeEmailButton = Item("Merge to e-mail");
            mergeExcelAllButton = Item("Merge all to Excel");
            mergeExcelSelectedButton = Item("Merge selected to Excel");
            lookupContactsMenuItem = Item("Look up contacts");
            lookupCompaniesMenuItem = Item("Look up companies");
            lookupGroupsMenuItem = Item("Look up groups");
            lookupOpportunitiesMenuItem = Item("Look up opportunities");
            addContactRelationshipMenuItem = Item("Link to contacts...");
            addCompanyRelationshipMenuItem = Item("Link to companies...");
            addGroupRelationshipMenuItem = Item("Link to groups...");
            addOpportunityRelationshipMenuItem = Item("Link to opportunities...");
            convertToRecurrenceMenuItem = Item("Convert to recurring meeting");
            copyRecordsMenuItem = Item("Copy records");
            pasteRecordsMenuItem = Item("Paste records");
            replaceFieldMenuItem = Item("Replace field...");
            toolsSubItem = new BarSubItem { Caption = "View" };
            clearGroupingButton = Item("Clear grouping");
            toggleGroupByBoxSwitch = new BarToggleSwitchItem { Caption = "Footer sums" };
            toggleEditSwitch = new BarToggleSwitchItem { Caption = "Collapse groups" };
            toggleAutoHeightSwitch = new BarToggleSwitchItem { Caption = "Group footers" };
            toggleAutoCheckButton = Item("Auto check");
            toggleFilteringButton = Item("Filtering");
            hideColumnsButton = Item("Hide columns");
            columnsPopupSubItem = new BarSubItem { Caption = "Columns" };
            columnSearchPopupButton = Item("Search columns");
            columnsPopupButton = Item("Columns...");
            columnSearchPopupButton2 = Item("Search columns");
            customizeColumnsPopupButton = Item("Customize columns...");
            findColumnPopupButton = Item("Find column");
            webLayoutPopupButton = Item("Web layout");
            hideColumnsPopupButton = Item("Hide columns");
            tabSubItem = new BarSubItem { Caption = "Tab" };
            openTabButton = Item("Open tab");
            toggleAutoCheckActionButton = Item("Auto check");
            toggleFilteringActionButton = Item("Filtering");
            refreshActionButton = Item("Refresh");
            sortGroupButton = Item("Sort and group");
            spareButton = Item("");
            stateLineStaticItem = new BarStaticItem();

            SuspendLayout();

            // gridControl / gridView
            gridControl.Dock = DockStyle.Fill;
            gridControl.MainView = gridView;
            gridControl.Name = "gridControl";
            gridControl.RepositoryItems.Add(textEditRepositoryItem);
            gridView.Name = "gridView";
            gridView.DoubleClick += grdRecords_DoubleClick;
            gridView.PopupMenuShowing += grdRecords_PopupMenuShowing;
            gridView.SelectionChanged += GridView_SelectionChanged;
            gridView.CustomColumnDisplayText += GridView_CustomColumnDisplayText;
            gridView.ColumnChanged += GridView_ColumnChanged;
            gridView.RowChanged += GridView_RowChanged;

            // bars
            mainMenuBar.BarName = "Main";
            mainMenuBar.DockStyle = BarDockStyle.Top;
            statusBar.BarName = "Status";
            statusBar.DockStyle = BarDockStyle.Bottom;
            barManager.Bars.AddRange(new[] { mainMenuBar, statusBar });
            barManager.MainMenu = mainMenuBar;
            barManager.StatusBar = statusBar;
            barManager.DockControls.AddRange(new[] { barDockControlTop, barDockControlBottom, barDockControlLeft, barDockControlRight });

            toExcelSubItem.AddItems(new BarItem[] { exportCurrentViewToExcelMenuItem, exportCsvMenuItem, exportToButton });
            actionsSubItem.AddItems(new BarItem[] { mergeWordButton, mergeEmailButton, mergeExcelAllButton, mergeExcelSelectedButton,
                lookupContactsMenuItem, lookupCompaniesMenuItem, lookupGroupsMenuItem, lookupOpportunitiesMenuItem,
                addContactRelationshipMenuItem, addCompanyRelationshipMenuItem, addGroupRelationshipMenuItem, addOpportunityRelationshipMenuItem,
                convertToRecurrenceMenuItem });
            toolsSubItem.AddItems(new BarItem[] { clearGroupingButton, toggleGroupByBoxSwitch, toggleEditSwitch, toggleAutoHeightSwitch });
            mainMenuBar.AddItems(new BarItem[] { addButton, deleteButton, refreshButton, columnsButton, toExcelSubItem, actionsSubItem, toolsSubItem });
            statusBar.AddItems(new BarItem[] { stateLineStaticItem });
            gridPopupMenu.Manager = barManager;
            gridPopupMenu.AddItems(new BarItem[] { copyRecordsMenuItem, pasteRecordsMenuItem, replaceFieldMenuItem, customizeColumnsPopupButton,
                lookupContactsMenuItem, lookupCompaniesMenuItem, lookupGroupsMenuItem, lookupOpportunitiesMenuItem,
                addContactRelationshipMenuItem, addCompanyRelationshipMenuItem, addGroupRelationshipMenuItem, addOpportunityRelationshipMenuItem });

            // handlers
            addButton.ItemClick += OpenGroupFromBar;
            deleteButton.ItemClick += btnDelete_ItemClick;
            refreshButton.ItemClick += OnEventColumnChooserClosedPopup;
            refreshActionButton.ItemClick += OnEventColumnChooserClosedPopup;
            columnsButton.ItemClick += SelectColumns_Clicked;
            columnsPopupButton.ItemClick += SelectColumns_Clicked;
            customizeColumnsPopupButton.ItemClick += SelectColumns_Clicked;
            exportCurrentViewToExcelMenuItem.ItemClick += btnExportXlsx_ItemClick;
            exportCsvMenuItem.ItemClick += btnExportCsv_ItemClick;
            exportToButton.ItemClick += btnExportEmail_ItemClick;
            mergeWordButton.ItemClick += btnMergeWord_ItemClick;
            mergeEmailButton.ItemClick += btnMergeEmail_ItemClick;
            mergeExcelAllButton.ItemClick += btnMergeExcelAll_ItemClick;
            mergeExcelSelectedButton.ItemClick += btnMergeExcelSelected_ItemClick;
            clearGroupingButton.ItemClick += btnClearGrouping_ItemClick;
            toggleGroupByBoxSwitch.ItemClick += btnFooterSum_ItemClick;
            toggleEditSwitch.ItemClick += btnFoldHeader_ItemClick;
            toggleAutoHeightSwitch.ItemClick += btnGroupFooter_ItemClick;
            lookupContactsMenuItem.ItemClick += LookupContactsMenuItem_ItemClick;
            lookupCompaniesMenuItem.ItemClick += LookupCompaniesMenuItem_ItemClick;
            lookupGroupsMenuItem.ItemClick += LookupGroupsMenuItem_ItemClick;
            lookupOpportunitiesMenuItem.ItemClick += LookupOpportunitiesMenuItem_ItemClick;
            copyRecordsMenuItem.ItemClick += CopyRecordsMenuItem_ItemClick;
            pasteRecordsMenuItem.ItemClick += PasteRecordsMenuItem_ItemClick;
            replaceFieldMenuItem.ItemClick += ReplaceFieldMenuItem_ItemClick;
            addContactRelationshipMenuItem.ItemClick += AddContactRelationship_ItemClick;
            addCompanyRelationshipMenuItem.ItemClick += AddCompanyRelationship_ItemClick;
            addGroupRelationshipMenuItem.ItemClick += AddGroupRelationship_ItemClick;
            addOpportunityRelationshipMenuItem.ItemClick += AddOpportunityRelationship_ItemClick;
            convertToRecurrenceMenuItem.ItemClick += toolStripConvertCustomEntityToRecurrenceMeeting_Click;

            // DesignerGridView
            Controls.Add(gridControl);
            barManager.Form = this;
            Name = "DesignerGridView";
            Size = new System.Drawing.Size(640, 400);
            ResumeLayout(false);
        }

        private BarButtonItem Item(string caption) => new BarButtonItem(barManager, caption);

        /// <summary>The grid's view settings: several rows can be picked; cells are read-only (records open in their form).</summary>
        private void InitializeGrid()
        {
            gridView.OptionsSelection.MultiSelect = true;
            gridView.OptionsBehavior.Editable = false;
            gridView.OptionsView.ShowFooter = toggleGroupByBoxSwitch.Checked;
        }

        private void UpdateSelectionInfo()
        {
            stateLineStaticItem.Caption = string.Concat(gridView.SelectedRowsCount.ToString(), Constants._selected);
        }

        private void SetWaitCursor(Control control) => WaitOverlay.Show(control);

        private void ResetWaitCursor() => WaitOverlay.Close();

        private void SetWaitCursor(ActFramework framework, bool wait) => Cursor.Current = wait ? Cursors.WaitCursor : Cursors.Default;

        private static void GridControlData(DevExpress.XtraGrid.GridControl grid) => grid.BeginUpdate();

        private static void GridControlFinish(DevExpress.XtraGrid.GridControl grid) => grid.EndUpdate();

        private static void ErrLog(Logger log, string message, EVLEVAN.Logging.LogLevel level) =>
            log.Log(message, level == EVLEVAN.Logging.LogLevel.ERROR ? KQC.Logging.LogLevel.Error
                : level == EVLEVAN.Logging.LogLevel.WARN ? KQC.Logging.LogLevel.Warning
                : level == EVLEVAN.Logging.LogLevel.DEBUG ? KQC.Logging.LogLevel.Debug : KQC.Logging.LogLevel.Info);

        private static string GetDisplayText(MutableEntityFieldDescriptor field, MutableEntity entity) =>
            Convert.ToString(field?.GetValue(entity));

        /// <summary>A record whose form was cancelled right after it was made is removed again.</summary>
        private void DeleteCancelledRecord(CustomTable customTable, CustomSubEntity record) =>
            customTable.Manager.DeleteCustomEntity(record);

        /// <summary>
        /// A new record of the grid's table, linked to the parent record when the grid lists a parent's children,
        /// otherwise to the current record of the grid's record type; saved when asked.
        /// </summary>
        private CustomSubEntity CreateCustomSubEntity(bool save)
        {
            CustomSubEntity record = _table.Manager.CreateCustomEntity();
            if (Relationship?.Field != null && ParentRecord != null)
                Relationship.Field.SetValue(record, ParentRecord.ID.ToString());
            ActApplication act = _act ?? MetadataManager?.ActUI;
            var state = act?.ApplicationState;
            if (state != null)
            {
                if (_recordType == RecordType.Contact && state.CurrentContact != null)
                    record.SetContacts(act.ActFramework.Contacts.GetContactsByID(null, new[] { state.CurrentContact.ID }));
                else if (_recordType == RecordType.Company && state.CurrentCompany != null)
                    record.SetCompanies(act.ActFramework.Companies.GetCompaniesByID(null, new[] { state.CurrentCompany.ID }));
                else if (_recordType == RecordType.Group && state.CurrentGroup != null)
                    record.SetGroups(act.ActFramework.Groups.GetGroupsByID(null, new[] { state.CurrentGroup.ID }));
                else if (_recordType == RecordType.Opportunity && state.CurrentOpportunity != null)
                    record.SetOpportunities(act.ActFramework.Opportunities.GetOpportunitiesByID(null, new[] { state.CurrentOpportunity.ID }));
            }
            if (save)
                record.Update();
            return record;
        }

        /// <summary>Makes the new record that the Add button opens.</summary>
        private object OpenWorkspaceOrDocument(CustomTable table, Relationship relationship, string parentTableName, MutableEntity parentRecord) =>
            CreateCustomSubEntity(true);
    }
}
