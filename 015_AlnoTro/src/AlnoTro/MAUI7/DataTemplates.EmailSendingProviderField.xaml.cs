/*
 * Builds the view for an email sending provider field: a list bound to its buttons, then test,
 * sign-out and configure buttons, each bound to a command and shown only while the field's
 * matching flag is true.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class DataTemplates : ResourceDictionary
    {
        /// <summary>
        /// The lambda runs once per instantiation, so each field gets its own controls.
        /// </summary>
        internal static DataTemplate CreateEmailSendingProviderFieldTemplate() => new DataTemplate(() =>
        {
            var buttons = new CollectionView();
            // The bindings set no source, so they resolve against the instance's BindingContext,
            // the field being shown.
            buttons.SetBinding(ItemsView.ItemsSourceProperty, nameof(EmailSendingProviderField.Buttons));

            var testButton = new Button();
            testButton.SetBinding(Button.CommandProperty, nameof(EmailSendingProviderField.SendTestEmailCommand));
            testButton.SetBinding(VisualElement.IsVisibleProperty, nameof(EmailSendingProviderField.IsTestable));

            var signOutButton = new Button();
            signOutButton.SetBinding(Button.CommandProperty, nameof(EmailSendingProviderField.SignOutCommand));
            signOutButton.SetBinding(VisualElement.IsVisibleProperty, nameof(EmailSendingProviderField.IsSignOutable));

            var configureButton = new Button();
            configureButton.SetBinding(Button.CommandProperty, nameof(EmailSendingProviderField.ConfigureCommand));
            configureButton.SetBinding(VisualElement.IsVisibleProperty, nameof(EmailSendingProviderField.IsConfigurable));

            return new VerticalStackLayout
            {
                Children = { buttons, testButton, signOutButton, configureButton }
            };
        });
    }
}
