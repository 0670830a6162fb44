using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using Microsoft.Win32;

namespace CloudAdminDataAccess.Scripts
{
    /// <summary>
    /// Unattended install of SQL Server Express on this computer from the setup package at
    /// SetupFileLocation. Without the package there is nothing to install and InstallExpress
    /// returns false.
    /// </summary>
    public class EmbeddedInstall
    {
        /// <summary>
        /// The instance the wizard installs: the default one, reached by the computer name.
        /// </summary>
        public static string InstanceName = "MSSQLSERVER";

        private const string SqlServerKey = @"SOFTWARE\Microsoft\Microsoft SQL Server";

        public string SetupFileLocation = string.Empty;
        public bool DisableNetworkProtocols = true;
        public string SysadminPassword = string.Empty;
        public bool UseSQLSecurityMode;
        public string TargetComputer = Environment.MachineName;
        public bool AutostartSQLBrowserService;

        /// <summary>
        /// Runs the setup silently and waits for it; true when it ends with exit code 0. Only the
        /// local computer can be the target.
        /// </summary>
        public bool InstallExpress()
        {
            if (!File.Exists(SetupFileLocation) || !string.Equals(TargetComputer, Environment.MachineName, StringComparison.OrdinalIgnoreCase))
            {
                return false;
            }
            StringBuilder arguments = new StringBuilder("/qn ADDLOCAL=ALL INSTANCENAME=" + InstanceName);
            arguments.Append(" DISABLENETWORKPROTOCOLS=" + (DisableNetworkProtocols ? "1" : "0"));
            if (UseSQLSecurityMode)
            {
                arguments.Append(" SECURITYMODE=SQL SAPWD=\"" + SysadminPassword + "\"");
            }
            if (AutostartSQLBrowserService)
            {
                arguments.Append(" SQLBROWSERAUTOSTART=1");
            }
            ProcessStartInfo startInfo = new ProcessStartInfo(SetupFileLocation, arguments.ToString());
            startInfo.UseShellExecute = false;
            using (Process setup = Process.Start(startInfo))
            {
                setup.WaitForExit();
                return setup.ExitCode == 0;
            }
        }

        /// <summary>
        /// Fills the arrays with the locally installed instances (name, edition, version) as far
        /// as they reach, and returns how many were filled.
        /// </summary>
        public int EnumSQLInstances(ref string[] instanceNames, ref string[] editions, ref string[] versions)
        {
            int count = 0;
            using (RegistryKey names = Registry.LocalMachine.OpenSubKey(SqlServerKey + @"\Instance Names\SQL"))
            {
                if (names == null)
                {
                    return 0;
                }
                foreach (string name in names.GetValueNames())
                {
                    if (count >= instanceNames.Length || count >= editions.Length || count >= versions.Length)
                    {
                        break;
                    }
                    using (RegistryKey setup = Registry.LocalMachine.OpenSubKey(SqlServerKey + @"\" + names.GetValue(name) + @"\Setup"))
                    {
                        instanceNames[count] = name;
                        editions[count] = setup == null ? string.Empty : Convert.ToString(setup.GetValue("Edition"));
                        versions[count] = setup == null ? string.Empty : Convert.ToString(setup.GetValue("Version"));
                    }
                    count++;
                }
            }
            return count;
        }
    }
}
