/*
 * Brings the console from start-up to a usable, licensed data environment, either with dialogs
 * through Login or without any login dialog through LoginSilent. Both initialize the data accessor
 * and read a version result. When the current environment allows it they run a pass-through login,
 * otherwise they authenticate the user, and they end with CheckLicense. Login loops and sends the
 * user back to the environment manager whenever the environment cannot be initialized, reached,
 * supported or upgraded, and it returns false when a dialog is cancelled. LoginSilent stops at the
 * first failure with its own negative code. CheckLicense updates the time-bomb data kept in the
 * license text and may fall back to ImportLicense.
 */
using System;
using System.Collections.Generic;
using CloudAdminUI.Dialogs;
using CloudAdminCommon.Config;
using System.Windows.Forms;
using CommonHelper.Win32API;
using CommonHelper.License;
using DevComponents.DotNetBar;



namespace CloudAdminConsole.Helper
{
    public class EnvironmentLogin
    {
        #region login methods

        /// <summary>
        /// Returns true when the main window may open, and false when the user cancels, the
        /// application restarts or a license import fails. startOffline makes the first pass load
        /// offline data before the environment check, and cmdArgs is handed on to the login dialog.
        /// </summary>
        public static bool Login(bool startOffline, CloudAdminCommon.Helper.CmdLineArguments cmdArgs)
        {
            // run keeps the outer loop going, and checkConfig forces the environment manager to
            // appear even when the data accessor would initialize.
            bool run = true;
            bool checkConfig = false;

            // The profile setting is the default, and a pass-through value given on the command
            // line replaces it below.
            bool passThroughLogin = CloudAdminCommon.Access.ProfileAccessor.Profile.PassThroughLogin;
            while (run)
            {
                if (startOffline)
                {
                    // This runs only on the first pass, because startOffline is cleared so that
                    // later passes do not reload offline data.
                    CloudAdminCommon.Access.DataAccessor.InitializeOfflineData();
                    startOffline = false;
                    checkConfig = false;
                }
                // Because of short-circuit evaluation, Initialize is skipped while checkConfig is
                // true. Once the dialog returns anything but Cancel, checkConfig is cleared and
                // Initialize is tried for the chosen environment, so the dialog repeats until one
                // environment initializes.
                while (checkConfig || !CloudAdminCommon.Access.DataAccessor.Initialize())
                {
                    EnvironmentManager envManager = new EnvironmentManager(true);
                    envManager.ShowInTaskbar = true;
                    envManager.IgnoreActiveEnvironment = true;
                    if (envManager.ShowDialog() == DialogResult.Cancel)
                        return false;
                    checkConfig = false;
                }
                checkConfig = false;

                if (CloudAdminCommon.Access.DataAccessor.StartPassThroughArgs)
                {
                    passThroughLogin = CloudAdminCommon.Access.DataAccessor.StartPassThrough;
                }

                // Pass-through login is used for a SQL environment with pass-through enabled, or
                // for an XML environment whose protection is Null or WindowsAccount. Any other
                // combination needs the login dialog.
                if ((CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.SQL &&
                    passThroughLogin)
                    ||
                    (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML &&
                    (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.Null ||
                    CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.WindowsAccount)))
                {
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
                    // On failure checkConfig is set and the loop restarts at the environment
                    // manager, skipping the version check.
                    if (!CloudAdminCommon.User.UserLogin.InitPassThrough())
                    {
                        checkConfig = true;
                        continue;
                    }
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
                    run = false;
                }
                else
                {
                    // The dialog result picks the path: Cancel ends with false, Retry opens the
                    // environment manager, and any other result goes on to the version check.
                    LoginDialog login = new LoginDialog(true, cmdArgs);
                    DialogResult res = login.ShowDialog();
                    if (res == DialogResult.Cancel)
                        return false;
                    if (res == DialogResult.Retry)
                    {
                        EnvironmentManager envManager = new EnvironmentManager(true);
                        envManager.ShowInTaskbar = true;
                        envManager.IgnoreActiveEnvironment = true;
                        // In the environment manager, Cancel ends the login and Retry restarts the
                        // application. Any other result falls through, and the version check runs
                        // on the current environment without showing the login dialog again.
                        res = envManager.ShowDialog();
                        if (res == DialogResult.Cancel)
                            return false;
                        else if (res == DialogResult.Retry)
                        {
                            try //restart
                            {
                                // Application.Restart can throw, and the exception is ignored.
                                // false is returned either way, so the caller does not open the
                                // main window.
                                Application.Restart();
                            }
                            catch (Exception) { }
                            return false;
                        }
                    }


                    run = false;
                }

                Exception ex = null;
                int version = 0;
                CloudAdminDataAccess.VersionCheck checkVersions;
                // An offline session counts as valid, so neither the data source nor its version
                // is checked and version stays 0.
                if (CloudAdminCommon.Access.DataAccessor.Offline)
                    checkVersions = CloudAdminDataAccess.VersionCheck.Valid;
                else
	                checkVersions = CloudAdminCommon.Access.DataAccessor.CheckDataSourceAndVersion(ref ex, ref version);



                // The exception message, when present, is appended on a new line. Setting run and
                // checkConfig sends the next pass to the environment manager.
                if (checkVersions == CloudAdminDataAccess.VersionCheck.NotAvailable)
                {
                    TaskDialog.Show(new TaskDialogInfo(
                        CloudAdminCommon.Access.ProgramName.Fullname,
                        eTaskDialogIcon.Warning,
                        CloudAdminConsole.Properties.Resources.ConnectionNotAvailable_Title,
                        CloudAdminConsole.Properties.Resources.ConnectionNotAvailable_Text + 
                        (ex == null ? string.Empty : Environment.NewLine + ex.Message),
                        eTaskDialogButton.Ok));
                        run = true;
                        checkConfig = true;
                }
                else if (checkVersions == CloudAdminDataAccess.VersionCheck.NotSupported)
                {
                    // The recovery is the same as for an unreachable source: the user must pick
                    // another environment.
                    TaskDialog.Show(new TaskDialogInfo(
                        CloudAdminCommon.Access.ProgramName.Fullname,
                        eTaskDialogIcon.Warning,
                        CloudAdminConsole.Properties.Resources.VersionNotSupported_Title ,
                        CloudAdminConsole.Properties.Resources.VersionNotSupported_Details,
                        eTaskDialogButton.Ok));
                    run = true;
                    checkConfig = true;
                }
                else
                {
                    // The license is checked for Valid and UpdateNeeded results alike. A failure
                    // offers a license import, and the import result becomes the login result.
                    bool success = CheckLicense();
                    if (!success)
                    {
                        TaskDialog.Show(null, new TaskDialogInfo(
                            "JALVOTRO-RemoteDesktop 2015",
                            eTaskDialogIcon.Warning,
                            CloudAdminConsole.Properties.Resources.LicenseNotValidTitle,
                            CloudAdminConsole.Properties.Resources.TimeBombErrorImpotLicense,
                            eTaskDialogButton.Ok));
                        return ImportLicense();
                    }

                    if (checkVersions == CloudAdminDataAccess.VersionCheck.UpdateNeeded)
                    {
                        // An upgrade is refused when this build's release date lies after the
                        // license's maintenance end. For example, a release date one day after
                        // MaintenanceEnd leads back to the environment manager.
                        if (CloudAdminCommon.Access.ConfigDataAccessor.ReleaseDate > CloudAdminCommon.Access.ConfigDataAccessor.License.MaintenanceEnd)
                        {
                            TaskDialog.Show(null, new TaskDialogInfo(
                                "JALVOTRO-RemoteDesktop 2015",
                                eTaskDialogIcon.Warning,
                                Properties.Resources.UpgradeNeeded_Title,
                                Properties.Resources.UpgradeNotPossibleNoLic_Details,
                                eTaskDialogButton.Ok));
                            run = true;
                            checkConfig = true;
                            continue;
                        }
                        else
                        {
                            // No leaves the data source unchanged and returns to environment
                            // selection.
                            if (TaskDialog.Show(null, new TaskDialogInfo(
                                "JALVOTRO-RemoteDesktop 2015",
                                eTaskDialogIcon.Warning,
                                Properties.Resources.UpgradeNeeded_Title,
                                Properties.Resources.UpgradeNeeded_Details,
                                eTaskDialogButton.Yes | eTaskDialogButton.No)) == eTaskDialogResult.No)
                            {
                                run = true;
                                checkConfig = true;
                                continue;
                            }
                            else
                            {
                                if (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.SQL)
                                {
                                    // The SQL upgrade dialog gets the version read above. OK
                                    // completes the login, and anything else returns to
                                    // environment selection.
                                    CloudAdminUI.Dialogs.DatabaseUpgrade dbUpgrade = new CloudAdminUI.Dialogs.DatabaseUpgrade(CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment, version);

                                    if (dbUpgrade.ShowDialog() == DialogResult.OK)
                                        return true;
                                    else
                                    {
                                        run = true;
                                        checkConfig = true;
                                        continue;
                                    }
                                }
                                else if (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML)
                                {
                                    // An XML source is upgraded without a dialog, and the login
                                    // then succeeds.
                                    CloudAdminCommon.Access.DataAccessor.RunUpgradeForFile(version);
                                }
                            }
                        }
                    }
                    // success is always true here, since a failed license check returned above.
                    // Environment types other than SQL and XML also end here, without an upgrade.
                    return success;
                }
            }
            return true;
        }

