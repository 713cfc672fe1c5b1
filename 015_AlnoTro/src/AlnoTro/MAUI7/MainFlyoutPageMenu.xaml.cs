/*
 * Defines flyout menu entries that navigate when clicked. One kind resolves a view model of type T
 * from Champ.Core.Services and navigates to it; the other resolves a page of type T and shows or
 * pushes it on the current CustomNavigationPage. Both set IsLoading before and after the work, do
 * nothing when there is no current navigation page, and expose a WithLine that returns the derived
 * type for chaining.
 */
namespace AlnoTro.MAUI7;

public abstract class MainFlyoutPageItem : FlyoutPageItem
{
    public MainFlyoutPageItem(string title, string icon) : base(title, icon)
    {
    }

    public MainFlyoutPageItem(string title, string icon, Type type) : base(title, icon, type)
    {
    }
}

public class ViewModelFlyoutPageItem<T>(string title, string icon) : MainFlyoutPageItem(title, icon) where T : ContentViewModel
{
    public override Task OnClicked()
    {
        IsLoading = true;
        // The lambda is invoked immediately and its task is returned unawaited, so IsLoading is
        // reset as soon as the task exists.
        var task = new Func<Task>(() =>
        {
            var navigationPage = CustomNavigationPage.Current;
            if (navigationPage == null)
                return Task.CompletedTask;

            var viewModel = Champ.Core.Services.Get<T>();
            return this.RunOnUIThreadAsync(() =>
            {
                if (navigationPage == null)
                    return viewModel.NavigateTo();

                // With PopToRoot set, the navigation page's Show receives the view model;
                // otherwise the view model navigates itself.
                if (PopToRoot)
                    return navigationPage.Show(viewModel);

                return viewModel.NavigateTo();
            });
        })();
        IsLoading = false;
        return task;
    }

    /// <summary>
    /// Hides the base WithLine so chained calls keep the generic item type.
    /// </summary>
    public new ViewModelFlyoutPageItem<T> WithLine()
    {
        base.WithLine();
        return this;
    }
}

public class MainFlyoutPageItem<T> : MainFlyoutPageItem where T : ContentPage
{
    public MainFlyoutPageItem(string title, string icon) : base(title, icon, typeof(T))
    {
    }

    public async override Task OnClicked()
    {
        IsLoading = true;

        CustomNavigationPage navigationPage = CustomNavigationPage.Current;
        if (navigationPage == null)
            await Task.CompletedTask;
        else
            await this.RunOnUIThreadAsync(() =>
            {
                // The page is resolved inside the UI-thread callback rather than before
                // dispatching.
                var page = Champ.Core.Services.Get<T>();
                if (navigationPage == null)
                    return this.NavigateTo(page);

                // PopToRoot picks Show; otherwise the page is pushed onto the current stack.
                if (PopToRoot)
                    return navigationPage.Show(page);

                return navigationPage.PushAsync(page);
            });

        IsLoading = false;
    }

    public new MainFlyoutPageItem<T> WithLine()
    {
        base.WithLine();
        return this;
    }
}
