// Stand-in for Act! lookups (Act.Framework.Lookups): criteria rows (field, operator, value, And/Or, parentheses)
// evaluated against the records of the data file, giving the contacts, groups or opportunities that match.
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework.Contacts
{
    public partial interface IContactSource
    {
        ContactList GetContacts(SortCriteria[] sorts);
    }
}

namespace Act.Framework.Opportunities
{
    public partial interface IOpportunitySource
    {
        OpportunityList GetOpportunities(SortCriteria[] sorts);
    }
}

namespace Act.Framework.Lookups
{
    public enum LogicalOperator : byte { BeginCriteria = 0, And = 1, Or = 2, AndNot = 3, OrNot = 4 }

    public enum OperatorEnum
    {
        // EqualTo is 3 and IsNull 101, the numbers the designer's import matching uses (014, 024).
        None = 0, LessThan = 1, NotEqualTo = 2, EqualTo = 3, LessThanOrEqualTo = 4, LessThanEqualTo = 4, GreaterThan = 5,
        GreaterThanOrEqualTo = 6, GreaterThanEqualTo = 6, Contains = 7, DoesNotContain = 8, StartsWith = 9, EndsWith = 10, IsLike = 11,
        ContainsData = 12, DoesNotContainData = 13, OnOrBefore = 14, OnOrAfter = 15, WithinLast = 16, WithinNext = 17, OlderThan = 18,
        AfterNext = 19, CurrentMonth = 20, CurrentYear = 21, LastMonth = 22, LastYear = 23, NextMonth = 24, NextYear = 25,
        DayEquals = 26, MonthEquals = 27, YearEquals = 28, IsNull = 101
    }

    public enum ValueEnum { None, Value, CurrentUser, Today }

    /// <summary>The field a criteria row tests.</summary>
    public partial class CriteriaColumn
    {
        internal CriteriaColumn(FieldDescriptor fd) { FieldDescriptor = fd; }
        public Act.Framework.MetaData.Column Column { get { return new Act.Framework.MetaData.Column(FieldDescriptor); } }
        public FieldDescriptor FieldDescriptor { get; }
        public string TableName { get { return FieldDescriptor.TableName; } }
        public string ColumnName { get { return FieldDescriptor.ColumnName; } }
        public string DisplayName { get { return FieldDescriptor.DisplayName; } }
        public override string ToString() { return DisplayName; }
    }

    public partial class CriteriaValidationException : Exception
    {
        public CriteriaValidationException(string message) : base(message) { }
    }

    /// <summary>One row of a lookup: [And/Or] (( field operator value )).</summary>
    public partial class Criteria
    {
        public Criteria() { }

        public Criteria(LogicalOperator logicalOperator, byte leftParentheses, byte rightParentheses, CriteriaColumn column, OperatorEnum op, object value)
            : this(logicalOperator, leftParentheses, rightParentheses, column, op, value, null) { }

        public Criteria(LogicalOperator logicalOperator, byte leftParentheses, byte rightParentheses, CriteriaColumn column, OperatorEnum op, object value, object value2)
        {
            LogicalOperator = logicalOperator; LeftParentheses = leftParentheses; RightParentheses = rightParentheses;
            Column = column; Operator = op; Value = value; Value2 = value2;
        }

        public LogicalOperator LogicalOperator { get; set; }
        public byte LeftParentheses { get; set; }
        public byte RightParentheses { get; set; }
        public CriteriaColumn Column { get; set; }
        public OperatorEnum Operator { get; set; }
        public object Value { get; set; }
        public object Value2 { get; set; }

