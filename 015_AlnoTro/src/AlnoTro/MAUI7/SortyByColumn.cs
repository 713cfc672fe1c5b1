/*
 * Holds a column label and sort direction, which can be turned into a typed ItemSorterColumn for
 * any Item subtype.
 */
namespace AlnoTro.MAUI7
{
    public class SortyByColumn
    {
        public SortyByColumn()
        {
        }

        public SortyByColumn(string label, bool isAscending)
        {
            this.Label = label;
            this.IsAscending = isAscending;
        }

        public string Label { get; set; }

        public bool IsAscending { get; set; }

        /// <summary>
        /// Each call builds a new column from the current label and direction values.
        /// </summary>
        public ItemSorterColumn<T> ToSorterColumn<T>() where T : Item
        {
            return new ItemSorterColumn<T>(this.Label, this.IsAscending);
        }
    }
}
