/*
 * Creates the data templates resource dictionary and fills it through InitializeComponent.
 */
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7
{
    partial class DataTemplates : ResourceDictionary
    {
        public DataTemplates()
        {
            this.InitializeComponent();
        }

    }
}
