using System;
using System.Linq;
using System.Windows.Forms;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.Forms;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class AdminTests : ActHostFixture
    {
        /// <summary>
        /// Works the admin console as a user would: picks the first stage, then (a tick later, once the
        /// console has enabled Add step for it) does the clicks and closes the console. A new step is
        /// "Call the buyer", required; a step's deletion is confirmed.
        /// </summary>
        Func<Form, bool> Console(Action<Form> clicks)
        {
            int adminTicks = 0;
            return f =>
            {
                if (f is AdminForm)
                {
                    if (++adminTicks == 1)
                    {
                        TreeView tree = Ui.Field<TreeView>(f, "tvProcesses");
                        tree.SelectedNode = tree.Nodes[0].Nodes[0];
                    }
                    else if (adminTicks == 2)
                    {
                        // The clicks run after this tick, in the console's own modal loop.
                        f.BeginInvoke((MethodInvoker)delegate
                        {
                            try { clicks(f); }
                            finally { f.Close(); }
                        });
                    }
                    return true;
                }
                if (f is StepForm)
                {
                    Ui.Field<TextBox>(f, "tbTitle").Text = "Call the buyer";
                    Ui.Field<CheckBox>(f, "cbRequired").Checked = true;
                    Ui.Field<Button>(f, "btnOKNext").PerformClick();
                    return true;
                }
                if (DialogCloser.MessageText(f) == GlobalUtils.getResourceString("warn.delete.step"))
                {
                    f.DialogResult = DialogResult.OK;
                    return true;
                }
                return false;
            };
        }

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
    }
}
