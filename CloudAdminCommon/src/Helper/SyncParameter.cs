using System;
using System.Collections.Generic;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// One folder or connection of an outside source (a CSV file, a directory, a virtual
    /// environment), with its children, as CommonSyncHelper merges it into the item tree.
    /// </summary>
    public class SyncParameter
    {
        public Guid NodeTypeId;
        public string Name = string.Empty;
        public string Description = string.Empty;
        public string ComputerName = string.Empty;
        public string ExternalIdentifier = string.Empty;
        public string ConsoleIdentifier = string.Empty;
        public string IPv4 = string.Empty;
        public string MACAddress = string.Empty;
        public string Url = string.Empty;
        public Guid ImageId;
        public int Port;
        public ConnectionProtocols Protocol;
        public List<SyncParameter> Childs = new List<SyncParameter>();
    }
}
