using System;
using System.Collections.Generic;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// What ConnectionManager.Connect changes on the stored connection before it opens it. Each
    /// value counts only when its Set flag is true.
    /// </summary>
    public class ConnectionOptions
    {
        public bool SetCreds { get; set; }
        public Guid CredentialsId { get; set; }
        public bool SetMonitor { get; set; }
        public int Monitor { get; set; }
        public bool SetPlace { get; set; }
        public ConnectionPlace Place { get; set; }
        public bool SetProtocol { get; set; }
        public ConnectionProtocols Protocol { get; set; }
        public bool SetHyperVConsole { get; set; }
        /// <summary>
        /// Tab (dock window) id the document takes, so a saved layout can place it.
        /// </summary>
        public Guid TabId { get; set; }
        public bool DoNotSetLocation { get; set; }
        /// <summary>
        /// The document is opened at once, the connect waits for StartDelayedConnections.
        /// </summary>
        public bool DelayConnect { get; set; }
        public Dictionary<string, object> SpecialParams { get; set; }
    }
}
