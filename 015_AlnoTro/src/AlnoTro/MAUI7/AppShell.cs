// The app itself and its shell (missing from the repository): the application, its fonts, the main
// menu's view model and items, the navigation page the menu opens pages in, the setup wizard's view
// model and the small controls the pages use.
using System.Collections.ObjectModel;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.ViewModels;
using AlnoTro.MAUI7.Views;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    /// <summary>The application: it hands its services to the app's code and opens the splash page, whose
    /// Continue opens the main page.</summary>
    public partial class App : Application
    {
        private readonly IServiceProvider services;

        public App(IServiceProvider services)
        {
            this.services = services;
            Champ.Core.Services.Use(services);
            InitializeComponent();
        }

        protected override Window CreateWindow(IActivationState activationState)
        {
            var splash = new SplashPage();
            var window = new Window(splash);
            ((SplashPageViewModel)splash.BindingContext).Start(services.GetRequiredService<ActSyncServiceViewModel>(), () => window.Page = services.GetRequiredService<MainFlyoutPage>());
            return window;
        }
    }

    /// <summary>The font files the app registers and their aliases.</summary>
    public static class AppFonts
    {
        public const string OpenSansRegular = "OpenSans-Regular.ttf";
        public const string OpenSansRegularAlias = "OpenSansRegular";
        public const string OpenSansSemibold = "OpenSans-Semibold.ttf";
        public const string OpenSansSemiboldAlias = "OpenSansSemibold";
        public const string SegoeUi = "segoeui.ttf";
        public const string SegoeUiAlias = "SegoeUI";
        public const string Satoshi = "Satoshi-Regular.ttf";
        public const string SatoshiAlias = "Satoshi";
        public const string Roboto = "Roboto-Regular.ttf";
        public const string RobotoAlias = "Roboto";
        public const string SegoeMDL2 = "segmdl2.ttf";
        public const string SegoeMDL2Alias = "SegoeMDL2";
        public const string Tahoma = "tahoma.ttf";
        public const string TahomaAlias = "Tahoma";
        public const string Wingdings = "wingding.ttf";
        public const string WingdingsAlias = "Wingdings";
        public const string Wingdings3 = "WINGDNG3.TTF";
        public const string Wingdings3Alias = "Wingdings3";
        public const string WindowsCommands = "WindowsCommands.ttf";
        public const string WindowsCommandsAlias = "WindowsCommands";
        public const string FontAwesomeRegular = "fa-regular-400.ttf";
        public const string FontAwesome = FontNames.FARegular;
    }

    public static class Pages
    {
        public static readonly Thickness Padding = new(20);
    }

    public static class UIThreadExtensions
    {
        /// <summary>Runs the work on the UI thread where there is one, else here.</summary>
        public static Task RunOnUIThreadAsync(this object source, Func<Task> work)
        {
            var dispatcher = Microsoft.Maui.Dispatching.Dispatcher.GetForCurrentThread();
            return dispatcher == null || !dispatcher.IsDispatchRequired ? work() : dispatcher.DispatchAsync(work);
        }
    }

    /// <summary>The navigation page of the main page's detail, where the menu opens pages.</summary>
    public class CustomNavigationPage : NavigationPage
    {
        public CustomNavigationPage(Page root) : base(root)
        {
            Current = this;
        }

        /// <summary>The navigation page in use (the last one made).</summary>
        public static CustomNavigationPage Current { get; private set; }

        /// <summary>Shows the page in place of the open ones.</summary>
        public async Task Show(Page page)
        {
            await PushAsync(page);
            foreach (var open in Navigation.NavigationStack.Take(Navigation.NavigationStack.Count - 1).Skip(1).ToList())
                Navigation.RemovePage(open);
        }

        public Task Show(ContentViewModel viewModel) => Show(viewModel.ToPage());
    }

    /// <summary>An entry of a menu: its title and icon, and what a tap does.</summary>
    public abstract class FlyoutPageItem : ObservableObject
    {
        private bool isLoading;

        protected FlyoutPageItem(string title, string icon)
        {
            Title = title;
            Icon = icon;
            OnClickCommand = new AsyncRelayCommand(OnClicked);
        }

        protected FlyoutPageItem(string title, string icon, Type type) : this(title, icon)
        {
            TargetType = type;
        }

        public string Title { get; }
        public string Icon { get; }
        public Type TargetType { get; }
        public bool HasLine { get; private set; }
        public bool IsLoading { get => isLoading; set => SetProperty(ref isLoading, value); }
        public ICommand OnClickCommand { get; }

        /// <summary>Whether the page opens in place of the open ones.</summary>
        public bool PopToRoot { get; set; } = true;

        public abstract Task OnClicked();

        public FlyoutPageItem WithLine()
        {
            HasLine = true;
            return this;
        }
    }

    /// <summary>The version of the app and whether a newer one is out.</summary>
    public class VersionViewModel : ObservableObject
    {
        public string VersionNumber => typeof(App).Assembly.GetName().Version?.ToString();
        public bool IsNewVersionAvailable { get; set; }
        public string DownloadNewVersionText => IsNewVersionAvailable ? "Download new version" : string.Empty;
    }

    /// <summary>The main page: the menu of the app's pages, the user's card and the search.</summary>
    public partial class MainFlyoutPageViewModel : ObservableObject
    {
        [ObservableProperty]
        private FlyoutLayoutBehavior flyoutLayoutBehavior = FlyoutLayoutBehavior.Default;

        [ObservableProperty]
        private bool isPresented;

        [ObservableProperty]
        private string currentSearch;

        public MainFlyoutPageViewModel(VersionViewModel versionViewModel, Contacts contacts)
        {
            VersionViewModel = versionViewModel;
            Contacts = contacts;
            NavigationPage = new CustomNavigationPage(new ContentPage { Title = "Home" });
            MenuItems =
            [
                new MainFlyoutPageItem<Views.Pages.Calendar.TelerikCalendar.CalendarPage>("Calendar", FontAwesomeRegular.Calendar),
                new ViewModelFlyoutPageItem<OpportunitiesTilePageViewModel>("Opportunities", FontAwesomeRegular.Folder),
                new ViewModelFlyoutPageItem<NotesTilePageViewModel>("Notes", FontAwesomeRegular.File),
                new MainFlyoutPageItem<LogsPage>("Logs", FontAwesomeRegular.File).WithLine(),
            ];
            PopToRootCommand = new AsyncRelayCommand(() => NavigationPage.PopToRootAsync());
            SearchCommand = new AsyncRelayCommand(Search);
            OpenMyContactRecordCommand = new AsyncRelayCommand(() => Task.CompletedTask);
            DownloadNewVersionCommand = new AsyncRelayCommand(() => Task.CompletedTask);
        }

        private Contacts Contacts { get; }
        public CustomNavigationPage NavigationPage { get; }
        public VersionViewModel VersionViewModel { get; }
        public ObservableCollection<FlyoutPageItem> MenuItems { get; }
        public string Username { get; private set; }
        public string UserFullName { get; private set; }
        public ICommand PopToRootCommand { get; }
        public ICommand SearchCommand { get; }
        public ICommand OpenMyContactRecordCommand { get; }
        public ICommand DownloadNewVersionCommand { get; }

        public Task OnAppearing() => Task.CompletedTask;

        /// <summary>The menu's search: the contacts holding the words.</summary>
        private async Task Search()
        {
            if (CurrentSearch.IsEmpty()) return;
            var page = new TilesPageViewModel<Contact, ContactShort>(Contacts);
            // The list's first load restores its filters, so it runs before the search is set.
            await page.OnAppearing();
            await page.WithExhaustiveSearch(CurrentSearch);
            await NavigationPage.Show(page);
        }
    }

    /// <summary>The setup wizard's steps and how far it is.</summary>
    public partial class SetupWizardViewModel : ObservableObject
    {
        [ObservableProperty]
        private bool isGetStartedButtonVisible = true;

        public SetupWizardViewModel()
        {
            GetStartedCommand = new RelayCommand(() => IsGetStartedButtonVisible = false);
            MenuItems.Add(new MenuItem { Text = "Preferences", Command = new AsyncRelayCommand(OpenPreferences) });
        }

        public ObservableCollection<MenuItem> MenuItems { get; } = new();
        public ICommand GetStartedCommand { get; }
    }
}

