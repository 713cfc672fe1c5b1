/*
 * Keeps session-wide state in static members: the server base address, the current login response,
 * and lists of items, contacts, transaction items and terms. Every caller in the process reads and
 * writes the same copies. The setters swap references rather than copying lists.
 */
using Norreren.Models.WindowsNorreren.Models.SQL;
using Norreren.NET8.MAUI.Models;
using System.Diagnostics.CodeAnalysis;

namespace Norreren.MAUI.Shared.Models.Users
{
    public class LoginInfo
    {
        public static string GetAddress()
        {
            // ApiConfig prepends this fixed base to each request path with no separator, so paths
            // need to start with one.
            return $"https://server.example/norreren";
        }

        private static LoginResponse _currentResponse { get; set; } = new();

        public static LoginResponse CurrentResponse
        {
            get => _currentResponse;
            set => _currentResponse = value;
        }

        public static bool CheckCurrentItems()
        {
            // Returns true when at least one item is held. ToList throws if CurrentItems has been
            // set to null.
            return _currentItems.ToList().Count > 0;
        }

        public class LoginResponse
        {
            public LoginResponse() { }

            public LoginResponse? LoginSuccess { get; set; }
            public LoginResponse? AccountInformation { get; set; }

            public long APIPort { get; set; }
            public string? DbName { get; set; } = string.Empty;
            
            public bool IsActive { get; set; }
            public DateTime LastRefresh { get; set; } = DateTime.Now;

            public bool IsSuccess { get; set; } = false;
            public string? Message { get; set; } = string.Empty;

            /// <summary>
            /// This is static, so one value is shared by every LoginResponse instance.
            /// </summary>
            public static ResponseObject? LoginResponseEntity { get; set; }
        }

        private static List<Items>? _currentItems { get; set; } = new();

        public static List<Items>? CurrentItems
        {
            get => _currentItems;
            set => _currentItems = value;
        }

        public static List<ContactableItems>? ContactItems = new();

        public static List<ContactForTransaction>? ContactForTransactions = new();
        
        public static List<ItemForTransaction>? ItemsForTransactions = new();

        public static List<TermsForTransactions>? TermsForTransactions = new();
    }
}
