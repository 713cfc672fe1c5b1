/*
 * A non-generic IList that also carries a title, an index label and its font size, so one list
 * object can be bound as a titled group.
 */
using System.Collections;

namespace AlnoTro.MAUI7
{
    public interface IGroupedShort : IList
    {
        string Title { get; }
        string IndexLabel { get; }
        double IndexFontSize { get; }
    }
}
