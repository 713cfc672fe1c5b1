/*
 * Responds to the grid's columns-reordered command by only logging the runtime type of the
 * parameter it receives. Execute does not use the view model it holds.
 */
using Champ.Core;
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI7.DataGrids;

public class ColumnsReorderedCommand<T, TShort> : DataGridCommand where T : Item, IShortable<TShort> where TShort : ShortItem
{
    private readonly BaseDataGridViewModel<T, TShort> viewModel;

    public ColumnsReorderedCommand(BaseDataGridViewModel<T, TShort> viewModel)
    {
        this.Id = DataGridCommandId.ColumnsReordered;
        this.viewModel = viewModel;
    }

    #region Extras
    private BaseDataGridViewModel<T, TShort> GetViewModel() => viewModel;
    #endregion

    public override bool CanExecute(object parameter)
    {
        // It is always executable, so every reorder reaches the log.
        return true;
    }

    public override void Execute(object parameter)
    {
        Extensions.Log(this, SomeHelpers.GetParameterType + parameter.GetType().FullName);
    }
}
