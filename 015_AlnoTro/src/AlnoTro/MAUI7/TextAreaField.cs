/*
 * Holds the values that the text-area Editor template binds to.
 */
namespace AlnoTro.MAUI7
{
    public class TextAreaField : Field
    {
        #region properties

        public new string? Value { get; set; }
        /// <summary>
        /// Defaults to 200 units high.
        /// </summary>
        public double Height { get; set; } = 200F;
        public double TextSize { get; set; } = Microsoft.Maui.Font.Default.Size;
        public bool IsEnabled { get; set; } = true;

        #endregion
    }
}