        internal bool Test(MutableEntity e)
        {
            if (Column == null) throw new CriteriaValidationException("A criteria row has no field.");
            object v = e.Fields[Column.FieldDescriptor];
            string s = v == null ? "" : v.ToString();
            string val = Value == null ? "" : Value.ToString();
            DateTime today = DateTime.Today;
            DateTime? d = v is DateTime dt ? dt.Date : null;
            switch (Operator)
            {
                case OperatorEnum.None: return true;
                case OperatorEnum.EqualTo: return FieldCompare.Compare(v, Value) == 0;
                case OperatorEnum.NotEqualTo: return FieldCompare.Compare(v, Value) != 0;
                case OperatorEnum.LessThan: return FieldCompare.Compare(v, Value) < 0;
                case OperatorEnum.LessThanOrEqualTo: case OperatorEnum.OnOrBefore: return FieldCompare.Compare(v, Value) <= 0;
                case OperatorEnum.GreaterThan: return FieldCompare.Compare(v, Value) > 0;
                case OperatorEnum.GreaterThanOrEqualTo: case OperatorEnum.OnOrAfter: return FieldCompare.Compare(v, Value) >= 0;
                case OperatorEnum.Contains: return s.IndexOf(val, StringComparison.OrdinalIgnoreCase) >= 0;
                case OperatorEnum.DoesNotContain: return s.IndexOf(val, StringComparison.OrdinalIgnoreCase) < 0;
                case OperatorEnum.StartsWith: return s.StartsWith(val, StringComparison.OrdinalIgnoreCase);
                case OperatorEnum.EndsWith: return s.EndsWith(val, StringComparison.OrdinalIgnoreCase);
                // Is Like finds the pattern anywhere in the value; "%" stands for any text, "_" and "." for any one character.
                case OperatorEnum.IsLike: return System.Text.RegularExpressions.Regex.IsMatch(s, System.Text.RegularExpressions.Regex.Escape(val).Replace("%", ".*").Replace("_", ".").Replace("\\.", "."), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                case OperatorEnum.IsNull: return s.Length == 0;
                case OperatorEnum.ContainsData: return s.Length > 0;
                case OperatorEnum.DoesNotContainData: return s.Length == 0;
                case OperatorEnum.WithinLast: return d.HasValue && d <= today && d >= today.AddDays(-Convert.ToInt32(Value));
                case OperatorEnum.WithinNext: return d.HasValue && d >= today && d <= today.AddDays(Convert.ToInt32(Value));
                case OperatorEnum.OlderThan: return d.HasValue && d < today.AddDays(-Convert.ToInt32(Value));
                case OperatorEnum.AfterNext: return d.HasValue && d > today.AddDays(Convert.ToInt32(Value));
                case OperatorEnum.CurrentMonth: return d.HasValue && d.Value.Year == today.Year && d.Value.Month == today.Month;
                case OperatorEnum.CurrentYear: return d.HasValue && d.Value.Year == today.Year;
                case OperatorEnum.LastMonth: return d.HasValue && d.Value.Year == today.AddMonths(-1).Year && d.Value.Month == today.AddMonths(-1).Month;
                case OperatorEnum.LastYear: return d.HasValue && d.Value.Year == today.Year - 1;
                case OperatorEnum.NextMonth: return d.HasValue && d.Value.Year == today.AddMonths(1).Year && d.Value.Month == today.AddMonths(1).Month;
                case OperatorEnum.NextYear: return d.HasValue && d.Value.Year == today.Year + 1;
                case OperatorEnum.DayEquals: return d.HasValue && d.Value.Day == Convert.ToInt32(Value);
                case OperatorEnum.MonthEquals: return d.HasValue && d.Value.Month == Convert.ToInt32(Value);
                case OperatorEnum.YearEquals: return d.HasValue && d.Value.Year == Convert.ToInt32(Value);
                default: return false;
            }
        }

        /// <summary>Evaluates the rows with their And/Or and parentheses; And binds tighter than Or.</summary>
        internal static bool Matches(Criteria[] rows, MutableEntity e)
        {
            if (rows == null || rows.Length == 0) return true;
            // Tokens: "(" ")" "&" "|" "!" and row values as "T"/"F".
            var tokens = new List<string>();
            for (int i = 0; i < rows.Length; i++)
            {
                Criteria r = rows[i];
                if (i > 0) tokens.Add(r.LogicalOperator == LogicalOperator.Or || r.LogicalOperator == LogicalOperator.OrNot ? "|" : "&");
                if (r.LogicalOperator == LogicalOperator.AndNot || r.LogicalOperator == LogicalOperator.OrNot) tokens.Add("!");
                for (int k = 0; k < r.LeftParentheses; k++) tokens.Add("(");
                tokens.Add(r.Test(e) ? "T" : "F");
                for (int k = 0; k < r.RightParentheses; k++) tokens.Add(")");
            }
            int pos = 0;
            return Or(tokens, ref pos);
        }

        private static bool Or(List<string> t, ref int pos)
        {
            bool v = And(t, ref pos);
            while (pos < t.Count && t[pos] == "|") { pos++; v |= And(t, ref pos); }
            return v;
        }

        private static bool And(List<string> t, ref int pos)
        {
            bool v = Factor(t, ref pos);
            while (pos < t.Count && t[pos] == "&") { pos++; v &= Factor(t, ref pos); }
            return v;
        }

        private static bool Factor(List<string> t, ref int pos)
        {
            if (pos >= t.Count) throw new CriteriaValidationException("The lookup ends early.");
            string tok = t[pos++];
            if (tok == "!") return !Factor(t, ref pos);
            if (tok == "(")
            {
                bool v = Or(t, ref pos);
                if (pos < t.Count && t[pos] == ")") pos++;
                return v;
            }
            return tok == "T";
        }
    }

