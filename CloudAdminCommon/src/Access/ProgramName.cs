using System;
using System.IO;

namespace CloudAdminCommon.Access
{
    public static class ProgramName
    {
        public static string Fullname
        {
            get { return "JALVOTRO-RemoteDesktop 2015"; }
        }

        /// <summary>
        /// Default folder of the per-user files (profile, environment list): "JALVOTRO\RemoteDesktop2015"
        /// in the user's application-data folder, named like the registry key.
        /// </summary>
        internal static string UserFolder
        {
            get { return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "JALVOTRO"), "RemoteDesktop2015"); }
        }
    }
}
