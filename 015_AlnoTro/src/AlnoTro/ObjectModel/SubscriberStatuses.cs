using System.Linq;

using Newtonsoft.Json;

namespace AlnoTro.ObjectModel
{
    /// <summary>
    /// Values from subscribers.status
    /// </summary>
    public enum SubscriberStatuses
    {
        /// <summary>
        /// A = Inactive (waiting to be activated)
        /// </summary>
        Inactive = 0,

        /// <summary>
        /// S = Active
        /// </summary>
        Active = 1,

        /// <summary>
        /// D = Disabled
        /// </summary>
        Disabled = 2,

        /// <summary>
        /// E = Expired
        /// </summary>
        Expired = 3
    }
}
