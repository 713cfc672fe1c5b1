using System;
using System.Linq;
using System.Windows.Forms;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.BaseControls;
using Norreren.SalesCloser.WinUI.Forms;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class AdminTests : ActHostFixture
    {
        SMStage SavedFirstStage()
        {
            var actProcess = App.ActFramework.StageManager.Processes[0];
            SMProcess saved = ConfigurationMgr.loadConfigurationFromXML().DataSettings.ProcessList.First(p => p.ID == actProcess.ID.ToString());
            Assert.Equal(actProcess.Stages.Length, saved.ProcessStages.Length);
            return saved.ProcessStages[0];
        }

        [Fact]
        public void ToolsSalesCloserTakesActsProcessesIntoTheSettingsAndAddsARequiredStep()
        {
            string[] treeStages = null;
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                closer.Handle = Console(f =>
                {
                    treeStages = Ui.Field<TreeView>(f, "tvProcesses").Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray();
                    Ui.Field<Button>(f, "btnAddStep").PerformClick();
                });
                ToolsMenuItem("SalesCloser").PerformClick();
                Assert.True(treeStages != null, string.Join("|", closer.Closed));
            }

            var actProcess = App.ActFramework.StageManager.Processes[0];
            Assert.Equal(actProcess.Stages.OrderBy(s => s.Number).Select(s => s.Name).ToArray(), treeStages);
            SMStep step = SavedFirstStage().StageStepsList.Single();
            Assert.Equal("Call the buyer", step.StepTitle);
            Assert.True(step.IsRequired);
        }

        [Fact]
        public void AStepDeletedAfterAnEarlierChangeInTheSameConsoleIsSaved()
        {
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                closer.Handle = Console(f =>
                {
                    Ui.Field<Button>(f, "btnAddStep").PerformClick();
                    Control shownStep = Ui.Field<TableLayoutPanel>(f, "tlpStageSteps").Controls[0];
                    Ui.Field<Button>(shownStep, "btnDeleteStep").PerformClick();
                });
                ToolsMenuItem("SalesCloser").PerformClick();
                Assert.True(closer.Closed.Any(c => c.StartsWith("MessageBoxForm")), string.Join("|", closer.Closed));
            }

            Assert.Empty(SavedFirstStage().StageStepsList ?? new SMStep[0]);
        }

        [Fact]
        public void ASecondConsoleInOneSessionSavesItsStep()
        {
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                closer.Handle = Console(f => { });
                ToolsMenuItem("SalesCloser").PerformClick();
                closer.Handle = Console(f => Ui.Field<Button>(f, "btnAddStep").PerformClick());
                ToolsMenuItem("SalesCloser").PerformClick();
            }

            Assert.Equal("Call the buyer", SavedFirstStage().StageStepsList.Single().StepTitle);
        }

        [Fact]
        public void AFileDroppedOnTheTipsOfAStepIsIgnored()
        {
            Exception dropFailure = null;
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                Func<Form, bool> console = Console(f => Ui.Field<Button>(f, "btnAddStep").PerformClick());
                bool dropped = false;
                closer.Handle = f =>
                {
                    if (f is StepForm && !dropped)
                    {
                        dropped = true;
                        FlowLayoutPanel tips = Ui.Field<FlowLayoutPanel>(f, "flpTips");
                        DataObject file = new DataObject(DataFormats.FileDrop, new[] { "/tmp/notes.txt" });
                        try
                        {
                            typeof(Control).GetMethod("OnDragDrop", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                                .Invoke(tips, new object[] { new DragEventArgs(file, 0, 10, 10, DragDropEffects.Move, DragDropEffects.Move) });
                        }
                        catch (System.Reflection.TargetInvocationException e) { dropFailure = e.InnerException; }
                    }
                    return console(f);
                };
                ToolsMenuItem("SalesCloser").PerformClick();
            }

            Assert.Null(dropFailure);
            Assert.Equal("Call the buyer", SavedFirstStage().StageStepsList.Single().StepTitle);
        }

        [Fact]
        public void ATipWhoseTextIsClearedIsSavedEmptyNotAsItsHint()
        {
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                var actProcess = App.ActFramework.StageManager.Processes[0];
                Addon.ConfigManager.DataSettings.ProcessList = new[]
                {
                    new SMProcess { ID = actProcess.ID.ToString(), ProcessName = actProcess.Name,
                        ProcessStages = actProcess.Stages.OrderBy(s => s.Number).Select(s => new SMStage { ID = s.ID.ToString(), StageName = s.Name, StageNumber = s.Number }).ToArray() }
                };
                Addon.ConfigManager.DataSettings.ProcessList[0].ProcessStages[0].StageStepsList = new[]
                {
                    new SMStep { ID = "s1", StepTitle = "Send the quote", StepOrderNumber = 0,
                        TipList = new[] { new SMTip { ID = "t1", TipDetails = "Ask for the budget first" } } }
                };
                Addon.ConfigManager.SaveConfiguration();
                Func<Form, bool> console = Console(f =>
                {
                    Control shownStep = Ui.Field<TableLayoutPanel>(f, "tlpStageSteps").Controls[0];
                    Ui.Field<Button>(shownStep, "btnEditStep").PerformClick();
                });
                bool cleared = false;
                closer.Handle = f =>
                {
                    if (f is StepForm && !cleared)
                    {
                        cleared = true;
                        Ui.Field<FlowLayoutPanel>(f, "flpTips").Controls.OfType<SMTipControl>().Single().tbTip.Text = "";
                    }
                    return console(f);
                };
                ToolsMenuItem("SalesCloser").PerformClick();
                Assert.True(cleared, string.Join("|", closer.Closed));
            }

            Assert.Equal("", SavedFirstStage().StageStepsList.Single().TipList.Single().TipDetails);
        }

        [Fact]
        public void AStepThatFailsToSaveSaysSoAndItsDialogDoesNotReturnOK()
        {
            // The settings copy of the process lists fewer stages than the process shown.
            SMStage stage = new SMStage { ID = "s2" };
            SMProcess process = new SMProcess { ID = "p", ProcessStages = new[] { new SMStage { ID = "s1" }, stage } };
            DataSettings settings = new DataSettings { ProcessList = new[] { new SMProcess { ID = "p", ProcessStages = new[] { new SMStage { ID = "s2" } } } } };
            StepForm form = new StepForm(stage, settings, false, null, process);
            using (DialogCloser closer = new DialogCloser(form))
            {
                closer.Handle = f => { f.DialogResult = DialogResult.OK; return true; };
                form.Show();
                Ui.Field<TextBox>(form, "tbTitle").Text = "Call the buyer";
                Ui.Field<Button>(form, "btnOKNext").PerformClick();
                Assert.NotEqual(DialogResult.OK, form.DialogResult);
                Assert.Contains(closer.Closed, c => c.StartsWith("MessageBoxForm"));
                form.Close();
            }
        }
    }
}
