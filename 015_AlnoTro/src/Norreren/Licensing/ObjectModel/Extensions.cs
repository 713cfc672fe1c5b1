/*
 * Helpers for licensing data: a serial key format test, a YYYYMMDD date conversion, and a
 * two-stage parser. The parser turns a server XML reply into a LicensingXml object, then splits
 * its data text on '|' into fields for a caller-supplied constructor. The public generic
 * Deserialize calls the private one first and builds the object only after parsing and the
 * field-count checks pass.
 */
using System;
using System.Xml;
using Champ.Core;
using Newtonsoft.Json;
namespace Norreren.Licensing.ObjectModel
{
    public static partial class Extensions
    {
        /// <summary>
        /// Exact length a serial number must have, with the prefix included.
        /// </summary>
        public const int KeyLength = 26;

        /// <summary>
        /// For example, with a four-character prefix, 22 more characters are needed. Null or empty
        /// input fails before StartsWith is reached.
        /// </summary>
        public static bool IsValidKeyFormat(this string serialNumber, string prefix)
        {
            if (serialNumber.IsEmpty())
            {
                return false;
            }

            if (!serialNumber.StartsWith(prefix))
            {
                return false;
            }

            return serialNumber.Length == KeyLength;
        }

        private static bool Deserialize(string data, string[] arrayKeys, out LicensingXml xml, out string errorMessage)
        {
            if (data.IsEmpty())
            {
                errorMessage = NullDataMessage;
                xml = null;
                return false;
            }
            else
            {
                var doc = new XmlDocument();

                // Tag rewrites are applied to the raw text before XmlDocument parses it. Each name
                // in arrayKeys also gets its opening tag rewritten using the TAG_L constants.
                data = data.DoReplace(TAG_TOKENS, TAG_T_0)
                           .DoReplace(TAG_0_0, TAG_0);

                foreach (var arrayKey in arrayKeys)
                {
                    data = data.DoReplace($"{TAG_L_0}{arrayKey}{TAG_0}", $"{TAG_L_0}{arrayKey}{TAG_L0}")
                                .DoReplace($"{TAG_L_0}{arrayKey}{TAG_L_0_S}", $"{TAG_L_0}{arrayKey}{TAG_L_0_1}");

                }
                // Failures in XML loading, the XML-to-JSON step or the JSON-to-LicensingXml step
                // all land in the catch and are reported through errorMessage instead of being
                // thrown.
                try
                {
                    doc.LoadXml(data);

                    var json = JsonConvert.SerializeXmlNode(doc, Newtonsoft.Json.Formatting.Indented);
                    xml = JsonConvert.DeserializeObject<LicensingXml>(json);

                    errorMessage = null;
                    return true;
                }
                catch (Exception e)
                {
                    errorMessage = e.Message;
                    xml = null;
                    return false;
                }
            }
        }

        /// <summary>
        /// Each failure sets data to default and returns false with a message. The checks run in
        /// this order: parse, missing data element, empty text, then field count.
        /// </summary>
        public static bool Deserialize<T>(string xmlData, string[] arrayKeys, int expectedPartsLength, Func<string[], T> instantiator, out T data, out string errorMessage) where T : LicensingObject
        {
            if (!Deserialize(xmlData, arrayKeys, out var xml, out errorMessage))
            {
                data = default(T);
                return false;
            }
            else if (xml.data == null)
            {
                data = default(T);
                errorMessage = NullXmlDataMessage;
                return false;
            }
            else if (xml.data.text.IsEmpty())
            {
                errorMessage = NullTextMessage2;
                data = default(T);
                return false;
            }
            else
            {
                var tokens = xml.data.text.Split('|');
                if (tokens.Length < expectedPartsLength)
                {
                    // For example, expectedPartsLength 3 and text "a|b" give two tokens, so the
                    // message reports 3 and 2.
                    errorMessage = $"{M_INCORRECT} {expectedPartsLength} {M_RBUT} {tokens.Length}.";
                    data = default(T);
                    return false;
                }
                else
                {
                    // The instantiator receives every token, including any beyond
                    // expectedPartsLength.
                    data = instantiator(tokens);
                    errorMessage = null;
                    return true;
                }
            }
        }

        /// <summary>
		/// Converts a string of the format YYYYMMDD to a date
		/// </summary>
		public static DateTime ConvertExpirationDate(this string v)
        {
            // Empty input, and any parse or DateTime range failure below, yields
            // DateTimeExtensions.Never instead of throwing.
            if (v.IsEmpty())
            {
                return DateTimeExtensions.Never;
            }
            else
            {
                try
                {
                    // The year comes from the first four characters, the month from characters
                    // five and six, and the day from the last two characters.
                    return new DateTime(v.Left(4).ToInteger(), v.Left(6).Right(2).ToInteger(), v.Right(2).ToInteger());
                }
                catch
                {
                    return DateTimeExtensions.Never;
                }
            }
        }
    }
}
