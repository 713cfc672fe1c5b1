/*
 * Builds the view shown for each task priority item: an icon and the name on one row, with the
 * italic description wrapped below. Each label is bound by property name to the item's binding
 * context. The view is built through the load delegate set in the constructor.
 */
using CommunityToolkit.Maui.Markup;
using Microsoft.Maui.Controls;
using System;

namespace AlnoTro.MAUI7
{
    public class TaskPriorityShortItemTemplate : DataTemplate
    {
        public TaskPriorityShortItemTemplate()
        {
            // MAUI invokes this delegate whenever it needs a new item view, so every item gets its
            // own controls.
            LoadTemplate = CreateTemplate;
        }

        View CreateTemplate()
        {
            
            View cellView = default;
            try
            {
                cellView = new VerticalStackLayout { Spacing = 2 }
                    .ColumnStart()
                    .Margins(left: 4)
                    .Children
                    (
                        new HorizontalStackLayout
                        {
                            new Border
                            {
                                // The bound Icon text is drawn with the icon font family, so its
                                // characters render as icon glyphs.
                                Content = new Label { FontSize = 24, FontFamily = "MaterialDesignIcons" }
                                .Bind(Label.TextProperty, nameof(TaskPriorityShort.Icon))
                            }.Center(),
                            new Label { FontSize = this.Scaled(18), TextColor = DarkModeResources.HighEmphasisText }
                                .Bind(Label.TextProperty, nameof(TaskPriorityShort.name))
                                .Center()
                        }
                        .Top()
                        .Height(this.Scaled(30)),
                        new Label { FontAttributes = FontAttributes.Italic, LineBreakMode = LineBreakMode.WordWrap, FontSize = this.Scaled(14), TextColor = DarkModeResources.HighEmphasisText }
                            .Bind(Label.TextProperty, nameof(TaskPriorityShort.description))
                            .FillExpand()
                    );
            }
            catch (Exception ex)
            {
                // After logging, the method returns the default null view instead of letting the
                // exception escape.
                ex.Log();
            }

            return cellView;
        }
    }
}
