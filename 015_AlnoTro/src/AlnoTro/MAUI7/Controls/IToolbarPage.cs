/*
 * Pages supply their toolbar items, as Telerik ToolbarItem objects, from one method.
 */
using System.Collections.Generic;
using Telerik.Maui.Controls;
using ToolbarItem = Telerik.Maui.Controls.ToolbarItem;

namespace AlnoTro.MAUI7.Controls
{
    public interface IToolbarPage
    {
        IList<ToolbarItem> GetToolbarItems();
    }
}
