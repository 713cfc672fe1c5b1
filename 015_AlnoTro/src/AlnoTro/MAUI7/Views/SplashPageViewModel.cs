/*
 * Holds the splash page's bindable state. The CommunityToolkit source generator turns each
 * [ObservableProperty] field into a public property that raises change notifications, so the bound
 * page updates whenever a value is assigned.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Microsoft.Extensions.Logging;
using System.Windows.Input;

namespace AlnoTro.MAUI7.Views
{
    public partial class SplashPageViewModel : ObservableObject
    {
        /// <summary>
        /// Greeting shown until Text is reassigned.
        /// </summary>
        [ObservableProperty]
        private string text = "Welcome to PELTERIA";

        [ObservableProperty]
        private bool isSyncProgressVisible;
        [ObservableProperty]
        private ActSyncServiceViewModel? actSyncServiceViewModel;
        [ObservableProperty]
        private string? currentMessage;
        [ObservableProperty]
        private bool isContinueable;
        /// <summary>
        /// Commands are observable too, so assigning a new ICommand rebinds the button.
        /// </summary>
        [ObservableProperty]
        private ICommand? continueCommand;
        [ObservableProperty]
        private bool isSyncNowButtonVisible;
        [ObservableProperty]
        private ICommand? syncNowCommand;
        [ObservableProperty]
        private bool isProgressBarVisible;
        [ObservableProperty]
        private double progress;

    }
}
