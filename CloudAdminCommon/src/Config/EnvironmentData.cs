using System;

namespace CloudAdminCommon.Config
{
    /// <summary>
    /// One configured environment. ConnectionString is the file path of an XML environment, or the
    /// connection string of a SQL environment with its password encrypted
    /// (ConnectionHelper.EncryptConnectionString).
    /// </summary>
    [Serializable]
    public class EnvironmentData
    {
        public string EnvironmentName = string.Empty;
        public EnvironmentTypes EnvironmentType;
        public EnvironmentProtectionTypes EnvironmentProtection = EnvironmentProtectionTypes.Null;
        public string ConnectionString = string.Empty;
        /// <summary>Listed for every user of the computer, not only the current one.</summary>
        public bool AllUsersEnvironment;
    }
}
