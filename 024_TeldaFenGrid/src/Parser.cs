/*
 * Static helpers that turn loosely typed record or form values into typed results, giving defaults
 * instead of exceptions. Most converters treat null and DBNull.Value as missing and return a
 * fallback: an empty string, zero, Guid.Empty or a date flagged as invalid. Parse failures are
 * caught and given the same fallback. SetRecordValue picks one of the converters by a column type
 * name and size. The class holds no state, so its methods can be called in any order.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using System.Globalization;
namespace TeldaFen.Grid 
{
    /// <summary>
    /// Parser class
    /// </summary>
    public class Parser 
    {


        // basic null object converter
        public static object GetDBNull(object aItem)
        {
            // Only null becomes DBNull.Value; any other object, including an empty string, is
            // returned as it is.
            if (aItem == null) { return DBNull.Value;  }
            return aItem;
        }

        // Basic numeric checker 
        public static bool IsNumeric(string aInput)
        {
            // Null is treated as empty, which TryParse rejects, so null yields false.
            // NumberStyles.Currency also accepts currency symbols, thousands separators and
            // parentheses for negatives, so "(1,234.50)" passes under an en-US culture.
            if (aInput == null) { aInput = ""; }   
            double outValue;
            return double.TryParse(aInput, NumberStyles.Currency, CultureInfo.CurrentCulture, out outValue);
            
        }
        
        // remove junk 
        internal static string GetStringValue(object aInput)
        {
            if(aInput == null || aInput.ToString() == "") { return "";  }
            // Every match of the RSEngine pattern is replaced before the ends are trimmed; the
            // empty-string check above returns early, so no regex work is done then.
            return (Regex.Replace(aInput.ToString(), RSEngine.cObnxlyc(116816), RSEngine.cObnxlyc(854))).Trim();
        }

        /// <summary>
        /// Unlike the one-argument overload, this one maps DBNull as well as null to the caller's
        /// default and does no regex replacement. An empty string comes back as "", not as the
        /// default.
        /// </summary>
        public static string GetStringValue(object aInput, string aReturnValueWhenNull)
        {
            if(aInput == null || aInput == System.DBNull.Value) { return aReturnValueWhenNull;  }
            return (aInput.ToString()).Trim();
        }

        // Title case string
        public static string ToTitleCase(string aString)
        {
            // The string is lowercased first because TextInfo.ToTitleCase leaves all-uppercase
            // words as they are, so "NEW york" becomes "New York". A null argument throws.
            return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(aString.ToLower());           
        }



        // clean input 
        public static string CleanInput(object aInput)
        {            
            if(aInput == null) { return ""; }
            // Each newline, carriage return or tab becomes one space, so "a\r\nb" becomes "a  b"
            // with two spaces; only the ends are trimmed.
            return (Regex.Replace(aInput.ToString(),"\n|\r|\t", " ")).Trim();
        }

        // convert to double 
        public static double GetDouble(object aInput)
        {
            if(aInput == System.DBNull.Value ||
               aInput == null ||
               aInput.ToString() == "") { return 0.0; }

            try
            {
                // Parses with the current culture. Any exception gives 0.0, so a caller cannot
                // tell a stored "0" from unparseable input.
                return Double.Parse(aInput.ToString());
            }
            catch
            {
                return 0.0;
            }
        }

        public static float GetFloatValue(object aInput)
        {
            if(aInput == System.DBNull.Value ||
               aInput == null ||
               aInput.ToString() == "") { return 0.0F; }
            try
            {
                // Same rules as GetDouble, at single precision.
                return float.Parse(aInput.ToString());
            }
            catch 
            {
                return 0.0F;
            }
        }

        public static long GetLongValue(object aInput)
        {
            if(aInput == System.DBNull.Value ||
            aInput == null ||
            aInput.ToString() == "") { return 0L; }

            try
            {
                // long.Parse takes integers only, so "12.0" or "1,000" fall to 0L, as do values
                // outside the long range.
                return long.Parse(aInput.ToString());
            }
            catch 
            {
                return 0L;
            }
        }

        // convert to decimal
        public static decimal GetDecimal(object aInput)
        {
            if(aInput == System.DBNull.Value || 
               aInput == null ||
               aInput.ToString() == "") { return Decimal.Zero; }

            try
            {
                // Text from RSEngine is stripped before the parse. The parse then uses the current
                // culture's number format.
                return Decimal.Parse(aInput.ToString().Replace(RSEngine.cObnxlyc(116870), ""));
            }
            catch
            {
                return Decimal.Zero;
            }
        }


        // GUID String Fidget
        public static string GetStringFromGUID(Guid aGUID)
        {
            // Guid.ToString() gives the 36-character hyphenated form; the two Replace calls remove
            // any braces from that text.
            return (aGUID.ToString().Replace("{", "").Replace("}", ""));
        }

        // GUID
        public static Guid GetGuid(string aGuid)
        {
            // An empty string returns early. Null is not checked here, so it reaches Guid.Parse,
            // which throws, and the catch turns that into Guid.Empty.
            if(aGuid == "") { return Guid.Empty; }
            try
            {
                return Guid.Parse(aGuid);
            }
            catch 
            {
                return Guid.Empty;
            }
        }

        public static Guid GetGuid(object aGuid)
        {
            // This object overload also covers DBNull. A boxed Guid round-trips through ToString
            // and Parse.
            if(aGuid == System.DBNull.Value || aGuid == null)
            {
                return Guid.Empty;
            }

            try
            {
                return Guid.Parse(aGuid.ToString());
            }
            catch 
            {
                return Guid.Empty;
            }
        }

        // retrieve string and return empty string in place of null
        public static string GetString(object aInput)
        {
            // This gives the same result as GetStringValue(aInput, String.Empty).
            if(aInput == null || aInput == System.DBNull.Value) { return String.Empty; }
            return (aInput.ToString()).Trim();
        }

        public static string GetCorrectedString(object aInput, int aLimit)
        {   
            if(aInput == null) { return String.Empty;  }
            if(aInput == System.DBNull.Value) { return String.Empty; }

            string outStr = aInput.ToString();
            // The text is cut before it is trimmed, so the result can be shorter than the limit: "
            // abcdef" with limit 5 becomes "  abc", then "abc". A limit of zero or less turns
            // truncation off.
            if(aLimit > 0)
            {
                if(outStr.Length > aLimit)
                {
                    outStr = outStr.Substring(0, aLimit);
                }
            } 
            return outStr.Trim();
        }

        // set record value 
        public static object SetRecordValue(object aInput, string aType, int aSize)
        {
            // a missing value stays missing
            if (aInput == null || aInput == System.DBNull.Value) { return null; }

            // The type names are compared exactly, with case mattering. TINYINT yields a boxed
            // short.
            if (aType == "TINYINT")
            {
                return GetTinyIntValue(aInput);
            }

            if (aType == RSEngine.cObnxlyc(117040))
            {
                return GetIntValue(aInput);
            }

            if (aType == "DECIMAL" || aType == RSEngine.cObnxlyc(116910))
            {
                return GetDecimal(aInput);
            }

            if (aType == "DATE" || aType == "DATETIME" || aType == RSEngine.cObnxlyc(116950))
            {
                // Date types yield a DateTimeReturn, not a DateTime, so callers must check its
                // IsValidDateTime flag.
                return GetDateValueExact(aInput);
            }

            if (aType == RSEngine.cObnxlyc(117056))
            {
                return GetBoolValue(aInput);
            }

            if (aType == RSEngine.cObnxlyc(116978) ||
                aType == RSEngine.cObnxlyc(18712) ||
                aType == RSEngine.cObnxlyc(116888))
            {
                return GetCorrectedString(aInput, aSize);
            }

            // For these two type names the input object is returned unchanged.
            if (aType == RSEngine.cObnxlyc(117026) || aType == RSEngine.cObnxlyc(57772))
            {
                return aInput;
            }

            if (aType == RSEngine.cObnxlyc(17646))
            {
                return aInput.ToString();
            }

            // Any type name that matches none of the branches above falls through to plain text.
            return aInput.ToString();
        }

        // retrieve bool value 
        public static bool GetBoolValue(object aInput)
        {
            if (aInput == null) { return false; }
            if (aInput == System.DBNull.Value) { return false; }

            // Uppercasing makes every comparison below case-insensitive.
            string aCompare = (aInput.ToString()).ToUpper();

            // The length picks the check: one character means true only for 1, T or Y. Three and
            // four characters are each compared with an RSEngine string. Every other length,
            // including empty, is false.
            switch (aCompare.Length)
            {
                default:
                    return false;

                case 1:
                    char x = aCompare[0];
                    if (x == '1' || x == 'T' || x == 'Y')
                    {
                        return true;
                    }
                    return false;
                case 3:
                    if (aCompare == RSEngine.cObnxlyc(117132)) { return true; }
                    return false;
                case 4:
                    if (aCompare == RSEngine.cObnxlyc(117120)) { return true; }
                    return false;
            }
        }

        public static DateTimeReturn GetDateValue(object aInput)
        {
            DateTimeReturn outInternal = new DateTimeReturn();
            // 1980-01-01 is only a placeholder. IsValidDateTime stays false on null, DBNull or a
            // failed parse.
            outInternal.DateTimeValue = new DateTime(1980, 01, 01);
            outInternal.IsValidDateTime = false;

            if (aInput == null) 
            {
                return outInternal ; 
            }

            if (aInput == System.DBNull.Value) 
            {
                return  outInternal; 
            }

            try
            {
                // Parses with the current culture. The flag is set only after the parse succeeds.
                outInternal.DateTimeValue = DateTime.Parse(aInput.ToString());
                outInternal.IsValidDateTime = true; 
                return outInternal;
            }
            catch 
            {
                return outInternal;
            }
        }

        public static DateTimeReturn GetDateValueExact(object aInput)
        {
            DateTimeReturn outInternal = new DateTimeReturn();
            outInternal.DateTimeValue = new DateTime(1980, 01, 01);
            outInternal.IsValidDateTime = false;

            if (aInput == null) 
            {
                return outInternal; 
            }

            if (aInput == System.DBNull.Value) 
            {
                return outInternal; 
            }

            try
            {
                // ParseExact accepts only input that matches the single RSEngine format string
                // under the RSEngine culture. Anything else keeps the placeholder and false.
                outInternal.DateTimeValue = DateTime.ParseExact(aInput.ToString(), RSEngine.cObnxlyc(117142), CultureInfo.GetCultureInfo(RSEngine.cObnxlyc(105992)));
                outInternal.IsValidDateTime = true; 
                return outInternal;
            }
            catch
            {
                return outInternal;
            }
        }

        // basic method to return an integer from an object value 
        public static int GetIntValue(object aInput)
        {
            // Missing or unparseable input gives 0.
            return GetIntValue(aInput, 0);
        }
        
        public static byte GetByteValue(int aInput) 
        {
            // The cast keeps only the low 8 bits unless the build uses checked arithmetic, so 300
            // becomes 44.
            return (byte)aInput;
        }

        // return an integer whilst providing a valid default parameter
        public static int GetIntValue(object aInput, int aDefaultValue)
        {
            if(aInput == System.DBNull.Value || 
            aInput == null) { return aDefaultValue; }

            try
            {
                // int.Parse rejects decimals such as "3.5" and values outside the int range; both
                // return the caller's default.
                return int.Parse(aInput.ToString());
            }
            catch 
            {                
                return aDefaultValue;
            }
        }

        // return a short integer to save that precious space ..
        public static short GetTinyIntValue(object aInput)
        {
            if(aInput == System.DBNull.Value || 
            aInput == null) { return (short)0; }

            try
            {
                // Values outside -32768 to 32767, such as "40000", give 0.
                return short.Parse(aInput.ToString());
            }
            catch
            {
                return (short)0;
            }
        }
        
        // stringify the phone number by pulling out the digits 
        public static string GetRawPhoneNumber(string aPhoneNumber)
        {
            StringBuilder outString = new StringBuilder(); 
            string aIn = aPhoneNumber;
            int i = 0;
            char x;

            // Only characters for which char.IsDigit is true are kept, so "(555) 123-4567" becomes
            // "5551234567". A null argument throws.
            while(i < aIn.Length)
            {
                x = aIn[i];
                if(char.IsDigit(x))
                {
                    outString.Append(x);                
                }
                i++;
            }
            return outString.ToString();
        }

        // base64 encode 
        public static string Base64Encode(string aReference)
        {
            // The string is encoded as UTF-8 before Base64, so Base64Decode restores it exactly.
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(aReference));            
        }

        // base64 decode
        public static string Base64Decode(string aReference)
        {
            // Invalid Base64 throws FormatException. Unlike the converters above, nothing here
            // catches it.
            var outbytes = Convert.FromBase64String(aReference);
            return Encoding.UTF8.GetString(outbytes);
        }

    }
}
