/*
 * Builds one display row for an ActivityShort item and returns it as an object. An outer
 * single-column grid holds a three-column grid: a thin colored bar, a font-glyph icon and a
 * vertical stack of four labels. Typed bindings on ActivityShort properties supply all text, the
 * bar and title color, the icon glyph and the text decorations. The icon color is the only value
 * resolved as a static resource. That lookup needs a service provider that carries the chain of
 * parent objects and the name scopes. Controls are created first, then configured and attached
 * bottom-up, and the outer grid is returned last.
 */
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class ActivityShortTemplate {
            /// <summary>
            /// Each call creates a fresh set of controls, so every item gets its own tree with no
            /// controls shared between rows. The method reads the two NameScope fields and the 젎졄
            /// array, and it returns rootGrid.
            /// </summary>
            internal object 졣() {
                // Both scopes are captured here because they only go into the scope array for the
                // icon-color resource lookup, after the five copies of this row's own nameScope.
                Microsoft.Maui.Controls.Internals.NameScope rootScope = 젎졎;
                Microsoft.Maui.Controls.Internals.NameScope parentScope = 젎쟼;
                global::Microsoft.Maui.Controls.Xaml.BindingExtension colorBarBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.BoxView colorBar = new global::Microsoft.Maui.Controls.BoxView();
                // The font family is fetched once, before any layout work, and is only assigned to
                // iconSource when the icon is configured.
                string iconFontFamily = aa.aop.졏쟽();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension iconGlyphBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension iconColorResource = new global::Microsoft.Maui.Controls.Xaml.StaticResourceExtension();
                global::Microsoft.Maui.Controls.FontImageSource iconSource = new global::Microsoft.Maui.Controls.FontImageSource();
                global::Microsoft.Maui.Controls.Image iconImage = new global::Microsoft.Maui.Controls.Image();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension titleTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension titleDecorationsBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension titleColorBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Label titleLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension descriptionTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension descriptionDecorationsBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Label descriptionLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension longDateTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension longDateDecorationsBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Label longDateLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension shortDateTextBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Xaml.BindingExtension shortDateDecorationsBinding = new global::Microsoft.Maui.Controls.Xaml.BindingExtension();
                global::Microsoft.Maui.Controls.Label shortDateLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.VerticalStackLayout textStack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                global::Microsoft.Maui.Controls.Grid contentGrid = new global::Microsoft.Maui.Controls.Grid();
                global::Microsoft.Maui.Controls.Grid rootGrid = new global::Microsoft.Maui.Controls.Grid();
                // A new NameScope is attached to rootGrid, so names inside this row resolve within
                // the row; the same scope fills five slots of the lookup scope array further down.
                global::Microsoft.Maui.Controls.Internals.NameScope nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(rootGrid, nameScope);
                // A single star column lets the content grid take the full width of the row.
                rootGrid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection {
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)
                };
                // Thickness(0, 5) means 0 left and right and 5 top and bottom, so rows stacked in
                // a list sit 10 units apart.
                rootGrid.Padding = new global::Microsoft.Maui.Thickness(0, 5);
                rootGrid.RowSpacing = 0d;
                rootGrid.ColumnSpacing = 0d;
                rootGrid.Margin = new global::Microsoft.Maui.Thickness(0);
                rootGrid.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                // The columns are 5 for the bar, 30 for the icon, and star for the text. With
                // ColumnSpacing 7 the fixed part is 5 + 30 + 2 × 7 = 49, so a 300-wide row leaves
                // 251 for the text column.
                contentGrid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection {
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(5)),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(30)),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)
                };
                // There is one Auto row, so the row height follows its tallest child, which is
                // usually the text stack or the icon.
                contentGrid.RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection {
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)
                };
                contentGrid.ColumnSpacing = 7d;
                contentGrid.RowSpacing = 0d;
                contentGrid.Margin = new global::Microsoft.Maui.Thickness(0);
                contentGrid.Padding = new global::Microsoft.Maui.Thickness(0);
                // The attached cursor value from CursorBehavior is set on the content grid itself,
                // so it covers all three columns rather than one child.
                contentGrid.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                contentGrid.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                // The bar sits in the 5-wide column 0 and, with FillAndExpand below, stretches to
                // the full row height.
                global::Microsoft.Maui.Controls.Grid.SetColumn(colorBar, 0);
                global::Microsoft.Maui.Controls.Grid.SetRow(colorBar, 0);
                // The Path string and the string in the handler tuple come from the same call.
                // They must stay equal, because the handler entry names the property whose change
                // notifications on the item itself trigger a refresh.
                colorBarBinding.Path = aa.aop.졏쟸();
                // The getter returns (ColorBT, true), where true marks the value as found. The
                // setter lambda writes back to ColorBT only if a binding mode pushes values back
                // to the item.
                colorBarBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.Graphics.Color> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.ColorBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.Graphics.Color value) => __bindobj.ColorBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop .졏쟸()) }
);
                // ProvideValue is called with a null service provider to turn the configured
                // extension into a BindingBase, which then drives the bar's ColorProperty.
                colorBar.SetBinding(global::Microsoft.Maui.Controls.BoxView.ColorProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)colorBarBinding).ProvideValue(null));
                colorBar.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                colorBar.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                contentGrid.Children.Add(colorBar);
                // The icon goes into column 1. No row is set, so it stays in the default row 0,
                // the only row there is.
                global::Microsoft.Maui.Controls.Grid.SetColumn(iconImage, 1);
                iconImage.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                // Start pins the icon to the top when the four-line text stack is taller than the
                // glyph.
                iconImage.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start;
                iconSource.FontFamily = iconFontFamily;
                // The glyph binding is set on the FontImageSource, not on the Image, so a change
                // to IconBT redraws the glyph inside the existing source.
                iconGlyphBinding.Path = aa.aop.쟸쟷();
                iconGlyphBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, string> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.IconBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, string value) => __bindobj.IconBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop .쟸쟷()) }
);
                iconSource.SetBinding(global::Microsoft.Maui.Controls.FontImageSource.GlyphProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)iconGlyphBinding).ProvideValue(null));
                // The key is set before ProvideValue runs. Resolving it depends on the service
                // provider assembled in the following steps.
                iconColorResource.Key = aa.aop.졑();
                global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider serviceProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.XamlServiceProvider();
                // The array is four slots longer than 젎졄. Slots 0 to 3 hold iconSource, iconImage,
                // contentGrid and rootGrid, innermost first, and 젎졄 is copied in from index 4. For
                // example, if 젎졄 has 2 entries, the array has 6 and those entries land at 4 and 5.
                object[] parentObjects = new object[젎졄.Length + 4];
                global::System.Array.Copy(젎졄, 0, parentObjects, 4, 젎졄.Length);
                parentObjects[0] = iconSource;
                parentObjects[1] = iconImage;
                parentObjects[2] = contentGrid;
                parentObjects[3] = rootGrid;
                // The target is FontImageSource.ColorProperty on the chain above. There are seven
                // scopes: five copies of this row's nameScope, then parentScope, then rootScope,
                // so the row's own names are searched before the outer scopes.
                global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider valueTargetProvider = new global::Microsoft.Maui.Controls.Xaml.Internals.SimpleValueTargetProvider(parentObjects
, global::Microsoft.Maui.Controls.FontImageSource.ColorProperty, new global::Microsoft.Maui.Controls.Internals.NameScope[] {
                        nameScope,
                        nameScope,
                        nameScope,
                        nameScope,
                        nameScope,
                        parentScope,
                        rootScope
                    }
, false);
                // One provider object serves both the value-target and the reference queries, so
                // both see the same parents and scopes.
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IProvideValueTarget), valueTargetProvider);
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IReferenceProvider), valueTargetProvider);
                // The ten prefix-to-namespace pairs all come from calls, and the type resolver
                // pairs them with this template's assembly, so type names resolve against this
                // assembly.
                global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver namespaceResolver = new global::Microsoft.Maui.Controls.Xaml.Internals.XmlNamespaceResolver();
                namespaceResolver.Add(aa.aop.젃(), aa.aop.젥());
                namespaceResolver.Add(aa.aop.젗(), aa.aop.졡());
                namespaceResolver.Add(aa.aop.젡정(), aa.aop.젡쟷());
                namespaceResolver.Add(aa.aop.젩졉(), aa.aop.젩졄());
                namespaceResolver.Add(aa.aop.졫졈(), aa.aop.졫졥());
                namespaceResolver.Add(aa.aop.졫젫(), aa.aop.졫졀());
                namespaceResolver.Add(aa.aop.젡젵(), aa.aop.젡젴());
                namespaceResolver.Add(aa.aop.젫(), aa.aop.졀());
                namespaceResolver.Add(aa.aop.젡적(), aa.aop.젡졔());
                namespaceResolver.Add(aa.aop.젩쟼(), aa.aop.젩젆());
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXamlTypeResolver), new global::Microsoft.Maui.Controls.Xaml.Internals.XamlTypeResolver(namespaceResolver, typeof(__Type7AE0F22F89C7085F.ActivityShortTemplate).Assembly));
                // The line-info provider gives the resource extension a position to report if
                // resolution fails.
                serviceProvider.Add(typeof(global::Microsoft.Maui.Controls.Xaml.IXmlLineInfoProvider), new global::Microsoft.Maui.Controls.Xaml.Internals.XmlLineInfoProvider(new global::Microsoft.Maui.Controls.Xaml.XmlLineInfo(23, 113)));
                // The resource stored under the key must be a Color. ProvideValue returns an
                // object, and the cast on the next line fails for any other type.
                object iconColor = ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension)iconColorResource).ProvideValue(serviceProvider);
                iconSource.Color = (global::Microsoft.Maui.Graphics.Color)iconColor;
                // The glyph is drawn at size 40 even though column 1 is 30 wide.
                iconSource.Size = 40d;
                // The source is attached only after its font, glyph binding, color and size are
                // set, and the image then joins column 1.
                iconImage.Source = iconSource;
                contentGrid.Children.Add(iconImage);
                // The text stack takes the star column, is vertically centered in the Auto row,
                // and has zero spacing, so the four labels sit flush against each other.
                global::Microsoft.Maui.Controls.Grid.SetColumn(textStack, 2);
                textStack.Margin = new global::Microsoft.Maui.Thickness(0);
                textStack.Padding = new global::Microsoft.Maui.Thickness(0);
                textStack.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center;
                textStack.Spacing = 0d;
                // The title text is bound to Text, using the same pattern of path, getter, setter
                // and single handler as the bar.
                titleTextBinding.Path = aa.aop.졡조();
                titleTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, string> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.Text, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, string value) => __bindobj.Text = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졡조()) }
);
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)titleTextBinding).ProvideValue(null));
                titleLabel.FontSize = 11d;
                // TextDecorationsBT drives the decorations of all four labels through separate
                // bindings on the same path, so one value on the item changes every line at once.
                titleDecorationsBinding.Path = aa.aop.졜젠();
                titleDecorationsBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.TextDecorations> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.TextDecorationsBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.TextDecorations value) => __bindobj.TextDecorationsBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졜젠()) }
);
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextDecorationsProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)titleDecorationsBinding).ProvideValue(null));
                // The title color uses the same path as the bar color, so the bar and the title
                // always show the same ColorBT value; the other three labels get no color binding.
                titleColorBinding.Path = aa.aop.졏쟸();
                titleColorBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.Graphics.Color> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.ColorBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.Graphics.Color value) => __bindobj.ColorBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졏쟸()) }
);
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextColorProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)titleColorBinding).ProvideValue(null));
                // Bold marks the title as the first and strongest line of the stack.
                titleLabel.FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Bold;
                textStack.Children.Add(titleLabel);
                // The description is bound to Description and keeps the default label color, since
                // no TextColor binding is set on it.
                descriptionTextBinding.Path = aa.aop.쟸젵();
                descriptionTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, string> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.Description, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, string value) => __bindobj.Description = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.쟸젵()) }
);
                descriptionLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)descriptionTextBinding).ProvideValue(null));
                // The title, the description and the long date use font size 11, and the short
                // date uses 10.
                descriptionLabel.FontSize = 11d;
                descriptionDecorationsBinding.Path = aa.aop.졜젠();
                descriptionDecorationsBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.TextDecorations> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.TextDecorationsBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.TextDecorations value) => __bindobj.TextDecorationsBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졜젠()) }
);
                descriptionLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextDecorationsProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)descriptionDecorationsBinding).ProvideValue(null));
                // The order of Children.Add calls sets the top-to-bottom order: title,
                // description, long date, short date.
                textStack.Children.Add(descriptionLabel);
                // The long date is bound to LongDisplayDate, and its decorations come from the
                // shared TextDecorationsBT path.
                longDateTextBinding.Path = aa.aop.졡적();
                longDateTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, string> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.LongDisplayDate, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, string value) => __bindobj.LongDisplayDate = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졡적()) }
);
                longDateLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)longDateTextBinding).ProvideValue(null));
                longDateDecorationsBinding.Path = aa.aop.졜젠();
                longDateDecorationsBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.TextDecorations> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.TextDecorationsBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.TextDecorations value) => __bindobj.TextDecorationsBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졜젠()) }
);
                longDateLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextDecorationsProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)longDateDecorationsBinding).ProvideValue(null));
                longDateLabel.FontSize = 11d;
                textStack.Children.Add(longDateLabel);
                // The short date is bound to ShortDisplayDate, the last text line, and is styled
                // below as italic at size 10.
                shortDateTextBinding.Path = aa.aop.졡졀();
                shortDateTextBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, string> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.ShortDisplayDate, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, string value) => __bindobj.ShortDisplayDate = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졡졀()) }
);
                shortDateLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)shortDateTextBinding).ProvideValue(null));
                shortDateDecorationsBinding.Path = aa.aop.졜젠();
                shortDateDecorationsBinding.TypedBinding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.ActivityShort, global::Microsoft.Maui.TextDecorations> ((global::AlnoTro.MAUI7.ActivityShort __bindobj) => {
                return global::System.ValueTuple.Create(__bindobj.TextDecorationsBT, true);
            }
, (global::AlnoTro.MAUI7.ActivityShort __bindobj, global::Microsoft.Maui.TextDecorations value) => __bindobj.TextDecorationsBT = value, new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string>[] { new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.ActivityShort, object>, string> ((global::AlnoTro.MAUI7.ActivityShort bindobj) => bindobj, aa.aop.졜젠()) }
);
                shortDateLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextDecorationsProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)shortDateDecorationsBinding).ProvideValue(null));
                // Italic and the smaller size set the short date apart from the long date above
                // it.
                shortDateLabel.FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Italic;
                shortDateLabel.FontSize = 10d;
                textStack.Children.Add(shortDateLabel);
                // The stack joins contentGrid only after all four labels are in it, and
                // contentGrid joins rootGrid last.
                contentGrid.Children.Add(textStack);
                rootGrid.Children.Add(contentGrid);
                // The caller receives the outer grid as an object, and the nameScope attached
                // earlier travels with it.
                return rootGrid;
            }
        }
    }
}
