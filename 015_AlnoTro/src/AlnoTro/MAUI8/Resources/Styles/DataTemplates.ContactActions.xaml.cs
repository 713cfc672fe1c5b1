/*
 * Builds, in code, the row template for a list of ContactRecipient items, and handles the contact
 * action buttons. Each click handler takes the ReferenceData from the clicked button and passes it
 * to the RolodexModel found in the binding context four parents up.
 */
using Champ.Core.Services;
using AlnoTro.MAUI;
using AlnoTro.MAUI.CustomControls;
using AlnoTro.MAUI7.MergeMail;
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI8.Resources.Styles;

	public partial class DataTemplates : ResourceDictionary
	{
		/// <summary>
		/// Each read of this property returns a new DataTemplate, whose factory builds a fresh grid
		/// per item; the two star columns split equally the width left after the auto-sized
		/// checkbox and status columns.
		/// </summary>
		public static DataTemplate RecipientTemplate => new DataTemplate(() =>
		{
			var grid = new Grid
			{
				ColumnDefinitions =
				{
					new ColumnDefinition(GridLength.Auto),
					new ColumnDefinition(GridLength.Star),
					new ColumnDefinition(GridLength.Star),
					new ColumnDefinition(GridLength.Auto)
				}
			};

			// Disabled, so the checkbox only shows IsSent and the user cannot toggle it.
			var sentBox = new CheckBox { IsEnabled = false };
			sentBox.SetBinding(CheckBox.IsCheckedProperty, new Binding(nameof(ContactRecipient.IsSent), BindingMode.TwoWay));
			grid.Add(sentBox, 0, 0);

			var nameLabel = new Label { VerticalOptions = LayoutOptions.Center };
			nameLabel.SetBinding(Label.TextProperty, new Binding("Contact.fullName"));
			grid.Add(nameLabel, 1, 0);

			var emailLabel = new Label { VerticalOptions = LayoutOptions.Center };
			emailLabel.SetBinding(Label.TextProperty, new Binding("Contact.emailAddress"));
			grid.Add(emailLabel, 2, 0);

			var sentLabel = new Label { Text = "Sent", VerticalOptions = LayoutOptions.Center };
			// The Sent and error labels share the last column, and each shows only while its flag
			// is true.
			sentLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(ContactRecipient.IsSent)));

			var errorLabel = new Label { TextColor = Colors.Red, VerticalOptions = LayoutOptions.Center };
			errorLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(ContactRecipient.IsFailed)));
			errorLabel.SetBinding(Label.TextProperty, new Binding(nameof(ContactRecipient.ErrorMessage)));
			errorLabel.SetBinding(ToolTipProperties.TextProperty, new Binding(nameof(ContactRecipient.ErrorMessage)));

			var status = new HorizontalStackLayout { sentLabel, errorLabel };
			grid.Add(status, 3, 0);

			return grid;
		});

		private void OnClickButtonCall(object sender, EventArgs e)
		{
			// If any of the four parents is null or the context there is not a RolodexModel, the
			// click is ignored, so this depth must match how the button is nested in its template.
			if (sender is Button button && button.BindingContext is ReferenceData rec)
			{
				(button.Parent?.Parent?.Parent?.Parent?.BindingContext as RolodexModel)?.PhoneRowClick(rec);
			}
		}

		private void OnClickButtonEmail(object sender, EventArgs e)
		{
			if (sender is Button button && button.BindingContext is ReferenceData rec)
			{
				(button.Parent?.Parent?.Parent?.Parent?.BindingContext as RolodexModel)?.EmailRowClick(rec);
			}
		}

		private void OnClickInternetLink(object sender, EventArgs e)
		{
			if (sender is Button button && button.BindingContext is ReferenceData rec)
			{
				(button.Parent?.Parent?.Parent?.Parent?.BindingContext as RolodexModel)?.InternetLinkClick(rec);
			}
		}

		private void OnClickShowMap(object sender, EventArgs e)
		{
			if (sender is Button button && button.BindingContext is ReferenceData rec)
			{
				(button.Parent?.Parent?.Parent?.Parent?.BindingContext as RolodexModel)?.ShowMapClick(rec);
			}
		}
	}
