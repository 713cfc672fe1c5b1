/*
 * Handles a tap on a data grid cell by turning the tapped row into a full item and passing it to
 * the view model. The row object must be a TShort. Its Id is looked up through the view model's
 * Master, and the fetched data goes to the single-click or multi-click handler depending on
 * IsMultiSelectEnabled. Each rejected case is logged and dropped.
 */
using Champ.Core;
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI7.DataGrids;

public class CellTapCommand<T, TShort> : DataGridCommand where T : Item, IShortable<TShort> where TShort : ShortItem
{
    private readonly BaseDataGridViewModel<T, TShort> viewModel;

    public CellTapCommand(BaseDataGridViewModel<T, TShort> viewModel)
    {
        // Setting Id to CellTap is what binds this command to the grid's cell-tap event.
        this.Id = DataGridCommandId.CellTap;
        this.viewModel = viewModel;
    }

    #region Extras
    private BaseDataGridViewModel<T, TShort> GetViewModel() => viewModel;
    #endregion

    public override bool CanExecute(object parameter)
    {
        return true;
    }

    public override async void Execute(object parameter)
    {
        Extensions.Log(this, SomeHelpers.GetParameterType + parameter.GetType().FullName);
        var parameterAsDataGridCellInfo = parameter as DataGridCellInfo;

        if (parameterAsDataGridCellInfo == null)
        {
            Extensions.Log(this, Constants.NullCellObject);
            return;
        }
        else if (parameterAsDataGridCellInfo.Item == null)
        {
            Extensions.Log(this, Constants.NullItemObject);
            return;
        }

        // A row of any other type is logged with its runtime type and ignored.
        var signalItem = parameterAsDataGridCellInfo.Item as TShort;
        if (signalItem == null)
        {
            Extensions.Log(this, SomeHelpers.GetParameterSignalItemType + parameterAsDataGridCellInfo.Item.GetType().FullName + Constants.GetParameterSignalItemTypeExtended);
            return;
        }

        var signalId = signalItem.Id();
        var getResult = await GetViewModel().Master.Get(signalId);
        // A false result means the id was not found, so no click handler runs.
        if (!(bool)getResult)
        {
            Extensions.Log(this, SomeHelpers.GetParameterSignalItemType + signalId + Constants.ItemDoesNotExist);
            return;
        }

        if (!GetViewModel().IsMultiSelectEnabled)
        {
            await GetViewModel().OnClickAsSingle(getResult.Data);
            return;
        }

        // Multi-select also receives the short row item, so the view model gets both forms of the
        // row.
        await viewModel.OnClickAsMultiple(signalItem, getResult.Data);
    }
}
