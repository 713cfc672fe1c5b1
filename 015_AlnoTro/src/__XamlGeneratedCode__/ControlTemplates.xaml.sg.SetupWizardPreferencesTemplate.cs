/*
 * Builds the visual tree for a setup-wizard preferences panel in code and returns its root, for
 * use as the content of a control template. CreateContent makes a one-cell root grid and binds its
 * binding context to the IsSetupWizard property of the templated parent. It then fills a
 * four-column, five-row inner grid with switches, labels, a picker and a button, all bound by
 * relative path to that context. Two entries, a converter and a button style, come from
 * application-level resources through FindResource while the tree is built, so those resources
 * must already be registered when CreateContent runs.
 */
namespace __XamlGeneratedCode__ {
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;

public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
    
    private sealed partial class SetupWizardPreferencesTemplate 
    {
        /// <summary>
        /// Each call builds a fresh tree with its own name scope, so every use of the template gets
        /// separate controls.
        /// </summary>
        internal object CreateContent() {
            var nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
            var root = new Grid();
            // The scope is attached to the root so that named lookups inside this tree stay within
            // this instance.
            global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(root, nameScope);

            root.ColumnDefinitions = new ColumnDefinitionCollection(
                new ColumnDefinition(GridLength.Star));
            root.RowDefinitions = new RowDefinitionCollection(
                new RowDefinition(GridLength.Star));
            root.VerticalOptions = LayoutOptions.Center;
            root.HorizontalOptions = LayoutOptions.FillAndExpand;
            // Every later binding without its own source resolves against the value of
            // IsSetupWizard. For example, "AutoStartupTimeSync" is read from that value and not
            // from the templated parent itself.
            root.SetBinding(BindableObject.BindingContextProperty,
                new Binding("IsSetupWizard", source: RelativeBindingSource.TemplatedParent));

            var border = new Border();
            border.HorizontalOptions = LayoutOptions.FillAndExpand;

            var grid = new Grid();
            // The widths are 40 (switch), star (text), 40 (second switch) and 100 (trailing
            // label). The last two columns together give the picker 140 units when it spans them.
            grid.ColumnDefinitions = new ColumnDefinitionCollection(
                new ColumnDefinition(new GridLength(40)),
                new ColumnDefinition(GridLength.Star),
                new ColumnDefinition(new GridLength(40)),
                new ColumnDefinition(new GridLength(100)));
            // Four 70-unit setting rows and a 50-unit button row give a fixed content height of
            // 330 units.
            grid.RowDefinitions = new RowDefinitionCollection(
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(70)),
                new RowDefinition(new GridLength(50)));
            grid.HorizontalOptions = LayoutOptions.FillAndExpand;

            var autoSyncSwitch = new Switch();
            autoSyncSwitch.SetValue(Grid.ColumnProperty, 0);
            autoSyncSwitch.SetValue(Grid.RowProperty, 0);
            // Two-way, so flipping this switch writes AutoStartupTimeSync back to the context.
            autoSyncSwitch.SetBinding(Switch.IsToggledProperty, new Binding("AutoStartupTimeSync", BindingMode.TwoWay));
            autoSyncSwitch.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(autoSyncSwitch);

            var autoLabel = new Label();
            autoLabel.SetValue(Grid.ColumnProperty, 1);
            autoLabel.SetValue(Grid.RowProperty, 0);
            autoLabel.Text = "auto";
            autoLabel.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(autoLabel);

            var manualSwitch = new Switch();
            manualSwitch.SetValue(Grid.ColumnProperty, 2);
            manualSwitch.SetValue(Grid.RowProperty, 0);
            // The second switch shows only while AutoStartupTimeSync is true.
            manualSwitch.SetBinding(VisualElement.IsVisibleProperty, new Binding("AutoStartupTimeSync"));
            // Its toggle state writes back to the same property as the first switch, after passing
            // through the converter stored under that key. If the key is missing, the cast yields
            // null and the binding carries no converter.
            manualSwitch.SetBinding(Switch.IsToggledProperty, new Binding("AutoStartupTimeSync", BindingMode.TwoWay,
                (IValueConverter)FindResource("InvertedBoolConverter")));
            manualSwitch.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(manualSwitch);

            var manualLabel = new Label();
            manualLabel.SetValue(Grid.ColumnProperty, 3);
            manualLabel.SetValue(Grid.RowProperty, 0);
            manualLabel.Text = "manual";
            // Shares the visibility condition of the switch beside it, so the two appear and
            // disappear together.
            manualLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding("AutoStartupTimeSync"));
            manualLabel.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(manualLabel);

