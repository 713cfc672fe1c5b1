using System.Windows.Forms;
using Act.UI;

namespace TeldaFen.Grid
{
    public partial class ImportData : BaseDialog
    {
    }
}
