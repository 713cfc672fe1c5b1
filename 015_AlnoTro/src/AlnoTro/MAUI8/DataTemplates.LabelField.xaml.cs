using Champ.Module.Do;
using AlnoTro.MAUI7;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using System.Runtime.CompilerServices;

namespace AlnoTro.MAUI8;

static partial class xHelp {
    public static string g1() { return xHelp.String_Select("g1"); }
    public static string g2() { return xHelp.String_Select("g2"); }
    public static string g3() { return xHelp.String_Select("g3"); }
}

public partial class DataTemplates : ResourceDictionary {
    static Label LabelField() {
        var a = new Label();
        var b = new Microsoft.Maui.Controls.Xaml.BindingExtension();
        var nameScope = new NameScope();
        
        // Gives the label its own name scope.
        NameScope.SetNameScope(a, nameScope);
        b.Path = xHelp.g1();
        // The getter returns (value, true) only when the source is a LabelField whose Data is an
        // InputField; otherwise default yields (null, false), so the label keeps its current text.
        b.TypedBinding = new TypedBinding<LabelField, string>((Func<LabelField, (string, bool)>)((cbs) => {
            if (cbs is LabelField u) {
                if (u.Data is InputField z) return (z.Value, true);
            }
            return default;
        }), (Action<LabelField, string>)((sbs, value) => {
                if (sbs is LabelField x) {
                    if (x.Data is InputField z) z.Value = value;
                }
        }), new[] {
            new Tuple<Func<LabelField, object>, string>((LabelField c) => c, xHelp.g2()),
            new Tuple<Func<LabelField, object>, string>((LabelField d) => d.Data, xHelp.g3()) });
        // A null service provider is passed, so the binding is resolved without any XAML parse
        // context.
        BindingBase bs = ((Microsoft.Maui.Controls.Xaml.IMarkupExtension<BindingBase>)b).ProvideValue(null);
        a.SetBinding(Label.TextProperty, bs);
        return a;
    }
}
