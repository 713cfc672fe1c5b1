/*
 * Code-behind handlers for controls in this resource dictionary's templates: one shows the soft
 * keyboard, another routes a record to its view model for removal.
 */
using HHC.MAUI7.UIElements;
using AlnoTro.MAUI7;

namespace AlnoTro.MAUI7.UIElements;

public partial class DataTemplates : ResourceDictionary
{
    private void OnKeyboardRequested( object sender, EventArgs e )
    {
        SoftInputManager.Show();
    }

    private void OnDeleteContactRequested( object sender, EventArgs e )
    {
    }

    private void OnRemoveRecordRequested( object sender, EventArgs e )
    {
        // Acts only when the sender is bound to an activity item and the element three parents up
        // is a ContentView bound to the view model. Otherwise the event is ignored, so changing
        // the template's nesting depth stops removal.
        if( sender is Element element && element.BindingContext is IComprehensiveActivityItem record )
        {
            if( element.Parent?.Parent?.Parent is ContentView contentView && contentView.BindingContext is ComprehensiveActivityViewModel viewModel )
            {
                viewModel.RemoveActivityItemCommand.Execute( record );
            }
        }
    }

    private void OnTextChanged( object sender, EventArgs e ) { }

    private void OnCompleted( object sender, EventArgs e ) { }

    private void OnFormatChanged( int format, string selectedOption ) { }

    private void ControlTemplate_LabelPropertyChanged( object sender, EventArgs e ) { }
}
