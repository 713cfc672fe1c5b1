// Stands in for Telerik's MAUI DataGrid (not served by NuGet): a grid of rows with its columns and
// commands, the commands run when the grid raises them.
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows.Input;

namespace Telerik.Maui.Controls
{
    /// <summary>A command a control runs for one of its events.</summary>
    public abstract partial class ControlCommandBase<T> : BindableObject, ICommand where T : BindableObject
    {
        public event EventHandler CanExecuteChanged;

        public T Owner { get; internal set; }

        public virtual bool CanExecute(object parameter) => true;

        public virtual void Execute(object parameter) { }

        protected void RaiseCanExecuteChanged() => CanExecuteChanged?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>A grid of the items of its source, one column a property.</summary>
    public partial class RadDataGrid : View
    {
        public static readonly BindableProperty ItemsSourceProperty = BindableProperty.Create(nameof(ItemsSource), typeof(IEnumerable), typeof(RadDataGrid));

        public IEnumerable ItemsSource { get => (IEnumerable)GetValue(ItemsSourceProperty); set => SetValue(ItemsSourceProperty, value); }
        public ObservableCollection<DataGrid.DataGridColumn> Columns { get; } = new();
        public ObservableCollection<ControlCommandBase<RadDataGrid>> Commands { get; } = new();
        public bool AutoGenerateColumns { get; set; } = true;

        /// <summary>Runs the grid's commands of that id with the parameter, as the grid does for its events.</summary>
        public void Raise(DataGrid.DataGridCommandId id, object parameter)
        {
            foreach (var command in Commands.OfType<DataGrid.DataGridCommand>().Where(c => c.Id == id).ToList())
            {
                command.Owner = this;
                if (command.CanExecute(parameter)) command.Execute(parameter);
            }
        }
    }
}

namespace Telerik.Maui.Controls.DataGrid
{
    public enum DataGridCommandId
    {
        Unknown,
        CellTap,
        CellDoubleTap,
        ColumnsReordered,
        DataBindingComplete,
        ItemTap
    }

    public abstract partial class DataGridCommand : ControlCommandBase<RadDataGrid>
    {
        public DataGridCommandId Id { get; set; }
    }

    /// <summary>The cell an event is about: its row's item and its column.</summary>
    public partial class DataGridCellInfo(object item, DataGridColumn column)
    {
        public object Item { get; } = item;
        public DataGridColumn Column { get; } = column;
    }

    /// <summary>How a grid cell looks.</summary>
    public partial class DataGridStyle : BindableObject
    {
        public Color TextColor { get; set; }
        public double FontSize { get; set; }
        public FontAttributes FontAttributes { get; set; }
    }

    public abstract partial class DataGridColumn : BindableObject
    {
        public string PropertyName { get; set; }
        public string HeaderText { get; set; }
        public double Width { get; set; }
        public string CellContentFormat { get; set; }
        public DataGridStyle CellContentStyle { get; set; }
        public bool CanUserSort { get; set; } = true;
    }

    public partial class DataGridTextColumn : DataGridColumn { }

    public partial class DataGridTimeColumn : DataGridColumn { }

    public partial class DataGridDateColumn : DataGridColumn { }

    public partial class DataGridNumericalColumn : DataGridColumn { }

    public partial class DataGridBooleanColumn : DataGridColumn { }
}
