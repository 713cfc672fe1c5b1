using AlnoTro.MAUI7;

namespace AlnoTro.MAUI8;

public partial class DataTemplates : ResourceDictionary
{
	/// <summary>
	/// Creates an instance of <see cref="DataTemplates"/>.
	/// </summary>
	public DataTemplates()
	{
		InitializeComponent();
	}

	/// <summary>
	/// Builds the view of a <see cref="CurrencyShort"/>: a styled border holding its symbol above its code.
	/// </summary>
	/// <param name="borderStyleKey">Resource key of the style applied to the border.</param>
	internal View CreateCurrencyShortView(string borderStyleKey)
	{
		var border = new Border();
		// The key is looked up in this dictionary first, then in the application resources; if
		// neither holds it, the border keeps its default style.
		if (TryGetValue(borderStyleKey, out var style)
			|| (Application.Current?.Resources.TryGetValue(borderStyleKey, out style) ?? false))
		{
			// A resource under the key that is not a Style yields null here, clearing any style.
			border.Style = style as Style;
		}

		var symbolLabel = new Label();
		// Bindings resolve against the inherited BindingContext, expected to be a CurrencyShort.
		symbolLabel.SetBinding(Label.TextProperty, nameof(CurrencyShort.symbol));

		var codeLabel = new Label();
		codeLabel.SetBinding(Label.TextProperty, nameof(CurrencyShort.code));

		var stack = new VerticalStackLayout();
		stack.Children.Add(symbolLabel);
		stack.Children.Add(codeLabel);

		border.Content = stack;
		return border;
	}
}
