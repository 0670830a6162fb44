namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// The values a sync source supplies; only these are written to existing items.
    /// </summary>
    public class SyncColumns
    {
        public bool ConnectionId;
        public bool ConnectionName;
        public bool ConnectionDestination;
        public bool ConnectionDescription;
        public bool ConnectionPort;
        public bool ConnectionProtocol;
        public bool ConnectionUrl;
        public bool ConnectionMACAddress;
        public bool ConnectionIpAddress;
        public bool ConnectionExternalId;
        public bool ConnectionImageId;
        public bool FolderId;
        public bool FolderName;
        public bool FolderDescription;
        public bool FolderExternalId;

        /// <summary>
        /// A directory supplies names, host names, descriptions and object ids.
        /// </summary>
        public static SyncColumns GetADSyncColumns()
        {
            return new SyncColumns
            {
                ConnectionName = true, ConnectionDestination = true, ConnectionDescription = true, ConnectionExternalId = true,
                FolderName = true, FolderDescription = true, FolderExternalId = true
            };
        }

        /// <summary>
        /// A virtual environment supplies names, host names, descriptions, ids and adapters.
        /// </summary>
        public static SyncColumns GetVMSyncColumns()
        {
            return new SyncColumns
            {
                ConnectionName = true, ConnectionDestination = true, ConnectionDescription = true, ConnectionExternalId = true,
                ConnectionMACAddress = true, ConnectionIpAddress = true,
                FolderName = true, FolderDescription = true, FolderExternalId = true
            };
        }
    }
}
