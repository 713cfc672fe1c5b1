using System;

namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Enum for the Object Types that can be mapped in Merge Admin
    /// </summary>
    public enum ObjectTypes
    {
        /// <summary>
        /// Contact Record Type
        /// </summary>
        Contact = 0,
        /// <summary>
        /// Company Record Type
        /// </summary>
        Company = 2,
        /// <summary>
        /// Group Record Type
        /// </summary>
        Group = 3,
        /// <summary>
        /// Opportunity Record Type
        /// </summary>
        Opportunity = 4,
        /// <summary>
        /// Product Record Type
        /// </summary>
        Product = 5
    }
}
