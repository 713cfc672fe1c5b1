using System.Linq;
using System.Windows.Forms;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.WinUI.Forms;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class AdminTests : ActHostFixture
    {
        [Fact]
        public void ToolsSalesCloserTakesActsProcessesIntoTheSettingsAndAddsARequiredStep()
        {
            string[] treeStages = null;
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                int adminTicks = 0;
                closer.Handle = f =>
                {
                    if (f is AdminForm)
                    {
                        TreeView tree = Ui.Field<TreeView>(f, "tvProcesses");
                        if (++adminTicks == 1)
                        {
                            treeStages = tree.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray();
                            tree.SelectedNode = tree.Nodes[0].Nodes[0];
                        }
                        else if (adminTicks == 2)
                        {
                            // A tick later, once the console has enabled Add step for the stage;
                            // the click runs after this tick, in the console's own modal loop.
                            f.BeginInvoke((MethodInvoker)delegate
                            {
                                Ui.Field<Button>(f, "btnAddStep").PerformClick();
                                f.Close();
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
                    return false;
                };
                ToolsMenuItem("SalesCloser").PerformClick();
                Assert.True(adminTicks >= 2, string.Join("|", closer.Closed));
            }

            var actProcess = App.ActFramework.StageManager.Processes[0];
            Assert.Equal(actProcess.Stages.OrderBy(s => s.Number).Select(s => s.Name).ToArray(), treeStages);

            SMProcess saved = ConfigurationMgr.loadConfigurationFromXML().DataSettings.ProcessList.First(p => p.ID == actProcess.ID.ToString());
            Assert.Equal(actProcess.Stages.Length, saved.ProcessStages.Length);
            SMStep step = saved.ProcessStages[0].StageStepsList.Single();
            Assert.Equal("Call the buyer", step.StepTitle);
            Assert.True(step.IsRequired);
        }
    }
}
