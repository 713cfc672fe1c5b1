using System.IO;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.CustomEntity;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class AddonTests : ActHostFixture
    {
        CustomEntityDescriptor Table
        {
            get { return App.ActFramework.CustomEntities.GetCustomEntityDescriptor(CustomSubEntityDefinition.ENTITY_NAME); }
        }

        [Fact]
        public void EnablingCreatesTheStepTableOnOpportunitiesAndDeleteSMTablesRemovesIt()
        {
            using (LogOn(DialogResult.Yes)) { }

            Assert.NotNull(Table);
            Assert.Equal(ParentEntity.Opportunity, Table.ParentEntity);
            var manager = App.ActFramework.CustomEntities.GetSubEntityManager<SalesCloserSubEntity>(Table);
            foreach (string field in new[] { "STEP_ID", "STEP_TITLE", "IS_STEP_REQUIRED", "IS_STEP_COMPLETED", "TIPS", "ASSETS", "STEP_ORDER_NUMBER" })
                Assert.NotNull(manager.GetCustomEntityFieldDescriptor(field));
            Assert.True(ToolsMenuItem("SalesCloser").Enabled);

            Addon.ConfigManager.AppSettings.DeleteSMTables = true;
            Addon.ConfigManager.SaveConfiguration();
            App.LogOff();
            using (LogOn(DialogResult.No)) { }

            Assert.Null(Table);
            Assert.False(ConfigurationMgr.loadConfigurationFromXML().AppSettings.DeleteSMTables);
        }

        [Fact]
        public void AfterADatabaseWithTheStepTableOneWhereEnablingIsDeclinedGetsNoSalesCloserButton()
        {
            string other = Path.Combine(Dir, "Other.pad");
            File.Copy(DataFile, other);
            using (LogOn(DialogResult.Yes)) { }
            Assert.NotNull(Table);
            App.LogOff();

            using (DialogCloser closer = new DialogCloser())
            {
                closer.Handle = f =>
                {
                    if (f.GetType().Name != "EnableAddonForm") return false;
                    f.DialogResult = DialogResult.No;
                    return true;
                };
                App.LogOn(other, "Admin", "");
                Ui.Pump();
            }
            Assert.Null(Table);

            App.Show();
            App.ShowView("Opportunities");
            Ui.Pump();
            Assert.DoesNotContain("SalesCloser", Ui.Field<FlowLayoutPanel>(App, "_toolbars").Controls.OfType<ToolStrip>()
                .SelectMany(t => t.Items.Cast<ToolStripItem>()).Select(i => i.Text));
        }
    }
}
