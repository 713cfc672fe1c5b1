namespace AlnoTro.MAUI8;

partial class DataTemplates : ResourceDictionary
{
    /// <summary>
    /// Private constructor, so this dictionary can only be created from inside the class itself.
    /// </summary>
    DataTemplates()
    {
        this.InitializeComponent();
    }
}
