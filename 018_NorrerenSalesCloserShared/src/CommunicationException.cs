/*
 * Defines the exception types for server communication failures: CommunicationException carries a
 * message, and ForbiddenException is a subtype of it.
 */
using System;

namespace Norreren.SalesCloser.Shared
{
    public class CommunicationException : ApplicationException
    {
        public CommunicationException(string msg) :
            base(msg)
        { }
    }

    public class ForbiddenException : CommunicationException
    {
        public ForbiddenException(string msg)
            : base(msg)
        { }
    }
}
