// The maker's Champ.Core framework (missing from the repository): helpers the app calls.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Champ.Core
{
    public static class Extensions
    {
        /// <summary>Receives what the app logs (source, text), where the app routes it.</summary>
        public static Action<string, string> Logger { get; set; }

        public static bool IsVerbose { get; set; }

        public static void Log(this object source, string text)
        {
            var name = source as string ?? source?.GetType().Name;
            Debug.WriteLine(name + ": " + text);
            Logger?.Invoke(name, text);
        }

        public static void Log(this Exception exception) => exception.Log(exception.Message);

        public static void LogVerbose(this object source, string text)
        {
            if (IsVerbose) source.Log(text);
        }

        public static string InnerQuote(this string value) => value?.Replace("'", "''");

        public static double ToDouble(this string value) =>
            double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out var d) ? d : 0;

        public static bool ToBool(this string value) =>
            bool.TryParse(value, out var b) ? b : value == "1";

        public static DateTime ToDateTime(this string value) =>
            DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d) ? d : default;

        public static int ToInteger(this bool value) => value ? 1 : 0;

        public static string ToMoneyFormat(this double value) => value.ToString("0.00", CultureInfo.InvariantCulture);

        /// <summary>Runs the action on the UI thread where there is one, else here.</summary>
        public static Task TryStartOnUIThread(Action action)
        {
            var dispatcher = Microsoft.Maui.Dispatching.Dispatcher.GetForCurrentThread();
            if (dispatcher == null || !dispatcher.IsDispatchRequired)
            {
                action();
                return Task.CompletedTask;
            }
            return dispatcher.DispatchAsync(action);
        }

        public static bool IsEmpty(this string value) => string.IsNullOrEmpty(value);

        public static string OrDefault(this string value, string fallback = "") => string.IsNullOrEmpty(value) ? fallback : value;

        public static string Join(this IEnumerable<string> values, string separator) => string.Join(separator, values);

        public static DateTime StartOfDay(this DateTime value) => value.Date;

        /// <summary>The JSON text indented; text that is no JSON comes back as it is.</summary>
        public static string PrettyJson(this string json)
        {
            if (string.IsNullOrWhiteSpace(json)) return json;
            try
            {
                return JToken.Parse(json).ToString(Formatting.Indented);
            }
            catch (JsonException)
            {
                return json;
            }
        }

        private static readonly HashSet<Type> numeric = new()
        {
            typeof(byte), typeof(sbyte), typeof(short), typeof(ushort), typeof(int), typeof(uint),
            typeof(long), typeof(ulong), typeof(float), typeof(double), typeof(decimal)
        };

        public static bool IsNumeric(this Type type) => numeric.Contains(Nullable.GetUnderlyingType(type) ?? type);

        /// <summary>Turns a value of the type into the text a query compares with.</summary>
        public static Func<object, string> GetStringValueConverter(this Type type)
        {
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (t == typeof(DateTime))
                return v => v == null ? null : ((DateTime)v).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture);
            if (t == typeof(DateTimeOffset))
                return v => v == null ? null : ((DateTimeOffset)v).ToString("yyyy-MM-ddTHH:mm:sszzz", CultureInfo.InvariantCulture);
            if (t.IsNumeric())
                return v => v == null ? null : Convert.ToString(v, CultureInfo.InvariantCulture);
            return v => v?.ToString();
        }

        /// <summary>The public read-write properties of plain values (what a record's columns are).</summary>
        public static IEnumerable<PropertyInfo> GetMappableProperties(this Type type) =>
            type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0)
                .Where(p => p.GetCustomAttribute<JsonIgnoreAttribute>() == null)
                .Where(p =>
                {
                    var t = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
                    return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime) || t == typeof(DateTimeOffset) || t == typeof(Guid);
                });
    }
}
