// The app's list page view models and grid columns (missing from the repository): tiles and grids
// of a type's items over BaseMasterViewModel.
using System.Collections.ObjectModel;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.DataGrids;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI7
{
    /// <summary>A list page showing its items as tiles.</summary>
    public class TilesPageViewModel<T, TShort> : BaseMasterViewModel<T, TShort>, ITilesViewModel
        where T : Item, IShortable<TShort> where TShort : ShortItem
    {
        public TilesPageViewModel(IItems<T> master) : base(new BaseMasterPageModel<T, TShort>(master)) { }

        public virtual DataTemplate ItemTemplate => new(() =>
        {
            var name = new Label();
            name.SetBinding(Label.TextProperty, nameof(ShortActItem<ActItem>.Name));
            return name;
        });

        public object SelectedItem { get; set; }

        /// <summary>The page of the tiles: the items of the page shown, loaded when it appears.</summary>
        public override Page ToPage()
        {
            var list = new CollectionView { ItemTemplate = ItemTemplate };
            list.SetBinding(ItemsView.ItemsSourceProperty, nameof(ItemsSource));
            var page = new ContentPage { Title = Title, BindingContext = this, Content = list };
            page.Appearing += async (s, e) => await OnAppearing();
            return page;
        }
    }

    /// <summary>A list page showing its items in a grid, with the grid's commands.</summary>
    public abstract class BaseDataGridViewModel<T, TShort> : BaseMasterViewModel<T, TShort>, IDataGridViewModel
        where T : Item, IShortable<TShort> where TShort : ShortItem
    {
        protected BaseDataGridViewModel(IItems<T> master) : base(new BaseMasterPageModel<T, TShort>(master))
        {
            Commands =
            [
                new CellTapCommand<T, TShort>(this),
                new ColumnsReorderedCommand<T, TShort>(this),
                new DataBindingCompleteCommand<T, TShort>(this),
            ];
        }

        public bool ShowColumnFooters => false;
        public bool ShowGroupFooters => false;
        public bool IsBusy { get; set; }
        public ObservableCollection<ControlCommandBase<RadDataGrid>> Commands { get; }

        /// <summary>The record tapped, with no multiple selection: opened.</summary>
        public virtual Task OnClickAsSingle(T item) => Task.CompletedTask;

        /// <summary>The record tapped while selecting several: selected or let go.</summary>
        public virtual async Task OnClickAsMultiple(TShort shortItem, T item)
        {
            if (SelectedMap().ContainsKey(item.Id)) await SetItemSelected(item.Id, false);
            else await SelectItem(item, true);
        }

        public bool IsGridFormatted { get; private set; }

        /// <summary>Once the grid has its rows, its columns are laid out.</summary>
        public virtual Task formatAndAutoSizeGrid()
        {
            IsGridFormatted = true;
            return Task.CompletedTask;
        }
    }

    public class DataGridViewModel<T, TShort>(IItems<T> master) : BaseDataGridViewModel<T, TShort>(master)
        where T : Item, IShortable<TShort> where TShort : ShortItem { }

    /// <summary>A grid column as it is stored with the model's settings.</summary>
    public class ItemColumn : IItemColumn
    {
        public string PropertyName { get; set; }
        public string Label { get; set; }
        public double Width { get; set; }
    }

    public interface IItemColumn<T> : IItemColumn where T : Item
    {
        ItemColumn ToItemColumn();
    }

    /// <summary>A grid column over a property of T.</summary>
    public abstract class ItemColumn<T, TValue>(string propertyName, string label) : IItemColumn<T> where T : Item
    {
        public string DatabaseColumn { get; } = propertyName;
        public string Label { get; } = label;
        public double Width { get; set; } = 120;

        protected string GetPropertyName() => DatabaseColumn;

        protected virtual object GetDataGridStyle() => new DataGridStyle();

        protected virtual DataGridColumn GetDataGridColumn() => new DataGridTextColumn { PropertyName = DatabaseColumn };

        public DataGridColumn ToDataGridColumn()
        {
            var column = GetDataGridColumn();
            column.HeaderText = Label;
            column.Width = Width;
            return column;
        }

        public ItemColumn ToItemColumn() => new() { PropertyName = DatabaseColumn, Label = Label, Width = Width };
    }

    public class DateOffsetColumn<T>(string propertyName, string label) : ItemColumn<T, DateTimeOffset>(propertyName, label) where T : Item { }

    /// <summary>Formats and messages of the grid (their holder is missing): placeholders made from their names.</summary>
    public static class ConstantsAndOperators
    {
        public static class Formats
        {
            public static string TimeCellFormat() => "ConstantsAndOperators.Formats.TimeCellFormat";
        }
    }

    public static class SomeHelpers
    {
        public const string GetParameterType = nameof(GetParameterType);
        public const string GetParameterSignalItemType = nameof(GetParameterSignalItemType);
    }

    public static class Constants
    {
        public const string NullCellObject = nameof(NullCellObject);
        public const string NullItemObject = nameof(NullItemObject);
        public const string GetParameterSignalItemTypeExtended = nameof(GetParameterSignalItemTypeExtended);
        public const string ItemDoesNotExist = nameof(ItemDoesNotExist);
    }
}
