namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Topic ids of the help file's pages (the property pages use 2000 and up).
    /// </summary>
    public static class HelpTopicIds
    {
        public const int AboutJALVOTRO_vCloudClient = 1000;
        public const int LoginDialog_Topic = 1001;
        public const int Navigation = 1002;
        public const int SearchTab = 1003;
        public const int OverviewDocument = 1004;
        public const int LogbookScreen = 1005;
        public const int DatabaseWizard = 1006;
        public const int Extras_EnvironmentManager = 1007;
        public const int UserAdministrationDialog = 1008;
    }
}
