namespace __XamlGeneratedCode__ {

    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 졄 {

            /// <summary>
            /// Builds the preferences card and returns its root grid. Each call creates a new tree,
            /// so every use of the template gets its own controls, bindings and name scope.
            /// Controls are placed in row order, and each sits under the one root grid.
            /// </summary>
            internal object 졣() {
                // These locals copy the two enclosing name scopes read below, r22 and r0, the outer
                // end of the scope chains passed to the resource lookups.
                global::Microsoft.Maui.Controls.Internals.NameScope r0 = 쟻젅;
    global::Microsoft.Maui.Controls.Internals.NameScope r22 = 쟻쟲;
    // Every element and markup extension is created first and configured afterwards. Later steps
    // can refer to any of them, such as the ancestor lists built for the resource lookups.
    global::Microsoft.Maui.Controls.Xaml.TemplateBindingExtension r152 = new global::Microsoft.Maui.Controls.Xaml.TemplateBindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r153 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch r154 = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label r155 = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r156 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension r157 = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r158 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch r159 = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r160 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Label r161 = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r162 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch r163 = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label r164 = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r165 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r166 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    // The three strings below become the picker's only choices, so selected indexes 0 to 2 are
    // valid.
    string[] r171 = new string[] { aa.aop.졜졞(), aa.aop.졜젞(), aa.aop.졜젫() };
    global::Microsoft.Maui.Controls.Picker r172 = new global::Microsoft.Maui.Controls.Picker();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r173 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch r174 = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Label r175 = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r176 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r177 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Switch r178 = new global::Microsoft.Maui.Controls.Switch();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r179 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Label r180 = new global::Microsoft.Maui.Controls.Label();
    global::Microsoft.Maui.Controls.Xaml.BindingExtension r181 = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
    global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension r182 = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
    global::Microsoft.Maui.Controls.Button r183 = new global::Microsoft.Maui.Controls.Button();
    global::Microsoft.Maui.Controls.Grid r184 = new global::Microsoft.Maui.Controls.Grid();
    global::Microsoft.Maui.Controls.Border r185 = new global::Microsoft.Maui.Controls.Border();
    global::Microsoft.Maui.Controls.Grid r186 = new global::Microsoft.Maui.Controls.Grid();
    // The root grid gets its own name scope. Names defined inside one instance of the template
    // then can't clash with names in another instance or on the page.
    global::Microsoft.Maui.Controls.Internals.NameScope r187 = new global::Microsoft.Maui.Controls.Internals.NameScope();
    global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(r186, r187);
    // A single star cell makes the root grid hold just the card and fill the width it is given.
    // The card itself is centred on line 208.
    r186.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection (new global::Microsoft.Maui.Controls.ColumnDefinition (global::Microsoft.Maui.GridLength.Star)));
    r186.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection (new global::Microsoft.Maui.Controls.RowDefinition (global::Microsoft.Maui.GridLength.Star)));
    r186.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r186.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
    // A template binding gives the whole tree the templated control's value at this path as its
    // BindingContext. Every typed binding below assumes that context is the preferences view
    // model. Any other context type leaves the bindings unresolved.
    r152.Path = aa.aop.젡젠();
    // The template binding needs no service provider here, so null is passed.
    r186.SetBinding(global::Microsoft.Maui.Controls.BindableObject.BindingContextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r152).ProvideValue((global::System.IServiceProvider)null));
    // The card is fixed at 600 units wide. With the fixed columns of 40 + 40 + 100, that leaves
    // 420 for the star label column.
    r185.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 600d);
    r185.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    // Columns are switch (40), label (star), second control (40) and trailing control (100). A
    // control spanning columns 2 and 3 gets 140.
    r184.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection (new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (40d)), new global::Microsoft.Maui.Controls.ColumnDefinition (global::Microsoft.Maui.GridLength.Star), new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (40d)), new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength (100d))));
    // Four 70-unit setting rows, then a 50-unit row for the button. A row whose controls are
    // hidden still keeps its 70 units, so the card height does not change when items hide.
    r184.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection (new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (70d)), new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength (50d))));
    r184.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
    r154.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    r154.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // Two-way, so the switch writes back to the view model. The tuple array lists the property
    // name whose change notifications refresh the switch.
    r153.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r153.Path = aa.aop.졜젳();
    // The getter returns the value together with a success flag. When the flag is false, the
    // binding falls back instead of using the value.
    r153.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젏), aa.aop.졜젳()) });
    r154.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r153).ProvideValue((global::System.IServiceProvider)null));
    r154.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r154);
    r155.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    r155.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    r155.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.졜절());
    r155.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r155);
    r159.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
    r159.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // Same path as the first switch, bound one-way. The second switch in this row shows only while
    // the first one is on.
    r156.Path = aa.aop.졜젳();
    r156.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(젿), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젏), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젂), aa.aop.졜젳()) });
    r159.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r156).ProvideValue((global::System.IServiceProvider)null));
    // The converter comes from a static resource looked up by key at this point. A missing key
    // fails while the template is being built, not when the page is first shown.
    r157.Key = aa.aop.젻();
    global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider r192 = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
    int r195;
    // The ancestor list for the lookup starts with the binding extension itself, then the target
    // switch, then each container outwards to the root. After those it holds the enclosing parents
    // copied from 쟻졠. The five leading slots must match the five assignments below. Example: with
    // three inherited parents the array holds 8 entries.
    object[] r196 = new object[(r195 = 쟻졠.Length) + 5];
    global::System.Array.Copy((global::System.Array)쟻졠, 0, (global::System.Array)r196, 5, r195);
    r196[0] = r158;
    r196[1] = r159;
    r196[2] = r184;
    r196[3] = r185;
    r196[4] = r186;
    // Each of the six innermost levels resolves names through the root grid's own scope. The outer
    // scopes r22 and r0 follow.
    global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider r197 = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(r196, (object)global::System.Reflection.RuntimeReflectionExtensions.GetRuntimeProperty(typeof(global::Microsoft.Maui.Controls.Xaml.BindingExtension), aa.aop.제졪()), (global::Microsoft.Maui.Controls.Internals.INameScope[])new global::Microsoft.Maui.Controls.Internals.NameScope[] { r187, r187, r187, r187, r187, r187, r22, r0 }, false);
    r192.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), r197);
    r192.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), r197);
    global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver r201 = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
    r201.Add(aa.aop.젃(), aa.aop.젥());
    r201.Add(aa.aop.젗(), aa.aop.졡());
    r201.Add(aa.aop.젡정(), aa.aop.젡쟷());
    r201.Add(aa.aop.젩졉(), aa.aop.젩졄());
    r201.Add(aa.aop.졫졈(), aa.aop.졫졥());
    r201.Add(aa.aop.젡젵(), aa.aop.젡젴());
    r201.Add(aa.aop.젫(), aa.aop.졀());
    r201.Add(aa.aop.졫젫(), aa.aop.졫졀());
    r201.Add(aa.aop.젡적(), aa.aop.젡졔());
    r201.Add(aa.aop.졜졢(), aa.aop.졜젦());
    r201.Add(aa.aop.젡젾(), aa.aop.젡졞());
    r201.Add(aa.aop.젡젞(), aa.aop.젡젫());
    r192.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver((global::System.Xml.IXmlNamespaceResolver)r201, typeof(__TypeF0CBCE1B5A3FF770.졄).Assembly));
    // The line and column position is used only to locate errors reported by the resource lookup.
    r192.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), (object)new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider ((global::System.Xml.IXmlLineInfo)new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(358, 98)));
    // The converter must be set before ProvideValue on line 271, which is where the binding is
    // created from the extension's current settings.
    r158.Converter = (global::Microsoft.Maui.Controls.IValueConverter)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)r157).ProvideValue((global::System.IServiceProvider)r192);
    // This two-way binding goes through the converter in both directions. The converter must
    // therefore convert back as well as forward.
    r158.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r158.Path = aa.aop.졜젹();
    r158.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟿), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젿), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졪), aa.aop.졜젹()) });
    r159.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r158).ProvideValue((global::System.IServiceProvider)null));
    r159.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r159);
    r161.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 3);
    r161.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
    // This label shares the visibility path of the second switch, so the label and the switch
    // appear and hide together.
    r161.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡졣());
    r160.Path = aa.aop.졜젳();
    r160.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졉), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (젂), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (ape), aa.aop.졜젳()) });
    r161.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r160).ProvideValue((global::System.IServiceProvider)null));
    r161.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r161);
    r163.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    r163.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    // This switch controls whether the picker in the same row is shown.
    r162.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r162.Path = aa.aop.젡젏();
    r162.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(젍), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (쟿), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졎), aa.aop.젡젏()) });
    r163.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r162).ProvideValue((global::System.IServiceProvider)null));
    r163.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r163);
    r164.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    r164.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    r164.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡젿());
    r164.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r164);
    r172.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
    r172.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
    // The picker spans the 40 and 100 columns, giving it 140 units next to the label.
    r172.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 2);
    r165.Path = aa.aop.젡젏();
    r165.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟼), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (졪), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젆), aa.aop.젡젏()) });
    r172.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r165).ProvideValue((global::System.IServiceProvider)null));
    r172.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
    // The selected index is bound two-way as an int. It is expected to stay within the three
    // items; -1 means no selection.
    r166.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r166.Path = aa.aop.젡젂();
    r166.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,int> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<int,bool>>(쟶), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, int> (__TypeF0CBCE1B5A3FF770.졄.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졇), aa.aop.젡젂()) });
    // The selected index is bound before the items are set.
    r172.SetBinding(global::Microsoft.Maui.Controls.Picker.SelectedIndexProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r166).ProvideValue((global::System.IServiceProvider)null));
    // The same three-string array is always used. Changing it changes which index means which
    // choice for the bound int.
    r172.SetValue(global::Microsoft.Maui.Controls.Picker.ItemsSourceProperty, r171);
    r184.Children.Add(r172);
    r174.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    r174.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 2);
    r173.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r173.Path = aa.aop.젡쟿();
    r173.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졂), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (졉), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졤), aa.aop.젡쟿()) });
    r174.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r173).ProvideValue((global::System.IServiceProvider)null));
    r174.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r174);
    r175.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    r175.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 2);
    r175.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.젡졪());
    r175.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r184.Children.Add(r175);
    r178.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    r178.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 3);
    // Two-way toggle for row 3. The whole row's visibility is governed by a separate path, set
    // next.
    r176.Mode = global::Microsoft.Maui.Controls.BindingMode.TwoWay;
    r176.Path = aa.aop.졫졓();
    r176.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(쟻), new global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, bool> (ape), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젘), aa.aop.졫졓()) });
    r178.SetBinding(global::Microsoft.Maui.Controls.Switch.IsToggledProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r176).ProvideValue((global::System.IServiceProvider)null));
    r178.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r177.Path = aa.aop.졠졙();
    // A null setter makes this visibility binding read-only. Only the view model decides whether
    // this row applies.
    r177.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졧), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (졍), aa.aop.졠졙()) });
    r178.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r177).ProvideValue((global::System.IServiceProvider)null));
    r184.Children.Add(r178);
    r180.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
    r180.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 3);
    r180.SetValue(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.졠쟳());
    r180.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
    r179.Path = aa.aop.졠졙();
    // The label uses the same read-only path as the switch, so both controls in row 3 hide
    // together. Row 3 keeps its 70 units even while hidden.
    r179.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<bool,bool>>(졑), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,bool>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (젼), aa.aop.졠졙()) });
    r180.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r179).ProvideValue((global::System.IServiceProvider)null));
    r184.Children.Add(r180);
    r183.SetValue(global::Microsoft.Maui.Controls.Button.TextProperty, aa.aop.졜졔());
    r183.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
    // The button spans all four columns in the last, 50-unit row.
    r183.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 4);
    r183.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 4);
    r181.Path = aa.aop.젡졉();
    // The command is read only; no setter is passed. The button's enabled state follows the
    // command's CanExecute.
    r181.TypedBinding = (global::Microsoft.Maui.Controls.Internals.TypedBindingBase)new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,global::System.Windows.Input.ICommand> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel, global::System.ValueTuple<global::System.Windows.Input.ICommand,bool>>(젽), (global::System.Action<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,global::System.Windows.Input.ICommand>)null, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object>,string> (new global::System.Func<global::AlnoTro.MAUI7.Views.SetupWizardPreferencesPageViewModel,object> (점), aa.aop.젡졉()) });
    r183.SetBinding(global::Microsoft.Maui.Controls.Button.CommandProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)r181).ProvideValue((global::System.IServiceProvider)null));
    r182.Key = aa.aop.젩젅();
    global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider r214 = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
    int r217;
    // Same ancestor layout as before, but with four leading slots: the button, then its containers
    // outwards to the root.
    object[] r218 = new object[(r217 = 쟻졠.Length) + 4];
    global::System.Array.Copy((global::System.Array)쟻졠, 0, (global::System.Array)r218, 4, r217);
    r218[0] = r183;
    r218[1] = r184;
    r218[2] = r185;
    r218[3] = r186;
    // Five levels use the root grid's scope, followed by the outer scopes r22 and r0.
    global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider r219 = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(r218, (object)global::Microsoft.Maui.Controls.VisualElement.StyleProperty, (global::Microsoft.Maui.Controls.Internals.INameScope[])new global::Microsoft.Maui.Controls.Internals.NameScope[] { r187, r187, r187, r187, r187, r22, r0 }, false);
    r214.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), r219);
    r214.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), r219);
    global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver r223 = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
    r223.Add(aa.aop.젃(), aa.aop.젥());
    r223.Add(aa.aop.젗(), aa.aop.졡());
    r223.Add(aa.aop.젡정(), aa.aop.젡쟷());
    r223.Add(aa.aop.젩졉(), aa.aop.젩졄());
    r223.Add(aa.aop.졫졈(), aa.aop.졫졥());
    r223.Add(aa.aop.젡젵(), aa.aop.젡젴());
    r223.Add(aa.aop.젫(), aa.aop.졀());
    r223.Add(aa.aop.졫젫(), aa.aop.졫졀());
    r223.Add(aa.aop.젡적(), aa.aop.젡졔());
    r223.Add(aa.aop.졜졢(), aa.aop.졜젦());
    r223.Add(aa.aop.젡젾(), aa.aop.젡졞());
    r223.Add(aa.aop.젡젞(), aa.aop.젡젫());
    r214.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver((global::System.Xml.IXmlNamespaceResolver)r223, typeof(__TypeF0CBCE1B5A3FF770.졄).Assembly));
    r214.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), (object)new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider ((global::System.Xml.IXmlLineInfo)new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(379, 136)));
    // The style is looked up by key. If the key is missing, building the template fails.
    r183.Style = (global::Microsoft.Maui.Controls.Style)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)r182).ProvideValue((global::System.IServiceProvider)r214);
    r184.Children.Add(r183);
    // The grid is placed in the card only after all its children are added. The card then goes
    // into the root grid, which is returned to the caller.
    r185.SetValue(global::Microsoft.Maui.Controls.Border.ContentProperty, r184);
    r186.Children.Add(r185);
    return r186;
            }
        }
    }
}
