/*
 * Holds one queued item of type T with its error state, storing T as serialized text and saving
 * the record each time an error is set.
 */
using SQLiteNetExtensions.Attributes;

namespace AlnoTro.MAUI7
{
    public abstract partial class ActQueuedItem<T> : Item where T : ActItem, new()
    {
        [SQLite.Indexed]
        public int ItemId { get; set; }
        public DateTime Date { get; set; }
        public string? ActId { get; set; }

        // Specifies queued item type.
        public QueueTypes Type { get; set; }

        public string? ErrorMessage { get; set; }
        public DateTime? ErrorAt { get; set; }

        public bool IsTracingEnabled { get; set; }
        public string? RawServerResponse { get; set; }

        /// <summary>
        /// SQLiteNetExtensions serializes Item into the ItemJson text column, so ItemJson has to
        /// stay alongside it.
        /// </summary>
        [TextBlob(nameof(ItemJson))]
        public T? Item { get; set; }
        public string? ItemJson { get; set; }

        public async Task SetErrorMessage(string errorMessage)
        {
            ErrorMessage = errorMessage;
            // The error timestamp is in local time, not UTC.
            ErrorAt = DateTime.Now;
            await UpdateAsync();
        }

        /// <summary>
        /// Unlike the string overload, this also keeps the server's raw response, reformatted by
        /// PrettyJson.
        /// </summary>
        public async Task SetErrorMessage(RestService.Result result)
        {
            ErrorMessage = result.ErrorMessage;
            RawServerResponse = result.RawServerResponse.PrettyJson();
            ErrorAt = DateTime.Now;
            await UpdateAsync();
        }
    }
}
