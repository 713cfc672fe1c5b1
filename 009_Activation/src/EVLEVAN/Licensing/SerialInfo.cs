using System;
using System.Globalization;

namespace EVLEVAN.Licensing
{
    /// <summary>
    /// Reads what a serial number carries. A serial is groups joined by '-', the first being the
    /// product prefix:
    ///   without users:   PREFIX-LYYYYMMDD-...        (GetSerialInfoNoUser)
    ///   with users:      PREFIX-NNN-LYYYYMMDD-...    (GetSerialInfo; NNN is the number of users)
    ///   maintenance:     PREFIX-VVYYYYMMDD-...       (GetSerialInfo_MS)
    /// L is the licence type (S Subscription, P Perpetual, T Trial), YYYYMMDD an expiry date and
    /// VV the Act! version that maintenance and support cover. The groups after these are check
    /// characters, not read here. A part that can't be read gives no licence type, no valid date
    /// (MinValue, so it counts as expired) and version 0.
    /// </summary>
    public static class SerialInfo
    {
        public static SerialInfoData GetSerialInfoNoUser(string serialNumber)
        {
            return Read(Groups(serialNumber), 1, 0);
        }

        public static SerialInfoData GetSerialInfo(string serialNumber)
        {
            string[] groups = Groups(serialNumber);
            int users;
            if (groups.Length < 2 || !int.TryParse(groups[1], NumberStyles.None, CultureInfo.InvariantCulture, out users))
                users = 0;
            return Read(groups, 2, users);
        }

        public static SerialInfoData_MS GetSerialInfo_MS(string serialNumber)
        {
            string[] groups = Groups(serialNumber);
            var data = new SerialInfoData_MS() { MSExpDate = DateTime.MinValue };
            if (groups.Length < 2 || groups[1].Length != 10)
                return data;

            int version;
            DateTime date;
            if (int.TryParse(groups[1].Substring(0, 2), NumberStyles.None, CultureInfo.InvariantCulture, out version)
                && TryDate(groups[1].Substring(2), out date))
            {
                data.MSVersion = version;
                data.MSExpDate = date;
            }
            return data;
        }

        private static string[] Groups(string serialNumber)
        {
            return (serialNumber ?? string.Empty).Trim().ToUpperInvariant().Split('-');
        }

        private static SerialInfoData Read(string[] groups, int index, int users)
        {
            var data = new SerialInfoData()
            {
                Prefix = groups[0],
                LicenseType = string.Empty,
                ExpirationDate = DateTime.MinValue,
                Users = users
            };
            if (groups.Length <= index || groups[index].Length != 9)
                return data;

            string group = groups[index];
            switch (group[0])
            {
                case 'S': data.LicenseType = "Subscription"; break;
                case 'P': data.LicenseType = "Perpetual"; break;
                case 'T': data.LicenseType = "Trial"; break;
            }

            DateTime date;
            if (TryDate(group.Substring(1), out date))
            {
                data.ExpirationDate = date;
                data.IsExpirationDateValid = true;
            }
            return data;
        }

        private static bool TryDate(string yyyymmdd, out DateTime date)
        {
            return DateTime.TryParseExact(yyyymmdd, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out date);
        }
    }

    public class SerialInfoData
    {
        public string Prefix;
        public string LicenseType;
        public int Users;
        public DateTime ExpirationDate;
        public bool IsExpirationDateValid;
    }

    public class SerialInfoData_MS
    {
        /// <summary>0 when the serial names no version.</summary>
        public int MSVersion;
        public DateTime MSExpDate;
    }
}
