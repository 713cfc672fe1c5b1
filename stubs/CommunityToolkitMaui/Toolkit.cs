// Stands in for CommunityToolkit.Maui (not served by NuGet): toasts, the folder picker, popups,
// converters and behaviours the Contact Manager uses, on plain MAUI.
using System.Globalization;
using CommunityToolkit.Maui.Core;

namespace CommunityToolkit.Maui
{
    public static partial class AppBuilderExtensions
    {
        public static MauiAppBuilder UseMauiCommunityToolkit(this MauiAppBuilder builder) => builder;
    }
}

namespace CommunityToolkit.Maui.Core
{
    public enum ToastDuration
    {
        Short,
        Long
    }

    public partial interface IAlert
    {
        Task Show(CancellationToken token = default);
        Task Dismiss(CancellationToken token = default);
    }

    public partial interface IToast : IAlert
    {
        string Text { get; }
        ToastDuration Duration { get; }
    }

    public partial interface IFolderPicker
    {
        Task<Storage.FolderPickerResult> PickAsync(CancellationToken token = default);
    }
}

namespace CommunityToolkit.Maui.Alerts
{
    /// <summary>A short message; with no screen, shown messages are kept in Shown.</summary>
    public partial class Toast : IToast
    {
        public static List<string> Shown { get; } = new();

        public string Text { get; init; }
        public ToastDuration Duration { get; init; }

        public static IToast Make(string message, ToastDuration duration = ToastDuration.Short, double textSize = 14) =>
            new Toast { Text = message, Duration = duration };

        public Task Show(CancellationToken token = default)
        {
            lock (Shown) Shown.Add(Text);
            return Task.CompletedTask;
        }

        public Task Dismiss(CancellationToken token = default) => Task.CompletedTask;
    }
}

namespace CommunityToolkit.Maui.Storage
{
    public partial record Folder(string Path, string Name);

    public partial record FolderPickerResult(Folder Folder, Exception Exception)
    {
        public bool IsSuccessful => Exception == null && Folder != null;
    }

    /// <summary>Picks a folder. With no folder dialog here, the folder is the one set in PickedFolder (a setting); none set is a cancel.</summary>
    public partial class FolderPicker : IFolderPicker
    {
        public static IFolderPicker Default { get; set; } = new FolderPicker();

        public static string PickedFolder { get; set; }

        public Task<FolderPickerResult> PickAsync(CancellationToken token = default) =>
            Task.FromResult(string.IsNullOrEmpty(PickedFolder) || !Directory.Exists(PickedFolder)
                ? new FolderPickerResult(null, new OperationCanceledException("No folder was picked."))
                : new FolderPickerResult(new Folder(PickedFolder, System.IO.Path.GetFileName(PickedFolder)), null));
    }
}

namespace CommunityToolkit.Maui.Views
{
    /// <summary>Content shown over a page until it is closed.</summary>
    [ContentProperty(nameof(Content))]
    public partial class Popup : Element
    {
        private readonly TaskCompletionSource<object> closed = new();

        public View Content { get; set; }
        public Color Color { get; set; }
        public Size Size { get; set; }
        public bool CanBeDismissedByTappingOutsideOfPopup { get; set; } = true;
        public Microsoft.Maui.Primitives.LayoutAlignment VerticalOptions { get; set; }
        public Microsoft.Maui.Primitives.LayoutAlignment HorizontalOptions { get; set; }

        internal Task<object> Result => closed.Task;

        public Task CloseAsync(object result = null, CancellationToken token = default)
        {
            closed.TrySetResult(result);
            return Task.CompletedTask;
        }

        public void Close(object result = null) => closed.TrySetResult(result);
    }

    public static partial class PopupExtensions
    {
        /// <summary>Shows the popup over the page (the page keeps it as its open popup).</summary>
        public static void ShowPopup(this Page page, Popup popup)
        {
            popup.Parent = page;
        }

        public static Task<object> ShowPopupAsync(this Page page, Popup popup, CancellationToken token = default)
        {
            page.ShowPopup(popup);
            return popup.Result;
        }
    }
}

namespace CommunityToolkit.Maui.Converters
{
    public partial class InvertedBoolConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture) => value is bool b ? !b : value;
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => value is bool b ? !b : value;
    }
}

namespace CommunityToolkit.Maui.Behaviors
{
    /// <summary>Tints an image or image button; with no renderer, it keeps the colour.</summary>
    public partial class IconTintColorBehavior : Behavior<View>
    {
        public static readonly BindableProperty TintColorProperty = BindableProperty.Create(nameof(TintColor), typeof(Color), typeof(IconTintColorBehavior));
        public Color TintColor { get => (Color)GetValue(TintColorProperty); set => SetValue(TintColorProperty, value); }
    }
}