namespace AlnoTro.MAUI7.Tools
{
    /// <summary>The app's texts by key (their language files are missing): each is a placeholder made from its key.</summary>
    public class LanguageManager
    {
        public static LanguageManager Instance { get; } = new();

        public string this[string key] => key;
    }
}

namespace AlnoTro.MAUI7.Resources.Fonts
{
    public static class FontFamilies
    {
        public const string FARegular = FontNames.FARegular;
        public const string FASolid = FontNames.FASolid;
        public const string UsernameFontFamily = AppFonts.OpenSansRegularAlias;
        public const string UserFullNameFontFamily = AppFonts.OpenSansSemiboldAlias;
    }
}

namespace AlnoTro.MAUI7.Controls
{
    /// <summary>Shows its binding context's loader (an ILoaderViewModel): a spinner and its text while loading.</summary>
    public class Loader : ContentView
    {
        public Loader()
        {
            var spinner = new ActivityIndicator();
            spinner.SetBinding(ActivityIndicator.IsRunningProperty, nameof(ILoaderViewModel.IsLoaderLoading));
            var text = new Label { HorizontalOptions = LayoutOptions.Center };
            text.SetBinding(Label.TextProperty, nameof(ILoaderViewModel.LoaderText));
            Content = new VerticalStackLayout { Children = { spinner, text } };
            this.SetBinding(IsVisibleProperty, nameof(ILoaderViewModel.IsLoaderLoading));
        }
    }

