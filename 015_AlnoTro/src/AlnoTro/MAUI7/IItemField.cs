/*
 * Describes one field of item type T. Getter asynchronously builds an IFormField<T> for a given
 * item; the other members are read-only descriptors.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface IItemField<T> where T : Item
    {
        string Name { get; }
        string Label { get; }
        MetaDataFieldMapping Mapping { get; }
        bool IsHiddenFromView { get; }
        bool IsEditable { get; }
        LayoutWidths Width { get; }
        Task<IFormField<T>> Getter(T item);
    }
}
