namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// The Operator Type to use when loading and validating data from the import file
    /// </summary>
    public enum OperatorEnum
    {
        /// <summary>
        /// The None
        /// </summary>
        None = 0,
        /// <summary>
        /// Search function uses string.contains().
        /// </summary>
        [MergeAdmin.OperatorFunction()]
        Contains = 20,

        /// <summary>
        /// Use string.StartsWith().
        /// </summary>
        [MergeAdmin.OperatorFunction()]
        StartsWith = 1,

        /// <summary>
        /// Use string.EndsWith().
        /// </summary>
        [MergeAdmin.OperatorFunction()]
        EndsWith = 2,

        /// <summary>
        /// Represents the equality (eq) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("eq")]
        EqualTo = 3,

        /// <summary>
        /// Represents the not equal (ne) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("ne")]
        NotEqualTo = 4,

        /// <summary>
        /// Represents the greater than (gt) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("gt")]
        GreaterThan = 5,

        /// <summary>
        /// Represents the greater than or equal to (gte) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("gte")]
        GreaterThanEqualTo = 6,

        /// <summary>
        /// Represents the less than (lt) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("lt")]
        LessThan = 7,

        /// <summary>
        /// Represents the less than or equal to (lte) comparison operator.
        /// </summary>
        [OperatorEnumAttribute("lte")]
        LessThanEqualTo = 8
    }
}
