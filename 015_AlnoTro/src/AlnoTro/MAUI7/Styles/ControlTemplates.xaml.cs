using Telerik.Maui.Controls.Chat;

namespace AlnoTro.MAUI7.Styles;

public partial class ControlTemplates
{

}
