/*
 * Builds a visual tree for a control template: a root grid holding a 600-wide card, whose inner
 * four-column grid has switches, labels, a picker and a button in five rows. Everything below
 * binds to a SetupWizardPreferencesPageViewModel that the root gets as its binding context through
 * a template binding. The single method 졣 creates all elements and markup extensions up front. It
 * then configures them and adds each child to the inner grid in row order, puts the grid in the
 * card and the card in the root, and returns the root. Two static resources, a value converter and
 * a button style, are resolved through service providers built by hand that describe the parent
 * chain, name scopes and XML namespaces at that point. The enclosing name scopes 쟻젅 and 쟻쟲 and the
 * parent array 쟻졠 are read but never changed.
 */
namespace __XamlGeneratedCode__ {

    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 졄 {

            /// <summary>
            /// Returns the root grid typed as object. Every element, binding extension and name
            /// scope is created with new inside the method, so each call yields a separate tree
            /// that shares no element with trees returned by earlier calls.
            /// </summary>
            internal object 졣() {
                // These locals copy the two enclosing name scopes read below, parentNameScope and
                // rootNameScope, the outer end of the scope chains passed to the resource lookups.
                global::Microsoft.Maui.Controls.Internals.NameScope rootNameScope = 쟻젅;
    global::Microsoft.Maui.Controls.Internals.NameScope parentNameScope = 쟻쟲;
    // Every control and markup extension is created here before any is configured. They stay plain
    // locals, so nothing outside sees the tree until root is returned at the end.
    global::Microsoft.Maui.Controls.Xaml.TemplateBindingExtension contextBinding = new global::Microsoft.Maui.Controls.Xaml.TemplateBindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row0SwitchToggledBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch row0Switch = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label row0Label = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row0SecondSwitchVisibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension converterResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row0SecondSwitchToggledBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch row0SecondSwitch = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row0SecondLabelVisibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Label row0SecondLabel = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row1SwitchToggledBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch row1Switch = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label row1Label = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row1PickerVisibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row1PickerIndexBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    // The three strings below become the picker's only choices, so selected indexes 0 to 2 are
    // valid.
    string[] pickerItems = new string[] { aa.aop.졜졞(), aa.aop.졜젞(), aa.aop.졜젫() };
    global::Microsoft.Maui.Controls.Picker row1Picker = new global::Microsoft.Maui.Controls.Picker();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row2SwitchToggledBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch row2Switch = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label row2Label = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row3SwitchToggledBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row3SwitchVisibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch row3Switch = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension row3LabelVisibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Label row3Label = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension buttonCommandBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension buttonStyleResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
    global::Microsoft.Maui.Controls.Button button = new global::Microsoft.Maui.Controls.Button();
    // Three layout levels are nested here: root holds card, card holds grid, and grid holds every
    // switch, label, the picker and the button.
    global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
    global::Microsoft.Maui.Controls.Border card = new global::Microsoft.Maui.Controls.Border();
    global::Microsoft.Maui.Controls.Grid root = new global::Microsoft.Maui.Controls.Grid();
    // This scope belongs to the template's own tree. It is attached to root before any child
    // exists and is the same object listed for the inner levels of both resource lookups further
    // down.
    global::Microsoft.Maui.Controls.Internals.NameScope nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
    global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(root, nameScope);
    // A single star cell makes the root grid hold just the card and fill the width it is given.
    // The card itself is centred below.
    root.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection (new global::Microsoft.Maui.Controls.ColumnDefinition (global::Microsoft.Maui.GridLength.Star)));
    root.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection (new global::Microsoft.Maui.Controls.RowDefinition (global::Microsoft.Maui.GridLength.Star)));
    // Centred vertically but filling horizontally, the root stretches across its container while
    // the card inside keeps its own fixed width.
    root.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    root.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
    // The root's binding context comes from this template binding. Every binding below sets no
    // source of its own, so each one reads from the view model the root's context resolves to, and
    // reads nothing until that context is set.
    contextBinding.Path = aa.aop.젡젠();
    // The binding extensions in this method get a null service provider, because they build their
    // binding only from their own settings. The two static resource lookups need a full provider.
    root.SetBinding(global::Microsoft.Maui.Controls.BindableObject.BindingContextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)contextBinding).ProvideValue((global::System.IServiceProvider)null));
    // With a 600 width request and three fixed columns of 40, 40 and 100 in the inner grid (180
    // together), the star column gets at most 420.
    card.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 600d);
    card.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    // Columns are: 0 holds the switches (40), 1 the labels (star), 2 a second control (40), and 3
    // a wider trailing control (100). The picker spans columns 2 and 3.
    grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection (new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (40d)), new global::Microsoft.Maui.Controls.ColumnDefinition (global::Microsoft.Maui.GridLength.Star), new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (40d)), new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (100d))));
    // There are four 70-high setting rows and a 50-high button row, 330 in total, so the card's
    // height is fixed by content rather than by its container.
    grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection (new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (50d))));
    // FillAndExpand lets the inner grid take the card's whole width so the star column can absorb
    // the remainder.
    grid.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
    // Each child gets its Grid.Column and Grid.Row before it is added to the grid. Without them a
    // child would default to cell 0,0 and overlap the first switch.
    row0Switch.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    row0Switch.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // BindingExtension.ProvideValue copies Mode, Converter and the other settings onto the typed
    // binding when it runs. Each of these must therefore be set on the extension before that call,
    // as is done here.
    row0SwitchToggledBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    row0SwitchToggledBinding.Path = aa.aop.졜젳();
    // The typed binding takes a getter that returns the value with a success flag, a setter used
    // for writes back to the view model, and one handler tuple. That tuple pairs a function giving
    // the object to watch with the property name whose change notification makes the binding read
    // again; here that name is the same expression as the extension's Path.
    row0SwitchToggledBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젏), aa.aop.졜젳()) });
    // Setting the binding on IsToggled ties this switch's state to the view-model property in both
    // directions, because the mode above is TwoWay.
    row0Switch.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row0SwitchToggledBinding).ProvideValue((global::System.IServiceProvider)null));
    // Centring each switch and label vertically inside its 70-high row keeps the controls of a row
    // lined up.
    row0Switch.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row0Switch);
    row0Label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    row0Label.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // The label text is set once as a fixed value, not bound, so it does not react to the view
    // model.
    row0Label.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.졜절());
    row0Label.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row0Label);
    // The second control of row 0 sits in the 40-wide column 2.
    row0SecondSwitch.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
    row0SecondSwitch.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // This is the same path expression used for the first switch's IsToggled. The second switch is
    // shown or hidden by the same view-model property the first switch toggles.
    row0SecondSwitchVisibleBinding.Path = aa.aop.졜젳();
    // No Mode is set, so IsVisible uses its property's default binding mode.
    row0SecondSwitchVisibleBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(젿), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젏), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젂), aa.aop.졜젳()) });
    row0SecondSwitch.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row0SecondSwitchVisibleBinding).ProvideValue((global::System.IServiceProvider)null));
    // Only the key is set on the resource extension. Its value is looked up when ProvideValue runs
    // with the provider built next.
    converterResource.Key = aa.aop.젻();
    global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider converterServiceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
    int converterParentCount;
    // The local parents take the first five slots and the entries of 쟻졠 follow them. For example,
    // with 3 entries in 쟻졠 the array has 8 slots, indexes 0 to 4 are filled below, and 쟻졠 lands in
    // 5 to 7.
    object[] converterParents = new object[(converterParentCount = 쟻졠.Length) + 5];
    global::System.Array.Copy((global::System.Array)쟻졠, 0, (global::System.Array)converterParents, 5, converterParentCount);
    // Parents run from innermost to outermost. Slot 0 is the binding extension whose property
    // receives the converter, followed by the switch, grid, card and root. The resource lookup
    // walks them in this order, so a matching key on a nearer element is found before one further
    // out.
    converterParents[0] = row0SecondSwitchToggledBinding;
    converterParents[1] = row0SecondSwitch;
    converterParents[2] = grid;
    converterParents[3] = card;
    converterParents[4] = root;
    // Each of the six innermost levels resolves names through the root grid's own scope. The outer
    // scopes parentNameScope and rootNameScope follow.
    global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider converterTarget = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(converterParents, (object)global::System.Reflection.RuntimeReflectionExtensions.GetRuntimeProperty(typeof(global::Microsoft.Maui.Controls.Xaml.BindingExtension), aa.aop.제졪()), (global::Microsoft.Maui.Controls.Internals.INameScope[])new global::Microsoft.Maui.Controls.Internals.NameScope[] { nameScope, nameScope, nameScope, nameScope, nameScope, nameScope, parentNameScope, rootNameScope }, false);
    // The same target object answers both service types: it supplies the parent chain and target
    // property for the value, and name lookups through the scope array.
    converterServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), converterTarget);
    converterServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), converterTarget);
    // These twelve prefix and namespace pairs let the type resolver map prefixed type names during
    // the lookup. The style lookup below registers the same twelve pairs.
    global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver converterNamespaces = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
    converterNamespaces.Add(aa.aop.젃(), aa.aop.젥());
    converterNamespaces.Add(aa.aop.젗(), aa.aop.졡());
    converterNamespaces.Add(aa.aop.젡정(), aa.aop.젡쟷());
    converterNamespaces.Add(aa.aop.젩졉(), aa.aop.젩졄());
    converterNamespaces.Add(aa.aop.졫졈(), aa.aop.졫졥());
    converterNamespaces.Add(aa.aop.젡젵(), aa.aop.젡젴());
    converterNamespaces.Add(aa.aop.젫(), aa.aop.졀());
    converterNamespaces.Add(aa.aop.졫젫(), aa.aop.졫졀());
    converterNamespaces.Add(aa.aop.젡적(), aa.aop.젡졔());
    converterNamespaces.Add(aa.aop.졜졢(), aa.aop.졜젦());
    converterNamespaces.Add(aa.aop.젡젾(), aa.aop.젡졞());
    converterNamespaces.Add(aa.aop.젡젞(), aa.aop.젡젫());
    // The resolver gets the namespace map plus the assembly containing 졄 as the place to look for
    // local types.
    converterServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver((global::System.Xml.IXmlNamespaceResolver)converterNamespaces, typeof(__TypeF0CBCE1B5A3FF770.졄).Assembly));
    // This position is what an error reports if no resource with the key is found along the
    // parents or in the application's resources.
    converterServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), (object)new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider ((global::System.Xml.IXmlLineInfo)new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(358, 98)));
    // The converter must be set before the binding's ProvideValue below, which is where the
    // binding is created from the extension's current settings.
    row0SecondSwitchToggledBinding.Converter = (global::Microsoft.Maui.Controls.IValueConverter)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)converterResource).ProvideValue((global::System.IServiceProvider)converterServiceProvider);
    // Because the mode is TwoWay, values pass through the converter both ways: from the view model
    // to IsToggled and from the switch back to the view model.
    row0SecondSwitchToggledBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    // This path differs from the one controlling the switch's visibility. The switch's state and
    // whether it shows are driven by two separate view-model properties.
    row0SecondSwitchToggledBinding.Path = aa.aop.졜젹();
    row0SecondSwitchToggledBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟿), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젿), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졪), aa.aop.졜젹()) });
    // The binding is produced only now, after the converter, mode, path and typed binding are all
    // on the extension, so it carries each of them.
    row0SecondSwitch.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row0SecondSwitchToggledBinding).ProvideValue((global::System.IServiceProvider)null));
    row0SecondSwitch.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    // The second switch is added after both of its bindings are set. Children go into the grid in
    // row order, but their cells come from the attached Row and Column values, not from this
    // order.
    grid.Children.Add(row0SecondSwitch);
    // The second label takes the 100-wide last column of row 0.
    row0SecondLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 3);
    row0SecondLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    row0SecondLabel.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡졣());
    // The label's visibility is bound to the same path as the second switch's, so the two appear
    // and disappear together.
    row0SecondLabelVisibleBinding.Path = aa.aop.졜젳();
    row0SecondLabelVisibleBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졉), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젂), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (ape), aa.aop.졜젳()) });
    row0SecondLabel.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row0SecondLabelVisibleBinding).ProvideValue((global::System.IServiceProvider)null));
    row0SecondLabel.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row0SecondLabel);
    // Row 1 repeats the pattern of row 0, except that its trailing control is a picker instead of
    // a second switch and label.
    row1Switch.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    row1Switch.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    row1SwitchToggledBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    // This path is reused for the picker's IsVisible below, so the picker only shows while this
    // switch's view-model property is true.
    row1SwitchToggledBinding.Path = aa.aop.젡젏();
    row1SwitchToggledBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(젍), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (쟿), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졎), aa.aop.젡젏()) });
    row1Switch.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row1SwitchToggledBinding).ProvideValue((global::System.IServiceProvider)null));
    row1Switch.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row1Switch);
    row1Label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    row1Label.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    row1Label.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡젿());
    row1Label.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row1Label);
    row1Picker.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
    row1Picker.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    // Spanning columns 2 and 3 gives the picker 40 + 100 = 140 width.
    row1Picker.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 2);
    row1PickerVisibleBinding.Path = aa.aop.젡젏();
    row1PickerVisibleBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟼), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (졪), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젆), aa.aop.젡젏()) });
    row1Picker.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row1PickerVisibleBinding).ProvideValue((global::System.IServiceProvider)null));
    row1Picker.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
    // The selected index is written back to the view model on every change made in the picker,
    // because the mode is TwoWay.
    row1PickerIndexBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    // The index path is separate from the visibility path. Hiding the picker does not reset the
    // stored index.
    row1PickerIndexBinding.Path = aa.aop.젡젂();
    row1PickerIndexBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,int> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<int,bool>>(쟶), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, int> (__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졇), aa.aop.젡젂()) });
    row1Picker.SetBinding(global::Microsoft.Maui.Controls.Picker.SelectedIndexProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row1PickerIndexBinding).ProvideValue((global::System.IServiceProvider)null));
    // The items source is the three-element array built at the start. A new array is made on each
    // call, so trees never share it.
    row1Picker.SetValue(global::Microsoft.Maui.Controls.Picker.ItemsSourceProperty, pickerItems);
    // The picker is added only after its bindings and items are set.
    grid.Children.Add(row1Picker);
    // Row 2 has only a switch and a label. Columns 2 and 3 of this row stay empty.
    row2Switch.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    row2Switch.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 2);
    row2SwitchToggledBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    // This toggled path is used by no other control here, so this switch affects only its own
    // view-model property.
    row2SwitchToggledBinding.Path = aa.aop.젡쟿();
    row2SwitchToggledBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졂), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (졉), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졤), aa.aop.젡쟿()) });
    row2Switch.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row2SwitchToggledBinding).ProvideValue((global::System.IServiceProvider)null));
    row2Switch.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row2Switch);
    row2Label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    row2Label.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 2);
    row2Label.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡졪());
    row2Label.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    grid.Children.Add(row2Label);
    // Row 3 is the only row whose switch and label can both be hidden.
    row3Switch.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    row3Switch.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 3);
    // The toggled path and the visibility path of this switch are different view-model properties.
    row3SwitchToggledBinding.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    row3SwitchToggledBinding.Path = aa.aop.졫졓();
    row3SwitchToggledBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟻), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (ape), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젘), aa.aop.졫졓()) });
    row3Switch.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row3SwitchToggledBinding).ProvideValue((global::System.IServiceProvider)null));
    row3Switch.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    // The switch and the label of row 3 share this visibility path and therefore always show or
    // hide together.
    row3SwitchVisibleBinding.Path = aa.aop.졠졙();
    // No setter is passed, so this binding can only read from the view model and never writes
    // IsVisible back.
    row3SwitchVisibleBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졧), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졍), aa.aop.졠졙()) });
    row3Switch.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row3SwitchVisibleBinding).ProvideValue((global::System.IServiceProvider)null));
    grid.Children.Add(row3Switch);
    row3Label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    row3Label.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 3);
    row3Label.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.졠쟳());
    row3Label.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    // Same visibility path as the row 3 switch.
    row3LabelVisibleBinding.Path = aa.aop.졠졙();
    // Like the switch's visibility binding, this one passes no setter and is read-only.
    row3LabelVisibleBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졑), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젼), aa.aop.졠졙()) });
    row3Label.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)row3LabelVisibleBinding).ProvideValue((global::System.IServiceProvider)null));
    grid.Children.Add(row3Label);
    // The button text is a fixed value, not bound.
    button.SetValue(global::Microsoft.Maui.Controls.Button.TextProperty, aa.aop.졜졔());
    button.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    // Spanning all four columns of the 50-high last row makes the button as wide as the grid.
    button.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 4);
    button.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 4);
    // The command comes from the view model. Tapping the button runs whatever command object the
    // view model exposes under this path when the binding reads it.
    buttonCommandBinding.Path = aa.aop.젡졉();
    // With no setter the command binding is one way. The button never replaces the view model's
    // command.
    buttonCommandBinding.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,global::System.Windows.Input.ICommand> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<global::System.Windows.Input.ICommand,bool>>(젽), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,global::System.Windows.Input.ICommand>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (점), aa.aop.젡졉()) });
    // Binding Command before Style is assigned is harmless, because the style is applied to the
    // same button whenever it is set.
    button.SetBinding(global::Microsoft.Maui.Controls.Button.CommandProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)buttonCommandBinding).ProvideValue((global::System.IServiceProvider)null));
    // The style resource, like the converter, is found only by key when ProvideValue runs.
    buttonStyleResource.Key = aa.aop.젩젅();
    global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider styleServiceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
    int styleParentCount;
    // Only four local parents are needed here because the style is a value for the button itself,
    // not for a markup extension. The button is therefore the innermost parent.
    object[] styleParents = new object[(styleParentCount = 쟻졠.Length) + 4];
    global::System.Array.Copy((global::System.Array)쟻졠, 0, (global::System.Array)styleParents, 4, styleParentCount);
    // The order is button, grid, card, root, then the entries of 쟻졠. The nearest element holding a
    // matching key supplies the style.
    styleParents[0] = button;
    styleParents[1] = grid;
    styleParents[2] = card;
    styleParents[3] = root;
    // Five levels use the root grid's scope, followed by the outer scopes parentNameScope and
    // rootNameScope.
    global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider styleTarget = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(styleParents, (object)global::Microsoft.Maui.Controls.VisualElement.StyleProperty, (global::Microsoft.Maui.Controls.Internals.INameScope[])new global::Microsoft.Maui.Controls.Internals.NameScope[] { nameScope, nameScope, nameScope, nameScope, nameScope, parentNameScope, rootNameScope }, false);
    styleServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), styleTarget);
    styleServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), styleTarget);
    // This namespace map repeats the twelve pairs given to the converter lookup.
    global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver styleNamespaces = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
    styleNamespaces.Add(aa.aop.젃(), aa.aop.젥());
    styleNamespaces.Add(aa.aop.젗(), aa.aop.졡());
    styleNamespaces.Add(aa.aop.젡정(), aa.aop.젡쟷());
    styleNamespaces.Add(aa.aop.젩졉(), aa.aop.젩졄());
    styleNamespaces.Add(aa.aop.졫졈(), aa.aop.졫졥());
    styleNamespaces.Add(aa.aop.젡젵(), aa.aop.젡젴());
    styleNamespaces.Add(aa.aop.젫(), aa.aop.졀());
    styleNamespaces.Add(aa.aop.졫젫(), aa.aop.졫졀());
    styleNamespaces.Add(aa.aop.젡적(), aa.aop.젡졔());
    styleNamespaces.Add(aa.aop.졜졢(), aa.aop.졜젦());
    styleNamespaces.Add(aa.aop.젡젾(), aa.aop.젡졞());
    styleNamespaces.Add(aa.aop.젡젞(), aa.aop.젡젫());
    styleServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver((global::System.Xml.IXmlNamespaceResolver)styleNamespaces, typeof(__TypeF0CBCE1B5A3FF770.졄).Assembly));
    // This position is reported if the style key cannot be found.
    styleServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), (object)new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider ((global::System.Xml.IXmlLineInfo)new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(379, 136)));
    // The explicit cast throws InvalidCastException if the resource under this key is not a Style.
    // Assigning the Style property directly has the same effect as setting StyleProperty.
    button.Style = (global::Microsoft.Maui.Controls.Style)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)buttonStyleResource).ProvideValue((global::System.IServiceProvider)styleServiceProvider);
    // The button is the last child of the grid and the only one in row 4.
    grid.Children.Add(button);
    // The grid becomes the card's content only after all its children are in place.
    card.SetValue(global::Microsoft.Maui.Controls.Border.ContentProperty, grid);
    // The card is the root grid's single child and fills its one star cell, limited to its 600
    // width request and centred.
    root.Children.Add(card);
    // Only the root is returned. The grid, card, controls and name scope are reachable only
    // through it.
    return root;
            }
        }
    }
}
