// Stand-in for the Microsoft Practices Unity and Composite (Prism) libraries: only the types the designer names
// when it collects the assemblies for compiling user scripts.
namespace Microsoft.Practices.Unity
{
    public partial class GenericParameter
    {
        public GenericParameter(string genericParameterName) { ParameterName = genericParameterName; }
        public string ParameterName { get; }
    }
}

namespace Microsoft.Practices.Composite
{
    public static partial class CollectionExtensions
    {
        public static System.Collections.Generic.ICollection<T> AddRange<T>(this System.Collections.Generic.ICollection<T> collection, System.Collections.Generic.IEnumerable<T> items)
        {
            foreach (T item in items) collection.Add(item);
            return collection;
        }
    }
}

namespace Microsoft.Practices.Composite.Presentation.Commands
{
    public static partial class Click { }
}