    public class PageLoader : Loader
    {
        public LoaderViewModel Loader { get; } = new();
    }

    /// <summary>The app's logo.</summary>
    public class Logo : ContentView
    {
        public Logo()
        {
            Content = new Image { Source = Images.SidebarLogo, HeightRequest = 80 };
        }
    }

    /// <summary>The title bar pages show in the navigation bar.</summary>
    public class NavigationTitleBar : ContentView
    {
        public NavigationTitleBar()
        {
            var title = new Label { VerticalOptions = LayoutOptions.Center, FontSize = 18 };
            title.SetBinding(Label.TextProperty, nameof(Page.Title));
            Content = title;
        }
    }

    /// <summary>The sync status of a list (its binding context an ISyncStatusGrid).</summary>
    public class SyncStatusGrid : ContentView
    {
        public SyncStatusGrid()
        {
            var text = new Label { VerticalOptions = LayoutOptions.Center };
            text.SetBinding(Label.TextProperty, nameof(ISyncStatusGrid.SyncText));
            var sync = new Button { Text = "Sync" };
            sync.SetBinding(Button.CommandProperty, nameof(ISyncStatusGrid.SyncCommand));
            sync.SetBinding(IsVisibleProperty, nameof(ISyncStatusGrid.IsSyncRequiredButtonVisible));
            Content = new HorizontalStackLayout { Spacing = 7, Children = { text, sync } };
        }
    }
}

namespace AlnoTro.MAUI7
{
    /// <summary>What the whole app shares: its logger.</summary>
    public class GlobalVar
    {
        public static GlobalVar Current { get; } = new();

        public Microsoft.Extensions.Logging.ILogger AppLogger =>
            Champ.Core.Services.IsReady ? Champ.Core.Services.Get<Microsoft.Extensions.Logging.ILoggerFactory>().CreateLogger("AlnoTro.MAUI7") : null;
    }
}
