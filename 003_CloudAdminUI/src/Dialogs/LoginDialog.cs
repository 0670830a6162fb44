/*
 * Collects login input for the current environment: command-line arguments and then the stored
 * profile prefill login type, integrated flag, domain, user and password, and the layout is cut
 * down to the fields the environment type needs. A web of change handlers (integrated checkbox,
 * login type combo, user and password boxes) keeps field enablement and the Login button state
 * consistent, and several of them call each other directly to reapply state. The Login click saves
 * the chosen settings to the profile, optionally unlocks an XML environment with the password, and
 * hands the values to UserLogin.Login, whose result becomes the dialog result. Window placement is
 * restored on construction and saved on every close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using CloudAdminCommon.Access;
using DevComponents.DotNetBar;

namespace CloudAdminUI.Dialogs
{
    public partial class LoginDialog : Office2007Form
    {
        /// <summary>
        /// Snapshot of the domain and user prefilled on open; SetIntegratedState restores them when
        /// the integrated checkbox is cleared, because checking it empties the user box and resets
        /// the domain.
        /// </summary>
        private string m_lastLoginDomain = string.Empty;
        private string m_lastLoginUser = string.Empty;
        /// <summary>
        /// Filled once from UserLogin.GetDomainList; its entries are also the domain combo items,
        /// and the whole list is passed to UserLogin.Login.
        /// </summary>
        public List<CommonHelper.Win32API.DsDomainTrust> m_DomainList;

        /// <summary>
        /// Starts as the environment's own protection type; for SQL environments the Login click
        /// replaces it with the key of the chosen login type.
        /// </summary>
        private CloudAdminCommon.Config.EnvironmentProtectionTypes m_EnvironmentProtection;

        public LoginDialog(bool showInTaskbar,
                           CloudAdminCommon.Helper.CmdLineArguments cmdArgs)
        {
            // LocalizeControls must run before GetLastLoginSettings, since the login type items it
            // adds have to exist before a SelectedIndex of 0 or 1 can be assigned.
            InitializeComponent();
            ShowInTaskbar = showInTaskbar;
            LocalizeControls();
            GetLastLoginSettings(cmdArgs);
            // Only the window state and screen position are restored here; the size is adjusted
            // afterwards by CustomizeLoginDialog, which subtracts hidden row heights from the
            // current Height.
            if (null != ProfileAccessor.Profile.LoginWindow)
            {
                CloudAdminCommon.Helper.WindowsFormPropertiesHelper.LoadWindowPropertiesOnlyState(this, ProfileAccessor.Profile.LoginWindow);
                CloudAdminCommon.Helper.WindowsFormPropertiesHelper.CheckForValidScreenWithoutResize(this, ProfileAccessor.Profile.LoginWindow);
            }
            CustomizeLoginDialog();
            HelpButtonClicked += new CancelEventHandler(LoginDialog_HelpButtonClicked);
            HelpRequested += new HelpEventHandler(LoginDialog_HelpRequested);
            FormClosing += new FormClosingEventHandler(LoginDialog_FormClosing);
            // Focus is set on Shown rather than here because focus requests on a form that is not
            // yet visible do not stick.
            Shown += new EventHandler(LoginDialog_Shown);
        }

        private void LoginDialog_Shown(object sender, EventArgs e)
        {
            // set input cursor to the corresponding text field
            SetInputFocus();
        }

        private void LoginDialog_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Runs on every close, including Cancel and Retry, so placement is saved whether or
            // not a login happened.
            ProfileAccessor.Profile.LoginWindow = CloudAdminCommon.Helper.WindowsFormPropertiesHelper.SaveWindowProperties(this);
        }

        private void LoginDialog_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            // Forwards F1 to the same help handler; the null arguments are why that handler checks
            // e before use.
            LoginDialog_HelpButtonClicked(null, null);
        }

        private void LoginDialog_HelpButtonClicked(object sender, CancelEventArgs e)
        {
            // calling this help dialog does not block menu help
            // so context help or help menu POPUP could be open - be carefull not to bypass modal dialog layer of main window
            if (null != e)
            {
                // Cancelling the event stops WinForms from entering its help-cursor mode after the
                // help button is pressed; the help topic is opened directly instead.
                e.Cancel = true;
            }
            CloudAdminCommon.Helper.HelpFileCaller.OpenHelpTopic(CloudAdminCommon.Helper.HelpTopicIds.LoginDialog_Topic);
        }

        private void SetInputFocus()
        {
            // XML environments only ask for a password. Otherwise, without integrated login the
            // empty user box gets focus first, else the password box; with integrated login no
            // field is focused.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.XML)
            {
                if ((textBoxPassword.Enabled) && (textBoxPassword.Visible))
                {
                    textBoxPassword.Focus();
                }
            }
            else
            {
                if (!checkBoxIntegrated.Checked)
                {
                    if ((textBoxUser.Enabled) && (textBoxUser.Text == string.Empty))
                    {
                        textBoxUser.Focus();
                    }
                    else if ((textBoxPassword.Enabled) && (textBoxPassword.Visible))
                    {
                        textBoxPassword.Focus();
                    }
                }
            }
        }

        private void CustomizeLoginDialog()
        {
            // XML environments show only the password and change-password rows. Four 27-pixel rows
            // (login type, integrated, user, domain) are collapsed, so height shrinks by 4 * 27 =
            // 108; for example the minimum height goes from 339 to 231. The factor 4 must match
            // the number of rows zeroed below.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.XML)
            {
                labelUsername.Visible = false;
                textBoxUser.Visible = false;
                labelLoginMethod.Visible = false;
                comboBoxExDomain.Visible = false;
                comboBoxExLoginType.Visible = false;
                labelDomain.Visible = false;
                labelLoginMethod.Visible = false;
                labelPassword.Enabled = true;
                textBoxPassword.Enabled = true;
                checkBoxChangePassword.Visible = true;
                checkBoxIntegrated.Visible = false;
                // readjust dialog size
                MinimumSize = new System.Drawing.Size(MinimumSize.Width, MinimumSize.Height - (int)(tableLayoutPanel1.RowStyles[5].Height * 4));
                // Row 5 is read before it is set to zero below; reversing the order would subtract
                // nothing.
                Size = new System.Drawing.Size( this.Width ,   this.Height- (int)(tableLayoutPanel1.RowStyles[5].Height * 4));
                tableLayoutPanel1.RowStyles[1].Height = 0;
                tableLayoutPanel1.RowStyles[2].Height = 0;
                tableLayoutPanel1.RowStyles[3].Height = 0;
                tableLayoutPanel1.RowStyles[5].Height = 0;
                // if offline, the change password is disabled
                if (DataAccessor.Offline)
                {
                    checkBoxChangePassword.Enabled = false;
                }

                // Called directly to set the initial Login button state: an empty password leaves
                // it disabled.
                textBoxPassword_TextChanged(null, null);
                textBoxPassword.Focus(); // prepared for online change
            }
            else
            {
                // readjust dialog size
                MinimumSize = new System.Drawing.Size(MinimumSize.Width, MinimumSize.Height - (int)tableLayoutPanel1.RowStyles[5].Height);
                // Non-XML environments collapse only row 5, the row holding the domain label and
                // combo, shrinking height by 27 (minimum 339 becomes 312).
                Size = new System.Drawing.Size( this.Width , this.Height- (int)tableLayoutPanel1.RowStyles[5].Height);
                tableLayoutPanel1.RowStyles[5].Height = 0;                
            }
            m_EnvironmentProtection = EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection;

            // When the configuration forbids switching environments, the "..." button that returns
            // Retry is disabled.
            if (ConfigDataAccessor.NoEnvironmentSwitch)
            {
                buttonXChooseEnvironment.Enabled = false;
            }
        }

        private void LocalizeControls()
        {
            Text = Properties.Resources.Login_Header;
            // Images and texts come from resources, overriding the placeholder texts set in
            // InitializeComponent.
            panelEx1.Style.BackgroundImage = CloudAdminResources.Images.img_logon;

            // prepare login dialog button
            buttonXCancel.Text = CloudAdminResources.Resources.ButtonCancel;
            buttonXLogin.Text = Properties.Resources.ButtonLogin;

            // localize labels
            labelDomain.Text = Properties.Resources.Login_Domain;
            labelEnvironment.Text = Properties.Resources.Login_Environment;
            labelUsername.Text = Properties.Resources.Login_Username;
            labelPassword.Text = Properties.Resources.Login_Password;
            checkBoxChangePassword.Text = Properties.Resources.Login_ChangePassword;

            // prepare checkbox integrated security
            checkBoxIntegrated.Text = Properties.Resources.Login_Integrated;

            // prepare login type security
            labelLoginMethod.Text = Properties.Resources.Login_LoginType;
            // Keys 0 and 1 equal the item positions, so SelectedIndex and Key coincide; other
            // handlers test SelectedIndex 0 as Windows account and 1 as username/password, while
            // the Login click casts Key to a protection type.
            comboBoxExLoginType.Items.Add(new CommonUIHelper.KeyValue.KeyValueIntString(0, Properties.Resources.LoginType_WindowsAccount));
            comboBoxExLoginType.Items.Add(new CommonUIHelper.KeyValue.KeyValueIntString(1, Properties.Resources.LoginType_UsernamePassword));
        }

        private void GetLastLoginSettings(CloudAdminCommon.Helper.CmdLineArguments cmdArgs)
        {
            #region "Login Type"

            // Shows the environment name read-only; it can only be changed by leaving the dialog
            // through the "..." button.
            textBoxEnvironment.Text = EnvironmentAccessor.CurrentEnvironment.EnvironmentName;

            m_DomainList = CloudAdminCommon.User.UserLogin.GetDomainList();
            comboBoxExDomain.Items.Clear();
            // Replaces the designer's DisplayMember of "Text" so the domain entries show their
            // DisplayName.
            comboBoxExDomain.DisplayMember = "DisplayName";
            foreach (CommonHelper.Win32API.DsDomainTrust ti in m_DomainList)
            {
                comboBoxExDomain.Items.Add(ti);
            }
            comboBoxExDomain.Refresh();
            // Needs at least one domain in the list; assigning index 0 to an empty combo throws.
            comboBoxExDomain.SelectedIndex = 0;
            int iLoginMethod;
            // The profile value is used as-is and must be a valid index (0, 1 or -1); assigning it
            // raises SelectedIndexChanged and so runs comboBoxExSecurity_SelectedIndexChanged
            // before the integrated state is set.
            iLoginMethod = ProfileAccessor.Profile.LastLoginType;
            comboBoxExLoginType.SelectedIndex = iLoginMethod;
            if (cmdArgs != null && !string.IsNullOrEmpty(cmdArgs.LoginMethod))
            {
                try
                {
                    // A command-line value overrides the profile only when it parses to 0 or 1;
                    // "2" is ignored, and "abc" throws a format error that is swallowed, keeping
                    // the profile choice.
                    iLoginMethod = Convert.ToInt32(cmdArgs.LoginMethod);
                    if ((iLoginMethod == 0) ||
                        (iLoginMethod == 1))
                    {
                        comboBoxExLoginType.SelectedIndex = iLoginMethod;
                    }
                }
                catch (Exception)
                {
                    // do nothing
                }
            }
            // set integrated state
            if (cmdArgs != null && cmdArgs.LoginIntegratedSet)
            {
                checkBoxIntegrated.Checked = cmdArgs.LoginIntegrated;
            }
            else
            {
                checkBoxIntegrated.Checked = ProfileAccessor.Profile.LastLoginIntegrated;
            }
            // Setting Checked raises CheckedChanged only when the value changes, so the handler is
            // called directly to apply the enable/clear logic even when the stored value equals
            // the current one.
            checkBoxIntegrated_CheckedChanged(null, null);

            // set domain and user only if NOT integrated login
            if (!checkBoxIntegrated.Checked)
            {
                // check for domain in cmdline
                if (cmdArgs != null && !string.IsNullOrEmpty(cmdArgs.LoginDomain))
                {
                    // SetDomainValue leaves the current selection (index 0) when the name is not
                    // found.
                    SetDomainValue(cmdArgs.LoginDomain);
                }
                else
                {
                    SetDomainValue(ProfileAccessor.Profile.LastLoginDomain);
                }

                // check for username in cmdline
                if (cmdArgs != null && !string.IsNullOrEmpty(cmdArgs.LoginUsername))
                {
                    textBoxUser.Text = cmdArgs.LoginUsername;
                }
                else
                {
                    textBoxUser.Text = ProfileAccessor.Profile.LastLoginUsername;
                }

                // if login password is in cmdline, fill it in
                if (cmdArgs != null && !string.IsNullOrEmpty(cmdArgs.LoginPassword))
                {
                    // The password comes only from the command line; it is never read from or
                    // written to the profile.
                    textBoxPassword.Text = cmdArgs.LoginPassword;
                }
            }
            // the user logged in the last time might be different from the 
            // one looged in before this dialog was opened. therfore use an internal
            // variable for this dialog to set it accordingly.
            m_lastLoginUser = textBoxUser.Text;
            m_lastLoginDomain = GetSelectedDomainName();
            #endregion
        }

        private string GetSelectedDomainName()
        {
            // Returns an empty string when nothing is selected or the item is of another type.
            if (comboBoxExDomain.SelectedItem is CommonHelper.Win32API.DsDomainTrust)
            {
                return ((CommonHelper.Win32API.DsDomainTrust)comboBoxExDomain.SelectedItem).DnsDomainName;
            }
            return string.Empty;
        }

        private void SetDomainValue(string domain)
        {
            for (int iIndex = 0; iIndex < comboBoxExDomain.Items.Count; iIndex++)
            {
                // Exact, case-sensitive comparison against the DNS name; every item is cast, which
                // relies on the combo holding only domain trust entries.
                if (((CommonHelper.Win32API.DsDomainTrust)comboBoxExDomain.Items[iIndex]).DnsDomainName.Equals(domain))
                {
                    comboBoxExDomain.SelectedIndex = iIndex;
                    return;
                }
            }
        }

        private void SetLastLoginSettings()
        {
            // domain
            ProfileAccessor.Profile.LastLoginDomain = GetSelectedDomainName();
            // Stores the combo index, which GetLastLoginSettings assigns back to SelectedIndex on
            // the next open.
            ProfileAccessor.Profile.LastLoginType = comboBoxExLoginType.SelectedIndex;
            ProfileAccessor.Profile.LastLoginUsername = textBoxUser.Text;
            ProfileAccessor.Profile.LastLoginIntegrated = checkBoxIntegrated.Checked;
        }

        private void buttonXChooseEnvironment_Click(object sender, EventArgs e)
        {
            // Setting DialogResult on a modal form closes it; Retry distinguishes an environment
            // change request from OK and Cancel.
            DialogResult = DialogResult.Retry;
        }

        private void checkBoxIntegrated_CheckedChanged(object sender, EventArgs e)
        {
            // Always restores the remembered user and domain; SQL environments then also tie the
            // labels' and inputs' Enabled to the checkbox.
            SetIntegratedState(true);
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.SQL)
            {
                labelPassword.Enabled = !checkBoxIntegrated.Checked;
                textBoxPassword.Enabled = !checkBoxIntegrated.Checked;
                labelUsername.Enabled = !checkBoxIntegrated.Checked;
                textBoxUser.Enabled = !checkBoxIntegrated.Checked;
                labelDomain.Enabled = !checkBoxIntegrated.Checked;
                comboBoxExDomain.Enabled = !checkBoxIntegrated.Checked;
            }
        }

        private void SetIntegratedState(bool setLastUser)
        {
            // Integrated login needs no credentials, so the fields are cleared and disabled and
            // Login is enabled at once.
            if (checkBoxIntegrated.Checked)
            {
                textBoxUser.Enabled = false;
                textBoxUser.Text = string.Empty;
                textBoxPassword.Enabled = false;
                textBoxPassword.Text = string.Empty;
                comboBoxExDomain.Enabled = false;
                comboBoxExDomain.SelectedIndex = 0;
                buttonXLogin.Enabled = true;
            }
            else
            {
                textBoxUser.Enabled = true;
                textBoxPassword.Enabled = true;
                // Unchecked: login type 0 (Windows account) requires only a user name, as the
                // password may be empty; other types require both user and password.
                if (comboBoxExLoginType.SelectedIndex == 0)
                {
                    // Windows authentication
                    comboBoxExDomain.Enabled = true;
                    if (setLastUser)
                    {
                        // Manual index search mirrors SetDomainValue; if no entry matches, the
                        // selection stays as it is.
                        int iIndex = 0;
                        foreach (CommonHelper.Win32API.DsDomainTrust trusts in comboBoxExDomain.Items)
                        {
                            if (trusts.DnsDomainName.Equals(m_lastLoginDomain))
                            {
                                comboBoxExDomain.SelectedIndex = iIndex;
                                break;
                            }
                            iIndex++;
                        }
                        // Assigning Text raises TextChanged when the value differs, so
                        // textBoxUser_TextChanged runs here; the assignment below then sets the
                        // Login state from emptiness alone.
                        textBoxUser.Text = m_lastLoginUser;
                        if (string.IsNullOrEmpty(textBoxUser.Text))
                        {
                            buttonXLogin.Enabled = false;
                        }
                        else
                        {
                            buttonXLogin.Enabled = true;
                        }
                    }
                }
                else
                {
                    // other authentication method
                    if (setLastUser)
                    {
                        textBoxUser.Text = m_lastLoginUser;
                    }
                    // For example, user "admin" with an empty password leaves Login disabled until
                    // a password is typed.
                    if ((!string.IsNullOrEmpty(textBoxPassword.Text)) && (!string.IsNullOrEmpty(textBoxUser.Text)))
                    {
                        buttonXLogin.Enabled = true;
                    }
                    else
                    {
                        buttonXLogin.Enabled = false;
                    }
                }
            }
        }

        private void comboBoxExSecurity_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is Windows account: the domain row and integrated checkbox are offered and
            // change password is hidden; any other index hides the domain, forces integrated off
            // and shows change password.
            if (comboBoxExLoginType.SelectedIndex == 0)
            {
                // this is Windows security
                // enable domain box and intgrated security                
                labelDomain.Visible = true;
                comboBoxExDomain.Visible = true;
                checkBoxChangePassword.Visible = false;
                labelDomain.Enabled = true;
                // The domain combo's Enabled is chosen from the integrated checkbox's Enabled as
                // it was before it is set to true below.
                if (!checkBoxIntegrated.Enabled)
                {
                    comboBoxExDomain.Enabled = true;
                }
                else
                {
                    comboBoxExDomain.Enabled = false;
                }
                checkBoxIntegrated.Enabled = true;
            }
            else
            {
                // other security modes - disable domain and integrated security
                labelDomain.Visible = false;
                comboBoxExDomain.Visible = false;
                checkBoxChangePassword.Visible = true;
                checkBoxIntegrated.Enabled = false;
                // Unchecking raises CheckedChanged when the box was checked, which re-enables and
                // refills the user fields.
                checkBoxIntegrated.Checked = false;

                // if offline, the change password is disabled
                if (DataAccessor.Offline)
                {
                    // Changing a password needs a server connection, so the option stays visible
                    // but disabled offline.
                    checkBoxChangePassword.Enabled = false;
                }
                else
                {
                    checkBoxChangePassword.Enabled = true;
                }
            }
            // Reapplies the Login button state through the handler that matches the current mode.
            if (checkBoxIntegrated.Checked)
            {
                checkBoxIntegrated_CheckedChanged(null, null);
            }
            else
            {
                textBoxUser_TextChanged(null, null);
            }
        }

        private void textBoxUser_TextChanged(object sender, EventArgs e)
        {
            // if windows security is selected (== 0)
            // only disable login button if user edit is empty
            if (comboBoxExLoginType.SelectedIndex == 0)
            {
                // Windows account login: "admin" enables Login; "", "dom\admin" and "admin@dom"
                // leave it disabled. The password is not checked in this mode.
                if (string.IsNullOrEmpty(textBoxUser.Text))
                {
                    buttonXLogin.Enabled = false;
                }
                else
                {
                    buttonXLogin.Enabled = true;
                }
                // username containing '\' or '@' is propably a valid user in a valid 
                // non - Windows authentication domain -> don't enable OK button
                if (textBoxUser.Text.IndexOf("@") >= 0 || textBoxUser.Text.IndexOf("\\") >= 0)
                {
                    // Runs after the emptiness test so it overrides an enable set just above.
                    buttonXLogin.Enabled = false;
                }
            }
            else
            {
                // for other security methods
                // enable login button if no field is empty
                if ((!string.IsNullOrEmpty(textBoxPassword.Text)) && (!string.IsNullOrEmpty(textBoxUser.Text)))
                {
                    buttonXLogin.Enabled = true;
                }
                else
                {
                    buttonXLogin.Enabled = false;
                }
            }
        }

        private void buttonXLogin_Click(object sender, EventArgs e)
        {
            // set last settings in handler, not in dialog
            // so settings are only changed, if user selects OK button
            SetLastLoginSettings();
            // tell data accessor, it shouldn't do a login to check password, but
            // get and remember it

             try
            {

                // windows authentication
                if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.SQL)
                {
                    // Maps the login type key (0 or 1) onto the protection enum, so the enum
                    // values must line up with those keys.
                    m_EnvironmentProtection = (CloudAdminCommon.Config.EnvironmentProtectionTypes)((CommonUIHelper.KeyValue.KeyValueIntString)comboBoxExLoginType.SelectedItem).Key;
                }
                // file with username password 
                if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.XML && EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword)
                {
                    // decoding with password
                    if (!DataAccessor.InitializeWithPassword(textBoxPassword.Text))
                    {
                        // When the key material itself could not be read, the method returns
                        // without a message and without changing DialogResult.
                        if (DataAccessor.PwdReadError)
                        {
                            // e.g. loading key file failed due to wrong format or access rights, get out
                            return;
                        }
                        DevComponents.DotNetBar.TaskDialog.Show(new DevComponents.DotNetBar.TaskDialogInfo(ProgramName.Fullname,
                      (eTaskDialogIcon)7,
                      Properties.Resources.Login_Failed_Header,
                      Properties.Resources.Login_Failed_WrongPassword,
                      eTaskDialogButton.Ok));

                        // None keeps the modal dialog open so the user can retry the password.
                        DialogResult = DialogResult.None;
                        return;
                    }
                }
                // Set only around the Login call and cleared in finally, so the flag does not stay
                // set after an exception.
                DataAccessor.TryFirstLogin = true;
                
                // The result returned by Login closes the dialog unless it is None. The domain
                // item is cast unchecked; an integrated or hidden domain combo still holds index
                // 0.
                DialogResult = CloudAdminCommon.User.UserLogin.Login(this, m_EnvironmentProtection, textBoxUser.Text, textBoxPassword.Text, checkBoxIntegrated.Checked, comboBoxExLoginType.SelectedIndex, (CommonHelper.Win32API.DsDomainTrust)comboBoxExDomain.SelectedItem, m_DomainList, checkBoxChangePassword.Checked);
            }
            catch (Exception)
            {
                // Any exception during login leaves the dialog open rather than closing with a
                // partial result.
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
            finally
            {
                DataAccessor.TryFirstLogin = false;
            }
        }

        private void textBoxPassword_TextChanged(object sender, EventArgs e)
        {
            // XML needs only a password; type 1 needs both user and password; type 0 leaves the
            // button as the user-name handler set it, since a password is optional there.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == CloudAdminCommon.Config.EnvironmentTypes.XML)
            {
                buttonXLogin.Enabled = !string.IsNullOrEmpty(textBoxPassword.Text);
            }
            else if (comboBoxExLoginType.SelectedIndex == 1) // other authentication methods
            {
                // only enabled login button, if no field is empty
                buttonXLogin.Enabled = (!string.IsNullOrEmpty(textBoxUser.Text)) && (!string.IsNullOrEmpty(textBoxPassword.Text));
            }
        }
    }
}
