/*
 * Read-only column description made of a label and a width given as a double.
 */
namespace AlnoTro.MAUI7
{
    public interface IItemColumn
    {
        string Label { get; }
        double Width { get; }
    }
}
