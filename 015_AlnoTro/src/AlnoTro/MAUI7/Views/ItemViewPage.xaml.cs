/*
 * Connects an item view model to the item page. SetForm stores the model and wraps it in a
 * page-level form model that is given the page's loader. It then puts the item model into the
 * ivmContainer presenter, makes the wrapper the binding context and awaits its initialization.
 */
using AlnoTro.MAUI7.Controls;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7.Views;

public partial class ItemViewPage : PageLoader
{
    #region ItemViewModel Binding

    private ItemViewModel ivm;

    /// <summary>
    /// データ連動バインディング・セット
    /// </summary>
    public async Task SetForm(ItemViewModel itemModel)
    {
        System.Diagnostics.Debug.WriteLine($"***ItemViewPage:ItemViewModel***");

        ivm = itemModel;

        var formViewModel = new ItemPageFormViewModel(ivm) { Loader = this.Loader };

        // XAML 定義側 { x:Reference ivm }
        this.FindByName<ContentPresenter>("ivmContainer").Content = ivm;

        // This is assigned before initialization is awaited, so the page's bindings already target
        // the wrapper while it loads.
        BindingContext = formViewModel;

        await formViewModel.InitializeAsync();

    }
    #endregion
}



public class ItemPageFormViewModel : PageViewModel
{
    public ItemFormViewModel FormViewModel { get; }

    // FormViewModel をラップしてリレーコマンドを動かす
    public ItemPageFormViewModel(ItemViewModel ivm)   
    {
        FormViewModel = new ItemFormViewModel(ivm);   // 内部で既に非同期ロード

        System.Diagnostics.Debug.WriteLine($"***ItemPageFormViewModel(vm)***");
    }

    /// <summary>
    /// 非同期初期化（Contract 設定・入力補助ロード）
    /// </summary>
    public async Task InitializeAsync()
    {
        // Passing CancellationToken.None means this initialization cannot be cancelled from here.
        await FormViewModel.InitializeAsync(CancellationToken.None);

        System.Diagnostics.Debug.WriteLine($"***ItemPageFormViewModel:InitializeAsync***");
    }

    // データの読込
    public async Task<IEnumerable<FormCategory>> GetFormDataAsync()
    {
        // Passes the key name "ivm.Id" and Sys2.Id as text to GetDataAsyncHelper.
        return await GetDataAsyncHelper("ivm.Id", Sys2.Id.ToString());
    }


}
