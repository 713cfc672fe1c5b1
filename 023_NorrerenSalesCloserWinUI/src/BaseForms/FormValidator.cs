using System.Windows.Forms;
using Norreren.SalesCloser.Shared;

namespace Norreren.SalesCloser.WinUI.BaseForms
{
    /// <summary>
    /// Checks a dialog's fields and marks the ones that fail on the dialog's error provider.
    /// </summary>
    public sealed class FormValidator
    {
        public delegate bool ControlValidator(Control control);

        private FormValidator()
        {
        }

        /// <summary>
        /// True when the field passes; otherwise the error provider shows the message beside it.
        /// A field that passes loses its mark.
        /// </summary>
        public static bool FieldIsValid(ErrorProvider errorProvider, Control control, string message, ControlValidator validator)
        {
            bool isValid = validator(control);
            errorProvider.SetError(control, isValid ? "" : message);
            return isValid;
        }

        /// <summary>
        /// The field holds more than blanks.
        /// </summary>
        public static bool HasTextValidator(Control control)
        {
            return control.Text.Trim().Length > 0;
        }

        /// <summary>
        /// The field's data was found valid beforehand: its Tag holds true.
        /// </summary>
        public static bool IsDataValid(Control control)
        {
            return control.Tag is bool && (bool)control.Tag;
        }

        public static bool IsNumericValidator(Control control)
        {
            return GlobalUtils.isNumeric(control.Text);
        }
    }
}
