namespace __XamlGeneratedCode__ {
    using AlnoTro.MAUI7.Controls;
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Graphics;
    using Telerik.Maui.Controls;

    public partial class @__TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class 졧 {

            internal object 졣() {
                var grid = new Grid();
                grid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star));
                grid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Star));
                grid.HorizontalOptions = LayoutOptions.FillAndExpand;
                grid.Margin = new Thickness(0);
                grid.SetBinding(Layout.PaddingProperty, "CustomPadding");
                grid.VerticalOptions = LayoutOptions.FillAndExpand;
                grid.RowSpacing = 15;
                grid.SetBinding(BindableObject.BindingContextProperty, new Binding(global::aa.aop.젡젠(), source: RelativeBindingSource.TemplatedParent));

                var loader = new PageLoader();
                Grid.SetColumn(loader, 0);
                Grid.SetRow(loader, 0);
                Grid.SetColumnSpan(loader, 1);
                Grid.SetRowSpan(loader, 2);
                loader.ZIndex = 3;
                loader.HorizontalOptions = LayoutOptions.Fill;
                loader.VerticalOptions = LayoutOptions.Center;
                loader.SetBinding(BindableObject.BindingContextProperty, "Loader");
                grid.Children.Add(loader);

                var errorView = new ContentView();
                Grid.SetColumn(errorView, 0);
                Grid.SetRow(errorView, 0);
                errorView.SetBinding(TemplatedView.ControlTemplateProperty, "ErrorTemplate");
                errorView.HorizontalOptions = LayoutOptions.Fill;
                errorView.SetBinding(VisualElement.IsVisibleProperty, new Binding("ErrorTemplate", converter: (IValueConverter)LookupResource(global::aa.aop.졔())));
                grid.Children.Add(errorView);

                var scrollView = new ScrollView();
                Grid.SetColumn(scrollView, 0);
                Grid.SetRow(scrollView, 1);
                scrollView.HorizontalOptions = LayoutOptions.FillAndExpand;

                var stack = new VerticalStackLayout();
                stack.HorizontalOptions = LayoutOptions.FillAndExpand;

                var header = new RadBorder();
                header.SetBinding(VisualElement.IsVisibleProperty, "ShowHeader");
                header.BorderColor = (Color)LookupResource(global::aa.aop.졬());
                header.BorderThickness = new Thickness(1);
                header.Padding = new Thickness(15);
                header.HorizontalOptions = LayoutOptions.Fill;
                header.Margin = new Thickness(0, 15);
                header.CornerRadius = new Thickness(7);

                var title = new Label();
                title.SetBinding(Label.TextProperty, global::aa.aop.졏젲());
                title.TextColor = (Color)LookupResource(global::aa.aop.졬());
                title.FontAttributes = FontAttributes.Bold;
                title.HorizontalTextAlignment = TextAlignment.Center;
                title.HorizontalOptions = LayoutOptions.Fill;
                header.Content = title;
                stack.Children.Add(header);

                var tabs = new RadWrapLayout();
                tabs.SetBinding(BindableLayout.ItemsSourceProperty, global::aa.aop.졠젚());
                tabs.SetValue(BindableLayout.ItemTemplateProperty, LookupResource(global::aa.aop.젏졠()));
                tabs.HorizontalOptions = LayoutOptions.Fill;
                tabs.Margin = new Thickness(0);
                tabs.Padding = new Thickness(0);
                stack.Children.Add(tabs);

                scrollView.Content = stack;
                grid.Children.Add(scrollView);
                return grid;
            }

            private static object LookupResource(string key) {
                var resources = Application.Current?.Resources;
                if (resources != null && resources.TryGetValue(key, out var value))
                    return value;
                return null;
            }
        }
    }
}
