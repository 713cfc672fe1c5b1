/*
 * Builds, in code, the visual tree of a sync page control template: a 50-unit toolbar row above a
 * scroll view that stacks bordered sections for status, sync items, progress, logs and two action
 * buttons. The method 졣 creates every element first, then sets properties, bindings and children
 * section by section, and returns the root grid. The root grid takes its binding context from the
 * templated parent, so each later binding without a source resolves against that object. Colors,
 * styles and one converter are fetched through ProvideStaticResource, which rebuilds a XAML
 * service provider around the element and its ancestors. The sync item rows are built later, on
 * demand, by a loader object that shares the same NameScope.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.Xaml.Internals;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__ {

    public partial class __TypeF0CBCE1B5A3FF770 : Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class 졏 {

            /// <summary>
            /// Returns the root Grid of a fresh tree on each call, so every templated control gets
            /// its own elements. No element is reused across calls. All elements are constructed up
            /// front so that later steps can pass any of them as ancestors to resource lookups
            /// before they are attached. Children.Add order decides the layout: the toolbar goes
            /// into grid row 0, then the status, sync items, progress, logs and button sections
            /// stack vertically in contentStack in the order they are added.
            /// </summary>
            internal object 졣() {
                global::Telerik.Maui.Controls.RadToolbar toolbar = new global::Telerik.Maui.Controls.RadToolbar();
                Label statusTitleLabel = new Label();
                Label statusTextLabel = new Label();
                Label statusErrorLabel = new Label();
                StackLayout statusStack = new StackLayout();
                Border statusBorder = new Border();
                Label syncItemsTitleLabel = new Label();
                Label headerNameLabel = new Label();
                Label headerFirstValueLabel = new Label();
                Label headerSecondValueLabel = new Label();
                Grid headerGrid = new Grid();
                DataTemplate itemTemplate = new DataTemplate();
                CollectionView syncItemsView = new CollectionView();
                StackLayout syncItemsStack = new StackLayout();
                Border syncItemsBorder = new Border();
                Label progressTitleLabel = new Label();
                Label progressNoteLabel = new Label();
                Border progressNoteBorder = new Border();
                global::AlnoTro.MAUI7.Controls.SyncProgressCollectionView progressView = new global::AlnoTro.MAUI7.Controls.SyncProgressCollectionView();
                StackLayout progressStack = new StackLayout();
                Border progressBorder = new Border();
                Label logsTitleLabel = new Label();
                global::AlnoTro.MAUI7.Controls.SyncProgressLogsView logsView = new global::AlnoTro.MAUI7.Controls.SyncProgressLogsView();
                Grid logsGrid = new Grid();
                StackLayout logsStack = new StackLayout();
                Border logsBorder = new Border();
                Button primaryButton = new Button();
                Button secondaryButton = new Button();
                Grid buttonGrid = new Grid();
                Border buttonBorder = new Border();
                VerticalStackLayout contentStack = new VerticalStackLayout();
                ScrollView scrollView = new ScrollView();
                Grid rootGrid = new Grid();
                // One NameScope serves the whole template. The same instance is passed to each
                // static-resource lookup and to many fields of the item-template loader, so named
                // elements resolve in one scope.
                NameScope templateScope = new NameScope();
                NameScope.SetNameScope(rootGrid, templateScope);
                // A single star column, so the toolbar and the scroll view both span the full
                // width.
                rootGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
                // Row 0 is fixed at 50 units for the toolbar, and row 1 takes the rest. For
                // example, in a 700-unit-high page the scroll view gets 650 units.
                rootGrid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(new GridLength(50)), new RowDefinition(GridLength.Star)));
                rootGrid.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                rootGrid.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                // BindingContext
                rootGrid.SetBinding(BindableObject.BindingContextProperty, new Binding(aa.aop.젡젠(), source: RelativeBindingSource.TemplatedParent));

                // The toolbar and each later binding that has no explicit source resolve against
                // the root grid's binding context. That context is bound to a property of the
                // templated parent through RelativeBindingSource.TemplatedParent, so these
                // bindings only produce values once the template is applied to a control.
                toolbar.SetValue(Grid.ColumnProperty, 0);
                toolbar.SetValue(Grid.RowProperty, 0);
                toolbar.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                toolbar.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                // Border thickness 0 removes the toolbar's outline, while the corner radius and
                // margin keep its edges 7 units clear of the page sides.
                toolbar.SetValue(global::Telerik.Maui.Controls.RadBorderContentView.BorderThicknessProperty, new Thickness(0));
                toolbar.SetValue(global::Telerik.Maui.Controls.RadBorderContentView.CornerRadiusProperty, new Thickness(7));
                toolbar.SetValue(View.MarginProperty, new Thickness(7, 0));
                // Items reach the toolbar through the attached ItemsSource property on
                // RadToolbarExtensions, bound to the shared context, instead of being declared
                // here.
                toolbar.SetBinding(global::AlnoTro.MAUI7.RadToolbarExtensions.ItemsSourceProperty, new Binding(aa.aop.졫졟()));
                rootGrid.Children.Add(toolbar);

                // The scroll view fills row 1. Everything below it is nested in contentStack,
                // which becomes its content only at the end of the method.
                scrollView.SetValue(Grid.ColumnProperty, 0);
                scrollView.SetValue(Grid.RowProperty, 1);
                scrollView.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                scrollView.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);

                // The status section title has a fixed text and a static-resource text color. The
                // same resource key call, aa.aop.졎(), colors all four section titles, so they stay
                // consistent.
                statusTitleLabel.SetValue(Label.TextProperty, aa.aop.졠졀());
                // The two integers are passed on as the position that the line-info provider
                // reports if the lookup fails. The trailing arguments list the label and then each
                // ancestor up to rootGrid, nearest first, which is the chain the static resource
                // search walks.
                statusTitleLabel.TextColor = (Color)ProvideStaticResource(aa.aop.졎(), Label.TextColorProperty, templateScope, 852, 55, statusTitleLabel, statusStack, statusBorder, contentStack, scrollView, rootGrid);
                statusTitleLabel.SetValue(Label.FontSizeProperty, 20.0);
                statusTitleLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Bold);
                statusStack.Children.Add(statusTitleLabel);
                // The status text is bound and has no fixed text, so it shows whatever the context
                // exposes and is empty until the binding resolves.
                statusTextLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졠젳()));
                statusTextLabel.SetValue(Label.FontSizeProperty, 12.0);
                statusStack.Children.Add(statusTextLabel);
                // Error text and error visibility are bound to separate paths, so the label can
                // hold text while hidden. Its red color is fixed, not taken from a resource.
                statusErrorLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.쟸졣()));
                statusErrorLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.쟸젿()));
                statusErrorLabel.SetValue(Label.FontSizeProperty, 12.0);
                statusErrorLabel.SetValue(Label.TextColorProperty, Colors.Red);
                statusStack.Children.Add(statusErrorLabel);
                // Wrapping the stack in a Border makes the status section one child of
                // contentStack, and the sections after it follow the same stack-inside-border
                // pattern.
                statusBorder.SetValue(Border.ContentProperty, statusStack);
                contentStack.Children.Add(statusBorder);

                syncItemsStack.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                syncItemsTitleLabel.SetValue(Label.TextProperty, aa.aop.쟸쟿());
                syncItemsTitleLabel.TextColor = (Color)ProvideStaticResource(aa.aop.졎(), Label.TextColorProperty, templateScope, 860, 59, syncItemsTitleLabel, syncItemsStack, syncItemsBorder, contentStack, scrollView, rootGrid);
                syncItemsTitleLabel.SetValue(Label.FontSizeProperty, 20.0);
                syncItemsTitleLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Bold);
                syncItemsStack.Children.Add(syncItemsTitleLabel);
                // Selection is turned off, so tapping a sync item changes no selection state and
                // the list is display only.
                syncItemsView.SetValue(SelectableItemsView.SelectionModeProperty, SelectionMode.None);
                syncItemsView.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                // The item list comes from the bound context. Each element of it is rendered
                // through the DataTemplate configured below.
                syncItemsView.SetBinding(ItemsView.ItemsSourceProperty, new Binding(aa.aop.쟸졪()));
                // The header has three columns: a star column for the name and two fixed 60-unit
                // value columns. On a 400-unit-wide list, for example, the name column gets 280
                // units.
                headerGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star), new ColumnDefinition(new GridLength(60)), new ColumnDefinition(new GridLength(60))));
                headerGrid.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                headerNameLabel.SetValue(Label.TextProperty, aa.aop.졡젲());
                headerNameLabel.SetValue(Grid.ColumnProperty, 0);
                // All three header labels are placed in row 1 of a grid that declares no row
                // definitions, so the grid creates the implicit rows itself.
                headerNameLabel.SetValue(Grid.RowProperty, 1);
                headerNameLabel.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                headerNameLabel.SetValue(Label.FontSizeProperty, 12.0);
                headerGrid.Children.Add(headerNameLabel);
                headerFirstValueLabel.SetValue(Label.TextProperty, aa.aop.쟸졄());
                headerFirstValueLabel.SetValue(Grid.ColumnProperty, 1);
                headerFirstValueLabel.SetValue(Grid.RowProperty, 1);
                headerFirstValueLabel.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                // Both value headers are right-aligned within their 60-unit columns.
                headerFirstValueLabel.SetValue(Label.HorizontalTextAlignmentProperty, TextAlignment.End);
                headerFirstValueLabel.SetValue(Label.FontSizeProperty, 12.0);
                headerGrid.Children.Add(headerFirstValueLabel);
                headerSecondValueLabel.SetValue(Label.TextProperty, aa.aop.쟸젍());
                headerSecondValueLabel.SetValue(Grid.ColumnProperty, 2);
                headerSecondValueLabel.SetValue(Grid.RowProperty, 1);
                headerSecondValueLabel.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                headerSecondValueLabel.SetValue(Label.HorizontalTextAlignmentProperty, TextAlignment.End);
                headerSecondValueLabel.SetValue(Label.FontSizeProperty, 12.0);
                headerGrid.Children.Add(headerSecondValueLabel);
                // The header is a concrete view instance set as HeaderProperty, so it is shown
                // once above the items and not repeated per item.
                syncItemsView.SetValue(StructuredItemsView.HeaderProperty, headerGrid);

                // The loader object's fields are filled from the enclosing object's 졋 and 졃 fields
                // and from templateScope, so every item view it builds can reach the same scopes
                // and context as the rest of the template.
                bt itemTemplateLoader = new bt {
                    젏젵졝 = 졋졘,
                    젏젵조 = 졋젢,
                    젏젵전 = 졋졭,
                    젏젵졁 = 졋졢,
                    젏젵졅 = 졋젦,
                    젏젵젣 = 졋족,
                    젏젵젬 = 졋젺,
                    젏젵졙 = 졋젇,
                    젏젵쟳 = 졋졗,
                    젏젵졌 = 졋졨,
                    젏젵젙 = 졋저,
                    젏젵젝 = 졋젪,
                    젏젵젯 = 졋쟲,
                    젏젵졟 = 졋젭,
                    젏젵쟽 = 졋젔,
                    젏젵졕 = 졋젎,
                    젏젵쟺 = 졋쟹,
                    젏젵젲 = 졋쟴,
                    젏젵젛 = 졋졆,
                    젏젵젟 = 졋졦,
                    젏젵젷 = 졋졝,
                    젏젵졯 = 졋조,
                    젏젵젒 = 졋전,
                    젏젵접 = 졋졁,
                    젏젵졊 = 졋졅,
                    젏젵졐 = 졋젣,
                    젏젵젰 = 졋젬,
                    젏젵졖 = 졋졙,
                    젏젵졈 = 졋쟳,
                    젏젵졥 = 졋졌,
                    젏젵젧 = 졋젙,
                    젏젵젤 = 졋젝,
                    젏젵젮 = 졋젯,
                    젏젵젶 = 졋졟,
                    젏젵젻 = 졋쟽,
                    젏젵젊 = 졋졕,
                    젏젵젱 = 졋쟺,
                    젏젵쟵 = 졋젲,
                    젏젵젠 = 졋젛,
                    젏젵젚 = 졋젟,
                    젏젵젋 = 졋젷,
                    젏젵정 = 졋졯,
                    젏젵쟷 = 졋젒,
                    젏젵젵 = 졋접,
                    젏젵젴 = 졋졊,
                    젏젵적 = 졋졐,
                    젏젵졔 = 졋젰,
                    젏젵젾 = 졋졖,
                    젏젵졞 = 졋졈,
                    젏젵젞 = 졋졥,
                    젏젵젫 = 졋젧,
                    젏젵졀 = 졋젤,
                    젏젵젳 = 졋젮,
                    젏젵절 = 졋젶,
                    젏젵젹 = 졋젻,
                    젏젴졣 = 졋젊,
                    젏젴젏 = 졋젱,
                    젏젴젿 = 졋쟵,
                    젏젴젂 = 졋젠,
                    젏젴쟿 = 졋젚,
                    젏젴졪 = 졋젋,
                    젏젴졉 = 졋정,
                    젏젴졄 = 졋쟷,
                    젏젴젍 = 졋젵,
                    젏젴졎 = 졋젴,
                    젏젴쟼 = 졋적,
                    젏젴젆 = 졋졔,
                    젏젴쟶 = 졋젾,
                    젏젴졇 = 졋졞,
                    젏젴졂 = 졋젞,
                    젏젴졤 = 졋젫,
                    젏젴쟻 = 졋졀,
                    젏젴젘 = 졋젳,
                    젏젴졧 = 졋절,
                    젏젴졍 = 졋젹,
                    젏젴졑 = 졃졣,
                    젏젴젼 = 졃젏,
                    젏젴젽 = 졃젿,
                    젏젴점 = 졃젂,
                    젏젴졬 = 졃쟿,
                    젏젴젩 = 졃졪,
                    젏젴젃 = 졃졉,
                    젏젴젥 = 졃졄,
                    젏젴젗 = 졃젍,
                    젏젴졡 = 졃졎,
                    젏젴젌 = 졃쟼,
                    젏젴젉 = 졃젆,
                    젏젴졏 = 졃쟶,
                    젏젴제 = 졃졇,
                    젏젴졫 = 졃졂,
                    젏젴졛 = 졃졤,
                    젏젴졓 = 졃쟻,
                    젏젴젓 = 졃젘,
                    젏젴졒 = 졃졧,
                    젏젴졜 = 졃졍,
                    젏젴젡 = 졃졑,
                    젏젴졠 = 졃젼,
                    젏젴쟸 = 졃젽,
                    젏젴젅 = 졃점,
                    젏젴졮 = 졃졬,
                    젏젴쟾 = 졃젩,
                    젏젴졋 = 졃젃,
                    젏젴졃 = 졃젥,
                    젏젴젖 = 졃젗,
                    젏젴졩 = 졃졡,
                    젏젴져 = 졃젌,
                    젏젴젨 = 졃젉,
                    젏젴졚 = 졃졏,
                    젏젴졘 = 졃제,
                    젏젴젢 = 졃졫,
                    젏젴졭 = 졃졛,
                    젏젴졢 = 졃졓,
                    젏젴젦 = 졃젓,
                    젏젴족 = 졃졒,
                    젏젴젺 = 졃졜,
                    젏젴젇 = 졃젡,
                    젏젴졗 = 졃졠,
                    젏젴졨 = 졃쟸,
                    젏젴저 = 졃젅,
                    젏젴젪 = 졃졮,
                    젏젴쟲 = 졃쟾,
                    젏젴젭 = 졃졋,
                    젏젴젔 = 졃졃,
                    젏젴젎 = 졃젖,
                    젏젴쟹 = 졃졩,
                    젏젴쟴 = 졃져,
                    젏젴졆 = 졃젨,
                    젏젴졦 = 졃졚,
                    젏젴졝 = 졃졘,
                    젏젴조 = 졃젢,
                    젏젴전 = 졃졭,
                    젏젴졁 = 졃졢,
                    젏젴졅 = 졃젦,
                    젏젴젣 = 졃족,
                    젏젴젬 = 졃젺,
                    젏젴졙 = 졃젇,
                    젏젴쟳 = 졃졗,
                    젏젴졌 = 졃졨,
                    젏젴젙 = 졃저,
                    젏젴젝 = 졃젪,
                    젏젴젯 = 졃쟲,
                    젏젴졟 = 졃젭,
                    젏젴쟽 = 졃젔,
                    젏젴졕 = 졃젎,
                    젏젴쟺 = 졃쟹,
                    젏젴젲 = 졃쟴,
                    젏젴젛 = 졃졆,
                    젏젴젟 = 졃졦,
                    젏젴젷 = 졃졝,
                    젏젴졯 = 졃조,
                    젏젴젒 = 졃전,
                    젏젴접 = 졃졁,
                    젏젴졊 = templateScope,
                    젏젴졐 = templateScope,
                    젏젴젰 = templateScope,
                    젏젴졖 = templateScope,
                    젏젴졈 = templateScope,
                    젏젴졥 = templateScope,
                    젏젴젧 = templateScope,
                    젏젴젤 = templateScope,
                    젏젴젮 = templateScope,
                    젏젴젶 = templateScope,
                    젏젴젻 = templateScope,
                    젏젴젊 = templateScope,
                    젏젴젱 = templateScope,
                    젏젴쟵 = templateScope,
                    젏젴젠 = templateScope,
                    젏젴젚 = templateScope,
                    젏젴젋 = templateScope,
                    젏젴정 = templateScope,
                    젏젴쟷 = templateScope,
                    젏젴젵 = templateScope,
                    젏젴젴 = templateScope,
                    젏젴적 = templateScope,
                    젏젴졔 = templateScope,
                    젏젴젾 = templateScope,
                    젏젴졞 = templateScope,
                    젏젴젞 = templateScope,
                    젏젴젫 = templateScope,
                    젏젴졀 = templateScope,
                    젏젴젳 = templateScope,
                    젏젴절 = templateScope,
                    젏젴젹 = templateScope,
                    젏적졣 = templateScope,
                    젏적젏 = templateScope,
                    젏적젿 = templateScope,
                    젏적젂 = templateScope,
                    젏적쟿 = templateScope,
                    젏적졪 = templateScope,
                    젏적졉 = templateScope,
                    젏적졄 = templateScope,
                    젏적젍 = templateScope,
                    젏적졎 = templateScope,
                    젏적쟼 = templateScope,
                    젏적젆 = templateScope,
                    젏적쟶 = templateScope,
                    젏적졇 = templateScope,
                    젏적졂 = templateScope,
                    젏적졤 = templateScope,
                    젏적쟻 = templateScope,
                    젏적젘 = templateScope,
                    젏적졧 = templateScope,
                    젏적졍 = templateScope,
                    젏적졑 = templateScope,
                    젏적젼 = templateScope,
                    젏적젽 = templateScope,
                    젏적점 = templateScope,
                    젏적졬 = templateScope,
                    젏적젩 = templateScope,
                    젏적젃 = templateScope,
                    젏적젥 = templateScope,
                    젏적젗 = templateScope,
                    젏적졡 = templateScope,
                    젏적젌 = templateScope,
                    젏적젉 = templateScope,
                    젏적졏 = templateScope,
                    젏적제 = templateScope,
                    젏적졫 = templateScope,
                    젏적졛 = templateScope,
                    젏적졓 = templateScope,
                    젏적젓 = templateScope,
                    젏적졒 = templateScope,
                    젏적졜 = templateScope,
                    젏적젡 = templateScope,
                    젏적졠 = templateScope,
                    젏적쟸 = templateScope,
                    젏적젅 = templateScope,
                    젏적졮 = templateScope,
                    젏적쟾 = templateScope,
                    젏적졋 = templateScope,
                    젏적졃 = templateScope,
                    젏적젖 = templateScope,
                    젏적졩 = templateScope,
                    젏적져 = templateScope,
                    젏적젨 = templateScope,
                    젏적졚 = templateScope,
                    젏적졘 = templateScope,
                    젏적젢 = templateScope,
                    젏적졭 = templateScope,
                    젏적졢 = templateScope,
                    젏적젦 = templateScope,
                    젏적족 = templateScope,
                    젏적젺 = templateScope,
                    젏적젇 = templateScope,
                    젏적졗 = templateScope,
                    젏적졨 = templateScope,
                    젏적저 = templateScope,
                    젏적젪 = templateScope,
                    젏적쟲 = templateScope,
                    젏적젭 = templateScope,
                    젏적젔 = templateScope,
                    젏적젎 = templateScope,
                    젏적쟹 = templateScope,
                    젏적쟴 = templateScope,
                    젏적졆 = templateScope,
                    젏적졦 = templateScope,
                    젏적졝 = templateScope,
                    젏적조 = templateScope,
                    젏적전 = templateScope,
                    젏적졁 = templateScope,
                    젏적졅 = templateScope,
                    젏적젣 = templateScope,
                    젏적젬 = templateScope,
                    젏적졙 = templateScope,
                    젏적쟳 = templateScope,
                    젏적졌 = templateScope,
                    젏적젙 = templateScope,
                    젏적젝 = templateScope,
                    젏적젯 = templateScope,
                    젏적졟 = templateScope,
                    젏적쟽 = templateScope,
                    젏적졕 = templateScope,
                    젏적쟺 = templateScope,
                    젏적젲 = templateScope,
                    젏적젛 = templateScope,
                    젏적젟 = templateScope,
                    젏적젷 = templateScope,
                    젏적졯 = templateScope,
                    젏적젒 = templateScope,
                    젏적접 = templateScope,
                    젏적졊 = templateScope,
                    젏적졐 = templateScope,
                    젏적젰 = templateScope,
                    젏적졖 = templateScope,
                    젏적졈 = templateScope,
                    젏적졥 = templateScope,
                    젏적젧 = templateScope,
                    젏적젤 = templateScope,
                    젏적젮 = templateScope,
                    젏적젶 = templateScope,
                    젏적젻 = templateScope,
                    젏적젊 = templateScope,
                    젏적젱 = templateScope,
                    젏적쟵 = templateScope,
                    젏적젠 = templateScope,
                    젏적젚 = templateScope,
                    젏적젋 = templateScope,
                    젏적정 = templateScope,
                    젏적쟷 = templateScope,
                    젏적젵 = templateScope,
                    젏적젴 = templateScope,
                    젏적적 = templateScope,
                    젏적졔 = templateScope,
                    젏적젾 = templateScope,
                };
                // Builds the ancestor chain handed to the loader. Seven local elements come first,
                // from itemTemplate out to rootGrid, followed by a copy of 졋젨. If 졋젨 held 2
                // entries, for example, the array would have 9 slots: indices 0 to 6 for the
                // locals and 7 to 8 for the copies.
                object[] itemTemplateParents = new object[7 + 졋젨.Length];
                // The copy fills slots from index 7 onward, so writing the seven locals afterwards
                // cannot overwrite any copied entry.
                Array.Copy(졋젨, 0, itemTemplateParents, 7, 졋젨.Length);
                itemTemplateParents[0] = itemTemplate;
                itemTemplateParents[1] = syncItemsView;
                itemTemplateParents[2] = syncItemsStack;
                itemTemplateParents[3] = syncItemsBorder;
                itemTemplateParents[4] = contentStack;
                itemTemplateParents[5] = scrollView;
                itemTemplateParents[6] = rootGrid;
                itemTemplateLoader.젏젵졆 = itemTemplateParents;
                itemTemplateLoader.젏젵졦 = 졋졚;
                // DataTemplate calls LoadTemplate each time an item view is needed. Assigning the
                // loader's method here defers building the item row until the CollectionView
                // renders items.
                itemTemplate.LoadTemplate = itemTemplateLoader.졣;
                // Setting the template after its loader is configured means the view only ever
                // sees a complete template.
                syncItemsView.SetValue(ItemsView.ItemTemplateProperty, itemTemplate);
                syncItemsStack.Children.Add(syncItemsView);
                syncItemsBorder.SetValue(Border.ContentProperty, syncItemsStack);
                contentStack.Children.Add(syncItemsBorder);

                // The progress section title follows the same fixed-text, resource-color, 20-point
                // bold pattern as the other section titles.
                progressTitleLabel.SetValue(Label.TextProperty, aa.aop.쟸졎());
                progressTitleLabel.TextColor = (Color)ProvideStaticResource(aa.aop.졎(), Label.TextColorProperty, templateScope, 887, 65, progressTitleLabel, progressStack, progressBorder, contentStack, scrollView, rootGrid);
                progressTitleLabel.SetValue(Label.FontSizeProperty, 20.0);
                progressTitleLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Bold);
                progressStack.Children.Add(progressTitleLabel);
                // The note border's background comes from a different resource key than the title
                // colors, with 3 units of padding and 7 units of vertical margin.
                progressNoteBorder.BackgroundColor = (Color)ProvideStaticResource(aa.aop.쟻(), VisualElement.BackgroundColorProperty, templateScope, 888, 37, progressNoteBorder, progressStack, progressBorder, contentStack, scrollView, rootGrid);
                progressNoteBorder.SetValue(Border.PaddingProperty, new Thickness(3));
                progressNoteBorder.SetValue(View.MarginProperty, new Thickness(0, 7, 0, 7));
                // The note's visibility uses the same binding call, aa.aop.쟸쟼(), as the logs
                // section's visibility, so the note and the logs border appear and disappear
                // together.
                progressNoteBorder.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.쟸쟼()));
                // Italic 11-point text with 7 units of padding, which marks the note apart from
                // the 12-point status lines.
                progressNoteLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.쟸쟶()));
                progressNoteLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Italic);
                progressNoteLabel.SetValue(Label.PaddingProperty, new Thickness(7));
                progressNoteLabel.SetValue(Label.FontSizeProperty, 11.0);
                progressNoteBorder.SetValue(Border.ContentProperty, progressNoteLabel);
                progressStack.Children.Add(progressNoteBorder);
                // The progress view is added with no properties or bindings set here, so it
                // inherits the section's binding context.
                progressStack.Children.Add(progressView);
                progressBorder.SetValue(Border.ContentProperty, progressStack);
                contentStack.Children.Add(progressBorder);

                // Visibility is bound before the section content is built. A binding on the border
                // hides the whole logs section, title included.
                logsBorder.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.쟸쟼()));
                logsTitleLabel.SetValue(Label.TextProperty, aa.aop.쟸졇());
                logsTitleLabel.TextColor = (Color)ProvideStaticResource(aa.aop.졎(), Label.TextColorProperty, templateScope, 897, 60, logsTitleLabel, logsStack, logsBorder, contentStack, scrollView, rootGrid);
                logsTitleLabel.SetValue(Label.FontSizeProperty, 20.0);
                logsTitleLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Bold);
                logsStack.Children.Add(logsTitleLabel);
                // The logs grid has a single star column and one row fixed at 150 units, so the
                // log view keeps that height no matter how many entries it holds.
                logsGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
                logsGrid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(new GridLength(150))));
                logsView.SetValue(Grid.ColumnProperty, 0);
                logsView.SetValue(Grid.RowProperty, 0);
                logsView.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                logsView.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                logsGrid.Children.Add(logsView);
                logsStack.Children.Add(logsGrid);
                logsBorder.SetValue(Border.ContentProperty, logsStack);
                contentStack.Children.Add(logsBorder);

                // A 7-unit margin on all sides separates the button area from the sections above.
                buttonBorder.SetValue(View.MarginProperty, new Thickness(7));
                // The button grid declares one star column, and both buttons are placed in column
                // 0.
                buttonGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
                primaryButton.SetValue(Grid.ColumnProperty, 0);
                primaryButton.SetBinding(Button.TextProperty, new Binding(aa.aop.쟸졂()));
                // Both the text and the command of the primary button are bound, so the action it
                // runs comes from the context object.
                primaryButton.SetBinding(Button.CommandProperty, new Binding(aa.aop.쟸쟻()));
                // The primary button's visibility uses the same path call, aa.aop.쟸젘(), as the
                // secondary button's visibility, but it is passed through a converter first, so
                // the two buttons can react differently to one value.
                Binding primaryVisibleBinding = new Binding(aa.aop.쟸젘());
                // The converter is fetched as a static resource whose target property is the
                // PropertyInfo found on Binding by name. The binding object itself heads the
                // ancestor list. The converter is set before SetBinding because a MAUI binding
                // rejects changes once it has been applied.
                primaryVisibleBinding.Converter = (IValueConverter)ProvideStaticResource(aa.aop.젻(), System.Reflection.RuntimeReflectionExtensions.GetRuntimeProperty(typeof(Binding), aa.aop.제졪()), templateScope, 906, 143, primaryVisibleBinding, primaryButton, buttonGrid, buttonBorder, contentStack, scrollView, rootGrid);
                primaryButton.SetBinding(VisualElement.IsVisibleProperty, primaryVisibleBinding);
                // The style is assigned after the bindings. Its setters affect only properties
                // that have no local value or binding set here.
                primaryButton.Style = (Style)ProvideStaticResource(aa.aop.젩젅(), VisualElement.StyleProperty, templateScope, 906, 241, primaryButton, buttonGrid, buttonBorder, contentStack, scrollView, rootGrid);
                buttonGrid.Children.Add(primaryButton);
                secondaryButton.SetValue(Grid.ColumnProperty, 0);
                secondaryButton.SetValue(Grid.ColumnSpanProperty, 2);
                secondaryButton.SetBinding(Button.TextProperty, new Binding(aa.aop.쟸졧()));
                secondaryButton.SetBinding(Button.CommandProperty, new Binding(aa.aop.쟸졑()));
                secondaryButton.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.쟸젘()));
                // The secondary button binds IsEnabled separately from IsVisible, so it can be
                // shown while disabled.
                secondaryButton.SetBinding(VisualElement.IsEnabledProperty, new Binding(aa.aop.쟸젼()));
                // The text color comes from its own resource key, and the style is resolved after
                // it. A locally set TextColor takes precedence over any TextColor setter in that
                // style.
                secondaryButton.TextColor = (Color)ProvideStaticResource(aa.aop.졂(), Button.TextColorProperty, templateScope, 907, 271, secondaryButton, buttonGrid, buttonBorder, contentStack, scrollView, rootGrid);
                secondaryButton.Style = (Style)ProvideStaticResource(aa.aop.젩졃(), VisualElement.StyleProperty, templateScope, 907, 306, secondaryButton, buttonGrid, buttonBorder, contentStack, scrollView, rootGrid);
                buttonGrid.Children.Add(secondaryButton);
                buttonBorder.SetValue(Border.ContentProperty, buttonGrid);
                contentStack.Children.Add(buttonBorder);
                // contentStack becomes the scroll view's content only after all five sections are
                // added, and the scroll view joins rootGrid last, in row 1.
                scrollView.Content = contentStack;
                rootGrid.Children.Add(scrollView);
                return rootGrid;
            }

            /// <summary>
            /// Resolves one StaticResource the way the XAML loader would, using the target element
            /// and its ancestors. If the key is not found in any ancestor's resources or in the
            /// application resources, StaticResourceExtension throws a XamlParseException that
            /// carries the position given here. Each call builds a new service provider, so lookups
            /// share no state.
            /// </summary>
            private object ProvideStaticResource(string key, object targetProperty, NameScope templateScope, int lineNumber, int linePosition, params object[] targetAndParents) {
                // The parents array lists the target and its ancestors first, then the entries of
                // 졋젨. With six target-and-parent objects and 졋젨 of length 2, for example, it has 8
                // entries, searched from index 0 outward.
                object[] parents = new object[targetAndParents.Length + 졋젨.Length];
                Array.Copy(targetAndParents, 0, parents, 0, targetAndParents.Length);
                Array.Copy(졋젨, 0, parents, targetAndParents.Length, 졋젨.Length);
                // The scope array is three slots longer than targetAndParents. With 6 objects it
                // has 9 slots: the loop fills indices 0 to 6 with templateScope because it runs
                // while index <= Length, index 7 gets 졃졑 and index 8 gets 졋졘.
                INameScope[] scopes = new INameScope[targetAndParents.Length + 3];
                for (int index = 0; index <= targetAndParents.Length; index++)
                    scopes[index] = templateScope;
                scopes[targetAndParents.Length + 1] = 졃졑;
                scopes[targetAndParents.Length + 2] = 졋졘;
                // The final false argument is passed unchanged to SimpleValueTargetProvider. The
                // provider serves both IProvideValueTarget and IReferenceProvider, so the
                // extension can read the target property and the ancestor chain and resolve
                // references through the scopes.
                SimpleValueTargetProvider valueTarget = new SimpleValueTargetProvider(parents, targetProperty, scopes, false);
                XamlServiceProvider serviceProvider = new XamlServiceProvider();
                serviceProvider.Add(typeof(IProvideValueTarget), valueTarget);
                serviceProvider.Add(typeof(IReferenceProvider), valueTarget);
                // The resolver maps twelve prefix and namespace pairs, each taken from paired
                // aa.aop calls, so that type names met during the lookup resolve as they would in
                // the markup.
                XmlNamespaceResolver namespaceResolver = new XmlNamespaceResolver();
                namespaceResolver.Add(aa.aop.젃(), aa.aop.젥());
                namespaceResolver.Add(aa.aop.젗(), aa.aop.졡());
                namespaceResolver.Add(aa.aop.젡정(), aa.aop.젡쟷());
                namespaceResolver.Add(aa.aop.젩졉(), aa.aop.젩졄());
                namespaceResolver.Add(aa.aop.졫졈(), aa.aop.졫졥());
                namespaceResolver.Add(aa.aop.젡젵(), aa.aop.젡젴());
                namespaceResolver.Add(aa.aop.젫(), aa.aop.졀());
                namespaceResolver.Add(aa.aop.졫젫(), aa.aop.졫졀());
                namespaceResolver.Add(aa.aop.젡적(), aa.aop.젡졔());
                namespaceResolver.Add(aa.aop.졜졢(), aa.aop.졜젦());
                namespaceResolver.Add(aa.aop.젡젾(), aa.aop.젡졞());
                namespaceResolver.Add(aa.aop.젡젞(), aa.aop.젡젫());
                // Types are resolved against the assembly that contains 졏, so names from that
                // assembly resolve without further configuration.
                serviceProvider.Add(typeof(IXamlTypeResolver), new XamlTypeResolver(namespaceResolver, typeof(졏).Assembly));
                serviceProvider.Add(typeof(IXmlLineInfoProvider), new XmlLineInfoProvider(new XmlLineInfo(lineNumber, linePosition)));
                // The key is the only input that the extension reads directly. ProvideValue
                // returns the found object uncast, and each caller casts it to Color, Style or
                // IValueConverter.
                StaticResourceExtension resource = new StaticResourceExtension { Key = key };
                return ((IMarkupExtension)resource).ProvideValue(serviceProvider);
            }
        }
    }
}
