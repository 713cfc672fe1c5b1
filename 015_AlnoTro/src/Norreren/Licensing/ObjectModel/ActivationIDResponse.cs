/*
 * Licensing response holding one activation id, built from a server XML reply by
 * Extensions.Deserialize and checked by IsValid.
 */
using Champ.Core;


namespace Norreren.Licensing.ObjectModel
{
    public class ActivationIDResponse : LicensingObject
    {
        /// <summary>
        /// Deserialize rejects text with fewer '|' fields than this, which guarantees that
        /// fields[0] exists in the private constructor.
        /// </summary>
        private const int EXPECTED_PARTS_LENGTH = 1;

        /// <summary>
        /// Empty, so no per-element tag rewriting happens before parsing.
        /// </summary>
        private static readonly string[] arrayKeys = new string[] { };

        public static bool Deserialize(string xmlData, out ActivationIDResponse licenseInfo, out string errorMessage)
        {
            return Extensions.Deserialize(xmlData, arrayKeys, EXPECTED_PARTS_LENGTH, (a) => { return new ActivationIDResponse(a); }, out licenseInfo, out errorMessage);
        }

        public ActivationIDResponse()
        {
            // Nothing
        }

        private ActivationIDResponse(string[] fields)
        {
            // Extra fields are ignored; for example, text "A1|X" gives ActivationId "A1".
            ActivationId = fields[0];
        }

        public string ActivationId { get; set; }

        public override bool IsValid(out string errorMessage)
        {
            if (ActivationId.IsEmpty())
            {
                errorMessage = XF.Resources.ERROR_MISSING_ACTIVATION_ID;
                return false;
            }
            else
            {
                errorMessage = null;
                return true;
            }
        }
    }
}
