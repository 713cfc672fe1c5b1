namespace TeldaFen.Core.Lookups
{
    /// <summary>The operators of a lookup query line; QueryOperator gives each its text.</summary>
    public enum QueryOperatorEnum
    {
        None,
        Contains,
        ContainsData,
        DoesNotContain,
        DoesNotContainData,
        EndsWith,
        EqualTo,
        GreaterThan,
        GreaterThanOrEqualTo,
        LessThan,
        LessThanOrEqualTo,
        NotEqualTo,
        StartsWith,
        AfterNext,
        DayEquals,
        MonthEquals,
        OlderThan,
        OnOrAfter,
        OnOrBefore,
        WithinLast,
        WithinNext,
        YearEquals,
        CurrentMonth,
        LastMonth,
        NextMonth,
        CurrentYear,
        LastYear,
        NextYear
    }
}
