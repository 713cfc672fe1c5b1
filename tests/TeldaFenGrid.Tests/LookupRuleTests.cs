using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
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

        [Fact]
        public void AFilterOnAFieldTheTableLacksFailsTheLookupRatherThanBeingDropped()
        {
            using (var designer = new Designer("Orders"))
            {
                // The engine as Initialize leaves it, without the spillover tables it reads from SQL Server.
                var engine = new LookupEngine { _actFwk = designer.App.ActFramework };
                typeof(LookupEngine).GetField("_cTM", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(engine, designer.Metadata.CTM);
                var filter = new QueryLineItem { FieldName = "Gone", OperatorObject = new QueryOperator(QueryOperatorEnum.ContainsData) };

                // The lookup fails where the filter is built; no query without the filter is sent.
                var error = Record.Exception(() => engine.LookupRecordsWithFilter("Orders", new List<QueryLineItem> { filter }, new List<CustomizeColumnsObject>()));
                Assert.Contains("CreateSqlQueryFromQueryProperties", Assert.IsAssignableFrom<Exception>(error).StackTrace);
            }
        }
    }
}
