/*
 * Builds a templated view in code. A ContentView takes its control template from a resource lookup
 * and its context from the inherited item. It then stacks a wrapping list of field buttons above
 * three action buttons, each bound to a command and a visibility flag on that item. Each resource
 * key must resolve when this method runs, or the lookup throws.
 */
namespace __XamlGeneratedCode__
{
	using System.Collections.Generic;
	using System.Resources;
	using System.Runtime.CompilerServices;
	using System.ComponentModel;
	using Microsoft.Maui.Controls;
	using Microsoft.Maui.Controls.Xaml;
	using Microsoft.Maui.Controls.Shapes;
	using Microsoft.Maui.Graphics;
	using Telerik.Maui.Controls;

	[global::Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute("Resources\\Styles\\DataTemplates.xaml")]
	[global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute((global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions)(2))]
	[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
	public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
	{
		internal View CreateEmailSendingProviderFieldView()
		{
			var view = new ContentView();
			// The cast throws InvalidCastException if the key resolves to something other than a
			// ControlTemplate.
			view.ControlTemplate = (ControlTemplate)FindResource(XamlStrings.EmailSendingProviderFieldControlTemplateKey());
			// Binding the view's context to the inherited data item lets the control template and the
			// paths below resolve against that item, so the item has to expose the
			// field-button list, the commands and the visibility flags.
			view.SetBinding(BindableObject.BindingContextProperty, new Binding("."));

			var stack = new VerticalStackLayout { Spacing = 15d };

			var fieldButtons = new RadWrapLayout { HorizontalOptions = LayoutOptions.Fill };
			fieldButtons.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(XamlStrings.FieldButtonsPath()));
			// The item template is set once with SetValue, while the items source is a binding
			// that follows the context.
			fieldButtons.SetValue(BindableLayout.ItemTemplateProperty, FindResource(XamlStrings.FieldButtonItemTemplateKey()));
			stack.Children.Add(fieldButtons);

			// The local function captures stack, so buttons appear in call order below the wrap
			// layout.
			void AddButton(string text, string commandPath, string isVisiblePath, string styleKey)
			{
				var button = new Button { Text = text };
				button.SetBinding(Button.CommandProperty, new Binding(commandPath));
				button.SetBinding(VisualElement.IsVisibleProperty, new Binding(isVisiblePath));
				button.Style = (Style)FindResource(styleKey);
				stack.Children.Add(button);
			}

			AddButton(XamlStrings.FirstActionText(), XamlStrings.FirstActionCommandPath(), XamlStrings.FirstActionVisiblePath(), XamlStrings.FirstActionButtonStyleKey());
			AddButton(XamlStrings.SecondActionText(), XamlStrings.SecondActionCommandPath(), XamlStrings.SecondActionVisiblePath(), XamlStrings.OtherActionButtonStyleKey());
			AddButton(XamlStrings.ThirdActionText(), XamlStrings.ThirdActionCommandPath(), XamlStrings.ThirdActionVisiblePath(), XamlStrings.OtherActionButtonStyleKey());

			view.Content = stack;
			return view;
		}

		/// <summary>
		/// A key present both here and in the application's resources resolves to this dictionary's
		/// entry. If Application.Current is null, or no dictionary has the key,
		/// KeyNotFoundException names the key.
		/// </summary>
		private object FindResource(string key)
		{
			if (TryGetValue(key, out var value))
				return value;
			if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out value))
				return value;
			throw new KeyNotFoundException($"StaticResource not found for key {key}");
		}
	}
}
