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
    }
}
