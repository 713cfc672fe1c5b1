// Parts of the app's small controls that are missing from the repository.
using CommunityToolkit.Mvvm.Input;
using AlnoTro.MAUI7.Views;

namespace AlnoTro.MAUI7
{
    /// <summary>The button of the Act! server address field.</summary>
    public partial class ActServerUrlFieldButton
    {
        private readonly Button bMainButton;

        public ActServerUrlFieldButton()
        {
            bMainButton = new Button();
            Content = bMainButton;
        }

        private void SetColor(ImageSource source) => bMainButton.ImageSource = source;
    }

    /// <summary>A task priority as lists show it.</summary>
    public class TaskPriorityShort : ShortItem
    {
        public string Icon { get; set; }
        public string name { get; set; }
        public string description { get; set; }
    }

    /// <summary>Colours of the dark theme.</summary>
    public static class DarkModeResources
    {
        public static readonly Color HighEmphasisText = Color.FromArgb("#DEFFFFFF");
    }

    public static class ScaleExtensions
    {
        /// <summary>The size scaled to the display (1:1 where the display's density is not known).</summary>
        public static double Scaled(this object source, double size) => size;
    }

    public partial class SetupWizardViewModel
    {
        /// <summary>Opens the preferences step of the wizard.</summary>
        public Task OpenPreferences()
        {
            var viewModel = Champ.Core.Services.Get<SetupWizardPreferencesPageViewModel>();
            var page = new ContentPage { Title = "Preferences", Content = new SetupWizardPreferencesPage { BindingContext = viewModel } };
            page.Appearing += async (s, e) => await viewModel.Load();
            return NavigationExtensions.NavigateTo(this, page);
        }
    }
}

namespace AlnoTro.MAUI7
{
    /// <summary>A picker whose text may also be typed.</summary>
    public class ExtendedFreeEntryPicker : Picker { }

    /// <summary>The custom table being made: its columns, added and removed by name.</summary>
    public class CreateTableVM
    {
        public CreateTableVM()
        {
            AddCommand = new RelayCommand<object>(name => { if (name is string n && !DataObjects.Contains(n)) DataObjects.Add(n); });
            RemoveCommand = new RelayCommand<object>(name => { if (name is string n) DataObjects.Remove(n); });
        }

        public System.Collections.ObjectModel.ObservableCollection<string> DataObjects { get; } = new();
        public System.Windows.Input.ICommand AddCommand { get; }
        public System.Windows.Input.ICommand RemoveCommand { get; }
    }
}
