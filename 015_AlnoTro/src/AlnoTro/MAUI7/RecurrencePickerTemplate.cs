#pragma warning disable CA1416

using CommunityToolkit.Maui.Markup;
using Microsoft.Maui.Converters;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7;

/// <summary>
/// A DataTemplate whose content is built in code rather than XAML, so it can be handed to any
/// control that accepts a template.
/// </summary>
class RecurrencePickerTemplate : DataTemplate
{
    /// <summary>
    /// Passing the factory to the base constructor means each time the template is instantiated
    /// LoadTemplate runs again, so every instance gets its own fresh view tree instead of sharing
    /// one.
    /// </summary>
    public RecurrencePickerTemplate() : base(() => LoadTemplate()) { }
    /// <summary>
    /// Builds the whole control tree in one expression with the toolkit's fluent markup helpers.
    /// The paths are given through nameof so that renaming a RecurrenceFieldPicker member breaks
    /// the build instead of silently breaking a binding. The same Picker configuration
    /// (ItemDisplayBinding on DisplayName) is used for both the rule list and the daily count list,
    /// so both item types must expose DisplayName. The numeric keyboard is obtained by converting
    /// the string "Numeric" with KeyboardTypeConverter, and the occurrences Entry turns off text
    /// prediction.
    /// </summary>
    static View LoadTemplate()
    {
        // The children are added through the grid's collection initializer and placed by their Row
        // calls. Row 2 holds three empty VerticalStackLayouts alongside the weekday strip, and
        // those empty stacks contribute no size to the Auto row. The series block is its own
        // nested grid with fixed 50-unit label and entry columns and a star column. The "until"
        // date picker spans columns 1 and 2 so it gets the remaining width. The monthly row's
        // RadDatePicker is hidden separately through BoolIsUntilChosen, so it can vanish while the
        // rest of that row stays visible.
        Grid layout = new ()
        {
            new Picker() { ItemDisplayBinding = new Binding(nameof(RecurrenceFieldPicker.DisplayName)) }
                .Row(0)
                .Bind(Picker.ItemsSourceProperty, nameof(RecurrenceFieldPicker.DisplayRule))
                .Bind(Picker.SelectedItemProperty, nameof(RecurrenceFieldPicker.CurrentRule), mode: BindingMode.TwoWay)
                .Bind(VisualElement.IsEnabledProperty, nameof(RecurrenceFieldPicker.IsEditable)),
            new Grid
            {
                new Label()
                    .Text(ConferenceLogicLabel.Occurrences.ToString())
                    .Column(0).Row(0)
                    .Start().CenterVertical(),
                new Entry()
                    .Column(1).Row(0)
                    .Bind(Entry.TextProperty, nameof(RecurrenceFieldPicker.FieldValue), mode: BindingMode.TwoWay)
                    .Set(Entry.IsTextPredictionEnabledProperty, false)
                    .Set(Entry.KeyboardProperty, new KeyboardTypeConverter().ConvertFromInvariantString(nameof(Keyboard.Numeric)))
                    .Set(Entry.HorizontalTextAlignmentProperty, TextAlignment.Center)
                    .CenterVertical()
                    .MarginVertical(15)
                    .Bind(VisualElement.IsEnabledProperty, nameof(RecurrenceFieldPicker.IsEditable)),
                new Label().Bind(Label.TextProperty, nameof(RecurrenceFieldPicker.Label))
                .Column(2).Row(0)
                .Start().CenterVertical(),
                new Label().Text(ConferenceLogicLabel.Until.ToString()).Row(1).Column(0)
                .Start().CenterVertical(),
                new RadDateTimePicker()
                    .Column(1).ColumnSpan(2).Row(1)
                    .Bind(RadDateTimePicker.DateProperty,mode:BindingMode.TwoWay,  path: nameof(RecurrenceFieldPicker.SeriesEndsDateTimeOffset))
                    .SpinnerFormat(CyneNo.Domain.FormatHelper.DateTimeFormatDateOnly)
                    .Bind(VisualElement.IsEnabledProperty, nameof(RecurrenceFieldPicker.IsEditable))
                    .IsClearButtonVisible()                
            }.Row(1)
            .Columns(new GridLength(50), new GridLength(50), GridLength.Star)
            .Rows(GridLength.Auto, GridLength.Auto)
            .Bind(VisualElement.IsVisibleProperty, nameof(RecurrenceFieldPicker.ShowSeriesElement)),
            new VerticalStackLayout().Row(2),
            new VerticalStackLayout
              {
                new Grid
                {
                    // Each of the seven buttons shows the first letter of its enum name, for
                    // example "Monday"[..1] gives "M". Sunday is placed in column 0, so the strip
                    // reads S M T W T F S. The command parameter is the day name string itself,
                    // for example "Monday", because parameterSource is that string and no
                    // parameter path is given. Both colour bindings watch DayStringCollection and
                    // pass a ConvertB built from the first three letters, for example "Mon". A
                    // colour change therefore depends on DayStringCollection raising a property
                    // change, not on the command alone. When adding or reordering days, the column
                    // index, the command parameter and both converter parameters must all be
                    // updated together.
                    new Button()
                        .Text(DaysOfTheWeek.Monday.ToString()[..1]).Column(1)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Monday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Monday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Monday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Tuesday.ToString()[..1]).Column(2)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Tuesday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Tuesday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Tuesday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Wednesday.ToString()[..1]).Column(3)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Wednesday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Wednesday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Wednesday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Thursday.ToString()[..1]).Column(4)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Thursday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Thursday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Thursday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Friday.ToString()[..1]).Column(5)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Friday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Friday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Friday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Saturday.ToString()[..1]).Column(6)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Saturday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Saturday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Saturday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                    new Button()
                        .Text(DaysOfTheWeek.Sunday.ToString()[..1]).Column(0)
                        .BindCommand(nameof(RecurrenceFieldPicker.DaySelectCommand), parameterSource: nameof(DaysOfTheWeek.Sunday))
                        .Bind(Button.BackgroundColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverter,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Sunday.ToString()[..3]))
                        .Bind(Button.TextColorProperty,nameof(RecurrenceFieldPicker.DayStringCollection),converter:CyneNo.Chaos.StyleHelper.PELTERIAGlobal.DayListToColourConverterContrast,
                            converterParameter: new CyneNo.Chaos.StyleHelper.ConvertB(DaysOfTheWeek.Sunday.ToString()[..3]))
                        .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                }.Columns(GridLength.Auto, GridLength.Auto, GridLength.Auto, GridLength.Auto, GridLength.Auto, GridLength.Auto, GridLength.Auto),
              }
            .Row(2)
            .MarginTop(7)
            .Bind(VisualElement.IsVisibleProperty, nameof(RecurrenceFieldPicker.BoolIsWeekChosen)),
            new VerticalStackLayout().Row(2),
            new VerticalStackLayout().Row(2),
            new HorizontalStackLayout
            {
                new Label()
                    .Bind(Label.TextProperty,nameof(RecurrenceFieldPicker.SeriesDayHeader))
                    .CenterVertical(),
                new Picker() { ItemDisplayBinding = new Binding(nameof(RecurrenceFieldPicker.DisplayName)) }
                    .MarginLeft(7)
                    .Bind(Picker.ItemsSourceProperty,nameof(RecurrenceFieldPicker.DailyCountOptions))
                    .Bind(Picker.SelectedItemProperty, nameof(RecurrenceFieldPicker.SelectedCountOptions), mode: BindingMode.TwoWay)
                    .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
                new RadDatePicker()
                    .Set(RadDatePicker.SpinnerFormatProperty, CyneNo.Domain.FormatHelper.DateFormatDateOnly)
                    .Bind(RadDatePicker.DateProperty,mode:BindingMode.TwoWay,  path:nameof(RecurrenceFieldPicker.SeriesEndsDateAsDate))
                    .Bind(RadDatePicker.IsVisibleProperty, nameof(RecurrenceFieldPicker.BoolIsUntilChosen))
                    .Bind(VisualElement.IsEnabledProperty,nameof(RecurrenceFieldPicker.IsEditable)),
            }.Row(3)
            .Bind(VisualElement.IsVisibleProperty,nameof(RecurrenceFieldPicker.BoolIsMonthChosen))
            .Set(Grid.MarginProperty, new Thickness(0, 7, 0, 0))
        };

        // Columns and Rows change the grid in place and return it for chaining, so the returned
        // value is discarded. The four Auto rows match the Row(0) to Row(3) indices used by the
        // sections above. Each row sizes to its content, so a section whose IsVisible binding
        // turns false takes no height.
        _ = layout.Columns(GridLength.Star).Rows(GridLength.Auto, GridLength.Auto, GridLength.Auto, GridLength.Auto);
        // The grid is the root view of each template instance; its BindingContext is left unset
        // here, so all the name-based bindings resolve against whatever context the hosting
        // control passes down.
        return layout;
    }
}
