namespace __XamlGeneratedCode__ {
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;

public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
    
    private sealed partial class SetupWizardPreferencesTemplate 
    {
        internal object CreateContent() {
            var __nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
            var __rootInstance = new Grid();
            // The name scope is attached to the root so template children resolve names within
            // this instance only.
            global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(__rootInstance, __nameScope);

            __rootInstance.ColumnDefinitions = new ColumnDefinitionCollection(
                new ColumnDefinition(GridLength.Star));
            __rootInstance.RowDefinitions = new RowDefinitionCollection(
                new RowDefinition(GridLength.Star));
            __rootInstance.VerticalOptions = LayoutOptions.Center;
            __rootInstance.HorizontalOptions = LayoutOptions.FillAndExpand;
            // Every binding below without an explicit source resolves against the templated
            // parent's IsSetupWizard value, so that object must expose AutoStartupTimeSync,
            // EasyUseMode, UiModeExperienceLevel, StartConversionOnMinimizingApp,
            // EnableVoiceOutput and NavigateToVirtualHid.
            __rootInstance.SetBinding(BindableObject.BindingContextProperty,
                new Binding("IsSetupWizard", source: RelativeBindingSource.TemplatedParent));

            var __element = new Border();
            __element.HorizontalOptions = LayoutOptions.FillAndExpand;

            var __element0 = new Grid();
            // Columns are switch (40), label text (star), a second switch (40) and a side label or
            // picker (100); the picker spans the last two, 140 units.
            __element0.ColumnDefinitions = new ColumnDefinitionCollection(
                new ColumnDefinition(new GridLength(40)),
                new ColumnDefinition(GridLength.Star),
                new ColumnDefinition(new GridLength(40)),
                new ColumnDefinition(new GridLength(100)));
            // Four 70-unit option rows and a 50-unit row for the continue button; every child
            // places itself by row and column, so row order here fixes the panel layout.
            __element0.RowDefinitions = new RowDefinitionCollection(
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(50)));
            __element0.HorizontalOptions = LayoutOptions.FillAndExpand;

            var __element1 = new Switch();
            __element1.SetValue(Grid.ColumnProperty, 0);
            __element1.SetValue(Grid.RowProperty, 0);
            __element1.SetBinding(Switch.IsToggledProperty, new Binding("AutoStartupTimeSync", BindingMode.TwoWay));
            __element1.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element1);

