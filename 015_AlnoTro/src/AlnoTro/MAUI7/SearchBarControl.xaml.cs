using Microsoft.Maui.Graphics;
using AlnoTro.MAUI7.Controls;
using static AlnoTro.MAUI7.Controls.IHeaderGrid;

namespace AlnoTro.MAUI7
{
    public partial class SearchBarControl
    {
    }

}
