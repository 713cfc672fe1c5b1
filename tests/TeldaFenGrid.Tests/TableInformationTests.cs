using System.Linq;
using Xunit;

namespace TeldaFenGrid.Tests
{
    public partial class GridTests
    {
        [Fact]
        public void ACustomTablesKeyIsReadThroughTheReportingProvider()
        {
            using (var designer = new Designer("Orders"))
            {
                var info = designer.Metadata.CTM.get_CustomTable("Orders").TableInformation.Single();
                Assert.Equal(new[] { "Orders", "ID" }, new[] { info.TableName, info.IdFieldName });
            }
        }
    }
}
