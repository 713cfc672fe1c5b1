using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class DataTemplates : ResourceDictionary
{
  private sealed class SelectionCheckBoxTemplate
  {
    /// <summary>
    /// Each call builds a new CheckBox, so every cell gets its own control.
    /// </summary>
    internal object CreateContent()
    {
      // CheckBox bound two-way to the selection state of the nearest IDataGridViewModel.
      var checkBox = new CheckBox();
      // FindAncestorBindingContext walks up to the first ancestor whose BindingContext is an
      // IDataGridViewModel, so the cell's own row context is skipped.
      checkBox.SetBinding(CheckBox.IsCheckedProperty, new Binding("IsChecked", BindingMode.TwoWay,
          source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(IDataGridViewModel))));
      return checkBox;
    }
  }
}
