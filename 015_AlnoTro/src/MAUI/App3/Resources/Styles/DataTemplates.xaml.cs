/*
 * Gives IFormField null-tolerant get and set pairs as extension methods. Each getter falls back to
 * a default when the field is null, and each setter then does nothing. The Context methods hand
 * back the field itself.
 */
using AlnoTro.MAUI7;

namespace Maui.App3.Resources.Styles
{
    public static class RealdataBindingExtensions
    {
        /// <summary>
        /// A null field reads as width 0, so callers always get a number.
        /// </summary>
        public static double FieldWidth(this IFormField data) => data?.CalculatedWidth ?? 0;
        public static void FieldWidth(this IFormField data, double value) {
            if (data is not null)
                data.CalculatedWidth = value; 
        }
        /// <summary>
        /// Returns the same reference it was given, null included, with no fallback.
        /// </summary>
        public static object FieldContext(this IFormField data) => data;
        /// <summary>
        /// A null field counts as hidden.
        /// </summary>
        public static bool FieldVisible(this IFormField data) => data?.IsVisible ?? false;
        public static object FieldValueContext(this IFormField data) => data;
        /// <summary>
        /// A null field yields an empty label, never null.
        /// </summary>
        public static string FieldLabel(this IFormField data) => data?.Label ?? "";
        public static void FieldLabel(this IFormField data, string value)
        {
            if (data is not null)
                data.Label = value;
        }
        public static object FieldLabelContext(this IFormField data) => data;
        public static string FieldDisplayValue(this IFormField data) => data?.DisplayValue ?? "";
        public static void FieldDisplayValue(this IFormField data, string value)
        {
            if (data is not null)
                data.DisplayValue = value;
        }
        public static object FieldDisplayValueContext(this IFormField data) => data;
        /// <summary>
        /// A null field falls back to TextType.Text.
        /// </summary>
        public static Microsoft.Maui.TextType FieldDisplayValueTextType(this IFormField data) => data?.DisplayValueTextType ?? Microsoft.Maui.TextType.Text;
        public static void FieldDisplayValueTextType(this IFormField data, Microsoft.Maui.TextType value)
        {
            if (data is not null)
                data.DisplayValueTextType = value;
        }
        public static object FieldDisplayValueTextTypeContext(this IFormField data) => data;
    }
}
