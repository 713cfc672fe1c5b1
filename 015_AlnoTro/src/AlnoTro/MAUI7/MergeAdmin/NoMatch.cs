namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Rule for processing when no match is found
    /// </summary>
    public enum NoMatch
    {
        /// <summary>
        /// Add the entity if not found
        /// </summary>
        AddEntity = 0,

        /// <summary>
        /// ...Otherwise (if not found) do not add entity
        /// </summary>
        DontAddEntity = 1
    }
}
