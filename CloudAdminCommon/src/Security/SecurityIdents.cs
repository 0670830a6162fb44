namespace CloudAdminCommon.Security
{
    /// <summary>
    /// Global rights checked with DataAccessor.SecurityItemIsAllowedForIdent and stored in
    /// security group assignments. Each value is its name, as the earlier release stored them.
    /// </summary>
    public static class SecurityIdents
    {
        public const string AdministrationMenu = "AdministrationMenu";
        public const string AllowMultiEdit = "AllowMultiEdit";
        public const string ChangeLoginType = "ChangeLoginType";
        public const string ChangeLogRead = "ChangeLogRead";
        public const string ChangeOfCreds = "ChangeOfCreds";
        public const string ChangeOfRoles = "ChangeOfRoles";
        public const string ConnectionHistoryDelete = "ConnectionHistoryDelete";
        public const string ConnectionHistoryRead = "ConnectionHistoryRead";
        public const string EditDefaultConnection = "EditDefaultConnection";
        public const string EnvironmentManagerEdit = "EnvironmentManagerEdit";
        public const string EnvironmentManagerRead = "EnvironmentManagerRead";
        public const string ErrorLogRead = "ErrorLogRead";
        public const string ExportImport = "ExportImport";
        public const string LogbookDelete = "LogbookDelete";
        public const string LogbookEdit = "LogbookEdit";
        public const string LogbookRead = "LogbookRead";
        public const string Migration2012 = "Migration2012";
        public const string OfflineMode = "OfflineMode";
        public const string PortableVersion = "PortableVersion";
        public const string QuickConnect = "QuickConnect";
        public const string RebootAll = "RebootAll";
        public const string RecordVideos = "RecordVideos";
        public const string SecurityGroupsAdmin = "SecurityGroupsAdmin";
        public const string SecurityItemAdmin = "SecurityItemAdmin";
        public const string SecurityLogRead = "SecurityLogRead";
        public const string SyncEdit = "SyncEdit";
        public const string SyncRun = "SyncRun";
        public const string UserAccountsAdmin = "UserAccountsAdmin";
    }
}
