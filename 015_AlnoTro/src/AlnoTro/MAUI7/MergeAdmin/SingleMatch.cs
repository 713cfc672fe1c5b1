namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Options on what to do when a single match is found
    /// </summary>
    public enum SingleMatch
    {
        /// <summary>
        /// Add sso_group.entity_id to the ignore list for later functions
        /// </summary>
        AddEntity = 1,

        /// <summary>
        /// Same as #2 except sso_group.entity_id is not added to the ignore list
        /// </summary>
        SkipEntity = 3,

        /// <summary>
        /// Update the entity and add sso_group.entity_id to the ignore list for later functions
        /// </summary>
        UpdateEntity = 0
    }
}
