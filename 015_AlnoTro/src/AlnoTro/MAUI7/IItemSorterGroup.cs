namespace AlnoTro.MAUI7
{
    /// <summary>
    /// Heading of a sorted group, with its index label and size for the side index.
    /// </summary>
    public interface IItemSorterGroup
    {
        string Title { get; }
        string IndexLabel { get; }
        double IndexFontSize { get; }
    }
}
