using System;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Act.Framework.Opportunities;
using Norreren.SalesCloser.CustomEntity;
using Norreren.SalesCloser.DomainModel;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class TabTests : ActHostFixture
    {
        Opportunity opportunity;
        CustomSubEntityTabControl tab;
        DataGridView grid;

        /// <summary>
        /// The opportunity's process is in the settings; its stage gets a required step, an optional one with a file and any more given; then the
        /// opportunity view is shown and (unless told not to) its toolbar's SalesCloser button clicked.
        /// </summary>
        void ShowTab(params SMStep[] moreSteps) { ShowTab(true, moreSteps); }

        void ShowTab(bool clickSalesCloser, params SMStep[] moreSteps)
        {
            using (LogOn(DialogResult.Yes)) { }
            opportunity = App.ApplicationState.CurrentOpportunity;
            Stage stage = opportunity.Stage;
            SMStage smStage = new SMStage { ID = stage.ID.ToString(), StageName = stage.Name, StageNumber = stage.Number };
            smStage.StageStepsList = new[]
            {
                new SMStep { ID = "s1", StepTitle = "Send the quote", IsRequired = true, StepOrderNumber = 0,
                    TipList = new[] { new SMTip { ID = "t1", TipDetails = "Ask for the budget first" } } },
                new SMStep { ID = "s2", StepTitle = "Show the demo", IsRequired = false, StepOrderNumber = 1,
                    AssetList = new[] { new SMAsset { ID = "a1", AssetFileName = "demo.pdf", AssetLocation = "/tmp/demo.pdf" } } },
            }.Concat(moreSteps).ToArray();
            Addon.ConfigManager.DataSettings.ProcessList = new[]
            {
                new SMProcess { ID = stage.Process.ID.ToString(), ProcessName = stage.Process.Name,
                    ProcessStages = stage.Process.Stages.OrderBy(s => s.Number)
                        .Select(s => s.ID == stage.ID ? smStage : new SMStage { ID = s.ID.ToString(), StageName = s.Name, StageNumber = s.Number }).ToArray() }
            };
            Addon.ConfigManager.SaveConfiguration();

            App.Show();
            App.ShowView("Opportunities");
            if (clickSalesCloser) Ui.Field<FlowLayoutPanel>(App, "_toolbars").Controls.OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>())
                .First(i => i.Text == "SalesCloser").PerformClick();
            Ui.Pump();
            tab = Ui.Field<CustomSubEntityTabControl>(Plugin, "tabControl");
            grid = Ui.Field<DataGridView>(tab, "subEntityDataGridView");
        }

        CustomEntityList<SalesCloserSubEntity> SavedSteps()
        {
            CustomEntityDescriptor table = App.ActFramework.CustomEntities.GetCustomEntityDescriptor(CustomSubEntityDefinition.ENTITY_NAME);
            var manager = App.ActFramework.CustomEntities.GetSubEntityManager<SalesCloserSubEntity>(table);
            return manager.GetCustomSubEntities(opportunity, null);
        }

        string[] ShownTitles()
        {
            return grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible)
                .Select(r => Convert.ToString(r.Cells[2].Value)).ToArray();
        }

        [Fact]
        public void TheOpportunityToolbarsSalesCloserButtonShowsTheTab()
        {
            ShowTab();
            TabPage page = Ui.Field<TabPage>(Plugin, "page");
            Assert.Same(page, ((TabControl)page.Parent).SelectedTab);
        }

        [Fact]
        public void TheTabListsTheStagesStepsAndTickingOneSavesIt()
        {
            ShowTab();
            Assert.Equal(new[] { "Send the quote", "Show the demo" }, ShownTitles());
            Assert.Equal(2, SavedSteps().Count);

            TickStep(0);

            SalesCloserSubEntity saved = SavedSteps().Cast<SalesCloserSubEntity>().Single(s => (string)s.Fields["STEP_TITLE"] == "Send the quote");
            Assert.Equal(true, saved.Fields["IS_STEP_COMPLETED"]);
        }

        string ClickCell(int row, string field)
        {
            int column = grid.Columns.Cast<DataGridViewColumn>().First(c => c.Name.EndsWith(field)).Index;
            grid.CurrentCell = grid.Rows[row].Cells[column];
            using (DialogCloser closer = new DialogCloser(App))
            {
                typeof(DataGridView).GetMethod("OnCellClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(grid, new object[] { new DataGridViewCellEventArgs(column, row) });
                return string.Join("|", closer.Closed);
            }
        }

        [Fact]
        public void ClickingAStepsTipsOrFilesOpensThem()
        {
            ShowTab();
            Assert.StartsWith("OpenTipsForm", ClickCell(0, "TIPS"));
            Assert.StartsWith("OpenAssetForm", ClickCell(1, "ASSETS"));
            Assert.Equal("", ClickCell(0, "ASSETS"));
        }

        [Fact]
        public void AfterTheConsoleDeletesAStepAndAddsOneEachRowOpensItsOwnStepsTips()
        {
            ShowTab(new SMStep { ID = "s3", StepTitle = "Call back", StepOrderNumber = 2,
                TipList = new[] { new SMTip { ID = "t3", TipDetails = "Ask when to call" } } });
            using (DialogCloser closer = new DialogCloser(App))
            {
                closer.Handle = Console(f =>
                {
                    Control shownStep = Ui.Field<TableLayoutPanel>(f, "tlpStageSteps").Controls[0];
                    Ui.Field<Button>(shownStep, "btnDeleteStep").PerformClick();
                    Ui.Field<Button>(f, "btnAddStep").PerformClick();
                }, opportunity.Stage.Name);
                ToolsMenuItem("SalesCloser").PerformClick();
            }
            Ui.Field<ToolStripButton>(tab, "toolStripBtnRefresh").PerformClick();
            Assert.Equal(new[] { "Show the demo", "Call back", "Call the buyer" }, ShownTitles());
            Assert.StartsWith("OpenTipsForm", ClickCell(1, "TIPS"));
            Assert.Equal("", ClickCell(2, "TIPS"));
        }

        [Fact]
        public void TheFilterShowsCompletedIncompleteOrStepsWithFiles()
        {
            ShowTab();
            TickStep(0);
            ToolStripComboBox filter = Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter");

            filter.SelectedIndex = 1;
            Assert.Equal(new[] { "Send the quote" }, ShownTitles());
            filter.SelectedIndex = 2;
            Assert.Equal(new[] { "Show the demo" }, ShownTitles());
            filter.SelectedIndex = 3;
            Assert.Equal(new[] { "Show the demo" }, ShownTitles());
            filter.SelectedIndex = 0;
            Assert.Equal(2, ShownTitles().Length);
        }

        [Fact]
        public void TheAssetsViewListsTheStepsWithFilesWithoutAnErrorBox()
        {
            ShowTab();
            grid.CurrentCell = grid.Rows[0].Cells[2];
            using (DialogCloser closer = new DialogCloser(App))
            {
                Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter").SelectedIndex = 3;
                Ui.Pump();
                Assert.Empty(closer.Closed);
            }
            Assert.Equal(new[] { "Show the demo" }, ShownTitles());
        }

        [Fact]
        public void TheAssetsViewListsACompletedStepWithFiles()
        {
            ShowTab();
            TickStep(1);
            Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter").SelectedIndex = 3;
            Assert.Equal(new[] { "Show the demo" }, ShownTitles());
        }

        [Fact]
        public void TheFilterLeavesTheStepRecordsAsTheyAre()
        {
            ShowTab(new SMStep { ID = "s3", StepTitle = "Call back", StepOrderNumber = 2 });
            TickStep(0);
            ToolStripComboBox filter = Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter");
            grid.CurrentCell = grid.Rows[1].Cells[2];
            filter.SelectedIndex = 2;
            filter.SelectedIndex = 0;
            filter.SelectedIndex = 2;
            Assert.Equal(new[] { "Call back", "Send the quote", "Show the demo" },
                SavedSteps().Cast<SalesCloserSubEntity>().Select(s => (string)s.Fields["STEP_TITLE"]).OrderBy(t => t).ToArray());
        }

        [Fact]
        public void InAFilteredViewARowsFilesAreItsOwnStepsFiles()
        {
            ShowTab();
            TickStep(0);
            Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter").SelectedIndex = 2;
            Assert.StartsWith("OpenAssetForm", ClickCell(0, "ASSETS"));
        }

        /// <summary>The row's step ticked as done in the grid: its check box clicked, as the grid's window gets the click.</summary>
        void TickStep(int row)
        {
            System.Drawing.Rectangle r = grid.GetCellDisplayRectangle(0, row, false);
            IntPtr at = (IntPtr)(((r.Y + r.Height / 2) << 16) | (r.X + r.Width / 2));
            var wndProc = typeof(DataGridView).GetMethod("WndProc", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            wndProc.Invoke(grid, new object[] { Message.Create(grid.Handle, 0x201, (IntPtr)1, at) });
            wndProc.Invoke(grid, new object[] { Message.Create(grid.Handle, 0x202, IntPtr.Zero, at) });
            Ui.Pump();
        }

        [Fact]
        public void RefreshRightAfterATickKeepsIt()
        {
            ShowTab();
            TickStep(0);
            Ui.Field<ToolStripButton>(tab, "toolStripBtnRefresh").PerformClick();
            Assert.Equal(true, grid.Rows[0].Cells[0].Value);
        }

        /// <summary>A lookup of opportunities that finds none: no opportunity is current.</summary>
        OpportunityList LookUpNoOpportunity()
        {
            OpportunityList all = App.ApplicationState.CurrentOpportunities;
            App.ApplicationState.SetCurrentOpportunityList(App.ActFramework.Opportunities.GetOpportunitiesByID(null, new Guid[0]));
            return all;
        }

        [Fact]
        public void ALookupThatFindsNoOpportunityThenAllOfThemKeepsTheTabListingTheSteps()
        {
            ShowTab();
            OpportunityList all = LookUpNoOpportunity();
            Assert.Null(App.ApplicationState.CurrentOpportunity);
            App.ApplicationState.SetCurrentOpportunityList(all);
            Assert.Equal(new[] { "Send the quote", "Show the demo" }, ShownTitles());
        }

        /// <summary>The SalesCloser button clicked, then the tab's Refresh and its filter's second view; returns the windows shown.</summary>
        string ShowRefreshAndFilterTheTab()
        {
            using (DialogCloser closer = new DialogCloser(App))
            {
                Ui.Field<FlowLayoutPanel>(App, "_toolbars").Controls.OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>())
                    .First(i => i.Text == "SalesCloser").PerformClick();
                Ui.Pump();
                tab = Ui.Field<CustomSubEntityTabControl>(Plugin, "tabControl");
                Ui.Field<ToolStripButton>(tab, "toolStripBtnRefresh").PerformClick();
                Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter").SelectedIndex = 1;
                Ui.Pump();
                return string.Join("|", closer.Closed);
            }
        }

        [Fact]
        public void AfterALookupThatFindsNoOpportunityTheTabShowsRefreshesAndFiltersWithoutAnErrorBox()
        {
            ShowTab(false);
            LookUpNoOpportunity();
            Assert.Equal("", ShowRefreshAndFilterTheTab());
            TabPage page = Ui.Field<TabPage>(Plugin, "page");
            Assert.Same(page, ((TabControl)page.Parent).SelectedTab);
        }

        [Fact]
        public void ATabMadeWhileNoOpportunityIsCurrentShowsTheOpportunityLookedUpNext()
        {
            using (LogOn(DialogResult.Yes)) { }
            OpportunityList all = LookUpNoOpportunity();
            App.Show();
            App.ShowView("Opportunities");
            Ui.Pump();
            Assert.Equal("", ShowRefreshAndFilterTheTab());
            App.ApplicationState.SetCurrentOpportunityList(all);
            Assert.Equal(App.ApplicationState.CurrentOpportunity.Stage.Name, Ui.Field<ToolStripLabel>(tab, "toolStripLblStage").Text);
        }

        string MoveToNextStage(bool completeRequiredStep)
        {
            if (completeRequiredStep) TickStep(0);
            Stage next = opportunity.Stage.Process.Stages.OrderBy(s => s.Number).First(s => s.Number > opportunity.Stage.Number);
            return SaveStage(cell => cell.Value = next.Name);
        }

        /// <summary>The Stage ID of the opportunity's detail view chosen as told, then its Save clicked; returns the windows shown.</summary>
        string SaveStage(Action<DataGridViewCell> choose)
        {
            DataGridView fields = (DataGridView)App.Controls.Find("Fields", true).Single(c => c.Visible);
            using (DialogCloser closer = new DialogCloser(App))
            {
                choose(fields.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells[0].Value == "Stage ID").Cells[1]);
                fields.Parent.Parent.Parent.Controls.OfType<ToolStrip>().Single().Items.Cast<ToolStripItem>().Single(i => i.Text == "Save").PerformClick();
                Ui.Pump();
                return string.Join("|", closer.Closed);
            }
        }

        string LatestStageHistory()
        {
            return App.ActFramework.Histories.GetHistories(null, opportunity, null, false).Cast<Act.Framework.Histories.History>()
                .Where(h => h.Fields["HistoryTypeID"] is int t && t == 61).OrderByDescending(h => h.Fields["EDITDATE"]).First().Details;
        }

        [Fact]
        public void MovingOnWithARequiredStepOpenWarnsAndNotesItInTheStageHistory()
        {
            ShowTab();
            string shown = MoveToNextStage(false);
            Assert.Contains("Not all required SalesCloser steps are completed", shown);
            Assert.EndsWith("SalesCloser: This stage was updated without the required steps completed.", LatestStageHistory());
        }

        [Fact]
        public void TheStageListOpensOnTheStageAndSavingWithoutAPickKeepsIt()
        {
            ShowTab(false);
            Guid stage = opportunity.Stage.ID;
            string opened = null;
            SaveStage(cell =>
            {
                cell.DataGridView.CurrentCell = cell;
                cell.DataGridView.BeginEdit(true);
                ComboBox list = (ComboBox)cell.DataGridView.EditingControl;
                list.DroppedDown = true;
                opened = list.Text;
                list.DroppedDown = false;
            });
            Assert.Equal(opportunity.Stage.Name, opened);
            Assert.Equal(stage, opportunity.Stage.ID);
        }

        [Fact]
        public void MovingTheFirstOpportunityShownOnBringsItsTabToTheFront()
        {
            ShowTab(false);
            TabPage page = Ui.Field<TabPage>(Plugin, "page");
            MoveToNextStage(false);
            Assert.Same(page, ((TabControl)page.Parent).SelectedTab);
        }

        [Fact]
        public void InTheCompletedStepsViewMovingOnWithARequiredStepOpenStillWarns()
        {
            ShowTab();
            Ui.Field<ToolStripComboBox>(tab, "toolStripCbFilter").SelectedIndex = 1;
            Assert.Contains("Not all required SalesCloser steps are completed", MoveToNextStage(false));
        }

        [Fact]
        public void MovingOnWithTheRequiredStepsCompletedNeitherWarnsNorNotes()
        {
            ShowTab();
            string shown = MoveToNextStage(true);
            Assert.Equal("", shown);
            Assert.DoesNotContain("SalesCloser:", LatestStageHistory());
        }
    }
}
