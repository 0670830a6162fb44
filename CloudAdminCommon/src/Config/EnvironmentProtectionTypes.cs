namespace CloudAdminCommon.Config
{
    /// <summary>
    /// How the stored passwords of an environment are protected. The first two double as the
    /// login types of a database environment (0 = Windows account, 1 = user name and password).
    /// </summary>
    public enum EnvironmentProtectionTypes
    {
        WindowsAccount = 0,
        UsernamePassword = 1,
        /// <summary>The whole file is encrypted with the environment password.</summary>
        EnvironmentPassword = 2,
        StandardPassword = 3,
        Null = 4
    }
}
