/*
 * Responds to the grid's first data-binding-complete event by asking the view model to format and
 * auto-size the grid, then disables itself so later rebinds skip that step.
 */
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI7.DataGrids;

public class DataBindingCompleteCommand<T, TShort> : DataGridCommand where T : Item, IShortable<TShort> where TShort : ShortItem
{
    private readonly BaseDataGridViewModel<T, TShort> viewModel;
    private bool executed = false;

    public DataBindingCompleteCommand(BaseDataGridViewModel<T, TShort> viewModel)
    {
        this.Id = DataGridCommandId.DataBindingComplete;
        this.viewModel = viewModel;
    }

    #region Extras
    private BaseDataGridViewModel<T, TShort> GetViewModel() => viewModel;
    #endregion

    public override bool CanExecute(object parameter)
    {
        // This becomes false after the first run, because executed is never reset.
        return !executed;
    }

    public override async void Execute(object parameter)
    {
        base.Execute(parameter);
        // The flag is set before the await, so a binding that arrives while formatting is still
        // running is already refused.
        executed = true;
        await GetViewModel().formatAndAutoSizeGrid();
    }
}
