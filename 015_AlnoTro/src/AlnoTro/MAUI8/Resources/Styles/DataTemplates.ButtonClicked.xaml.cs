using AlnoTro.MAUI7;
using System.Windows.Input;

namespace AlnoTro.MAUI8.Resources.Styles;

/// <summary>
/// Data templates and event handlers for the data entry controls.
/// </summary>
public partial class DataTemplates : ResourceDictionary
{
    /// <summary>
    /// This handles a click event on the button and launches the 
    /// command passed to it.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Button_Clicked(object sender, EventArgs e)
    {
        // Does nothing unless the sender is an ImageButton bound to an IFormField that supplies a
        // command; the field's CommandParameter is passed through as the execute argument.
        if((sender as ImageButton)?.BindingContext is IFormField _Field && _Field.OnClickCommand is ICommand _Command)
        {
            (_Command as Command)?.Execute(_Field.CommandParameter);
        }
    }
}
