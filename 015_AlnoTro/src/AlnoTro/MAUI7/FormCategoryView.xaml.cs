/*
 * Content view whose constructor only loads its XAML-defined layout through InitializeComponent.
 */
using Microsoft.Maui.Controls;
using Microsoft.Maui.Layouts;

namespace AlnoTro.MAUI7;

public partial class FormCategoryView : ContentView
{
    public FormCategoryView()
    {
        InitializeComponent();
    }
}
