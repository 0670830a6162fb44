namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Header names of the columns of a connection CSV file (export and sync).
    /// </summary>
    public static class CsvColumns
    {
        public const string ConnectionId = "ConnectionId";
        public const string ConnectionName = "ConnectionName";
        public const string ConnectionDestination = "ConnectionDestination";
        public const string ConnectionDescription = "ConnectionDescription";
        public const string ConnectionPort = "ConnectionPort";
        public const string ConnectionProtocol = "ConnectionProtocol";
        public const string ConnectionUrl = "ConnectionUrl";
        public const string ConnectionMACAddress = "ConnectionMACAddress";
        public const string ConnectionIpAddress = "ConnectionIpAddress";
        public const string ConnectionExternalId = "ConnectionExternalId";
        public const string ConnectionImageId = "ConnectionImageId";
        public const string FolderId = "FolderId";
        public const string FolderName = "FolderName";
        public const string FolderDescription = "FolderDescription";
        public const string FolderExternalId = "FolderExternalId";
    }
}
