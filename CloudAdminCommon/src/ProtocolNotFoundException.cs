using System;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon
{
    /// <summary>
    /// Thrown when a client for a connection's protocol can't be found or started.
    /// </summary>
    public class ProtocolNotFoundException : Exception
    {
        public ProtocolNotFoundException(string message, Exception inner, ConnectionProtocols protocol)
            : base(message, inner)
        {
            Protocol = protocol;
        }

        public ConnectionProtocols Protocol { get; private set; }
    }
}
