/*
 * Hosts the app's tab view and keeps the TabbedPageViewModel's selected tab in step with saved
 * state and with ITabNavigationService. The view-model constructors set the binding context,
 * resolve the navigation service from the app-wide service provider and pick an initial tab. The
 * parameterless constructor clears saved tab state and fills in six default tabs when the
 * XAML-supplied view model has none. Each time the page appears, it restores the last saved tab by
 * matching header text and then publishes the view model to TabState.StackedPage. The public GoTo
 * and query methods forward to the navigation service.
 */
using Telerik.Maui.Controls;
using Microsoft.Maui.Controls;
using Microsoft.Extensions.DependencyInjection;
using System.Collections.ObjectModel;
using AlnoTro.MAUI7.Infrastructure.UI;

namespace AlnoTro.MAUI7.Views;

/// <summary>
/// 탭 페이지의 코드 비하인드
/// RadTabView와 MAUI Shell.TabBar 통합 지원
/// </summary>
public partial class TabbedPage : ContentPage
{
    /// <summary>
    /// Kept directly so that the overload taking content can reach the view model without casting
    /// BindingContext.
    /// </summary>
    private readonly TabbedPageViewModel _viewModel;
    /// <summary>
    /// Every GoTo and selection query on this page forwards to this service.
    /// </summary>
    private readonly ITabNavigationService _tabNavigationService;

    public TabbedPage(TabbedPageViewModel viewModel)
    {
        InitializeComponent();
        _viewModel = viewModel;
        BindingContext = viewModel;
        
        // If there is no current platform application, or the service is not registered, the
        // lookup yields null and the constructor throws.
        _tabNavigationService = IPlatformApplication.Current?.Services.GetService<ITabNavigationService>() 
                               ?? throw new InvalidOperationException("ITabNavigationService not registered");

        // Runs after BindingContext is assigned, because the selection logic reads
        // _viewModel.TabViews.
        InitializeRadTabView();
    }

    public TabbedPage(TabbedPageViewModel viewModel, ContentView contentView) : this(viewModel)
    {
        // Chaining to the main constructor means the service lookup and initial selection finish
        // before the content is replaced.
        _viewModel.UpdateContent(contentView);
    }

    /// <summary>
    /// RadTabView 초기 선택 상태 설정
    /// </summary>
    private void InitializeRadTabView()
    {
        // 초기 선택 상태 설정
        SetInitialRadTabViewSelection();
        
        System.Diagnostics.Debug.WriteLine($"[TabbedPage] RadTabView initialized with {_viewModel.TabViews.Count} tabs");
    }

    /// <summary>
    /// RadTabView에 대한 초기 선택 상태 설정
    /// </summary>
    private void SetInitialRadTabViewSelection()
    {
        // A null collection gives null, and null != true, so both null and empty collections
        // return early.
        if (_viewModel.TabViews?.Any() != true)
            return;

        // 현재 SelectedPage가 설정되어 있으면 해당 탭을 선택
        TabViewItem? targetTab = null;
        
        // A selection already made by the view model is kept as it is.
        if (_viewModel.SelectedPage != null)
        {
            targetTab = _viewModel.SelectedPage;
        }
        else
        {
            // SelectedPage가 없으면 첫 번째 탭을 선택
            targetTab = _viewModel.TabViews.FirstOrDefault();
            // Writes the fallback back to the view model so that it and the tab view agree, for
            // example with tabs Home and Visession, Home becomes SelectedPage.
            _viewModel.SelectedPage = targetTab;
        }

        // RadTabView의 초기 상태 확인
        if (targetTab != null)
        {
            System.Diagnostics.Debug.WriteLine($"[TabbedPage] Initial tab selection: {targetTab.HeaderText}");
            System.Diagnostics.Debug.WriteLine($"[TabbedPage] Available tabs: {string.Join(", ", _viewModel.TabViews.Select(t => t.HeaderText))}");
        }
    }

    /// <summary>
    /// Unlike the view-model constructor, this lookup does not throw when the service is missing.
    /// </summary>
    public TabbedPage()
    {
        InitializeComponent();
        _tabNavigationService = IPlatformApplication.Current?.Services.GetService<ITabNavigationService>()!;

        // Ensure clean tab state before any operations
        AppDataService.DeleteTabTaskState();
        // Because saved state is deleted here, a later RestoreTabState finds nothing to restore
        // unless something saves state in between.
        System.Diagnostics.Debug.WriteLine("[TabbedPage] Deleted tab task state for clean session");

        // This runs only when InitializeComponent has already left a TabbedPageViewModel as the
        // binding context; otherwise no tabs are seeded.
        if (this.BindingContext is TabbedPageViewModel viewModel)
        {
            viewModel.IsVisessionSetupVisible = false;
            viewModel.ShowWidgets = false;

            // TabbedPageViewModel가 완성되면 TabNavigationService를 가져와서 연결
            try
            {
                // 가능하면 TabNavigationService를 연결 시도
                // 단, DI나 초기화가 아직 안 돼 있다면 이후에 연결 필요
                if (Handler?.MauiContext?.Services.GetService<ITabNavigationService>() is ITabNavigationService navService)
                {
                    // When Handler or its MauiContext is not set yet, the condition is false and
                    // nothing is connected; any exception is swallowed by the empty catch.
                    viewModel.SetTabNavigationService(navService);
                }
            }
            catch
            {
                // 일부 경우(초기화 이전)는 실패할 수 있으므로 연결은 이후에 수행
            }

            // Tabs are seeded only when none exist, so a populated collection is never
            // overwritten.
            if (viewModel.TabViews == null || viewModel.TabViews.Count == 0)
            {
                // Six tabs are built, and each content page is created immediately; Home starts
                // selected and V- Setup starts hidden.
                viewModel.TabViews = new ObservableCollection<TabViewItem>
            {
                new TabViewItem()
                {
                    Content = new Views.Application.MenuPage(),
                    HeaderText = "Home",
                    IconSource = "home.png",
                    IsSelected = true
                },
                new TabViewItem()
                {
                    Content = new Views.Visession.VisessionMainPage(),
                    HeaderText = "Visession",
                    IconSource = "visession_icon.png"
                },
                new TabViewItem()
                {
                    Content = new Views.Visession.VisessionSetupPage(),
                    HeaderText = "V- Setup",
                    IconSource = "setup_icon.png",
                    IsVisible = false
                },
                new TabViewItem()
                {
                    Content = new Views.Visession.SettingUpPage(),
                    HeaderText = "Task",
                    IconSource = "setting_icon.png"
                },
                new TabViewItem()
                {
                    Content = new Views.Application.SettingsPage(),
                    HeaderText = "Settings",
                    IconSource = "settings_icon.png"
                },
                new TabViewItem()
                {
                    Content = new Views.DeviceSettings.DeviceSettingsMainPage(),
                    HeaderText = "Device",
                    IconSource = "device_icon.png",
                    IsVisible = true
                }
            };
            }
        }
    }

