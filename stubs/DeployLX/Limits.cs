// Stand-in for DeployLX's licence limits (the rules a licence carries).
using System;
using System.Collections.ObjectModel;

namespace DeployLX.Licensing.v5
{
    public abstract partial class Limit
    {
    }

    public partial class ActivationLimit : Limit
    {
    }

    public partial class LimitCollection : Collection<Limit>
    {
        /// <summary>
        /// The first limit of the given type (or derived from it); null when there is none. Limits
        /// here hold no child limits, so searchChildren changes nothing.
        /// </summary>
        public Limit FindLimitByType(Type type, bool searchChildren)
        {
            foreach (Limit limit in this)
            {
                if (type.IsInstanceOfType(limit)) return limit;
            }
            return null;
        }
    }
}
