using System;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using CloudAdminCommon.Access;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// The program's command line. A switch is "/Name:value" (or "-Name:value"), a flag "/Name"
    /// (a flag may also take ":true" or ":false"); names are case-insensitive and equal the
    /// property names, except "/instance:" for StartInstance.
    /// </summary>
    public class CmdLineArguments
    {
        public const string Usage =
            "Usage: CloudAdminConsole [switches]\n\n" +
            "Environment:\n" +
            "  /instance:<name>          open the configured environment <name>\n" +
            "  /SettingsFile:<file>      open the environment file <file>\n" +
            "  /DCS:<connection string>  open the database environment <connection string>\n" +
            "  /ConfigFile:<file>        read and write the environment list in <file>\n" +
            "  /ProfileFile:<file>       read and write the profile in <file>\n" +
            "  /NoEnvironmentSwitch      do not allow another environment to be chosen\n" +
            "Login:\n" +
            "  /PassThrough:<true|false> log in with the Windows account, or not\n" +
            "  /LoginUsername:<user> /LoginPassword:<password> /LoginDomain:<domain>\n" +
            "  /LoginMethod:<0|1>        0 = Windows account, 1 = user name and password\n" +
            "  /LoginIntegrated[:<true|false>]\n" +
            "  /LoginSubmit              log in without a dialog and run the job below\n" +
            "Jobs (with /LoginSubmit):\n" +
            "  /SyncAction:<action> /SyncId:<folder id> /SyncOutputFile:<file>\n" +
            "  /ExportAction:<ConnectionsCsv|log type> /ExportId:<folder id> /ExportStartDate:<date>\n" +
            "      /ExportEndDate:<date> /ExportOutputFile:<file>\n" +
            "  /ImportAction:ConnectionsCsv /ImportId:<folder id> /ImportSourceFile:<file> /ImportOutputFile:<file>\n" +
            "Other:\n" +
            "  /NoVideoRecording /OnlyOneInstance /UpgradeSilent /UpgradeCheckShowError /ResetLayout\n" +
            "  /?                        show this text\n";

        // environment
        public string StartInstance = string.Empty;
        public string SettingsFile = string.Empty;
        public string DCS = string.Empty;
        public string ConfigFile = string.Empty;
        public string ProfileFile = string.Empty;
        public bool NoEnvironmentSwitch;

        // login
        public string PassThrough = string.Empty;
        public bool LoginSubmit;
        public string LoginUsername = string.Empty;
        public string LoginPassword = string.Empty;
        public string LoginDomain = string.Empty;
        public string LoginMethod = string.Empty;
        public bool LoginIntegrated;
        /// <summary>LoginIntegrated was given on the command line.</summary>
        public bool LoginIntegratedSet;

        // jobs
        public string SyncAction = string.Empty;
        public Guid SyncId;
        public string SyncOutputFile = string.Empty;
        public string ExportAction = string.Empty;
        public Guid ExportId;
        public DateTime ExportStartDate = DateTime.MinValue;
        public DateTime ExportEndDate = DateTime.MaxValue;
        public string ExportOutputFile = string.Empty;
        public string ImportAction = string.Empty;
        public Guid ImportId;
        public string ImportSourceFile = string.Empty;
        public string ImportOutputFile = string.Empty;

        // run flags
        public bool NoVideoRecording;
        public bool OnlyOneInstance;
        public bool UpgradeSilent;
        public bool UpgradeCheckShowError;
        public bool ResetLayout;

        /// <summary>
        /// Reads the switches into the properties. On "/?", an unknown switch or a value that does
        /// not fit, the usage is told (appended to a job's output file when one is named, else
        /// shown in a message box) and false is returned: the program must end.
        /// </summary>
        public bool ReadArguments(string[] args)
        {
            string error = null;
            // every switch is read, so an output file named after a bad one still gets the usage
            foreach (string arg in args)
            {
                if (!ReadArgument(arg) && error == null)
                    error = arg;
            }
            if (error == null)
                return true;

            string text = (error == "/?" || error == "-?" ? string.Empty : "Unknown or invalid argument: " + error + "\n\n") + Usage;
            string outputFile = !string.IsNullOrEmpty(SyncOutputFile) ? SyncOutputFile :
                !string.IsNullOrEmpty(ExportOutputFile) ? ExportOutputFile : ImportOutputFile;
            if (!string.IsNullOrEmpty(outputFile))
                File.AppendAllText(outputFile, text);
            else
                MessageBox.Show(text, ProgramName.Fullname, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }

        private bool ReadArgument(string arg)
        {
            if (arg.Length < 2 || (arg[0] != '/' && arg[0] != '-'))
                return false;
            int pos = arg.IndexOf(':');
            string name = (pos < 0 ? arg.Substring(1) : arg.Substring(1, pos - 1)).ToLowerInvariant();
            string value = pos < 0 ? null : arg.Substring(pos + 1);
            try
            {
                switch (name)
                {
                    case "instance": StartInstance = Text(value); break;
                    case "settingsfile": SettingsFile = Text(value); break;
                    case "dcs": DCS = Text(value); break;
                    case "configfile": ConfigFile = Text(value); break;
                    case "profilefile": ProfileFile = Text(value); break;
                    case "noenvironmentswitch": NoEnvironmentSwitch = Flag(value); break;
                    case "passthrough": PassThrough = Text(value); break;
                    case "loginsubmit": LoginSubmit = Flag(value); break;
                    case "loginusername": LoginUsername = Text(value); break;
                    case "loginpassword": LoginPassword = Text(value); break;
                    case "logindomain": LoginDomain = Text(value); break;
                    case "loginmethod": LoginMethod = Text(value); break;
                    case "loginintegrated": LoginIntegrated = Flag(value); LoginIntegratedSet = true; break;
                    case "syncaction": SyncAction = Text(value); break;
                    case "syncid": SyncId = new Guid(Text(value)); break;
                    case "syncoutputfile": SyncOutputFile = Text(value); break;
                    case "exportaction": ExportAction = Text(value); break;
                    case "exportid": ExportId = new Guid(Text(value)); break;
                    case "exportstartdate": ExportStartDate = DateTime.Parse(Text(value), CultureInfo.CurrentCulture); break;
                    case "exportenddate": ExportEndDate = DateTime.Parse(Text(value), CultureInfo.CurrentCulture); break;
                    case "exportoutputfile": ExportOutputFile = Text(value); break;
                    case "importaction": ImportAction = Text(value); break;
                    case "importid": ImportId = new Guid(Text(value)); break;
                    case "importsourcefile": ImportSourceFile = Text(value); break;
                    case "importoutputfile": ImportOutputFile = Text(value); break;
                    case "novideorecording": NoVideoRecording = Flag(value); break;
                    case "onlyoneinstance": OnlyOneInstance = Flag(value); break;
                    case "upgradesilent": UpgradeSilent = Flag(value); break;
                    case "upgradecheckshowerror": UpgradeCheckShowError = Flag(value); break;
                    case "resetlayout": ResetLayout = Flag(value); break;
                    default: return false;
                }
            }
            catch (Exception)
            {
                // a missing value, an id that is no Guid, a date or flag that cannot be read
                return false;
            }
            return true;
        }

        private static string Text(string value)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentException();
            return value;
        }

        private static bool Flag(string value)
        {
            return value == null || Convert.ToBoolean(value);
        }
    }
}
