// Mail merge helpers of the app (missing from the repository): the merge fields, their names, the icon
// font's images and the reflective helper the editor toolbar uses.
using System.Reflection;
using System.Text.RegularExpressions;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public static class FontAwesomeSolid
    {
        /// <summary>An image of the icon font's glyph with the hexadecimal code.</summary>
        public static ImageSource ToImageSource(string hex, double size, Color color) => new FontImageSource
        {
            Glyph = char.ConvertFromUtf32(Convert.ToInt32(hex, 16)),
            FontFamily = FontNames.FASolid,
            Size = size,
            Color = color,
        };
    }
}

namespace AlnoTro.MAUI7.MergeMail
{
    public static class MergeMailExtensions
    {
        /// <summary>The fields a mail merge can insert: the plain properties of a contact, by name.</summary>
        public static Dictionary<string, PropertyInfo> GetAllMergeMailProperties() =>
            typeof(Contact).GetMappableProperties().ToDictionary(p => p.Name);

        /// <summary>The name shown for a field: its words apart, first letter up ("firstName" gives "First Name").</summary>
        public static Task<string> ToDisplayName(this string fieldName)
        {
            var words = Regex.Replace(fieldName ?? string.Empty, "(?<=[a-z0-9])([A-Z])", " $1");
            return Task.FromResult(words.Length == 0 ? words : char.ToUpperInvariant(words[0]) + words[1..]);
        }
    }
}

namespace AlnoTro.MAUI7.Reflections
{
    /// <summary>A member of an object found by name, and what it gives.</summary>
    public class ReflectionObject
    {
        private readonly bool found;
        private readonly object value;
        private readonly string error;

        private ReflectionObject(bool found, object value, string error)
        {
            this.found = found;
            this.value = value;
            this.error = error;
        }

        private static ReflectionObject Fail(string error) => new(false, null, error);

        /// <summary>The object's property, field or method of the name (a method is given as the object, to be called next).</summary>
        public static ReflectionObject Get(object source, string name)
        {
            if (source == null) return Fail("No object to look in for " + name);
            var type = source.GetType();
            const BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            if (type.GetProperty(name, flags) is { } property) return new(true, property.GetValue(source), null);
            if (type.GetField(name, flags) is { } field) return new(true, field.GetValue(source), null);
            if (type.GetMethod(name, flags) != null) return new(true, source, null);
            return Fail(type.Name + " has no member " + name);
        }

        /// <summary>Calls the object's method of the name with the arguments.</summary>
        public static ReflectionObject GetMethod(object source, string name, object[] args)
        {
            var method = source?.GetType().GetMethod(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);
            if (method == null) return Fail((source?.GetType().Name ?? "null") + " has no method " + name);
            try
            {
                return new(true, method.Invoke(source, args), null);
            }
            catch (TargetInvocationException ex)
            {
                return Fail(ex.InnerException?.Message ?? ex.Message);
            }
        }

        /// <summary>Goes on from what this found; a failure goes on as it is.</summary>
        public ReflectionObject ThenWithValue(Func<object, ReflectionObject> next) => found ? next(value) : this;

        public bool GetValue(out object result, out string errorMessage)
        {
            result = value;
            errorMessage = error;
            return found;
        }
    }
}
