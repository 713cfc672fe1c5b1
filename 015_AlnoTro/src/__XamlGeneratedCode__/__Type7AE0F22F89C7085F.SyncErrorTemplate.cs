/*
 * Builds one small label that shows a single sync error as one line of formatted text: the date,
 * category and message, each read from the binding context and wrapped in fixed separator text.
 * The bindings use property names of ActSyncServiceProgressItemError, so the label shows values
 * only once its BindingContext is given such an item.
 */
using AlnoTro.MAUI7;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__;

public partial class __Type7AE0F22F89C7085F
{
	private sealed partial class SyncErrorTemplate
	{
		/// <summary>
		/// Returns a new, unbound Label on each call, typed as object; the caller assigns the
		/// BindingContext.
		/// </summary>
		internal object CreateErrorLabel()
		{
			// Spans show in the order they are added below, not the order they are created here.
			global::Microsoft.Maui.Controls.Span leadingSeparatorSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span dateSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span dateSeparatorSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span categoryLeadingSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span categorySpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span categorySeparatorSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.Span messageSpan = new global::Microsoft.Maui.Controls.Span();
			global::Microsoft.Maui.Controls.FormattedString formattedText = new global::Microsoft.Maui.Controls.FormattedString();
			global::Microsoft.Maui.Controls.Label label = new global::Microsoft.Maui.Controls.Label();
			label.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 9d);
			label.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
			label.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
			label.SetValue(global::Microsoft.Maui.Controls.Label.LineBreakModeProperty, global::Microsoft.Maui.LineBreakMode.WordWrap);
			// Bound by property name, so each error row can take its own text color from its item.
			label.SetBinding(global::Microsoft.Maui.Controls.Label.TextColorProperty, nameof(ActSyncServiceProgressItemError.Color));
			// aa.aop.젃젞() opens both the date and category groups, and aa.aop.젥젂() closes each,
			// giving: lead, Date, separator, lead, Category, separator, Message.
			leadingSeparatorSpan.SetValue(global::Microsoft.Maui.Controls.Span.TextProperty, aa.aop.젃젞());
			formattedText.Spans.Add(leadingSeparatorSpan);
			dateSpan.SetBinding(global::Microsoft.Maui.Controls.Span.TextProperty, nameof(ActSyncServiceProgressItemError.Date));
			formattedText.Spans.Add(dateSpan);
			dateSeparatorSpan.SetValue(global::Microsoft.Maui.Controls.Span.TextProperty, aa.aop.젥젂());
			formattedText.Spans.Add(dateSeparatorSpan);
			categoryLeadingSpan.SetValue(global::Microsoft.Maui.Controls.Span.TextProperty, aa.aop.젃젞());
			formattedText.Spans.Add(categoryLeadingSpan);
			categorySpan.SetBinding(global::Microsoft.Maui.Controls.Span.TextProperty, nameof(ActSyncServiceProgressItemError.Category));
			formattedText.Spans.Add(categorySpan);
			categorySeparatorSpan.SetValue(global::Microsoft.Maui.Controls.Span.TextProperty, aa.aop.젥젂());
			formattedText.Spans.Add(categorySeparatorSpan);
			// Message comes last, so long text wraps onto the following lines under WordWrap.
			messageSpan.SetBinding(global::Microsoft.Maui.Controls.Span.TextProperty, nameof(ActSyncServiceProgressItemError.Message));
			formattedText.Spans.Add(messageSpan);
			// Set after all seven spans are added.
			label.SetValue(global::Microsoft.Maui.Controls.Label.FormattedTextProperty, formattedText);
			return label;
		}
	}
}
