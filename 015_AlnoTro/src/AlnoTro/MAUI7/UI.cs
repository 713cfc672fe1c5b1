// The app's shared look and navigation helpers (missing from the repository).
using Champ.Core;

namespace AlnoTro.MAUI7
{
    /// <summary>The app's colours: the template palette, and the named colours the code uses.</summary>
    public static class Colors
    {
        public static readonly Color Gray100 = Color.FromArgb("#E1E1E1");
        public static readonly Color Gray400 = Color.FromArgb("#919191");
        public static readonly Color Gray500 = Color.FromArgb("#6E6E6E");
        public static Color White => Microsoft.Maui.Graphics.Colors.White;
        public static Color Black => Microsoft.Maui.Graphics.Colors.Black;
        public static Color WhiteSmoke => Microsoft.Maui.Graphics.Colors.WhiteSmoke;
        public static Color Red => Microsoft.Maui.Graphics.Colors.Red;
        public static Color OrangeRed => Microsoft.Maui.Graphics.Colors.OrangeRed;
        public static Color Green => Microsoft.Maui.Graphics.Colors.Green;
    }

    /// <summary>The app's styles.</summary>
    public static class Styles
    {
        public static readonly Style WhiteButtonStyle = new(typeof(Button))
        {
            Setters =
            {
                new Setter { Property = VisualElement.BackgroundColorProperty, Value = Colors.White },
                new Setter { Property = Button.TextColorProperty, Value = Colors.Black },
                new Setter { Property = Button.BorderColorProperty, Value = Colors.Gray100 },
            }
        };

        public static readonly Style ImageAndTextButtonStyle = new(typeof(Telerik.Maui.Controls.ButtonToolbarItem));

        /// <summary>The style the app's resources hold under the key; none where it has no such key.</summary>
        public static Style Get(string key) =>
            Application.Current?.Resources.TryGetValue(key, out var value) == true ? value as Style : null;
    }

    public static class Images
    {
        public static ImageSource SidebarLogo => ImageSource.FromFile("norreren_wave_blue_nosm_nomargin.png");

        public static class ToolbarIcons
        {
            public static ImageSource Delete => new FontImageSource { Glyph = FontAwesomeRegular.TrashCan, FontFamily = FontNames.FARegular, Color = Colors.Black };
        }
    }

    public static class ControlExtensions
    {
        private static Page MainPage => Application.Current?.Windows.FirstOrDefault()?.Page;

        /// <summary>Offers the buttons' texts and runs the command of the one picked.</summary>
        public static async Task DisplayMenu(string title, Button[] buttons)
        {
            var page = MainPage;
            if (page == null) return;
            var picked = await page.DisplayActionSheet(title, "Cancel", null, buttons.Select(b => b.Text).ToArray());
            var button = buttons.FirstOrDefault(b => b.Text == picked);
            if (button?.Command?.CanExecute(button.CommandParameter) == true)
                button.Command.Execute(button.CommandParameter);
        }

        public static AsyncResult DisplayErrorMessage(this object source, string errorMessage)
        {
            MainPage?.DisplayAlert("Error", errorMessage, "OK");
            return new AsyncResult(errorMessage);
        }
    }

    public static class NavigationExtensions
    {
        /// <summary>Opens the page in the main page's navigation (the flyout's detail where there is one).</summary>
        public static async Task NavigateTo(this object source, Page page)
        {
            var main = Application.Current?.Windows.FirstOrDefault()?.Page;
            if (main is FlyoutPage flyout)
            {
                flyout.IsPresented = false;
                if (flyout.Detail is NavigationPage detail)
                    await detail.PushAsync(page);
                else
                    flyout.Detail = new NavigationPage(page);
            }
            else if (main != null)
                await main.Navigation.PushAsync(page);
        }
    }
}
