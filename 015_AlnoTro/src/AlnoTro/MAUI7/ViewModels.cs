// The app's page view models (missing from the repository): the base of every page's view model,
// the loader shown while work runs, and the model behind a list page.
using System.Collections.ObjectModel;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    /// <summary>The view model of a page: its title, loading state and how it is opened.</summary>
    public abstract class ContentViewModel : ObservableObject
    {
        private string title;
        private bool isLoading;

        public virtual string Title { get => title; set => SetProperty(ref title, value); }
        public virtual ImageSource IconImageSource { get; protected set; }
        public bool IsLoading { get => isLoading; set => SetProperty(ref isLoading, value); }

        public virtual Task OnAppearing() => Task.CompletedTask;
        public virtual Task OnDisappearing() => Task.CompletedTask;
        public virtual Task Refresh() => Task.CompletedTask;
        public virtual Task LoadMasterPanelAsync() => Refresh();

        protected Task HandleExceptionAsync(Exception exception, string where)
        {
            this.Log(where + ": " + exception.Message);
            return Task.CompletedTask;
        }

        /// <summary>The page that shows this view model.</summary>
        public virtual Page ToPage() => new ContentPage { Title = Title, BindingContext = this };

        /// <summary>Opens this view model's page.</summary>
        public Task NavigateTo() => NavigationExtensions.NavigateTo(this, ToPage());
    }

    /// <summary>The model behind a list page: its items and when they were last synced.</summary>
    public class BaseMasterPageModel<T, TShort>(IItems<T> master) where T : Item, IShortable<TShort> where TShort : ShortItem
    {
        public IItems<T> Master { get; } = master;
        public DateTime? LastIn { get; set; }
        public DateTime? LastOut { get; set; }

        private static AsyncResult JustNow(DateTime? time, string never)
        {
            if (time == null) return new AsyncResult(never);
            var age = DateTime.Now - time.Value;
            var text = age.TotalMinutes < 1 ? "just now"
                : age.TotalHours < 1 ? $"{(int)age.TotalMinutes} min ago"
                : age.TotalDays < 1 ? $"{(int)age.TotalHours} h ago"
                : time.Value.ToString("g");
            return new AsyncResult(true) { Id = text };
        }

        /// <summary>How long ago items were last pulled in.</summary>
        public AsyncResult JustNowIn() => JustNow(LastIn, "never pulled");

        /// <summary>How long ago changes were last pushed out.</summary>
        public AsyncResult JustNowOut() => JustNow(LastOut, "never pushed");
    }

    /// <summary>A page of the items of a list.</summary>
    public class Pageable<TShort> : List<TShort>
    {
        public Pageable(IEnumerable<TShort> items, int page, int total) : base(items)
        {
            Page = page;
            Total = total;
        }

        public int Page { get; }
        public int Total { get; }
    }
}

namespace AlnoTro.MAUI7.Controls
{
    /// <summary>What is shown while work runs: a text and, where known, how far it is.</summary>
    public class LoaderViewModel : ObservableObject, ILoaderViewModel
    {
        private readonly Stack<string> running = new();
        private bool isLoaderLoading;
        private bool isLoaderProgressVisible;
        private string loaderText;
        private double loaderProgress;

        public bool IsLoaderLoading { get => isLoaderLoading; set => SetProperty(ref isLoaderLoading, value); }
        public bool IsLoaderProgressVisible { get => isLoaderProgressVisible; set => SetProperty(ref isLoaderProgressVisible, value); }
        public string LoaderText { get => loaderText; set => SetProperty(ref loaderText, value); }
        public double LoaderProgress { get => loaderProgress; set => SetProperty(ref loaderProgress, value); }

        public Task<string> LoaderStart(string text)
        {
            var key = Guid.NewGuid().ToString("N");
            lock (running) running.Push(key);
            LoaderText = text;
            IsLoaderLoading = true;
            return Task.FromResult(key);
        }

        public Task LoaderFinish()
        {
            lock (running)
            {
                if (running.Count > 0) running.Pop();
                IsLoaderLoading = running.Count > 0;
            }
            if (!IsLoaderLoading)
            {
                IsLoaderProgressVisible = false;
                LoaderText = null;
            }
            return Task.CompletedTask;
        }

        public Task SetProgress(double pct, string text)
        {
            IsLoaderProgressVisible = true;
            LoaderProgress = pct;
            LoaderText = text;
            return Task.CompletedTask;
        }
    }
}