        /// <summary>
        /// Returns 1 on success or a negative code for the failed step: -10 initialization, -11
        /// data source not reachable, -12 version not supported, -13 upgrade needed, -21
        /// pass-through login, -22 credential login, -31 license. Unlike Login, it checks the
        /// version before any user login and never shows the environment manager, though
        /// CheckLicense may still show its own dialogs.
        /// </summary>
        public static int LoginSilent(CloudAdminCommon.Helper.CmdLineArguments cmd)
        {
            bool passThroughLogin = CloudAdminCommon.Access.ProfileAccessor.Profile.PassThroughLogin;
            if (!CloudAdminCommon.Access.DataAccessor.Initialize())
            {
                return -10;
            }
            Exception ex = null;
            int version = 0;
            CloudAdminDataAccess.VersionCheck checkVersions;
            if (CloudAdminCommon.Access.DataAccessor.Offline)
                checkVersions = CloudAdminDataAccess.VersionCheck.Valid;
            else
                checkVersions = CloudAdminCommon.Access.DataAccessor.CheckDataSourceAndVersion(ref ex, ref version);

            if (checkVersions == CloudAdminDataAccess.VersionCheck.NotAvailable)
            {
                return -11;
            }
            else if (checkVersions == CloudAdminDataAccess.VersionCheck.NotSupported)
            {
                return -12;
            }
            else if (checkVersions == CloudAdminDataAccess.VersionCheck.UpdateNeeded)
            {
                return -13;
            }

            if (CloudAdminCommon.Access.DataAccessor.StartPassThroughArgs)
            {
                passThroughLogin = CloudAdminCommon.Access.DataAccessor.StartPassThrough;
            }

            // This uses the same pass-through rule as Login.
            if ((CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.SQL &&
                passThroughLogin != false)
                ||
                (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML &&
                (CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.Null ||
                CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.WindowsAccount)))
            {
                if (!CloudAdminCommon.User.UserLogin.InitPassThrough())
                {
                    return -21;
                }
            }
            else
            {
                // Only 0 or 1 from the command line is taken. Other numbers, and text that
                // Convert.ToInt32 rejects, leave 0; for example "1" selects 1, while "2" or "abc"
                // keeps 0.
                int method = 0; // mixed is default
                try
                {
                    int input = Convert.ToInt32(cmd.LoginMethod);
                    if (input == 0 || input == 1)
                        method = input;
                }
                catch (Exception){}
                
                // The domain is matched by exact, case-sensitive comparison with each entry's
                // DnsDomainName, and the first match is used. domain stays null when the list is
                // null, no domain was given or nothing matches, and the full list is passed to
                // Login as well.
                List<DsDomainTrust> domains = CloudAdminCommon.User.UserLogin.GetDomainList();
                DsDomainTrust domain = null;
                if (domains != null && !string.IsNullOrEmpty(cmd.LoginDomain))
                {
                    foreach (DsDomainTrust item in domains)
                    {
                        if (cmd.LoginDomain == item.DnsDomainName)
                        {
                            domain = item;
                            break;
                        }
                    }
                }

                // The credentials, integrated flag, method and domain all come from the command
                // line, and any result other than OK counts as failure.
                if (CloudAdminCommon.User.UserLogin.Login(null, 
                    CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection,
                    cmd.LoginUsername, cmd.LoginPassword, cmd.LoginIntegrated, method, domain,
                    domains, false) != DialogResult.OK)
	            {
                        return -22;
	            }
            }

            bool success = CheckLicense();
            if (!success)
	        {
                    return -31;
	        }
            return 1;
        }
        #endregion login methods

