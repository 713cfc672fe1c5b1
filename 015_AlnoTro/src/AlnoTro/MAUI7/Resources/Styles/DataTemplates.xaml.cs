/*
 * Code-behind for a resource dictionary whose entries come from paired XAML.
 */
using AlnoTro.MAUI7;

namespace AlnoTro.MAUI7.Resources.Styles
{
    public partial class DataTemplates : ResourceDictionary
    {
        public DataTemplates()
        {
            // Loads that XAML; without this call the dictionary stays empty.
            InitializeComponent();
        }
    }
}
