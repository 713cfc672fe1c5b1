/*
 * Builds, on each call, the view tree for one data template in a MAUI resource dictionary: a
 * two-row Grid whose top row shows a caption and whose bottom row shows a value, both read from an
 * IFormField binding context. 졣 creates all markup objects up front, configures the Grid, then
 * configures and adds the caption label and after it the value label. Data enters only through
 * typed bindings, whose getter, setter and change-handler delegates are named in each
 * TypedBinding, and through two static resource lookups that supply the label colors. Both lookups
 * share the enclosing name scopes 젏제제 and 젏졫조 and the parent array 젏제젉, which 졣 reads but does not
 * change. The Grid is returned as the root of the template instance.
 */
namespace __XamlGeneratedCode__ {
    /// <summary>
    /// The type <c>__Type7AE0F22F89C7085F</c> implements the <c>ResourceDictionary</c> part of Resources/Styles/DataTemplates.xaml
    /// </summary>
    public partial class __Type7AE0F22F89C7085F: global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 졢 {
            /// <summary>
            /// Each call creates a new Grid with its own labels, bindings and name scope, so no
            /// view objects are shared between items the template is applied to.
            /// </summary>
            internal object 졣() {
                // These enclosing scopes sit at the far end of the scope chain handed to each
                // static resource lookup below, after the grid's own scope.
                global::Microsoft.Maui.Controls.Internals.NameScope rootNameScope = 젏제제;
                global::Microsoft.Maui.Controls.Internals.NameScope templateNameScope = 젏졫조;
                // All markup objects are created before any property is set; each BindingExtension
                // is configured later and becomes a real binding only when ProvideValue is called
                // on it.
                global::Microsoft.Maui.Controls.Xaml.BindingExtension widthBinding;
                widthBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension visibleBinding;
                visibleBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension captionTextBinding;
                captionTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension captionColorResource;
                captionColorResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
                global::Microsoft.Maui.Controls.Label captionLabel;
                captionLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension valueTextBinding;
                valueTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension valueColorResource;
                valueColorResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension valueTypeBinding;
                valueTypeBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Label valueLabel;
                valueLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Grid grid;
                grid = new global::Microsoft.Maui.Controls.Grid();
                global::Microsoft.Maui.Controls.Internals.NameScope gridNameScope;
                // The Grid gets a new NameScope of its own, attached before any child is added; it
                // is also the first scope in the chains given to both color lookups below.
                gridNameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(grid, gridNameScope);
                // Thickness(0, 7) means no horizontal margin and 7 units above and below, so two
                // such items placed one after another in a vertical layout are 14 units apart.
                grid.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0D, 7D));
                grid.SetValue(global::Microsoft.Maui.Controls.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(0D));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 0D);
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, 0D);
                // One star column gives each label the full width; the two Auto rows size the
                // caption row and the value row to their content, so with zero row spacing the
                // Grid's height is the sum of the two label heights.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition[] {
                            new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)}));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition[] {
                            new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto), 
                            new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)}));
                // The same StringTable entry is used as the Path text and as the property name the
                // change handler listens for, so the two must stay in step if either is changed.
                widthBinding.Path = global::Localization.StringTable.졠젾();
                // The getter returns the width together with a flag telling the binding whether
                // the source could be read; the setter lets a width flow back to the field; the
                // handler tuple pairs a function yielding the object to watch with the property
                // name whose change notification refreshes the width.
                widthBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.IFormField, double>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, global::System.ValueTuple<double, bool>>(졢.졣), new global::System.Action<global::AlnoTro.MAUI7.IFormField, double>(졢.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>[] {
                            new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, object>(젏), global::Localization.StringTable.졠젾())});
                // No service provider is passed because the TypedBinding already carries its
                // delegates, unlike the static resource lookups below, which need a full provider.
                // The resulting binding drives the Grid's WidthRequest from the form field.
                grid.SetBinding(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)(widthBinding)).ProvideValue(default(global::System.IServiceProvider)));
                visibleBinding.Path = global::Localization.StringTable.졠젞();
                // The setter is default, so visibility flows only from the field to the Grid and
                // never back; when the bound value is false the whole Grid, caption and value
                // alike, is hidden.
                visibleBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.IFormField, bool>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, global::System.ValueTuple<bool, bool>>(젿), default(global::System.Action<global::AlnoTro.MAUI7.IFormField, bool>), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>[] {
                            new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, object>(젂), global::Localization.StringTable.졠젞())});
                grid.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)(visibleBinding)).ProvideValue(default(global::System.IServiceProvider)));
                // Column 0, row 0 places the caption in the top Auto row; the Grid reads these
                // attached values once the label is one of its children.
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                captionTextBinding.Path = global::Localization.StringTable.졏쟺();
                // Same shape as the width binding: a getter with a success flag, a setter back to
                // the field, and one change handler keyed by the same path string.
                captionTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.IFormField, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, global::System.ValueTuple<string, bool>>(쟿), new global::System.Action<global::AlnoTro.MAUI7.IFormField, string>(졢.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>[] {
                            new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, object>(졪), global::Localization.StringTable.졏쟺())});
                captionLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)(captionTextBinding)).ProvideValue(default(global::System.IServiceProvider)));
                // The caption is centered vertically within its row and its text centered within
                // the label, at font size 12, the same size the value label uses.
                captionLabel.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Label.VerticalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Center);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 12D);
                // The color comes from a static resource whose key is a StringTable entry; the
                // lookup happens once while the template is built, so later changes to that
                // resource do not recolor an existing label.
                captionColorResource.Key = global::Localization.StringTable.졑();
                global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider captionServiceProvider;
                captionServiceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
                // The parent chain lists the nearest object first: the label, then the grid, then
                // every entry of 젏제젉. For example, with three outer entries the array has length
                // 5, the label at index 0, the grid at 1 and the outer entries copied to indexes 2
                // to 4.
                object[] captionParents = new object[젏제젉.Length + 2];
                global::System.Array.Copy(젏제젉, 0, captionParents, 2, 젏제젉.Length);
                captionParents[0] = captionLabel;
                captionParents[1] = grid;
                global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider captionTarget;
                // The target provider exposes these parents and the TextColor property being set;
                // the resource lookup walks the parents in this order, so a key found on a nearer
                // parent is used before one further out.
                captionTarget = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(captionParents, global::Microsoft.Maui.Controls.Label.TextColorProperty, new global::Microsoft.Maui.Controls.Internals.NameScope[] {
                            gridNameScope, 
                            gridNameScope, 
                            gridNameScope, 
                            templateNameScope, 
                            rootNameScope}, false);
                // The same object is registered as both IProvideValueTarget and
                // IReferenceProvider, so parent lookup and name lookup use one parent list and one
                // scope list.
                captionServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), captionTarget);
                captionServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), captionTarget);
                // The resolver maps ten XML prefixes to namespaces, each pair read from
                // StringTable; the value label builds an identical map, so a change to one list
                // has to be repeated in the other.
                global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver captionNamespaces;
                captionNamespaces = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
                captionNamespaces.Add(global::Localization.StringTable.젃(), global::Localization.StringTable.젥());
                captionNamespaces.Add(global::Localization.StringTable.젗(), global::Localization.StringTable.졡());
                captionNamespaces.Add(global::Localization.StringTable.젡정(), global::Localization.StringTable.젡쟷());
                captionNamespaces.Add(global::Localization.StringTable.젩졉(), global::Localization.StringTable.젩졄());
                captionNamespaces.Add(global::Localization.StringTable.졫졈(), global::Localization.StringTable.졫졥());
                captionNamespaces.Add(global::Localization.StringTable.졫젫(), global::Localization.StringTable.졫졀());
                captionNamespaces.Add(global::Localization.StringTable.젡젵(), global::Localization.StringTable.젡젴());
                captionNamespaces.Add(global::Localization.StringTable.젫(), global::Localization.StringTable.졀());
                captionNamespaces.Add(global::Localization.StringTable.젡적(), global::Localization.StringTable.젡졔());
                captionNamespaces.Add(global::Localization.StringTable.젩쟼(), global::Localization.StringTable.젩젆());
                // Type names met during the lookup are resolved against that prefix map and
                // against the assembly that holds 졢.
                captionServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver(captionNamespaces, typeof(__Type7AE0F22F89C7085F.졢).Assembly));
                // This position in the XAML source is attached to errors raised by the caption
                // color lookup.
                captionServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider(new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(905, 142)));
                // The cast requires the resource to be a Color; a resource of another type makes
                // this line throw InvalidCastException when the template is built.
                captionLabel.TextColor = (global::Microsoft.Maui.Graphics.Color)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)(captionColorResource)).ProvideValue(captionServiceProvider);
                // Zero margin and start alignment keep the caption text flush with the start edge
                // of the single column.
                captionLabel.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0D));
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                ((global::Microsoft.Maui.Controls.Layout)(grid)).Children.Add(captionLabel);
                // Column 0, row 1 puts the value directly under the caption; placement comes from
                // the Row value, not from the order children are added, so swapping the Add calls
                // would not move the labels.
                valueLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                valueLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                // The value text binding also writes back to the field, through the setter
                // delegate 젏, and listens through the handler 졄 on the same path string.
                valueTextBinding.Path = global::Localization.StringTable.제쟻();
                valueTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.IFormField, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, global::System.ValueTuple<string, bool>>(졉), new global::System.Action<global::AlnoTro.MAUI7.IFormField, string>(젏), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>[] {
                            new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, object>(졄), global::Localization.StringTable.제쟻())});
                valueLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)(valueTextBinding)).ProvideValue(default(global::System.IServiceProvider)));
                // Unlike the caption, the value label gets no vertical options or margin here, so
                // it keeps the Label defaults for those.
                valueLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 12D);
                // A key separate from the caption's lets caption and value be colored differently;
                // the lookup below repeats the caption's setup with the value label at the head of
                // the parent chain.
                valueColorResource.Key = global::Localization.StringTable.졤();
                global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider valueServiceProvider;
                valueServiceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
                // Same layout as the caption's parent array, with the value label at index 0 and
                // the grid at index 1.
                object[] valueParents = new object[젏제젉.Length + 2];
                global::System.Array.Copy(젏제젉, 0, valueParents, 2, 젏제젉.Length);
                valueParents[0] = valueLabel;
                valueParents[1] = grid;
                global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider valueTarget;
                valueTarget = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(valueParents, global::Microsoft.Maui.Controls.Label.TextColorProperty, new global::Microsoft.Maui.Controls.Internals.NameScope[] {
                            gridNameScope, 
                            gridNameScope, 
                            gridNameScope, 
                            templateNameScope, 
                            rootNameScope}, false);
                valueServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), valueTarget);
                valueServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), valueTarget);
                global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver valueNamespaces;
                valueNamespaces = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
                valueNamespaces.Add(global::Localization.StringTable.젃(), global::Localization.StringTable.젥());
                valueNamespaces.Add(global::Localization.StringTable.젗(), global::Localization.StringTable.졡());
                valueNamespaces.Add(global::Localization.StringTable.젡정(), global::Localization.StringTable.젡쟷());
                valueNamespaces.Add(global::Localization.StringTable.젩졉(), global::Localization.StringTable.젩졄());
                valueNamespaces.Add(global::Localization.StringTable.졫졈(), global::Localization.StringTable.졫졥());
                valueNamespaces.Add(global::Localization.StringTable.졫젫(), global::Localization.StringTable.졫졀());
                valueNamespaces.Add(global::Localization.StringTable.젡젵(), global::Localization.StringTable.젡젴());
                valueNamespaces.Add(global::Localization.StringTable.젫(), global::Localization.StringTable.졀());
                valueNamespaces.Add(global::Localization.StringTable.젡적(), global::Localization.StringTable.젡졔());
                valueNamespaces.Add(global::Localization.StringTable.젩쟼(), global::Localization.StringTable.젩젆());
                valueServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver(valueNamespaces, typeof(__Type7AE0F22F89C7085F.졢).Assembly));
                // This source position is attached to errors raised by the value color lookup.
                valueServiceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider(new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(906, 93)));
                // Same rule as for the caption: the resource must be a Color or the cast throws
                // when the template is built.
                valueLabel.TextColor = (global::Microsoft.Maui.Graphics.Color)((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)(valueColorResource)).ProvideValue(valueServiceProvider);
                valueTypeBinding.Path = global::Localization.StringTable.젅제();
                // TextType is bound per field, so each field decides how its value text is
                // rendered; the setter allows the type to be written back to the field.
                valueTypeBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.IFormField, global::Microsoft.Maui.TextType>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, global::System.ValueTuple<global::Microsoft.Maui.TextType, bool>>(젍), new global::System.Action<global::AlnoTro.MAUI7.IFormField, global::Microsoft.Maui.TextType>(졢.졣), new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>[] {
                            new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.IFormField, object>, string>(new global::System.Func<global::AlnoTro.MAUI7.IFormField, object>(졎), global::Localization.StringTable.젅제())});
                valueLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextTypeProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)(valueTypeBinding)).ProvideValue(default(global::System.IServiceProvider)));
                // Start alignment matches the caption, so both labels line up on the same edge.
                valueLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                ((global::Microsoft.Maui.Controls.Layout)(grid)).Children.Add(valueLabel);
                // The Grid is returned with both labels attached and all bindings in place; the
                // bindings first read from an IFormField once a binding context reaches the Grid.
                return grid;
            }
        }
    }
}
