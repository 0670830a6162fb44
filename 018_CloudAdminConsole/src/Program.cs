/*
 * Starts the console. Main prepares Windows Forms and exception reporting, reads a one-time
 * registry switch, takes paths from a portable data file when one exists, and copies command-line
 * options into the static accessors. It then asks whether to resume offline after an offline exit.
 * From there it either logs in silently and runs an unattended sync, export or import, or logs in
 * interactively and opens MainForm. The returned integer is the process exit code: 0 for ordinary
 * ends, a negative code from LoginSilent or a failed job, and 1 or a job's own result on success.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;
using System.Globalization;
using CloudAdminCommon.Access;
using CloudAdminAPI.Access;
using CloudAdminConsole.Helper;
using CloudAdminCommon;
using CloudAdminUI.Dialogs;
using CloudAdminResources;
using DevComponents.DotNetBar;

namespace CloudAdminConsole
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static int Main(string[] args)
        {
            CloudAdminCommon.Helper.CmdLineArguments cmdArgs = null;


            //Activate SandDocking License..
            TD.SandDock.SandDockManager.ActivateProduct("<SANDDOCK_LICENSE_KEY>");

            CommonHelper.Helper.OSHelper.RunAs64Bit = Environment.Is64BitProcess;


            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Exceptions left unhandled on the UI thread are reported through
            // GlobalExceptionHandler.
            Application.ThreadException += new ThreadExceptionEventHandler(Application_ThreadException);

            bool ignoreCommandLine = false;
            //allow to deactivate the profile loader, which first loads the desired
            //environment and login to it before reading and showing the main window
            try
            {
                // IgnoreCommandLine is a one-shot flag under the main key in HKEY_CURRENT_USER:
                // when it is set, it is read and then deleted, so only this start skips the
                // command line. The key itself is deleted whenever no values remain in it. Any
                // registry failure is swallowed and leaves ignoreCommandLine false.
                Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ConfigDataAccessor.MainRegistryKey, true);
                if (key != null)
                {
                    // A missing value defaults to false.
                    ignoreCommandLine = Convert.ToBoolean(key.GetValue("IgnoreCommandLine", false));
                    if (ignoreCommandLine)
                        key.DeleteValue("IgnoreCommandLine");
                    if (key.ValueCount == 0)
                        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(ConfigDataAccessor.MainRegistryKey);
                    
                }
            }
            catch (Exception) { }

            cmdArgs = new CloudAdminCommon.Helper.CmdLineArguments();
            

            // When the portable file is present, it fills the profile, settings and DCS paths and
            // the encryption mode before the command line is read, and it turns off environment
            // switching. Without it, encryptionMode stays empty.
            CloudAdminCommon.Config.PortableData portableData = new CloudAdminCommon.Config.PortableData(true);
            string encryptionMode = string.Empty;
            if (System.IO.File.Exists(portableData.PortableFileName))
            {
                cmdArgs.ProfileFile = portableData.GetValueAsString("ProfileFile");
                cmdArgs.SettingsFile = portableData.GetValueAsString("SettingsFile");
                cmdArgs.DCS = portableData.GetValueAsString("DCS");
                encryptionMode = portableData.GetValueAsString("EncryptionMode");
                cmdArgs.NoEnvironmentSwitch = true;
                ConfigDataAccessor.PortableVersionActive = true;
            }

            // With the registry flag set, args are not read at all, so only portable values apply.
            // A false result from ReadArguments ends the program with 0 before any accessor is set
            // up.
            if (!ignoreCommandLine && !cmdArgs.ReadArguments(args))
                return 0;

            // Empty values keep the accessors' own default paths.
            if (!string.IsNullOrEmpty(cmdArgs.ProfileFile))
                ProfileAccessor.ProfileFilePath = cmdArgs.ProfileFile;
            if (!string.IsNullOrEmpty(cmdArgs.ConfigFile))
                EnvironmentAccessor.CustomizedConfigurationFile = cmdArgs.ConfigFile;

            ConfigDataAccessor.UpgradeCheckShowError = cmdArgs.UpgradeCheckShowError;
            ConfigDataAccessor.NoVideoRecording = cmdArgs.NoVideoRecording;
            ConfigDataAccessor.UpgradeSilent = cmdArgs.UpgradeSilent;
            ConfigDataAccessor.OnlyOneInstance = cmdArgs.OnlyOneInstance;
            ConfigDataAccessor.NoEnvironmentSwitch = cmdArgs.NoEnvironmentSwitch;

            // The profile's LCID sets the UI culture of this thread before images and plug-ins are
            // initialized.
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ProfileAccessor.Profile.LCID);

            ImagesAccessor.Initialize();
            CloudAdminCommon.Access.PlugInAccessor.Initialize();


            //set pass through login flag through argument
            if (!string.IsNullOrEmpty(cmdArgs.PassThrough))
            {
                // Convert.ToBoolean throws on anything but true or false, in any letter case.
                // StartPassThroughArgs is therefore set only after a successful parse; otherwise
                // Login and LoginSilent keep the profile's PassThroughLogin.
                try
                {
                    DataAccessor.StartPassThrough = Convert.ToBoolean(cmdArgs.PassThrough);
                    DataAccessor.StartPassThroughArgs = true;
                }
                catch (Exception) { }
            }

            //set environment which must be used by 'StartEnvironment' with special property value
            if (!string.IsNullOrEmpty(cmdArgs.StartInstance))
            {
                DataAccessor.StartEnvironment = cmdArgs.StartInstance;
            }

            // DCS takes precedence over a settings file. DCS starts a SQL environment, while a
            // settings file starts an XML environment with the encryption mode from the portable
            // file.
            if (!string.IsNullOrEmpty(cmdArgs.DCS))
            {
                DataAccessor.StartEnvironmentCommandLine = true;
                EnvironmentAccessor.StartCustomEnvironment(cmdArgs.DCS, CloudAdminCommon.Config.EnvironmentTypes.SQL);
            }
            else if (!string.IsNullOrEmpty(cmdArgs.SettingsFile))
            {
                DataAccessor.StartEnvironmentCommandLine = true;
                EnvironmentAccessor.StartCustomEnvironment(cmdArgs.SettingsFile, CloudAdminCommon.Config.EnvironmentTypes.XML, encryptionMode);
            }

            //set reset layout command line argument
            DataAccessor.ResetUserLayout = cmdArgs.ResetLayout;

            bool startOffline = false;
            // After an offline exit the user is asked whether to start offline, and Yes makes
            // Login load offline data and treat the version check as valid. The flag is cleared
            // and the profile saved whatever the answer, so the question is not asked again at the
            // next start.
            if (ProfileAccessor.Profile.OfflineExit)
            {
                eTaskDialogResult res = TaskDialog.Show(new TaskDialogInfo(
                    "JALVOTRO-RemoteDesktop 2015",
                    eTaskDialogIcon.Warning,
                    Properties.Resources.OfflineStart_ContinueTitle,
                    Properties.Resources.OfflineStart_ContinueDetails,
                    eTaskDialogButton.Yes | eTaskDialogButton.No));

                if (res == eTaskDialogResult.Yes)
                {
                    DataAccessor.Offline = true;
                    startOffline = true;
                }
                ProfileAccessor.Profile.OfflineExit = false;
                ProfileAccessor.SaveProfile();
            }
            // LoginSubmit selects the silent path. A negative LoginSilent code becomes the exit
            // code; otherwise the unattended job decides it.
            if (cmdArgs.LoginSubmit)
            {
                int retVal = EnvironmentLogin.LoginSilent(cmdArgs);
                if (retVal < 0)
                    return retVal;
                return RunUnattended(cmdArgs);
            }
            else if (EnvironmentLogin.Login(startOffline, cmdArgs))
            {
                DataAccessor.StartEnvironment = string.Empty;
                Application.Run(new MainForm());
            }
            // This is also reached when Login returns false, so a cancelled login exits with 0.
            return 0;
        }

        /// <summary>
        /// The unattended job after a successful silent login: sync, export or import, else the
        /// main window (auto-login). Returns the exit code.
        /// </summary>
        internal static int RunUnattended(CloudAdminCommon.Helper.CmdLineArguments cmdArgs)
        {
                // Sync, export and import are tried in that order, and only the first non-empty
                // action runs; with none, the main window opens. Each job first installs a new
                // MessageHandler, clears the data cache and reloads properties and default
                // parameters. It loads security groups and assignments only when permissions are
                // active.
                if (!string.IsNullOrEmpty(cmdArgs.SyncAction))
                {
                    // init log file accessors
                    MessagesAccessor.Messages = new CloudAdminCommon.Access.MessageHandler();
                    DataAccessor.ClearCache();
                    // Only the sync path also loads the root items.
                    DataAccessor.GetRootItems();
                    DataAccessor.LoadProperties();
                        
                    DataAccessor.ReadAndCacheDefaultParameters();

                    if (CloudAdminCommon.Access.ConfigDataAccessor.PermissionsSettings.ActivatePermissions == true)
                    {
                        DataAccessor.SecurityGroupGetAll();
                        DataAccessor.SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
                    }
                    // An empty SyncId stops with -1. The reason is appended to the output file
                    // only when one was given, and AppendAllText creates that file if it does not
                    // exist.
                    if (Guid.Empty.Equals(cmdArgs.SyncId))
                    {
                        if (!string.IsNullOrEmpty(cmdArgs.SyncOutputFile))
                            System.IO.File.AppendAllText(cmdArgs.SyncOutputFile, Properties.Resources.AutoSyncNoValidId);
                        return -1;
                    }

                    // Silent mode is switched on only after validation, so the early -1 path
                    // leaves it off.
                    ConfigDataAccessor.RunInSilentMode = true;
                    ConfigDataAccessor.SilentModeOutputFile = cmdArgs.SyncOutputFile;

                    // The plug-in's return value becomes the exit code.
                    return CloudAdminCommon.Access.PlugInAccessor.SyncSilent(cmdArgs.SyncId, cmdArgs.SyncAction);
                }
                else if (!string.IsNullOrEmpty(cmdArgs.ExportAction))
                {
                    // init log file accessors
                    MessagesAccessor.Messages = new CloudAdminCommon.Access.MessageHandler();
                    DataAccessor.ClearCache();
                    DataAccessor.LoadProperties();
                    DataAccessor.ReadAndCacheDefaultParameters();
                    if (CloudAdminCommon.Access.ConfigDataAccessor.PermissionsSettings.ActivatePermissions == true)
                    {
                        DataAccessor.SecurityGroupGetAll();
                        DataAccessor.SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
                    }
                    DataAccessor.ClearProtocols();

                    // connectionscsv is matched regardless of letter case, and any other export
                    // action is parsed as a log type below.
                    if (cmdArgs.ExportAction.ToLower().Equals("connectionscsv"))
                    {
                        if (cmdArgs.ExportId.Equals(Guid.Empty))
                        {
                            if (!string.IsNullOrEmpty(cmdArgs.ExportOutputFile))
                                System.IO.File.AppendAllText(cmdArgs.ExportOutputFile, Properties.Resources.AutoExportNoValidId);
                            return -1;
                        }
                        ConfigDataAccessor.RunInSilentMode = true;
                        ConfigDataAccessor.SilentModeOutputFile = cmdArgs.ExportOutputFile;

                        // Any exception from the id lookup or the export yields -1.
                        try
                        {
                            CloudAdminCommon.Helper.CsvExportHelper exportHelper = new CloudAdminCommon.Helper.CsvExportHelper();
                            List<Guid> selected = exportHelper.GetIdListForExportCsv(cmdArgs.ExportId);
                            // The CSV column set comes from internal settings, so unattended
                            // exports match the columns configured for the interactive export;
                            // until one is stored every column is taken, as the export wizard does.
                            List<string> columns = new List<string>(ConfigDataAccessor.InternalSettings.CsvColumns);
                            // Each public field of CsvColumns is read as a static value, cast to
                            // string and added to the list.
                            if (columns.Count == 0)
                                foreach (System.Reflection.FieldInfo field in typeof(CloudAdminCommon.Helper.CsvColumns).GetFields())
                                    columns.Add((string)field.GetValue(null));
                            exportHelper.ExportCsv(cmdArgs.ExportOutputFile, selected, columns);

                            return 1;
                        }
                        catch (Exception) { return -1; }
                    }

                    CloudAdminAPI.Interfaces.LogTypes type;
                    try
                    {
                        // Enum.Parse here is case-sensitive and also accepts a numeric string. An
                        // unknown name throws, which appends the reason to the output file when
                        // one is given and returns -1.
                        type = (CloudAdminAPI.Interfaces.LogTypes)Enum.Parse(typeof(CloudAdminAPI.Interfaces.LogTypes), cmdArgs.ExportAction);
                    }
                    catch (Exception) 
                    {
                        if (!string.IsNullOrEmpty(cmdArgs.ExportOutputFile))
                            System.IO.File.AppendAllText(cmdArgs.ExportOutputFile, Properties.Resources.AutoExportNoValidType);
                        return -1;
                    }
                    
                    ConfigDataAccessor.RunInSilentMode = true;
                    ConfigDataAccessor.SilentModeOutputFile = cmdArgs.ExportOutputFile;

                    // The log entries of the parsed type between the start and end dates are
                    // exported, and the helper's result is the exit code.
                    return CloudAdminCommon.Helper.LogHelper.Export(cmdArgs.ExportOutputFile, type, cmdArgs.ExportStartDate, cmdArgs.ExportEndDate);
                }
                else if (!string.IsNullOrEmpty(cmdArgs.ImportAction))
                {
                    // init log file accessors
                    MessagesAccessor.Messages = new CloudAdminCommon.Access.MessageHandler();
                    DataAccessor.ClearCache();
                    DataAccessor.LoadProperties();
                    DataAccessor.ReadAndCacheDefaultParameters();
                    if (CloudAdminCommon.Access.ConfigDataAccessor.PermissionsSettings.ActivatePermissions == true)
                    {
                        DataAccessor.SecurityGroupGetAll();
                        DataAccessor.SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
                    }
                    DataAccessor.ClearProtocols();

                    // Only connectionscsv is handled, and any other import action runs nothing and
                    // ends with 0.
                    if (cmdArgs.ImportAction.ToLower().Equals("connectionscsv"))
                    {
                        if (cmdArgs.ImportId.Equals(Guid.Empty))
                        {
                            if (!string.IsNullOrEmpty(cmdArgs.ImportOutputFile))
                                System.IO.File.AppendAllText(cmdArgs.ImportOutputFile, Properties.Resources.AutoImportNoValidId);
                            return -1;
                        }
                        ConfigDataAccessor.RunInSilentMode = true;
                        ConfigDataAccessor.SilentModeOutputFile = cmdArgs.ImportOutputFile;

                        try
                        {
                            // The CSV is read from ImportSourceFile with a fixed semicolon
                            // delimiter and synchronized against ImportId.
                            PlugInSync.DataObjects.CsvProperties csvProperties = new PlugInSync.DataObjects.CsvProperties();
                            // Import never deletes: Ignore with ImportOnly means existing
                            // entries missing from the file are kept.
                            csvProperties.DeleteOption = CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions.Ignore;
                            csvProperties.Delimiter = ';';
                            csvProperties.SourceFile = cmdArgs.ImportSourceFile;
                            csvProperties.ImportOnly = true;
                            csvProperties.MessageImport = true;

                            PlugInSync.Helper.SyncHelper.SyncCsv(null, cmdArgs.ImportId, csvProperties, null);
                            
                            return 1;
                        }
                        catch (Exception) { return -1; }
                    }
                }
                else
                {
                    // No job was requested, so StartEnvironment is cleared and the main window
                    // opens, as on the interactive path in Main.
                    DataAccessor.StartEnvironment = string.Empty;
                    Application.Run(new MainForm());
                }
            return 0;
        }
        static void Application_ThreadException(object sender, ThreadExceptionEventArgs e)
        {
            GlobalExceptionHandler(e.Exception);
        }
        static void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            GlobalExceptionHandler((Exception)e.ExceptionObject);
        }
        /// <summary>
        /// The exception is logged as an error message through the shared
        /// MessagesAccessor.Messages.
        /// </summary>
        static void GlobalExceptionHandler(Exception e)
        {
            MessagesAccessor.Messages.AddMessage(null, CloudAdminAPI.Access.MessageTypes.Error, CloudAdminConsole.Properties.Resources.UnknownException_Title, CloudAdminConsole.Properties.Resources.UnknownException_Details, e);
        }
    }
}
