/*
 * Builds the splash page in code by setting MainContent to a two-row grid, with row heights taken
 * from rowMain and rowUpdates, and then placing an image in that grid.
 */
using CommunityToolkit.Maui.Markup;
using CommunityToolkit.Maui.Converters;

namespace AlnoTro.MAUI8;

using static Bridge.SplashScreen;

public partial class SplashScreen : ContentPage
{
    public SplashScreen()
    {
        InitializeComponent();

        // Setup splash screen elements
        MainContent = new Grid()
        {
            RowDefinitions =
            {
                new RowDefinition() { Height = rowMain() },
                new RowDefinition() { Height = rowUpdates() }
            },
            RowSpacing = 25
        }.Assign(out Grid grid);

        // Add with no row or column puts the image in row 0; Assign captured the grid so it can be
        // filled after being set as MainContent.
        grid.Add(new Image()
        {
            Source = "norreren_wave_blue_nosm_nomargin.png"
        });
    }
}
