/*
 * Extension method reporting whether a delegate is already in an EventHandler's invocation list.
 */
using System;
using System.Linq;

namespace TeldaFen.Grid
{
    public static class CheckEvents
    {
        public static bool IsRegistered(this EventHandler c, Delegate e)
        {
            // A null handler has no subscribers, so nothing is registered.
            if (c == null)
                return false;
            return c.GetInvocationList().Any(existingHandler => existingHandler == e);
        }
    }
}
