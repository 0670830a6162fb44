using System.Collections.Generic;

namespace CloudAdminDataAccess.Scripts
{
    /// <summary>
    /// List of Database scripts
    /// </summary>
    public class DatabaseScripts
    {
        /// <summary>
        /// Create database
        /// </summary>
        public const string CreateDatabase = "Scripts.Main.CreateDatabase.sql";
        /// <summary>
        /// Creates the user that accesses the database
        /// </summary>
        public const string CreateAccessUser = "Scripts.Main.CreateAccessSqlUser.sql";

        /// <summary>
        /// Full Create database script
        /// </summary>
        public static string[] CreateDatabaseCurrent = new string[] { 
            "Scripts.Main.Schema.sql",
            "Scripts.Main.StoredProcs.sql",
            "Scripts.Main.Initialize.sql",
            "Scripts._2015Patch2.Update.sql",
            "Scripts._2015Patch4.Update.sql"
            };

        /// <summary>
        /// Update of the stored procedures
        /// </summary>
        public static string[] Update1 = new string[] { "Scripts.Main.StoredProcs.sql" };
        /// <summary>
        /// Update for 2015 patch 2
        /// </summary>
        public static string[] Update2015Patch2 = new string[] { "Scripts._2015Patch2.Update.sql" };
        /// <summary>
        /// Update for 2015 patch 4.
        /// </summary>
        public static string[] Update2015Patch4 = new string[] { "Scripts._2015Patch4.Update.sql" };
    }
}
