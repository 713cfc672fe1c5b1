// Pickers and fields of the app's templates (missing from the repository).
using System.Collections.ObjectModel;
using System.Windows.Input;
using AlnoTro.MAUI7.Emailing.Providers;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    public enum CursorIcon
    {
        Arrow,
        Hand,
        IBeam,
        Wait
    }

    /// <summary>An entry picked from an autocomplete list.</summary>
    public class EntrySelectedArgs(object item) : EventArgs
    {
        public object Item { get; } = item;
    }

    /// <summary>A control drawn with a border.</summary>
    public class BorderedControl : ContentView { }

    /// <summary>An option of an autocomplete picker.</summary>
    public class AutoCompletePickerOption
    {
        public string Data { get; set; }
        public string Value { get; set; }
    }

    /// <summary>Names of the Material Design icons the fields show.</summary>
    public static class MaterialDesignHelpers
    {
        public const string Info_Circle = "info-circle";
        public const string Add = "add";
    }

    /// <summary>A pick list field where several values may be picked.</summary>
    public class SelectMultiplePicklistField : ContentView
    {
        public ObservableCollection<AutoCompletePickerOption> ItemsSource { get; set; } = new();
        public ObservableCollection<object> SelectedItems { get; set; } = new();
        public string Label { get; set; }
        public bool IsReadOnly { get; set; }
    }

    /// <summary>The field of an e-mail sending provider: its buttons and its test, sign-out and configure actions.</summary>
    public class EmailSendingProviderField(IEmailSendingProvider provider)
    {
        public IEmailSendingProvider Provider { get; } = provider;
        public ObservableCollection<Button> Buttons { get; } = new();
        public bool IsTestable => Provider.Type != EmailSendingProviderTypes.None;
        public bool IsSignOutable => Provider.Type is EmailSendingProviderTypes.Office365 or EmailSendingProviderTypes.Gmail;
        public bool IsConfigurable => true;
        public ICommand SendTestEmailCommand => new AsyncRelayCommand(() => Provider.SendEmail(new Emailing.Message { Subject = "Test", Body = "Test" }));
        public ICommand SignOutCommand => new AsyncRelayCommand(Provider.SignOut);
        public ICommand ConfigureCommand => new AsyncRelayCommand(Provider.Configure);
    }
}

namespace AlnoTro.MAUI7.Controls
{
    public static class FontAwesomeHelpers
    {
        private static readonly Dictionary<string, string> glyphs = new()
        {
            [MaterialDesignHelpers.Info_Circle] = FontAwesomeRegular.Message,
            [MaterialDesignHelpers.Add] = FontAwesomeRegular.Plus,
        };

        /// <summary>The glyph of an icon name; the name itself where none is known.</summary>
        public static string GetIcon(string name) => glyphs.TryGetValue(name, out var glyph) ? glyph : name;
    }
}
