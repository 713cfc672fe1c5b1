/*
 * Builds a popup's content in code as a vertical column of close button, criteria list and save
 * button, each bound by property name to members of MergeAdminCriteriasViewModel.
 */
using AlnoTro.MAUI7.MergeAdmin;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI8;

public partial class ControlTemplates : ResourceDictionary
{
    private static View CreateMergeAdminCriteriasPopupContent()
    {
        var closeButton = new Button();
        // No BindingContext is set here, so these paths only resolve once the layout inherits one.
        closeButton.SetBinding(Button.CommandProperty, nameof(MergeAdminCriteriasViewModel.ClosePopupCommand));

        var criteriaList = new CollectionView();
        criteriaList.SetBinding(ItemsView.ItemsSourceProperty, nameof(MergeAdminCriteriasViewModel.ItemsSource));
        criteriaList.SetBinding(ItemsView.ItemTemplateProperty, nameof(MergeAdminCriteriasViewModel.ItemTemplate));

        var saveButton = new Button();
        saveButton.SetBinding(Button.CommandProperty, nameof(MergeAdminCriteriasViewModel.SaveChangesCommand));

        // Child order sets the top-to-bottom order.
        return new VerticalStackLayout
        {
            Children = { closeButton, criteriaList, saveButton }
        };
    }
}
