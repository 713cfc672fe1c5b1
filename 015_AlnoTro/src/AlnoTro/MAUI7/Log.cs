/*
 * Stores one log entry in the logs database and renders it in a list. The two-argument constructor
 * stamps each entry with the current time and with the calendar day it was made. An entry converts
 * to the shared object-model Log for sending in a ship-logs request along with device information.
 * ItemTemplate draws one entry as a bordered vertical stack of date, category, bold text and a
 * blank label.
 */
using Localization;
using AlnoTro.ObjectModel;
using Champ.Core;
using Microsoft.Maui.Controls;
using SQLite;
using System;
using System.Threading.Tasks;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7
{
    // Log
    public class Log : Item
    {
        public Log() { }

        /// <summary>
        /// Day is set from today's midnight rather than the current time, so every entry created on
        /// the same calendar day gets the same indexed value.
        /// </summary>
        public Log(string cat, string text)
        {
            Category = cat;
            Text = text;
            Date = DateTime.Now;
            Day = DateTime.Today.Ticks;
        }

        public string Category { get; set; }
        public string Text { get; set; }
        public DateTime Date { get; set; }
        [Indexed] public long Day { get; set; }
        public string AppVersion { get; set; }

        /// <summary>
        /// Copies Id, Category, Text, Date and AppVersion; Day is not carried over to the
        /// serializable form.
        /// </summary>
        public AlnoTro.ObjectModel.Log ToSerializable() => new AlnoTro.ObjectModel.Log()
        {
            Id = Id,
            Category = Category,
            Text = Text,
            Date = Date,
            AppVersion = AppVersion
        };

        public override string ToString() => $"{Category}: {Text}";

        /// <summary>
        /// Ships only this entry, wrapped as a one-element array, and returns whatever result the
        /// REST service's Post gives back.
        /// </summary>
        public async Task<AsyncResult> Ship() => await PELTERIARestService.INSTANCE.Value.Post(new SubscriberShipLogsRequest
        (
            DeviceExtensions.GetDeviceInfo(),
            new AlnoTro.ObjectModel.Log[] { ToSerializable() }
        ));

        /// <summary>
        /// Save, query and delete for entries go through the single shared logs database instance.
        /// </summary>
        protected override DatabaseAbstract GetDatabase() => LogsDatabase.INSTANCE.Value;

        public static readonly DataTemplate ItemTemplate = new DataTemplate(() =>
        {
            Label lblDate = new Label { FontSize = 9, TextColor = Colors.Gray400, HeightRequest = 11 };
            Label lblCategory = new Label { FontSize = 11, TextColor = Colors.Gray500, HeightRequest = 12 };
            Label lblText = new Label { FontSize = 11, TextColor = Colors.Black, FontAttributes = FontAttributes.Bold };
            Label lblError = new Label { FontSize = 11, TextColor = Colors.Black, HeightRequest = 11, Text = "" };

            // Bound by a string name rather than nameof, so renaming the source property would not
            // be caught at compile time.
            lblDate.SetBinding(Label.TextProperty, "DateFormat");
            lblCategory.SetBinding(Label.TextProperty, nameof(Log.Category));
            lblText.SetBinding(Label.TextProperty, nameof(Log.Text));

            VerticalStackLayout vsl = new VerticalStackLayout
            {
                Spacing = 2,
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.Start,

                Children =
                {
                    lblDate,
                    lblCategory,
                    lblText,
                    lblError
                }
            };

            RadBorder border = new RadBorder
            {
                Style = Styles.Get(nameof(Log)),
                BorderColor = Colors.Gray100,
                BorderThickness = 1,
                CornerRadius = 0,
                Margin = new(0, 2),
                Padding = 3,
                HorizontalOptions = LayoutOptions.Fill,

                Content = vsl
            };

            return border;
        });
    }
}
