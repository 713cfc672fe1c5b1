/*
 * Builds a bordered card that shows an opportunity's name as a bold label. 졣 first creates every
 * element, then styles the RadBorder and looks up its border color through a
 * StaticResourceExtension run against a service provider it assembles. It then binds the label's
 * Text to Item.name on an OpportunityDetailsViewModel with a compiled binding, and nests the
 * elements from the innermost out. The four static helpers below give that binding its getter, its
 * setter and the chain of objects whose property changes it watches.
 */
using System.Linq;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class 졛
        {
            /// <summary>
            /// Each call builds a new, independent element tree and returns the border as its root.
            /// </summary>
            internal object 졣()
            {
                var borderColorResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
                var nameBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                var nameLabel = new global::Microsoft.Maui.Controls.Label();
                var nameStack = new global::Microsoft.Maui.Controls.StackLayout();
                var grid = new global::Microsoft.Maui.Controls.Grid();
                var contentStack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                var card = new global::Telerik.Maui.Controls.RadBorder();
                // Attaching the name scope to the card means names registered inside this card are
                // looked up per card instance, so two cards made from this template do not clash.
                var nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(card, nameScope);
                // Grid.Row only has an effect when the card is placed in a Grid, where it puts the
                // card in the first row.
                card.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                card.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1));
                borderColorResource.Key = "lifecycle_info_color_deletehiddenonsave";
                var serviceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
                // The value-target provider tells the markup extension which object and property
                // it is filling, here the card's BorderColor. It also passes the card and further
                // objects and name scopes, through which the resource lookup can search.
                var valueTargetProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider
                    (new object[] {card}.Concat(져젏).ToArray()
                    , global::Telerik.Maui.Controls.RadBorder.BorderColorProperty
                    , new global::Microsoft.Maui.Controls.Internals.NameScope[] {nameScope, nameScope, 져젻, 져젂}
                    , false);
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), valueTargetProvider);
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), valueTargetProvider);
                var namespaceResolver = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
                // These prefix-to-namespace pairs, together with this assembly, let the type
                // resolver map prefixed type names to CLR types.
                namespaceResolver.Add("", "http://schemas.microsoft.com/dotnet/2021/maui");
                namespaceResolver.Add("telerikPrimitives", "clr-namespace:Telerik.Maui.Controls.Primitives;assembly=Telerik.Maui.Controls");
                namespaceResolver.Add("x", "http://schemas.microsoft.com/winfx/2009/xaml");
                namespaceResolver.Add("telerik", "http://schemas.telerik.com/2022/xaml/presentation");
                namespaceResolver.Add("r", "clr-namespace:AlnoTro.MAUI7.Resources");
                namespaceResolver.Add("telerikCore", "clr-namespace:Telerik.Maui.Controls;assembly=Telerik.Maui.Controls");
                namespaceResolver.Add("telerikInternal", "clr-namespace:Telerik.Maui.Controls.Compatibility;assembly=Telerik.Maui.Controls.Compatibility");
                namespaceResolver.Add("d", "http://schemas.microsoft.com/dotnet/2021/maui-toolkit");
                namespaceResolver.Add("local", "clr-namespace:AlnoTro.MAUI7");
                namespaceResolver.Add("toolkit", "http://schemas.microsoft.com/dotnet/2022/maui/toolkit");
                namespaceResolver.Add("telerikGraphicsAndLayout", "clr-namespace:Telerik.Maui;assembly=Telerik.Maui.Controls");
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver(namespaceResolver
                        , typeof(global::__XamlGeneratedCode__.__TypeF0CBCE1B5A3FF770.졛).Assembly));
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider)
                    , (new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider((global::System.Xml.IXmlLineInfo)new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(946, 61))));
                // StaticResourceExtension throws if no reachable resource has this key, so a
                // renamed or removed resource fails here when the card is built, not later.
                var borderColor = ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)borderColorResource).ProvideValue(serviceProvider);
                // The cast throws InvalidCastException if the resource under the key is not a
                // Color.
                card.BorderColor = (global::Microsoft.Maui.Graphics.Color)borderColor;
                card.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7));
                card.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(15));
                card.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(7));
                // The first column takes whatever width is left and the second is fixed at 200.
                // With a 400-wide card and 15 padding on each side, the inner width is 370, so the
                // star column gets 170.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)
                        , new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(200))));
                // A single Auto row makes the grid as tall as its tallest child, here the name
                // label.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)));
                nameStack.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                nameStack.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                nameBinding.Path = "Item.name";
                // The compiled binding reads and writes through the static helpers, so it needs no
                // reflection. The handler list makes it watch PropertyChanged for "Item" on the
                // view model and for "name" on the current Item, so replacing Item or renaming it
                // both refresh the label.
                nameBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel, string>(global::__XamlGeneratedCode__.__TypeF0CBCE1B5A3FF770.졛.GetItemName, global::__XamlGeneratedCode__.__TypeF0CBCE1B5A3FF770.졛.SetItemName, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel, object>, string>[] {new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel, object>, string>(global::__XamlGeneratedCode__.__TypeF0CBCE1B5A3FF770.졛.GetViewModel, "Item"), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel, object>, string>(global::__XamlGeneratedCode__.__TypeF0CBCE1B5A3FF770.졛.GetItem, "name"), });
                // A typed binding needs no service provider, so null is passed.
                var binding = ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)nameBinding).ProvideValue(null);
                nameLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, binding);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 20d);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontAttributesProperty, global::Microsoft.Maui.Controls.FontAttributes.Bold);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0));
                // Children are added innermost first: label into its stack, stack into the grid,
                // grid into the vertical stack, then that stack becomes the card's content.
                nameStack.Children.Add(nameLabel);
                grid.Children.Add(nameStack);
                contentStack.Children.Add(grid);
                card.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, contentStack);
                return card;
            }
            /// <summary>
            /// Returns the name paired with true only when both the view model and its Item exist.
            /// The flag tells the binding whether the path was reached.
            /// </summary>
            private static global::System.ValueTuple<string, bool> GetItemName(global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel viewModel)
            {
                if (viewModel is not null)
                {
                    if (viewModel.Item is not null)
                        return new System.ValueTuple<string, bool>(viewModel.Item.name, true);
                }

                // For example, a view model whose Item is null gives (null, false), so the binding
                // treats the path as unresolved instead of showing a real null name.
                return default;
            }
            /// <summary>
            /// Used only when the binding pushes a value back to the source. Label.Text binds one
            /// way by default, so this normally stays unused. If either link in the path is null,
            /// the value is dropped without error.
            /// </summary>
            private static void SetItemName(global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel viewModel, string value)
            {
                if (viewModel is not null)
                {
                    if (viewModel.Item is not null)
                    {
                        viewModel.Item.name = value;
                        return;
                    }
                }

                return;
            }
            /// <summary>
            /// Returns the view model itself as the object whose "Item" changes the binding listens
            /// to.
            /// </summary>
            private static global::System.Object GetViewModel(global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel arg)
            => (global::System.Object)arg;
            /// <summary>
            /// Returns the current Item, whose "name" changes the binding listens to. It is re-read
            /// whenever Item changes.
            /// </summary>
            private static global::System.Object GetItem(global::AlnoTro.MAUI7.Views.OpportunityDetailsViewModel arg)
            => (global::System.Object)arg.Item;
        }
    }
}
