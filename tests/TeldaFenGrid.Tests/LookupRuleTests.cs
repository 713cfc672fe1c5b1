using System.Linq;
using TeldaFen.Core.Lookups;
using Xunit;

namespace TeldaFenGrid.Tests
{
    public class LookupRuleTests
    {
        [Fact]
        public void EachFieldKindOffersItsOwnQueryOperators()
        {
            var text = QueryOperator.GetCharOperators().Select(o => o.Operator).ToList();
            var numbers = QueryOperator.GetNumericOperators().Select(o => o.Operator).ToList();
            var dates = QueryOperator.GetDateOperators().Select(o => o.Operator).ToList();

            Assert.Contains(QueryOperatorEnum.Contains, text);
            Assert.DoesNotContain(QueryOperatorEnum.Contains, numbers);
            Assert.DoesNotContain(QueryOperatorEnum.WithinLast, text);
            Assert.Contains(QueryOperatorEnum.WithinLast, dates);
            Assert.Equal(new[] { QueryOperatorEnum.EqualTo }, QueryOperator.GetYesNoOperators().Select(o => o.Operator).ToArray());
            // Every operator but None is offered for some field kind.
            Assert.Equal(QueryOperator.GetAllOperators().Count - 1, text.Union(numbers).Union(dates).Distinct().Count());
        }

        [Fact]
        public void ChosenColumnsMatchByFieldAndRecordKindIgnoringCase()
        {
            var city = new CustomizeColumnsObject(CRecordType.Contact, "City");
            Assert.Equal(city, new CustomizeColumnsObject(CRecordType.Contact, "city"));
            Assert.NotEqual(city, new CustomizeColumnsObject(CRecordType.Company, "City"));
        }
    }
}
