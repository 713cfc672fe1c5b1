/*
 * Builds a Label whose Text is bound through a compiled TypedBinding to the Value of an InputField
 * held in a LabelField's Data. The binding path and the property names watched for change notices
 * come from xHelp lookups.
 */
using Champ.Module.Do;
using AlnoTro.MAUI7;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using System.Runtime.CompilerServices;

namespace AlnoTro.MAUI8;

static partial class xHelp {
    /// <summary>
    /// Each accessor returns the string String_Select yields for its key. g1 feeds the binding
    /// path, and g2 and g3 name the properties whose changes refresh the binding.
    /// </summary>
    public static string g1() { return xHelp.String_Select("g1"); }
    public static string g2() { return xHelp.String_Select("g2"); }
    public static string g3() { return xHelp.String_Select("g3"); }
}

public partial class DataTemplates : ResourceDictionary {
    static Label LabelField() {
        var label = new Label();
        var binding = new Microsoft.Maui.Controls.Xaml.BindingExtension();
        var nameScope = new NameScope();
        
        NameScope.SetNameScope(label, nameScope);
        binding.Path = xHelp.g1();
        binding.TypedBinding = new TypedBinding<LabelField, string>((Func<LabelField, (string, bool)>)((source) => {
            if (source is LabelField field) {
                if (field.Data is InputField input) return (input.Value, true);
            }
            // When Data is not an InputField, default yields (null, false), reporting the read as
            // unsuccessful.
            return default;
        }), (Action<LabelField, string>)((source, value) => {
                if (source is LabelField field) {
                    // Writes back only when Data is an InputField, so edits from any other source
                    // are dropped.
                    if (field.Data is InputField input) input.Value = value;
                }
        }), new[] {
            new Tuple<Func<LabelField, object>, string>((LabelField field) => field, xHelp.g2()),
            new Tuple<Func<LabelField, object>, string>((LabelField field) => field.Data, xHelp.g3()) });
        // The extension is turned into a BindingBase with a null service provider, since no XAML
        // parsing context exists here.
        BindingBase bs = ((Microsoft.Maui.Controls.Xaml.IMarkupExtension<BindingBase>)binding).ProvideValue(null);
        label.SetBinding(Label.TextProperty, bs);
        return label;
    }
}
