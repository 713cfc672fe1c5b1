/*
 * Event data giving why a grid is about to update; Delete is the only reason defined.
 */
using System;

namespace TeldaFen.Grid
{
    public class BeforeGridUpdateEventArgs : EventArgs
    {

        public enum Reasons
        {
            Delete
        }

        public Reasons Reason;
        public BeforeGridUpdateEventArgs(Reasons reason)
        {
            this.Reason = reason;
        }
    }
}