    /// <summary>
    /// tabbedPage 표시 전 이벤트
    /// </summary>
    protected override void OnAppearing()
    {
        // Calls base first, then restores the last saved tab.
        base.OnAppearing();

        // Restore last active tab to prevent resets
        RestoreTabState();

        // Queued on the dispatcher, so StackedPage is set after OnAppearing returns; it is set to
        // null if BindingContext is not the view model.
        Dispatcher.Dispatch(() =>   TabState.StackedPage = this.BindingContext as TabbedPageViewModel);
    }

    private void RestoreTabState()
    {
        // Any failure while loading or matching is swallowed, and the current selection is left
        // unchanged.
        try
        {
            var saved = AppDataService.LoadTabTaskState();
            // Null means no state was saved, for example right after the parameterless constructor
            // deleted it.
            if (saved == null)
                return;

            // Maps the saved tab type to a header, preferring the TabStateService value; a saved
            // Setting with a null SettingTabHeader gives "Settings", and unknown types give
            // "Home".
            string targetTitle = saved.CurrentTab switch
            {
                TabType.Home => TabStateService.HomeTabHeader ?? "Home",
                TabType.Visession => TabStateService.VisessionTabHeader ?? "Visession",
                TabType.Task => TabStateService.TaskTabHeader ?? "Task",
                TabType.Setting => TabStateService.SettingTabHeader ?? "Settings",
                TabType.Device => TabStateService.DeviceTabHeader ?? "Device",
                _ => "Home"
            };

            if (BindingContext is TabbedPageViewModel vm && vm.TabViews is { Count: > 0 })
            {
                // The comparison ignores case, so a target of "settings" matches a tab headed
                // "Settings"; the first match wins.
                var match = vm.TabViews.FirstOrDefault(t => string.Equals(t.HeaderText, targetTitle, StringComparison.OrdinalIgnoreCase));
                if (match != null)
                {
                    // Assigns only on change, to avoid reselecting the tab already shown.
                    if (vm.SelectedPage != match)
                    {
                        vm.SelectedPage = match;
                        System.Diagnostics.Debug.WriteLine($"[TabbedPage] Restored tab selection to '{match.HeaderText}'");
                    }
                }
            }
        }
        catch { }
    }

    /// <summary>
    /// Visession 탭으로 이동
    /// </summary>
    public async Task GoToVisessionTabAsync()
    {
        await _tabNavigationService.GoToTabAsync(TabType.Visession);
    }

    /// <summary>
    /// Settings 탭으로 이동
    /// </summary>
    public async Task GoToSettingsTabAsync()
    {
        await _tabNavigationService.GoToTabAsync(TabType.Setting);
    }

    /// <summary>
    /// Task 탭으로 이동
    /// </summary>
    public async Task GoToTaskTabAsync()
    {
        await _tabNavigationService.GoToTabAsync(TabType.Task);
    }

    /// <summary>
    /// Device 탭으로 이동
    /// </summary>
    public async Task GoToDeviceTabAsync()
    {
        await _tabNavigationService.GoToTabAsync(TabType.Device);
    }

    /// <summary>
    /// 현재 선택된 탭 타입 반환
    /// </summary>
    public TabType? GetSelectedTabType()
    {
        // May return null, as the nullable return type allows.
        return _tabNavigationService.GetSelectedTab();
    }

    /// <summary>
    /// 특정 탭이 선택되었는지 확인
    /// </summary>
    public bool IsTabSelected(TabType tabType)
    {
        return _tabNavigationService.IsTabSelected(tabType);
    }

    /// <summary>
    /// 탭 업데이트 (다른 페이지에서 호출)
    /// </summary>
    public async void UpdateTabs(ContentView contentView)
    {
        // Only SettingUPLayout content is handled; any other content is ignored.
        if (contentView is Views.Visession.SettingUPLayout)
        {
            // Because this method is async void, callers cannot await it, and the content update
            // runs only after the tab switch completes.
            await GoToTaskTabAsync(); // SettingUp 페이지로 이동
            (BindingContext as TabbedPageViewModel)?.UpdateContent(contentView);//이 함수 안에 Task 페이지내 버튼숨김 처리도 포함되어 있다.
        }
    }
}
