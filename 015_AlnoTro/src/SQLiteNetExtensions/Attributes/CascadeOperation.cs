using System;

namespace SQLiteNetExtensions.Attributes
{
    /// <summary>
    /// Different operations to which the relationship can be configured to cascade.
    /// </summary>
    [System.Flags]
    public enum CascadeOperation
    {
        /// <summary>
        /// No operation will be cascaded.
        /// </summary>
        None = 0x0,

        /// <summary>
        /// Retrieve operation will be cascaded.
        /// </summary>
        CascadeRead = 0x2,

        /// <summary>
        /// Insert operation will be cascaded.
        /// </summary>
        CascadeInsert = 0x4,

        /// <summary>
        /// Delete operation will be cascaded.
        /// </summary>
        CascadeDelete = 0x8,

        /// <summary>
        /// All operations will be cascaded.
        /// </summary>
        All = 0xE
    }
}
