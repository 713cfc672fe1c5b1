/*
 * Builds one category card: a rounded, bordered panel holding a grid, with a caption label in the
 * top row and a wrap panel of fields in the bottom row. Colours, a converter and a field template
 * selector come from static resources through GetStaticResource. That helper hands the lookup the
 * chain of elements as parents, plus name scopes, and asks a StaticResourceExtension for the
 * value. Typed bindings on FormCategory supply the card width, the caption's visibility and text,
 * and the field collection.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.Xaml.Internals;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;

#pragma warning disable 1591

namespace __XamlGeneratedCode__
{
	public partial class __Type7AE0F22F89C7085F
	{
		private sealed partial class 졓
		{
			/// <summary>
			/// Elements are created first, then configured and nested; the border is returned with
			/// the grid set as its content.
			/// </summary>
			internal object 졣()
			{
				var border = new RadBorder();
				var borderScope = new NameScope();
				NameScope.SetNameScope(border, borderScope);
				var grid = new Grid();
				var captionLabel = new Label();
				var fieldsLayout = new RadWrapLayout();

				// Each lookup lists the target element and its enclosing elements, innermost
				// first, so resource search climbs from the element through the border before
				// reaching the outer parents.
				border.BorderColor = (Color)GetStaticResource(aa.aop.쟻(), RadBorder.BorderColorProperty, borderScope, border);
				border.BackgroundColor = (Color)GetStaticResource(aa.aop.졂(), VisualElement.BackgroundColorProperty, borderScope, border);
				border.SetValue(View.MarginProperty, new Thickness(7.0));
				border.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15.0));
				border.SetValue(RadBorder.BorderThicknessProperty, new Thickness(1.0));
				border.SetValue(RadBorder.CornerRadiusProperty, new Thickness(7.0));

				// Each tuple pairs a getter for a path part with a property name, so the binding
				// listens for changes to that property and updates the width.
				var widthBinding = new TypedBinding<global::AlnoTro.MAUI7.FormCategory, double>(
					졣,
					졣,
					new[] { new Tuple<Func<global::AlnoTro.MAUI7.FormCategory, object>, string>(젏, aa.aop.졠젾()) });
				border.SetBinding(VisualElement.WidthRequestProperty, widthBinding);
				// The border binds its context to the inherited item, so bindings set later on the
				// caption and the wrap panel resolve against the category.
				border.SetBinding(BindableObject.BindingContextProperty, new Binding(Binding.SelfPath));

				// One star column with two auto rows: row 0 holds the caption and row 1 holds the
				// fields, each as tall as its content.
				grid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
				grid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Auto)));
				grid.SetValue(View.MarginProperty, new Thickness(0.0));
				grid.SetValue(Grid.ColumnSpacingProperty, 0.0);
				grid.SetValue(Grid.RowSpacingProperty, 0.0);

				captionLabel.SetValue(Grid.ColumnProperty, 0);
				captionLabel.SetValue(Grid.RowProperty, 0);
				captionLabel.TextColor = (Color)GetStaticResource(aa.aop.졎(), Label.TextColorProperty, borderScope, captionLabel, grid, border);
				captionLabel.SetValue(Label.FontSizeProperty, 12.0);

				var visibilityBinding = new TypedBinding<global::AlnoTro.MAUI7.FormCategory, string>(
					젿,
					졣,
					new[] { new Tuple<Func<global::AlnoTro.MAUI7.FormCategory, object>, string>(젂, aa.aop.졏쟺()) });
				// The converter is fetched with a reflected BindingExtension property as the
				// target, because it is assigned to the binding rather than to a bindable
				// property.
				visibilityBinding.Converter = (IValueConverter)GetStaticResource(
					aa.aop.쟵(),
					System.Reflection.RuntimeReflectionExtensions.GetRuntimeProperty(typeof(BindingExtension), aa.aop.제졪()),
					borderScope,
					visibilityBinding, captionLabel, grid, border);
				captionLabel.SetBinding(VisualElement.IsVisibleProperty, visibilityBinding);

				// This uses the same property name as the visibility binding, so the caption's
				// text and its visibility follow one category property.
				var textBinding = new TypedBinding<global::AlnoTro.MAUI7.FormCategory, string>(
					쟿,
					젏,
					new[] { new Tuple<Func<global::AlnoTro.MAUI7.FormCategory, object>, string>(졪, aa.aop.졏쟺()) });
				captionLabel.SetBinding(Label.TextProperty, textBinding);
				captionLabel.SetValue(View.MarginProperty, new Thickness(0.0));
				grid.Children.Add(captionLabel);

				fieldsLayout.SetValue(Grid.ColumnProperty, 0);
				fieldsLayout.SetValue(Grid.RowProperty, 1);
				fieldsLayout.SetValue(Microsoft.Maui.Controls.Layout.PaddingProperty, new Thickness(0.0));
				fieldsLayout.SetValue(View.MarginProperty, new Thickness(0.0));
				fieldsLayout.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Fill);

				// With no setter the binding only reads; each item in the collection becomes a
				// child of the wrap panel.
				var fieldsBinding = new TypedBinding<global::AlnoTro.MAUI7.FormCategory, global::System.Collections.ObjectModel.ObservableCollection<global::AlnoTro.MAUI7.Field>>(
					졉,
					null,
					new[] { new Tuple<Func<global::AlnoTro.MAUI7.FormCategory, object>, string>(졄, aa.aop.졫쟴()) });
				fieldsLayout.SetBinding(BindableLayout.ItemsSourceProperty, fieldsBinding);
				// The selector is stored directly, so each field can get its own template.
				fieldsLayout.SetValue(BindableLayout.ItemTemplateSelectorProperty, GetStaticResource(aa.aop.젏졁(), BindableLayout.ItemTemplateSelectorProperty, borderScope, fieldsLayout, grid, border));
				grid.Children.Add(fieldsLayout);

				border.SetValue(ContentView.ContentProperty, grid);
				return border;
			}

			/// <summary>
			/// Returns the resource for key, whose type the caller casts to, so the resource must
			/// match the type expected there.
			/// </summary>
			private object GetStaticResource(string key, object targetProperty, NameScope scope, params object[] elements)
			{
				// The given elements come first and the fixed outer parents are appended after
				// them.
				var parents = new object[elements.Length + 젹젫.Length];
				Array.Copy(elements, 0, parents, 0, elements.Length);
				Array.Copy(젹젫, 0, parents, elements.Length, 젹젫.Length);

				// Example: with three elements the array has six slots; the loop fills indexes 0
				// to 3 with the border's scope, and indexes 4 and 5 take the two stored scopes.
				var scopes = new INameScope[elements.Length + 3];
				for (int i = 0; i <= elements.Length; i++)
				{
					scopes[i] = scope;
				}
				scopes[elements.Length + 1] = 젏졣젶;
				scopes[elements.Length + 2] = 젹젳;

				var target = new SimpleValueTargetProvider(parents, targetProperty, scopes, false);
				var serviceProvider = new XamlServiceProvider();
				serviceProvider.Add(typeof(IProvideValueTarget), target);
				serviceProvider.Add(typeof(IReferenceProvider), target);

				var extension = new StaticResourceExtension { Key = key };
				return ((IMarkupExtension)extension).ProvideValue(serviceProvider);
			}
		}
	}
}

#pragma warning restore 1591
