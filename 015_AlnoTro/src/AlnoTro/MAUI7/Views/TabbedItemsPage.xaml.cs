using Microsoft.Maui.Graphics.Text;
using Microsoft.Maui.Layouts;
using System.Runtime.CompilerServices;

namespace AlnoTro.MAUI7.Views;

public partial class TabbedItemsPage
{

}
