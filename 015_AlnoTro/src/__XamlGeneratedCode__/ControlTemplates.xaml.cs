/*
 * Builds, in code, the visual tree of a control template that shows version and database details,
 * a close-app button, an import link and update controls. LoadTemplate creates the elements and
 * registers four of them in a name scope on the root. It binds the root's BindingContext to the
 * templated parent, so every relative binding path resolves against the templated control's
 * context. Styles, colors and icon glyphs come from FindResource, directly or through CreateIcon.
 * FindResource searches parentObjects and then the application resources, and throws when a key is
 * absent, which aborts LoadTemplate before it returns any tree.
 */
using System.Collections.Generic;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770
    {
        private sealed partial class AboutTemplate
        {
            /// <summary>
            /// CreateIcon applies this font family to every icon it builds, and the glyph it draws
            /// is the string resolved from the key passed in.
            /// </summary>
            private const string IconFontFamily = "FARegular";
            private const string IconColorKey = "PrimaryDark";
            private const string ButtonStyleKey = "btnCloseApp.Style";

            /// <summary>
            /// Each call builds and returns a new tree rooted at a ScrollView, so template
            /// instances never share elements.
            /// </summary>
            internal object LoadTemplate()
            {
                var root = new ScrollView();
                var grid = new Grid();
                var contentScroll = new ScrollView();
                var holder = new StackLayout();
                var btnCloseApp = new Button();
                var lblImport = new Label();
                var btnCheckForUpdates = new Button();
                var btnOpenChamp = new Button();

                // The name scope is attached to the root, so lookups by name inside this template
                // instance find these elements. Lookups use the registered names, such as
                // "titleTemplate" for lblImport, not the local variable names.
                var nameScope = new NameScope();
                NameScope.SetNameScope(root, nameScope);
                RegisterName(nameScope, "btnCloseApp", btnCloseApp);
                RegisterName(nameScope, "titleTemplate", lblImport);
                RegisterName(nameScope, "list", btnCheckForUpdates);
                RegisterName(nameScope, "btn", btnOpenChamp);

                // Child elements inherit this BindingContext, so paths such as "VersionText" or
                // "CloseAppCommand" below resolve against the templated parent's context, not
                // against the template root.
                root.SetBinding(BindableObject.BindingContextProperty, new Binding("BindingContext", source: RelativeBindingSource.TemplatedParent));

                // Row 0 is Auto and row 1 is Star. Nothing is placed in row 0, so it measures to
                // zero height and contentScroll in row 1 takes all the remaining space.
                grid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Star));
                Grid.SetRow(contentScroll, 1);

                holder.Orientation = StackOrientation.Vertical;
                // The values are left, top, right and bottom, giving 16 units at each side and 40
                // above and below the stacked content.
                holder.Padding = new Thickness(16, 40, 16, 40);
                holder.Spacing = 10;

                // Version
                var versionLabel = new Label { FontSize = 22 };
                var versionText = new FormattedString();
                versionText.Spans.Add(new Span { Text = "Version", FontAttributes = FontAttributes.Bold, FontSize = 22 });
                versionText.Spans.Add(new Span { Text = " " });
                var versionValue = new Span();
                versionValue.SetBinding(Span.TextProperty, "VersionText");
                // The cast throws InvalidCastException if the "GrayDarkPrimary" resource exists
                // but is not a Color.
                versionValue.TextColor = (Color)FindResource("GrayDarkPrimary");
                versionText.Spans.Add(versionValue);
                versionLabel.FormattedText = versionText;
                holder.Children.Add(versionLabel);

                // Close app
                btnCloseApp.SetBinding(Button.TextProperty, "CloseAppText");
                btnCloseApp.HorizontalOptions = LayoutOptions.Start;
                // Visibility and enabled state come from separate properties, so the button can be
                // shown but disabled when "IsAboutEnabled" is false.
                btnCloseApp.SetBinding(VisualElement.IsVisibleProperty, "IsCloseVisible");
                btnCloseApp.SetBinding(Button.CommandProperty, "CloseAppCommand");
                btnCloseApp.SetBinding(VisualElement.IsEnabledProperty, "IsAboutEnabled");
                btnCloseApp.Style = (Style)FindResource(ButtonStyleKey);
                btnCloseApp.ImageSource = CreateIcon("fa-solid");
                holder.Children.Add(btnCloseApp);

                // Import content
                lblImport.Text = "Import Content database";
                // This uses the same "IsCloseVisible" property as the close button, so the label
                // and the button appear and disappear together.
                lblImport.SetBinding(VisualElement.IsVisibleProperty, "IsCloseVisible");
                // A Label has no Command property, so the tap gesture recognizer carries the bound
                // "FolderSelectedCommand" instead.
                var tapGestureRecognizer = new TapGestureRecognizer();
                tapGestureRecognizer.SetBinding(TapGestureRecognizer.CommandProperty, "FolderSelectedCommand");
                lblImport.GestureRecognizers.Add(tapGestureRecognizer);
                holder.Children.Add(lblImport);

                // Passphrase
                var passphraseLabel = new Label { FontSize = 22 };
                var passphraseText = new FormattedString();
                passphraseText.Spans.Add(new Span { Text = "Create Passphrase", FontAttributes = FontAttributes.Bold, FontSize = 22 });
                passphraseText.Spans.Add(new Span { Text = " " });
                var passphraseValue = new Span();
                passphraseValue.SetBinding(Span.TextProperty, "TmpChamp");
                passphraseValue.TextColor = (Color)FindResource("GrayDarkPrimary");
                passphraseText.Spans.Add(passphraseValue);
                passphraseLabel.FormattedText = passphraseText;
                holder.Children.Add(passphraseLabel);

                // Content database
                var databaseLabel = new Label { FontSize = 22, Margin = new Thickness(0, 20, 0, 0) };
                var databaseText = new FormattedString();
                databaseText.Spans.Add(new Span { Text = "Database: ", FontSize = 22 });
                var databaseValue = new Span();
                databaseValue.SetBinding(Span.TextProperty, "DatabaseName");
                databaseValue.FontAttributes = FontAttributes.Bold;
                databaseValue.FontSize = 22;
                databaseValue.TextColor = (Color)FindResource("Primary");
                databaseText.Spans.Add(databaseValue);
                databaseLabel.FormattedText = databaseText;
                holder.Children.Add(databaseLabel);

                // Download updates
                var btnDownloadUpdate = new Button { Text = "Download Updates", HorizontalOptions = LayoutOptions.Start };
                btnDownloadUpdate.SetBinding(Button.CommandProperty, "BtnDownloadUpdateCommand");
                btnDownloadUpdate.Style = (Style)FindResource(ButtonStyleKey);
                btnDownloadUpdate.ImageSource = CreateIcon("fa-download");
                holder.Children.Add(btnDownloadUpdate);

                var horizontalStackLayout = new HorizontalStackLayout();
                // Only the automatic-updates row is tied to "IsDownloadUpdateVisible"; the
                // Download Updates button above it stays visible either way.
                horizontalStackLayout.SetBinding(VisualElement.IsVisibleProperty, "IsDownloadUpdateVisible");
                horizontalStackLayout.Spacing = 15;
                horizontalStackLayout.Children.Add(new Label { Text = "Automatic updates", VerticalOptions = LayoutOptions.Center });
                var autoUpdateSwitch = new Switch();
                // The default binding mode of Switch.IsToggledProperty governs whether toggling
                // the switch writes back to "IsAutoUpdate".
                autoUpdateSwitch.SetBinding(Switch.IsToggledProperty, "IsAutoUpdate");
                autoUpdateSwitch.VerticalOptions = LayoutOptions.Center;
                horizontalStackLayout.Children.Add(autoUpdateSwitch);
                holder.Children.Add(horizontalStackLayout);

                // Check for updates
                var updatesLabel = new Label { FontSize = 22, Margin = new Thickness(0, 20, 0, 0) };
                var updatesText = new FormattedString();
                updatesText.Spans.Add(new Span { Text = "Check For Updates", FontAttributes = FontAttributes.Bold, FontSize = 22 });
                updatesLabel.FormattedText = updatesText;
                holder.Children.Add(updatesLabel);

                // This row places the Check Now and Open Champ buttons side by side with 15 units
                // between them.
                var buttonRow = new HorizontalStackLayout { Spacing = 15 };

                btnCheckForUpdates.Text = "Check Now";
                btnCheckForUpdates.HorizontalOptions = LayoutOptions.Start;
                btnCheckForUpdates.SetBinding(Button.CommandProperty, "CheckForUpdatesCommand");
                btnCheckForUpdates.Style = (Style)FindResource(ButtonStyleKey);
                btnCheckForUpdates.ImageSource = CreateIcon("fa-sync");
                buttonRow.Children.Add(btnCheckForUpdates);

                btnOpenChamp.Text = "Open Champ";
                btnOpenChamp.HorizontalOptions = LayoutOptions.Start;
                btnOpenChamp.SetBinding(Button.CommandProperty, "OpenChampCommand");
                btnOpenChamp.Style = (Style)FindResource(ButtonStyleKey);
                btnOpenChamp.ImageSource = CreateIcon("fa-external-link");
                buttonRow.Children.Add(btnOpenChamp);

                holder.Children.Add(buttonRow);

                contentScroll.Content = holder;
                // contentScroll already had row 1 assigned when the grid rows were set up, so
                // adding it here puts it in the Star row.
                grid.Children.Add(contentScroll);
                root.Content = grid;
                return root;
            }

            /// <summary>
            /// The element is registered in the scope under the given name. The name also becomes
            /// its StyleId, but only when no StyleId is already set, so an existing StyleId is
            /// kept.
            /// </summary>
            private static void RegisterName(INameScope nameScope, string name, Element element)
            {
                nameScope.RegisterName(name, element);
                if (element.StyleId == null)
                    element.StyleId = name;
            }

            /// <summary>
            /// For example, CreateIcon("fa-sync") resolves the resource "fa-sync" as the glyph
            /// string and draws it at size 16 in the "PrimaryDark" color. A missing key throws from
            /// FindResource.
            /// </summary>
            private FontImageSource CreateIcon(string glyphKey)
            {
                var icon = new FontImageSource();
                icon.FontFamily = IconFontFamily;
                // The resource must be a string, or the cast throws InvalidCastException.
                icon.Glyph = (string)FindResource(glyphKey);
                icon.Size = 16;
                icon.Color = (Color)FindResource(IconColorKey);
                return icon;
            }

            /// <summary>
            /// Each entry in parentObjects is checked in sequence, and the first entry holding the
            /// key wins. An entry counts only if it is a ResourceDictionary, matched on its own
            /// entries, or a VisualElement, matched on its Resources. Application resources are
            /// checked only after every entry misses.
            /// </summary>
            private object FindResource(string key)
            {
                foreach (var parent in parentObjects)
                {
                    if (parent is ResourceDictionary dictionary && dictionary.TryGetValue(key, out var dictionaryValue))
                        return dictionaryValue;
                    if (parent is VisualElement element && element.Resources.TryGetValue(key, out var elementValue))
                        return elementValue;
                }
                // When Application.Current is null, the application resources are skipped and the
                // lookup falls through to the exception.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var appValue))
                    return appValue;
                // Nothing catches this exception in LoadTemplate, so one missing style, color or
                // glyph key fails the whole template build.
                throw new KeyNotFoundException($"StaticResource not found for key {key}");
            }
        }
    }
}
