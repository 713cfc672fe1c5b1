/*
 * Builds a new visual tree on each call: a grid whose upper row holds a content area and whose
 * lower row holds a button. The grid gets its binding context from a template binding. The content
 * area and the button get bindings. The button's style is then looked up as a static resource,
 * using a chain of parent objects and name scopes that starts at the button and the grid.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.Xaml.Internals;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : ResourceDictionary
    {
        private sealed partial class 점
        {
            internal object 졣()
            {
                // Row 0 takes whatever height row 1's fixed 50 units leave, so in a 400-unit area
                // the content area gets 350.
                var grid = new Grid
                {
                    ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
                    RowDefinitions = { new RowDefinition(GridLength.Star), new RowDefinition(new GridLength(50)) },
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                    VerticalOptions = LayoutOptions.FillAndExpand
                };
                // Attaching the scope to the grid gives this tree its own names; the same scope is
                // reused in the lookup chain below.
                var nameScope = new NameScope();
                NameScope.SetNameScope(grid, nameScope);
                // The grid's binding context comes from the templated parent rather than from
                // inherited context.
                grid.SetBinding(BindableObject.BindingContextProperty, new TemplateBinding(aa.aop.젡젠()));

                var contentView = new ContentView();
                Grid.SetColumn(contentView, 0);
                Grid.SetRow(contentView, 0);
                contentView.SetBinding(TemplatedView.ControlTemplateProperty, aa.aop.졠쟷());
                contentView.HorizontalOptions = LayoutOptions.FillAndExpand;
                contentView.VerticalOptions = LayoutOptions.FillAndExpand;
                contentView.Margin = new Thickness(0);
                grid.Children.Add(contentView);

                var saveButton = new Button();
                Grid.SetColumn(saveButton, 0);
                Grid.SetRow(saveButton, 1);
                saveButton.SetBinding(Button.TextProperty, aa.aop.졠졔());
                saveButton.VerticalOptions = LayoutOptions.Center;
                saveButton.HorizontalOptions = LayoutOptions.FillAndExpand;
                saveButton.SetBinding(Button.CommandProperty, aa.aop.젡졉());

                // Slots 0 and 1 hold the button and the grid, and the shared entries are copied
                // after them. Three entries would give five slots, ordered from the button
                // outward, which is the order the resource lookup walks.
                var parents = new object[졛졝.Length + 2];
                parents[0] = saveButton;
                parents[1] = grid;
                Array.Copy(졛졝, 0, parents, 2, 졛졝.Length);
                var serviceProvider = new XamlServiceProvider();
                serviceProvider.Add(typeof(IProvideValueTarget), new SimpleValueTargetProvider(parents, VisualElement.StyleProperty, new NameScope[] { nameScope, nameScope, nameScope, 졓젘, 졛전 }, false));
                var styleResource = new StaticResourceExtension { Key = aa.aop.젩젅() };
                // The resolved resource is cast to Style, so a resource of any other type throws
                // here.
                saveButton.Style = (Style)styleResource.ProvideValue(serviceProvider);
                grid.Children.Add(saveButton);
                return grid;
            }
        }
    }
}