        #region license helper

        /// <summary>
        /// Returns true when the license may be used. A time-bombed license is checked against the
        /// date read through the data accessor before the splash and maintenance checks run.
        /// </summary>
        public static bool CheckLicense()
        {
            if (CloudAdminCommon.Access.ConfigDataAccessor.License.IsTimeBombed)
            {
                try
                {
                    DateTime newLogonDate = CloudAdminCommon.Access.DataAccessor.GetCurrentDate();

                    TimeBomb currentTimeBomb = LicenseHandler.GetTimeBombInfoFromLicense(CloudAdminCommon.Access.ConfigDataAccessor.LicenseText);

                    // A license text without time-bomb data is treated as an error and ends in the
                    // catch below.
                    if (currentTimeBomb == null)
                        throw new ApplicationException("Timebomb error!");

                    if (!CloudAdminCommon.Access.ConfigDataAccessor.CheckForExpiredLicense(currentTimeBomb, newLogonDate,
                        CloudAdminCommon.Access.ConfigDataAccessor.License))
                    {
                        // When CheckForExpiredLicense returns false, the current date is stored as
                        // the last logon date in ticks, and the updated time-bomb data is written
                        // back into the license text.
                        currentTimeBomb.SetLastLogonDate(newLogonDate.Ticks);
                        CloudAdminCommon.Access.ConfigDataAccessor.LicenseText = LicenseHandler.SetTimeBombInfoToLicense(CloudAdminCommon.Access.ConfigDataAccessor.LicenseText, currentTimeBomb);
                    }
                }
                catch (Exception e)
                {
                    // Any exception in this block, including one from reading the date, is shown
                    // with its message, and the license counts as invalid.
                    TaskDialog.Show(null, new TaskDialogInfo(
                        "JALVOTRO-RemoteDesktop 2015",
                        eTaskDialogIcon.Warning,
                        Properties.Resources.ErrorValidatingLicense,
                        e.Message,
                        eTaskDialogButton.Ok));
                    return false;
                }
            }

            //If dates are ok, check if we should show the splash to inform about licensSESSION(e)
            TimeBomb timebomb = LicenseHandler.GetTimeBombInfoFromLicense(CloudAdminCommon.Access.ConfigDataAccessor.LicenseText);
            DateTime now = CloudAdminCommon.Access.DataAccessor.GetCurrentDate();
            
            // The splash appears for an evaluation license once 14 days have passed since
            // installation, or for any Trial product, and never on a beta build. Example: with
            // installation on day 1 it first shows on day 15, since day 1 plus 14 days is not
            // later than day 15.
            if ((CloudAdminCommon.Access.ConfigDataAccessor.License.EvalLicense &&
                (timebomb.InstallDate.AddDays(14) <= now)) || CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType == ProductType.Trial)
                if (!CloudAdminCommon.Access.ConfigDataAccessor.BetaBuild)
                {
                    SplashScreen screen = new SplashScreen();
                    DialogResult res = screen.ShowDialog();
                    // Cancel rejects the license, and Retry restarts the application and also
                    // returns false. Any other result continues.
                    if (res == DialogResult.Cancel)
                        return false;
                    else if (res == DialogResult.Retry)
                    {
                        try
                        {
                            Application.Restart();
                        }
                        catch (Exception) { }
                        return false;
                    }
                }
            // This is the same maintenance rule as the upgrade check in Login, applied on every
            // call. A build released after maintenance end passes only if the user imports a
            // license that ImportLicense accepts.
            if (CloudAdminCommon.Access.ConfigDataAccessor.ReleaseDate > CloudAdminCommon.Access.ConfigDataAccessor.License.MaintenanceEnd)
            {
                eTaskDialogResult res = TaskDialog.Show(new TaskDialogInfo(
                    CloudAdminCommon.Access.ProgramName.Fullname,
                    eTaskDialogIcon.Warning,
                    Properties.Resources.LicenseNotValidTitle,
                    Properties.Resources.LicenseNotValidDetails,
                    eTaskDialogButton.Yes | eTaskDialogButton.No));

                if (res == eTaskDialogResult.Yes)
                {
                    return ImportLicense();
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Lets the user pick a license file, starting in the current working directory;
        /// RestoreDirectory resets the working directory after the dialog. It returns true only
        /// when a file was chosen and ImportNewLicenseFromFile accepted it, after showing the
        /// RestartApp_Info message. A true result flows back through Login, so Main then opens the
        /// main window.
        /// </summary>
        private static bool ImportLicense()
        {
            OpenFileDialog dlgOpen = new OpenFileDialog();
            dlgOpen.Filter = Properties.Resources.InfoAbout_ImportLicense_FileFilter;
            dlgOpen.FileName = string.Empty;
            dlgOpen.InitialDirectory = System.IO.Directory.GetCurrentDirectory();
            dlgOpen.RestoreDirectory = true;
            if (dlgOpen.ShowDialog() == DialogResult.OK && 
                !dlgOpen.FileName.Equals(string.Empty) &&
                CloudAdminCommon.Helper.LicenseHelper.ImportNewLicenseFromFile(dlgOpen.FileName, true))
            {
                MessageBox.Show(null, Properties.Resources.RestartApp_Info, CloudAdminResources.Resources.Information, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return true;
            }
            return false;
        }

        #endregion license helper
    }
}