            var __element2 = new Label();
            __element2.SetValue(Grid.ColumnProperty, 1);
            __element2.SetValue(Grid.RowProperty, 0);
            __element2.Text = "auto";
            __element2.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element2);

            var __element3 = new Switch();
            __element3.SetValue(Grid.ColumnProperty, 2);
            __element3.SetValue(Grid.RowProperty, 0);
            __element3.SetBinding(VisualElement.IsVisibleProperty, new Binding("AutoStartupTimeSync"));
            // This switch shows only while AutoStartupTimeSync is true and, through the inverter,
            // is then off; toggling it on writes false back, which also hides it and the "manual"
            // label in the same change.
            __element3.SetBinding(Switch.IsToggledProperty, new Binding("AutoStartupTimeSync", BindingMode.TwoWay,
                (IValueConverter)FindResource("InvertedBoolConverter")));
            __element3.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element3);

            var __element4 = new Label();
            __element4.SetValue(Grid.ColumnProperty, 3);
            __element4.SetValue(Grid.RowProperty, 0);
            __element4.Text = "manual";
            __element4.SetBinding(VisualElement.IsVisibleProperty, new Binding("AutoStartupTimeSync"));
            __element4.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element4);

            var __element5 = new Switch();
            __element5.SetValue(Grid.ColumnProperty, 0);
            __element5.SetValue(Grid.RowProperty, 1);
            __element5.SetBinding(Switch.IsToggledProperty, new Binding("EasyUseMode", BindingMode.TwoWay));
            __element5.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element5);

            var __element6 = new Label();
            __element6.SetValue(Grid.ColumnProperty, 1);
            __element6.SetValue(Grid.RowProperty, 1);
            __element6.Text = "beginner";
            __element6.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element6);

            var __element7 = new Picker();
            __element7.SetValue(Grid.ColumnProperty, 2);
            __element7.SetValue(Grid.RowProperty, 1);
            __element7.SetValue(Grid.ColumnSpanProperty, 2);
            // Hiding the picker leaves UiModeExperienceLevel untouched when beginner mode is
            // turned off.
            __element7.SetBinding(VisualElement.IsVisibleProperty, new Binding("EasyUseMode"));
            __element7.HorizontalOptions = LayoutOptions.Fill;
            // SelectedIndex maps straight onto the order of ItemsSource: 0 is the beginner text, 1
            // novice mappings, 2 custom commands; reordering the array changes what a stored level
            // means, and -1 leaves nothing selected.
            __element7.SetBinding(Picker.SelectedIndexProperty, new Binding("UiModeExperienceLevel", BindingMode.TwoWay));
            __element7.ItemsSource = new string[] {
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiBeginnerMode,
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiMappingsNoviceMode,
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiCustomCommandsCommitmentMode
            };
            __element0.Children.Add(__element7);

            var __element8 = new Switch();
            __element8.SetValue(Grid.ColumnProperty, 0);
            __element8.SetValue(Grid.RowProperty, 2);
            __element8.SetBinding(Switch.IsToggledProperty, new Binding("StartConversionOnMinimizingApp", BindingMode.TwoWay));
            __element8.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element8);

            var __element9 = new Label();
            __element9.SetValue(Grid.ColumnProperty, 1);
            __element9.SetValue(Grid.RowProperty, 2);
            __element9.Text = "start conversion on minimizing app";
            __element9.VerticalOptions = LayoutOptions.Center;
            __element0.Children.Add(__element9);

            var __element10 = new Switch();
            __element10.SetValue(Grid.ColumnProperty, 0);
            __element10.SetValue(Grid.RowProperty, 3);
            __element10.SetBinding(Switch.IsToggledProperty, new Binding("EnableVoiceOutput", BindingMode.TwoWay));
            __element10.VerticalOptions = LayoutOptions.Center;
            // Voice output is offered only when conversion starts on minimize; hiding it does not
            // reset EnableVoiceOutput, so a value set earlier stays in the context.
            __element10.SetBinding(VisualElement.IsVisibleProperty, new Binding("StartConversionOnMinimizingApp"));
            __element0.Children.Add(__element10);

            var __element11 = new Label();
            __element11.SetValue(Grid.ColumnProperty, 1);
            __element11.SetValue(Grid.RowProperty, 3);
            __element11.Text = "enable voice output";
            __element11.VerticalOptions = LayoutOptions.Center;
            __element11.SetBinding(VisualElement.IsVisibleProperty, new Binding("StartConversionOnMinimizingApp"));
            __element0.Children.Add(__element11);

            var __element12 = new Button();
            __element12.Text = global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsContinue;
            __element12.SetValue(Grid.ColumnProperty, 0);
            // Spans all four columns so the button takes the full width of the last row.
            __element12.SetValue(Grid.ColumnSpanProperty, 4);
            __element12.SetValue(Grid.RowProperty, 4);
            __element12.SetBinding(Button.CommandProperty, new Binding("NavigateToVirtualHid"));
            // A missing "ActionButton" key yields null, which the cast lets through and leaves the
            // button with no explicit style.
            __element12.Style = (Style)FindResource("ActionButton");
            __element0.Children.Add(__element12);

            __element.Content = __element0;
            __rootInstance.Children.Add(__element);
            return __rootInstance;
        }

        /// <summary>
        /// Looks only in Application.Current.Resources, not in this dictionary or any page; returns
        /// null when there is no running application or the key is absent.
        /// </summary>
        private static object FindResource(string key) {
            var application = Application.Current;
            if (application != null && application.Resources.TryGetValue(key, out var value))
                return value;
            return null;
        }
    }
}
}
