using System;

namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Marks OperatorEnum values that are evaluated with a string function.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public sealed class OperatorFunction : Attribute
    {
        /// <summary>
        /// Default Constructor
        /// </summary>
        public OperatorFunction()
        {
        }
    }
}