    /// <summary>The contacts that match a lookup.</summary>
    public partial class ContactLookup : Act.Framework.Contacts.IContactSource
    {
        private readonly Func<SortCriteria[], Act.Framework.Contacts.ContactList> _get;
        internal ContactLookup(Func<SortCriteria[], Act.Framework.Contacts.ContactList> get) { _get = get; }
        public Act.Framework.Contacts.ContactList GetContacts(SortCriteria[] sorts) { return _get(sorts); }
    }

    public partial class GroupLookup
    {
        private readonly Func<SortCriteria[], Act.Framework.Groups.GroupList> _get;
        internal GroupLookup(Func<SortCriteria[], Act.Framework.Groups.GroupList> get) { _get = get; }
        public Act.Framework.Groups.GroupList GetGroups(SortCriteria[] sorts) { return _get(sorts); }
    }

    public partial class OpportunityLookup : Act.Framework.Opportunities.IOpportunitySource
    {
        private readonly Func<SortCriteria[], Act.Framework.Opportunities.OpportunityList> _get;
        internal OpportunityLookup(Func<SortCriteria[], Act.Framework.Opportunities.OpportunityList> get) { _get = get; }
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts) { return _get(sorts); }
    }

    public partial class LookupManager
    {
        private readonly ActFramework _fwk;
        internal LookupManager(ActFramework fwk) { _fwk = fwk; }

        public CriteriaColumn GetCriteriaColumn(FieldDescriptor fd) { return new CriteriaColumn(fd); }

        /// <summary>The column of a table ("TBL_CONTACT" or "Contact") by column name, display name or alias.</summary>
        public CriteriaColumn GetCriteriaColumn(string table, string column, bool isRealName)
        {
            string t = table.StartsWith("TBL_", StringComparison.OrdinalIgnoreCase) ? table.Substring(4) : table;
            MutableEntityManager m = new[] { (MutableEntityManager)_fwk.Contacts, _fwk.Companies, _fwk.Groups, _fwk.Opportunities }
                .FirstOrDefault(x => string.Equals(x.TableName, t, StringComparison.OrdinalIgnoreCase));
            FieldDescriptor fd = m == null ? null : m.FindDescriptor(column);
            if (fd == null) throw new CriteriaValidationException("No field " + column + " in " + table);
            return new CriteriaColumn(fd);
        }