            var easyUseModeSwitch = new Switch();
            easyUseModeSwitch.SetValue(Grid.ColumnProperty, 0);
            easyUseModeSwitch.SetValue(Grid.RowProperty, 1);
            easyUseModeSwitch.SetBinding(Switch.IsToggledProperty, new Binding("EasyUseMode", BindingMode.TwoWay));
            easyUseModeSwitch.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(easyUseModeSwitch);

            var beginnerLabel = new Label();
            beginnerLabel.SetValue(Grid.ColumnProperty, 1);
            beginnerLabel.SetValue(Grid.RowProperty, 1);
            beginnerLabel.Text = "beginner";
            beginnerLabel.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(beginnerLabel);

            // Occupies columns 2 and 3 of row 1 and is visible only while EasyUseMode is true.
            var experienceLevelPicker = new Picker();
            experienceLevelPicker.SetValue(Grid.ColumnProperty, 2);
            experienceLevelPicker.SetValue(Grid.RowProperty, 1);
            experienceLevelPicker.SetValue(Grid.ColumnSpanProperty, 2);
            experienceLevelPicker.SetBinding(VisualElement.IsVisibleProperty, new Binding("EasyUseMode"));
            experienceLevelPicker.HorizontalOptions = LayoutOptions.Fill;
            // The selected index is stored, not the text. Index 0, 1 and 2 map to the three
            // strings in their order below, so reordering the array changes what a stored value
            // means.
            experienceLevelPicker.SetBinding(Picker.SelectedIndexProperty, new Binding("UiModeExperienceLevel", BindingMode.TwoWay));
            experienceLevelPicker.ItemsSource = new string[] {
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiBeginnerMode,
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiMappingsNoviceMode,
                global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsUiCustomCommandsCommitmentMode
            };
            grid.Children.Add(experienceLevelPicker);

            var startConversionSwitch = new Switch();
            startConversionSwitch.SetValue(Grid.ColumnProperty, 0);
            startConversionSwitch.SetValue(Grid.RowProperty, 2);
            startConversionSwitch.SetBinding(Switch.IsToggledProperty, new Binding("StartConversionOnMinimizingApp", BindingMode.TwoWay));
            startConversionSwitch.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(startConversionSwitch);

            var startConversionLabel = new Label();
            startConversionLabel.SetValue(Grid.ColumnProperty, 1);
            startConversionLabel.SetValue(Grid.RowProperty, 2);
            startConversionLabel.Text = "start conversion on minimizing app";
            startConversionLabel.VerticalOptions = LayoutOptions.Center;
            grid.Children.Add(startConversionLabel);

            var voiceOutputSwitch = new Switch();
            voiceOutputSwitch.SetValue(Grid.ColumnProperty, 0);
            voiceOutputSwitch.SetValue(Grid.RowProperty, 3);
            voiceOutputSwitch.SetBinding(Switch.IsToggledProperty, new Binding("EnableVoiceOutput", BindingMode.TwoWay));
            voiceOutputSwitch.VerticalOptions = LayoutOptions.Center;
            // The voice-output switch and its label appear only while
            // StartConversionOnMinimizingApp is true.
            voiceOutputSwitch.SetBinding(VisualElement.IsVisibleProperty, new Binding("StartConversionOnMinimizingApp"));
            grid.Children.Add(voiceOutputSwitch);

            var voiceOutputLabel = new Label();
            voiceOutputLabel.SetValue(Grid.ColumnProperty, 1);
            voiceOutputLabel.SetValue(Grid.RowProperty, 3);
            voiceOutputLabel.Text = "enable voice output";
            voiceOutputLabel.VerticalOptions = LayoutOptions.Center;
            voiceOutputLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding("StartConversionOnMinimizingApp"));
            grid.Children.Add(voiceOutputLabel);

            var continueButton = new Button();
            continueButton.Text = global::AlnoTro.MAUI10.Resources.Strings.WizardViewTextsContinue;
            continueButton.SetValue(Grid.ColumnProperty, 0);
            // It spans all four columns of the 50-unit bottom row.
            continueButton.SetValue(Grid.ColumnSpanProperty, 4);
            continueButton.SetValue(Grid.RowProperty, 4);
            // The button runs whatever command the context exposes as NavigateToVirtualHid.
            continueButton.SetBinding(Button.CommandProperty, new Binding("NavigateToVirtualHid"));
            // If no "ActionButton" resource exists, the cast of null leaves the button without a
            // style.
            continueButton.Style = (Style)FindResource("ActionButton");
            grid.Children.Add(continueButton);

            // The inner grid sits in a border, and the border fills the single star cell of the
            // root.
            border.Content = grid;
            root.Children.Add(border);
            return root;
        }

        /// <summary>
        /// Looks the key up only in the current application's resource dictionary. Returns null
        /// when there is no current application or the key is absent, and both callers cast that
        /// result directly.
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
