namespace TeldaFen.Grid.Enums
{
    /// <summary>
    /// Where a DesignerGridView sits: on an Act! layout (the default; it lists the current record's rows, as a tab
    /// does), a General grid (Add/Delete follow AllowAdd/AllowDelete), the list of all records of a table, or a tab
    /// on a record's detail view.
    /// </summary>
    public enum GridLinkType
    {
        DesignerInLineLayout = 0,
        General,
        List,
        Tab
    }
}