        private static void Validate(Criteria[] criteria)
        {
            if (criteria == null || criteria.Length == 0) throw new CriteriaValidationException("The lookup has no criteria.");
            if (criteria.Sum(c => c.LeftParentheses) != criteria.Sum(c => c.RightParentheses)) throw new CriteriaValidationException("The parentheses of the lookup do not match.");
        }

        public ContactLookup LookupContactsReplace(Criteria[] criteria, bool replace, bool includePrivate)
        {
            Validate(criteria);
            var m = _fwk.Contacts;
            return new ContactLookup(s => new Act.Framework.Contacts.ContactList(m, m.Query(e => Criteria.Matches(criteria, e), s, null)));
        }

        public ContactLookup LookupContacts(Criteria[] criteria) { return LookupContactsReplace(criteria, true, true); }

        public ContactLookup LookupContacts(Act.Framework.Contacts.ContactList contacts)
        {
            Guid[] ids = contacts.Select(c => c.ID).ToArray();
            return new ContactLookup(s => _fwk.Contacts.GetContactsByID(s, ids));
        }

        public ContactLookup LookupContacts(Act.Framework.Groups.Group group)
        {
            return new ContactLookup(s => group.GetContacts(s));
        }

        public Act.Framework.Contacts.IContactSource GetContactSource(Act.Framework.Contacts.ContactList contacts) { return LookupContacts(contacts); }

        public GroupLookup LookupGroupsReplace(Criteria[] criteria)
        {
            Validate(criteria);
            var m = _fwk.Groups;
            return new GroupLookup(s => new Act.Framework.Groups.GroupList(m, m.Query(e => Criteria.Matches(criteria, e), s, null)));
        }

        public void ValidateCriteria(Criteria[] criteria) { Validate(criteria); }

        public CompanyLookup LookupCompaniesReplace(Criteria[] criteria)
        {
            Validate(criteria);
            var m = _fwk.Companies;
            return new CompanyLookup(s => new Act.Framework.Companies.CompanyList(m, m.Query(e => Criteria.Matches(criteria, e), s, null)));
        }

        /// <summary>Reads criteria saved as XML (Criteria elements with the row's properties as attributes).</summary>
        public Criteria[] LoadLookupCriteria(System.IO.Stream stream)
        {
            var doc = System.Xml.Linq.XDocument.Load(stream);
            var rows = new List<Criteria>();
            foreach (var x in doc.Descendants("Criteria"))
            {
                string field = (string)x.Attribute("Field");
                FieldDescriptor fd = new[] { (MutableEntityManager)_fwk.Contacts, _fwk.Companies, _fwk.Groups, _fwk.Opportunities }
                    .Select(m => m.FindDescriptor(field)).FirstOrDefault(f => f != null);
                if (fd == null) throw new CriteriaValidationException("Unknown field " + field);
                rows.Add(new Criteria(
                    (LogicalOperator)Enum.Parse(typeof(LogicalOperator), (string)x.Attribute("LogicalOperator") ?? "And"),
                    (byte)((int?)x.Attribute("LeftParentheses") ?? 0), (byte)((int?)x.Attribute("RightParentheses") ?? 0),
                    new CriteriaColumn(fd), (OperatorEnum)Enum.Parse(typeof(OperatorEnum), (string)x.Attribute("Operator") ?? "EqualTo"),
                    (string)x.Attribute("Value"), (string)x.Attribute("Value2")));
            }
            return rows.ToArray();
        }

        public OpportunityLookup LookupOpportunitiesReplace(Criteria[] criteria)
        {
            Validate(criteria);
            var m = _fwk.Opportunities;
            return new OpportunityLookup(s => new Act.Framework.Opportunities.OpportunityList(m, m.Query(e => Criteria.Matches(criteria, e), s, null)));
        }
    }
}
