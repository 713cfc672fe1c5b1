using System;


namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Boolean Logical operators.
    /// </summary>
    public enum LogicalOperator
    {
        /// <summary>
        /// The End of the boolean logic equation
        /// </summary>
        End = 0,

        /// <summary>
        /// Boolean AND operator.
        /// </summary>
        And = 1,

        /// <summary>
        /// Boolean OR operator.
        /// </summary>
        Or = 2
    }
}
