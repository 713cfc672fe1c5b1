namespace AlnoTro.MAUI7.Views
{
    public partial class ControlTemplates : ResourceDictionary
    {
    }
}
