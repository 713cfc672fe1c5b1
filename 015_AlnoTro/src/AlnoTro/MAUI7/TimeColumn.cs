/*
 * Builds a Telerik time column for grid items whose value is a DateTime. It binds the column to
 * the item's database column and applies the shared time format and cell style that the item
 * column base supplies.
 */
using System;
using Color = Microsoft.Maui.Graphics.Color;
using DataGridColumn = Telerik.Maui.Controls.DataGrid.DataGridColumn;
using DataGridTextColumn = Telerik.Maui.Controls.DataGrid.DataGridTextColumn;
using DataGridStyle = Telerik.Maui.Controls.DataGrid.DataGridStyle;
using DataGridTimeColumn = Telerik.Maui.Controls.DataGrid.DataGridTimeColumn;

namespace AlnoTro.MAUI7;

public class TimeColumn<T> : ItemColumn<T, DateTime>
    where T : Item
{
    public TimeColumn(string propertyName, string label)
        : base(propertyName, label)
    {
    }

    protected override DataGridColumn GetDataGridColumn()
    {
        var dataGridColumn = new DataGridTimeColumn();

        dataGridColumn.PropertyName = DatabaseColumn;
        dataGridColumn.CellContentFormat = ConstantsAndOperators.Formats.TimeCellFormat();

        // A null style passes this cast unchanged, but any other value that is not a DataGridStyle
        // throws InvalidCastException while the column is built.
        dataGridColumn.CellContentStyle = (DataGridStyle)GetDataGridStyle();

        return dataGridColumn;
    }
}
