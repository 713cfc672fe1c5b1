/*
 * Shows a date-offset column's value as a time, using the shared time format and cell style. It
 * binds through the base's property name and turns off user sorting for this column.
 */
using DataGridColumn = Telerik.Maui.Controls.DataGrid.DataGridColumn;
using DataGridTextColumn = Telerik.Maui.Controls.DataGrid.DataGridTextColumn;
using DataGridStyle = Telerik.Maui.Controls.DataGrid.DataGridStyle;
using DataGridTimeColumn = Telerik.Maui.Controls.DataGrid.DataGridTimeColumn;

namespace AlnoTro.MAUI7;
public class TimeOffsetColumn<T> : DateOffsetColumn<T> where T : Item
{
    public TimeOffsetColumn(string propertyName, string label)
        : base(propertyName, label)
    {
    }

    protected override DataGridColumn GetDataGridColumn()
    {
        var dataGridColumn = new DataGridTimeColumn();

        // Unlike TimeColumn, the bound path comes from the inherited GetPropertyName rather than
        // DatabaseColumn.
        dataGridColumn.PropertyName = GetPropertyName();
        dataGridColumn.CellContentFormat = ConstantsAndOperators.Formats.TimeCellFormat();
        dataGridColumn.CanUserSort = false;

        dataGridColumn.CellContentStyle = (DataGridStyle)GetDataGridStyle();

        return dataGridColumn;
    }
}
