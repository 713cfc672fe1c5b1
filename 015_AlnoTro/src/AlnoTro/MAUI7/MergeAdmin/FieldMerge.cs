namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Rules on how to process the merge
    /// </summary>
    public enum FieldMerge
    {
        /// <summary>
        /// Always set The Value
        /// </summary>
        Always = 0,

        /// <summary>
        /// ...Or, if it matches, update the record with this value if specified field is empty.
        /// </summary>
        OnlyIfEmpty = 1
    }
}
