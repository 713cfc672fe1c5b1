/*
 * Holds descriptive data for one file attachment as a plain object with settable properties and no
 * behavior.
 */
using System.Text.Json;
using System.Text.Json.Serialization;

namespace AlnoTro.MAUI7
{
    public class Attachment
    {
        public string displayName { get; set; }
        public string fileExtension { get; set; }
        public string fileName { get; set; }
        public long fileSize { get; set; }
        /// <summary>
        /// Nullable, so it may stay unset; nothing here derives it from fileSize.
        /// </summary>
        public string? fileSizeDisplay { get; set; }
        public string? fileType { get; set; }
        public DateTime lastModified { get; set; }
        public bool personal { get; set; }
    }
}
