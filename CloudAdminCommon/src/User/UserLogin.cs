using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CommonHelper.Win32API;
using DevComponents.DotNetBar;
using prileno.vSIT2;

namespace CloudAdminCommon.User
{
    /// <summary>
    /// Logs the user on to the current environment: sets the thread principal, keys the password
    /// cipher as the environment's protection says, checks the key against the stored check value
    /// and makes the account the current user of the data layer.
    /// </summary>
    public static class UserLogin
    {
        private const string PasswordCheckText = "MyPwdCheck";

        /// <summary>
        /// The trusted domains of this computer, then the computer itself for local accounts.
        /// </summary>
        public static List<DsDomainTrust> GetDomainList()
        {
            List<DsDomainTrust> domains = new List<DsDomainTrust>();
            try
            {
                DsDomainTrust[] trusts = vWin32API.getAllTrustetDomains();
                if (trusts != null)
                    domains.AddRange(Array.FindAll(trusts, cp => cp != null));
            }
            catch (Exception)
            {
                // no domain services on this computer
            }
            domains.Add(new DsDomainTrust(Environment.MachineName, Environment.MachineName + " (local)", string.Empty, 0, 0, 0, 0));
            return domains;
        }

        /// <summary>
        /// Logs on with the Windows account that runs the program.
        /// </summary>
        public static bool InitPassThrough()
        {
            try
            {
                selbeTixIdentity identity = new selbeTixIdentity(true);
                vSecureIT2.Initialize();
                return Complete(null, identity, null, false);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// loginType 0 logs on with a Windows account (integrated: the running one), 1 with a
        /// user of the environment. OK on success; None (and a message when an owner is given)
        /// when the account or password is wrong.
        /// </summary>
        public static DialogResult Login(IWin32Window owner, EnvironmentProtectionTypes protection, string user, string password, bool integrated, int loginType,
            DsDomainTrust domain, List<DsDomainTrust> domains, bool changePassword)
        {
            selbeTixIdentity identity;
            try
            {
                if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML)
                {
                    identity = new selbeTixIdentity(true);
                    if (protection == EnvironmentProtectionTypes.EnvironmentPassword || protection == EnvironmentProtectionTypes.UsernamePassword)
                        vSecureIT2.InitializeWithPwd(password);
                    else if (protection == EnvironmentProtectionTypes.StandardPassword)
                        vSecureIT2.InitializeWithStandardPwd();
                    else
                        vSecureIT2.Initialize();
                }
                else if (loginType == 1)
                {
                    identity = new selbeTixIdentity(selbeTixAuthType.SELBETIX_AUTH_USER_PASSWORD, true, user, string.Empty, password);
                    vSecureIT2.InitializeWithUserPwd(user, password);
                }
                else if (integrated)
                {
                    identity = new selbeTixIdentity(true);
                    vSecureIT2.Initialize();
                }
                else
                {
                    string userDomain = domain == null ? string.Empty : domain.DnsDomainName;
                    string logonName = user;
                    if (user.IndexOf("@") < 0 && user.IndexOf("\\") < 0 && domain != null && !userDomain.EndsWith("(local)"))
                        logonName = user + "@" + userDomain;
                    if (userDomain.EndsWith("(local)"))
                        userDomain = Environment.MachineName;
                    ImpersonateUser impersonation = new ImpersonateUser(logonName, password);
                    impersonation.Impersonate();
                    try
                    {
                        identity = new selbeTixIdentity(selbeTixAuthType.SELBETIX_AUTH_WINDOWS, true, CommonHelper.Helper.HelperUser.GetUserWithoutDomain(user), userDomain, password);
                        vSecureIT2.Initialize();
                    }
                    finally
                    {
                        impersonation.Undo();
                    }
                }
                if (!Complete(owner, identity, password, loginType == 1 && EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.SQL))
                    return DialogResult.None;
            }
            catch (Exception ex)
            {
                ShowError(owner, ex.Message);
                return DialogResult.None;
            }

            if (changePassword && EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML &&
                (protection == EnvironmentProtectionTypes.EnvironmentPassword || protection == EnvironmentProtectionTypes.UsernamePassword))
                ChangePassword(protection);
            return DialogResult.OK;
        }

        /// <summary>
        /// Sets the principal and the data layer user and checks the cipher key against the
        /// stored check value; the first login of an internal user stores it.
        /// </summary>
        private static bool Complete(IWin32Window owner, selbeTixIdentity identity, string password, bool internalUser)
        {
            selbeTixPrincipal principal = new selbeTixPrincipal(identity);
            Thread.CurrentPrincipal = principal;
            try
            {
                AppDomain.CurrentDomain.SetThreadPrincipal(principal);
            }
            catch (Exception)
            {
                // a principal for new threads was set by an earlier login
            }
            DataAccessor.SetUserIdByName(identity.FullName);

            InternalSettings settings = ConfigDataAccessor.InternalSettings;
            string check = internalUser ? settings.UPConfig : settings.ProtectionInfo;
            string expected = internalUser ? identity.Name : PasswordCheckText;
            bool valid;
            if (string.IsNullOrEmpty(check))
            {
                valid = !internalUser || DataAccessor.TryFirstLogin;
                if (valid && internalUser)
                {
                    settings.UPConfig = Convert.ToBase64String(vSecureIT2.SetClearTextPassword(identity.Name));
                    ConfigDataAccessor.InternalSettings = settings;
                }
            }
            else
            {
                try
                {
                    valid = vSecureIT2.GetClearTextPassword(Convert.FromBase64String(check)) == expected;
                }
                catch (Exception)
                {
                    valid = false;
                }
            }

            if (ConfigDataAccessor.LogSettings.ActivateSecurityLog)
                DataAccessor.AddSecurityLogItem(identity.FullName, true, valid);
            if (!valid)
            {
                ShowError(owner, "The user name or password is not correct.");
                return false;
            }
            DataAccessor.CheckCredentialPasswords();
            return true;
        }

        /// <summary>
        /// Asks for a new password of the file environment and stores everything protected with
        /// it.
        /// </summary>
        private static void ChangePassword(EnvironmentProtectionTypes protection)
        {
            Dialogs.DialogChangePwd dialog = new Dialogs.DialogChangePwd();
            dialog.AllowEmptyPwd = false;
            if (dialog.ShowDialog() != DialogResult.OK || !DataAccessor.ChangeLoginPwdBefore())
                return;
            vSecureIT2.InitializeWithPwd(dialog.NewPassword);
            if (protection == EnvironmentProtectionTypes.EnvironmentPassword)
                DataAccessor.ChangeEnvPassword(dialog.NewPassword);
            DataAccessor.ChangeLoginPwdAfter();
            InternalSettings settings = ConfigDataAccessor.InternalSettings;
            settings.ProtectionInfo = Convert.ToBase64String(vSecureIT2.SetClearTextPassword(PasswordCheckText));
            ConfigDataAccessor.InternalSettings = settings;
        }

        private static void ShowError(IWin32Window owner, string text)
        {
            if (owner != null && !ConfigDataAccessor.RunInSilentMode)
                TaskDialog.Show(owner, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Stop, ProgramName.Fullname, text, eTaskDialogButton.Ok));
        }
    }
}
