using System;
using System.Collections.Generic;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Everything a client control needs to open one connection: the item, its property bags, the
    /// plug-in property objects and the runtime choices (place, monitor, tab, quick connect).
    /// </summary>
    public class ConnectionParameter
    {
        public BaseItem BaseItem;
        public ConnectionProtocols Protocol;
        /// <summary>
        /// Deserialised property objects of the item, plug-in pages included.
        /// </summary>
        public List<object> Properties;
        public ConnectionProperties ConnectionProperties;
        public DisplayProperties DisplayProperties;
        public AssignedCredentialsProperties ConnectionCredentialsProperties;
        public ConnectionExtAppProperties ConnectionExtAppProperties;
        public CredentialsParameter CredentialsParameter;
        public ConnectionPlace ConnPlace = ConnectionPlace.Auto;
        /// <summary>
        /// Screen index; -1 = default screen, -2 = span across all screens.
        /// </summary>
        public int MonitorId = -1;
        public Guid TabId;
        public bool QuickConnect;
        public int QuickConnectPort;
        public Dictionary<string, object> SpecialParameters;
        public bool DoNotSetLocation;
        public bool DoNotUseSSO;
    }
}
