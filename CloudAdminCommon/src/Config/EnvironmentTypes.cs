namespace CloudAdminCommon.Config
{
    /// <summary>
    /// Kind of data store behind an environment: a SQL Server database or an XML file.
    /// </summary>
    public enum EnvironmentTypes
    {
        SQL = 0,
        XML = 1
    }
}
