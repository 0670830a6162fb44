using System;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Saved state of an open connection, kept in InternalSettings.RestoreConnections to reopen it
    /// at the next start.
    /// </summary>
    public class ConnStateParams
    {
        public Guid ItemId;
        public ConnectionPlace Place;
        public ConnectionProtocols Protocol;
        public Guid CredId;
        public int Monitor;
        public Guid TabId;
    }
}
