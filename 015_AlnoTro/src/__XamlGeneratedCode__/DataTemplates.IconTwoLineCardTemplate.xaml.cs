/*
 * Builds a card view in code: a Border holding a one-row grid, with a 50-unit font-glyph image in
 * a fixed 60-unit left column and two stacked 14-point labels filling the remaining width. The
 * glyph and both label texts are bindings, so they resolve against whatever binding context the
 * returned view receives. The border style and glyph colour are looked up by key in the
 * application's resources each time the method runs.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
#nullable disable
namespace __XamlGeneratedCode__
{
  public partial class __Type7AE0F22F89C7085F : ResourceDictionary
  {
    private sealed partial class 젿
    {
      /// <summary>
      /// Each call builds and returns a new, separate view tree.
      /// </summary>
      internal object 졣()
      {
        string iconFontFamily = aa.aop.졏쟽();

        Border border = new Border();
        // If the key is missing, FindResource returns null, so the Style is null and the border
        // keeps its default look.
        border.Style = (Style) FindResource(aa.aop.젩전());

        Grid grid = new Grid();
        // The 60-unit column leaves 10 units beside the 50-unit icon before the text column
        // starts.
        grid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition[2]
        {
          new ColumnDefinition(new GridLength(60.0)),
          new ColumnDefinition(GridLength.Star)
        }));
        grid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition[1]
        {
          new RowDefinition(new GridLength(60.0))
        }));
        grid.SetValue(Grid.ColumnSpacingProperty, 0.0);
        grid.SetValue(Grid.RowSpacingProperty, 0.0);
        grid.SetValue(View.MarginProperty, new Thickness(0.0));
        grid.SetValue(Layout.PaddingProperty, new Thickness(0.0));

        Image icon = new Image();
        icon.SetValue(Grid.ColumnProperty, 0);
        icon.SetValue(VisualElement.WidthRequestProperty, 50.0);
        icon.SetValue(VisualElement.HeightRequestProperty, 50.0);
        icon.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Start);
        icon.SetValue(View.VerticalOptionsProperty, LayoutOptions.Start);

        FontImageSource iconSource = new FontImageSource();
        iconSource.SetValue(FontImageSource.FontFamilyProperty, iconFontFamily);
        iconSource.SetBinding(FontImageSource.GlyphProperty, new Binding(aa.aop.쟸쟷()));
        // A missing colour key gives null here, but a resource of another type makes this cast
        // throw.
        iconSource.Color = (Color) FindResource(aa.aop.졑());
        iconSource.SetValue(FontImageSource.SizeProperty, 50.0);
        icon.SetValue(Image.SourceProperty, iconSource);
        grid.Children.Add(icon);

        VerticalStackLayout textStack = new VerticalStackLayout();
        textStack.SetValue(Grid.ColumnProperty, 1);
        textStack.SetValue(View.MarginProperty, new Thickness(0.0));
        textStack.SetValue(Layout.PaddingProperty, new Thickness(0.0));
        // The labels are centred in the 60-unit row, while the icon stays top-aligned.
        textStack.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);

        Label firstLine = new Label();
        firstLine.SetBinding(Label.TextProperty, new Binding(aa.aop.젌젍()));
        firstLine.SetValue(Label.FontSizeProperty, 14.0);
        textStack.Children.Add(firstLine);

        Label secondLine = new Label();
        secondLine.SetBinding(Label.TextProperty, new Binding(aa.aop.젌젭()));
        secondLine.SetValue(Label.FontSizeProperty, 14.0);
        textStack.Children.Add(secondLine);

        grid.Children.Add(textStack);
        border.SetValue(Border.ContentProperty, grid);
        return border;

        static object FindResource(string key)
        {
          object value = null;
          // When there is no current Application, the lookup is skipped and value stays null.
          Application.Current?.Resources.TryGetValue(key, out value);
          return value;
        }
      }
    }
  }
}
