/*
 * Reads the Icon, Name and FullName of an IFileSystemObject for a resource dictionary's bindings,
 * each through a getter paired with a source method.
 */
using AlnoTro.MAUI7.FileStorage;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : ResourceDictionary
    {
        private sealed class FileSystemObjectBindings
        {
            private static (string, bool) GetIcon(IFileSystemObject source)
            {
                // A null source yields default, that is (null, false), so the flag tells a missing
                // object apart from a real null property.
                return source != null
                    ? (source.Icon, true)
                    : default;
            }

            /// <summary>
            /// Returns the object itself, not its Icon, so the binding can watch the object that
            /// owns the property.
            /// </summary>
            private static object GetIconSource(IFileSystemObject source) => source;

            private static (string, bool) GetName(IFileSystemObject source)
            {
                return source != null
                    ? (source.Name, true)
                    : default;
            }

            private static object GetNameSource(IFileSystemObject source) => source;

            private static (string, bool) GetFullName(IFileSystemObject source)
            {
                return source != null
                    ? (source.FullName, true)
                    : default;
            }

            private static object GetFullNameSource(IFileSystemObject source) => source;
        }
    }
}
