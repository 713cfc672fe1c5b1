/*
 * Builds a data template for a server URL field, a slider that reports drag completion through its
 * own event, and a wrap layout that flows visible children left to right in rows. The template
 * stacks a wrap layout of buttons above a bold entry, binding both to the item's Buttons, Value
 * and IsEntryEnabled members. In the layout, MeasureOverride and ArrangeOverride apply the same
 * row-break rule, so the size reported during measure matches the rows produced during arrange.
 */
using System;
using System.Linq;
using System.Text.Json;
using System.Xml.Linq;
using System.Xml.Schema;
using CommunityToolkit.Maui.Converters;
using CommunityToolkit.Maui.Core;
using Plugin.LocalNotification;
using Plugin.LocalNotification.EventArgs;
using SkiaSharp;
using Telerik.Maui.Controls.Primitives.VirtualList;
using Telerik.Windows.Controls;
using CommunityToolkit.Maui.Behaviors;
using Telerik.Maui;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.Compatibility.Primitives;
using Norreren.MAUI8_Shared;
using AlnoTro.MAUI7;

namespace Microsoft.Maui.Controls;

public partial class DataTemplates : ResourceDictionary
{
    // Field with its buttons wrapped above an editable value
    internal DataTemplate CreateServerUrlFieldTemplate(string buttonTemplateKey)
    {
        // The factory runs once per inflated item, so each item gets its own layout tree whose
        // bindings resolve against that item's BindingContext.
        return new DataTemplate(() =>
        {
            var fieldLayout = new VerticalStackLayout { Spacing = 15 };

            var buttonsLayout = new RadWrapLayout { HorizontalOptions = LayoutOptions.Fill };
            buttonsLayout.SetBinding(BindableLayout.ItemsSourceProperty, nameof(ActServerUrlField.Buttons));
            // The button template is looked up in this dictionary each time the template is
            // inflated, so the key must exist here by then.
            buttonsLayout.SetValue(BindableLayout.ItemTemplateProperty, this[buttonTemplateKey]);
            fieldLayout.Children.Add(buttonsLayout);

            var valueEntry = new Entry { FontAttributes = FontAttributes.Bold };
            Grid.SetColumn(valueEntry, 0);
            Grid.SetRow(valueEntry, 1);
            Grid.SetColumnSpan(valueEntry, 4);
            valueEntry.SetBinding(Entry.TextProperty, nameof(ActServerUrlField.Value));
            valueEntry.SetBinding(VisualElement.IsEnabledProperty, nameof(ActServerUrlField.IsEntryEnabled));
            fieldLayout.Children.Add(valueEntry);

            return fieldLayout;
        });
    }
}

public class CustomSlider : Slider
{
    public CustomSlider()
    {
        // Handle the DragCompleted event
        DragCompleted += OnDragCompleted;
    }

    // Define your custom event
    public event EventHandler SliderDragCompleted;
    
    // Raise the custom event
    protected virtual void OnDragCompleted(object sender, EventArgs e)
    {
        // Re-raises with the original sender and args; with no subscribers the null-conditional
        // call does nothing.
        SliderDragCompleted?.Invoke(sender, e);
    }
}


public class RadWrapLayout_Multiline : RadWrapLayout
{
    protected override Size MeasureOverride(double widthConstraint, double heightConstraint)
    {
        // Example with widthConstraint 100 and children 40x10, 50x20, 30x15: the first two share a
        // row 90 wide and 20 high, then 90+30 exceeds 100, so the third starts a new row and the
        // result is 90x35.
        Size desiredSize = new(0, 0);
        double currentLineWidth = 0;
        double currentLineHeight = 0;
        double maxLineWidth = 0;

        foreach (var child in Children)
        {
            if (child.Visibility != Visibility.Collapsed)
            {
                Size childSize = child.DesiredSize;
                // A child wider than the constraint still gets a row of its own, and that row's
                // width then exceeds the constraint.
                if (currentLineWidth + childSize.Width > widthConstraint)
                {
                    maxLineWidth = Math.Max(maxLineWidth, currentLineWidth);
                    desiredSize.Height += currentLineHeight;
                    currentLineWidth = childSize.Width;
                    currentLineHeight = childSize.Height;
                }
                else
                {
                    currentLineWidth += childSize.Width;
                    currentLineHeight = Math.Max(currentLineHeight, childSize.Height);
                }
            }
        }

        // Closes the last row, which the loop never flushes; with no visible children the size
        // stays 0x0.
        maxLineWidth = Math.Max(maxLineWidth, currentLineWidth);
        desiredSize.Height += currentLineHeight;

        desiredSize.Width = maxLineWidth;
        return desiredSize;
    }

    protected override Size ArrangeOverride(Rect bounds)
    {
        double x = bounds.X;
        double y = bounds.Y;
        double currentLineHeight = 0;
        double parentWidth = bounds.Width;

        foreach (var child in Children)
        {
            if (child.Visibility != Visibility.Collapsed)
            {
                double childWidth = child.DesiredSize.Width;
                double childHeight = child.DesiredSize.Height;

                // A wrap on the very first child adds zero height, because currentLineHeight is
                // still 0.
                if (x + childWidth > parentWidth)
                {
                    // Move to the next line
                    x = bounds.X;
                    y += currentLineHeight;
                    currentLineHeight = 0;
                }

                // Arrange the child
                child.Arrange(new Rect(x, y, childWidth, childHeight));

                // Update X and track the maximum height in the line
                x += childWidth;
                // Row height is the tallest child seen so far, so the next row starts below it.
                currentLineHeight = Math.Max(currentLineHeight, childHeight);
            }
        }

        // Reports the full given bounds regardless of how much space the rows use.
        return bounds.Size;
    }
}
