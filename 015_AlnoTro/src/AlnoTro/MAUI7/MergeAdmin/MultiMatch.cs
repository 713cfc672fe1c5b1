namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>
    /// Options for dealing with multiple matches found
    /// </summary>
    public enum MultiMatch
    {
        /// <summary>
        /// Add SSO_Group.entity_id to the list of ignored entity_id in the ignore list for later functions.
        /// </summary>
        AddEntity = 1,

        /// <summary>
        /// Same as #2 except SSO_Group.entity_id is NOT added to the ignore list
        /// </summary>
        SkipEntity = 2,

        /// <summary>
        /// Select TWO#Entities\entity_dat.entity_id to UPDATE
        /// </summary>
        SelectEntity = 0,

        /// <summary>
        /// Update all matches found
        /// </summary>
        UpdateAllEntities = 3
    }
}
