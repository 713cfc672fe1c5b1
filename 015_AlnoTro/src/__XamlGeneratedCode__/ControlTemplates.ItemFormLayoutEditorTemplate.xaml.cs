/*
 * Builds, in code, the view for a layout editor: a grid whose top row holds a toolbar of six
 * command buttons and whose bottom row holds two scrollable wrap layouts side by side.
 * LoadTemplate assembles the tree, CreateButton and CreateWrapLayout build the repeated pieces,
 * and FindResource supplies styles, glyphs, colors, converters and item templates from the
 * application's resources. Every plain binding resolves against the grid's binding context, which
 * is taken from the templated parent, so command, visibility and items paths are relative to that
 * control.
 */
#pragma warning disable
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class ItemFormLayoutEditorTemplate
        {
            internal object LoadTemplate()
            {
                var grid = new Grid();
                // Left column takes the remaining width and the right is fixed at 200, so an
                // 800-wide grid gives the category area 600; the top row is fixed at 50 for the
                // toolbar.
                grid.ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(new GridLength(200)));
                grid.RowDefinitions = new RowDefinitionCollection(
                    new RowDefinition(new GridLength(50)),
                    new RowDefinition(GridLength.Star));
                // Setting the context on the grid lets every child inherit it, so the bindings
                // below that name no source read from the templated control.
                grid.SetBinding(BindableObject.BindingContextProperty,
                    new Binding(aa.aop.젡젠(), source: RelativeBindingSource.TemplatedParent));

                var toolbar = new RadToolbar
                {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Fill,
                };
                // Spanning both columns stretches the toolbar across the full width of row 0.
                Grid.SetColumnSpan(toolbar, 2);
                Grid.SetRow(toolbar, 0);

                var firstButton = CreateButton(aa.aop.젉젂(), aa.aop.젡젯(), aa.aop.졧젂());
                firstButton.SetBinding(global::Telerik.Maui.Controls.ToolbarItem.IsVisibleProperty,
                    new Binding(aa.aop.젡졟()));
                toolbar.Items.Add(firstButton);

                var secondButton = CreateButton(aa.aop.젡쟽(), aa.aop.젡졉(), aa.aop.졧젖());
                secondButton.SetBinding(global::Telerik.Maui.Controls.ToolbarItem.IsVisibleProperty,
                    new Binding(aa.aop.젉졓(), converter: (IValueConverter)FindResource(aa.aop.젻())));
                toolbar.Items.Add(secondButton);

                // These four buttons get no visibility binding, so they keep the toolbar item's
                // default visibility.
                toolbar.Items.Add(CreateButton(aa.aop.젡졕(), aa.aop.젡쟺(), aa.aop.졧젖()));
                toolbar.Items.Add(CreateButton(aa.aop.젡젲(), aa.aop.젡젛(), aa.aop.졂젃()));
                toolbar.Items.Add(CreateButton(aa.aop.젡젟(), aa.aop.젡젷(), aa.aop.졧젉()));
                toolbar.Items.Add(CreateButton(aa.aop.쟸젶(), aa.aop.쟸젻(), aa.aop.졧졎()));
                grid.Children.Add(toolbar);

                var categoryLayout = CreateWrapLayout(aa.aop.젡졯(), aa.aop.젏졦());
                var ancestorSource = new RelativeSourceExtension
                {
                    AncestorType = typeof(global::AlnoTro.MAUI7.Controls.ItemFormLayoutEditorModel),
                };
                // The extension is turned into a binding source that searches up the visual tree
                // for an ItemFormLayoutEditorModel, so this one binding skips the templated-parent
                // context.
                RelativeBindingSource editorSource =
                    ((IMarkupExtension<RelativeBindingSource>)ancestorSource).ProvideValue(null);
                categoryLayout.SetBinding(global::AlnoTro.MAUI7.LayoutEditorExtensions.ViewProperty,
                    new Binding(aa.aop.젃졞(), source: editorSource));
                var categoryScroll = new ScrollView { Content = categoryLayout };
                Grid.SetColumn(categoryScroll, 0);
                Grid.SetRow(categoryScroll, 1);
                grid.Children.Add(categoryScroll);

                // The field list gets only its items and template bindings and sits in the fixed
                // 200-wide right column.
                var fieldLayout = CreateWrapLayout(aa.aop.젡젒(), aa.aop.젏조());
                var fieldScroll = new ScrollView { Content = fieldLayout };
                Grid.SetColumn(fieldScroll, 1);
                Grid.SetRow(fieldScroll, 1);
                grid.Children.Add(fieldScroll);

                return grid;
            }

            /// <summary>
            /// Text is set once, while the command is bound by path and so follows the inherited
            /// binding context; style, glyph and icon color all come from resources.
            /// </summary>
            private static ButtonToolbarItem CreateButton(string text, string commandPath, string glyphKey)
            {
                var button = new ButtonToolbarItem();
                button.SetValue(LabelToolbarItem.TextProperty, text);
                button.Style = (Style)FindResource(aa.aop.젩젇());
                button.SetBinding(ButtonToolbarItem.CommandProperty, new Binding(commandPath));

                var icon = new FontImageSource
                {
                    FontFamily = aa.aop.졏쟽(),
                    Glyph = (string)FindResource(glyphKey),
                    Color = (Color)FindResource(aa.aop.졤()),
                    Size = 16,
                };
                button.SetValue(LabelToolbarItem.ImageSourceProperty, icon);
                return button;
            }

            /// <summary>
            /// Items wrap horizontally and the last child is not stretched to fill the row; items
            /// and their template come from the given path and resource key.
            /// </summary>
            private static RadWrapLayout CreateWrapLayout(string itemsPath, string templateKey)
            {
                var layout = new RadWrapLayout();
                layout.SetValue(RadWrapLayout.OrientationProperty, global::Telerik.Maui.Orientation.Horizontal);
                layout.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                layout.SetValue(RadWrapLayout.StretchLastChildProperty, false);
                layout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(itemsPath));
                layout.SetValue(BindableLayout.ItemTemplateProperty, FindResource(templateKey));
                return layout;
            }

            /// <summary>
            /// Looks only in the application-level dictionary, not in page or element resources,
            /// and needs Application.Current to be set before the template loads.
            /// </summary>
            private static object FindResource(string key)
            {
                return Application.Current.Resources[key];
            }
        }
    }
}
