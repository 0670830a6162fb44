using System;
using System.Windows.Forms;
namespace CloudAdminConsole
{
    public partial class MainForm : System.Windows.Forms.Form, CloudAdminCommon.Interfaces.IConnectionPanel, CloudAdminAPI.Interfaces.IDesktop 
    {
        #region Upgrade Support

        private void ChangeProtectionMode(CloudAdminCommon.Config.EnvironmentProtectionTypes val)
        {
            CloudAdminCommon.Config.EnvironmentProtectionTypes oldMethod = CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection;

            if (oldMethod != val)
            {
                if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(CloudAdminCommon.Access.ProgramName.Fullname, DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.ChangeProtectionMethod_Title, Properties.Resources.ChangeProtectionMethod_Question, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
                {
                    try
                    {                        
                        String pwdCheckEncoded = String.Empty;
                        CloudAdminCommon.Dialogs.DialogChangePwd dlgChange = null;

                        if ((val == CloudAdminCommon.Config.EnvironmentProtectionTypes.UsernamePassword) || (val == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword))
                        {
                            // Ask user for a new password
                            dlgChange = new CloudAdminCommon.Dialogs.DialogChangePwd();
                            dlgChange.AllowEmptyPwd = false;

                            if (dlgChange.ShowDialog() != DialogResult.OK)
                            {
                                return;
                            }
                        }

                        if (!CloudAdminCommon.Access.DataAccessor.ChangeLoginPwdBefore())
                        {
                            return;
                        }

                        if (oldMethod == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword)
                        {
                            CloudAdminCommon.Access.DataAccessor.ChangeEnvPassword(String.Empty);
                        }
                                                                      
                        if (val == CloudAdminCommon.Config.EnvironmentProtectionTypes.WindowsAccount)
                        {
                            prileno.vSIT2.vSecureIT2.Initialize();
                        }
                        else if (val == CloudAdminCommon.Config.EnvironmentProtectionTypes.StandardPassword)
                        {                            
                            prileno.vSIT2.vSecureIT2.InitializeWithStandardPwd();
                            pwdCheckEncoded    = String.Empty;
                        }
                        else if ((val == CloudAdminCommon.Config.EnvironmentProtectionTypes.UsernamePassword) || (val == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword))
                        {                            
                            // Save the new password encrypted
                            
                            prileno.vSIT2.vSecureIT2.InitializeWithPwd(dlgChange.NewPassword);
                            pwdCheckEncoded = System.Convert.ToBase64String(prileno.vSIT2.vSecureIT2.SetClearTextPassword("MyPwdCheck"));

                            if (val == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword)
                            {
                                CloudAdminCommon.Access.DataAccessor.ChangeEnvPassword(dlgChange.NewPassword);
                            }
                        }

                        CloudAdminCommon.Access.DataAccessor.ChangeLoginPwdAfter();

                        //InternalSettings
                        //------------------------------------
                        CloudAdminCommon.DataObjects.InternalSettings currInternalSettings = CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings;
                        currInternalSettings.ProtectionType = val;
                        currInternalSettings.ProtectionInfo = pwdCheckEncoded;
                        CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings = currInternalSettings;

                        // EnvironmentSettings 
                        //------------------------------------
                        CloudAdminCommon.DataObjects.EnvironmentSettings currEnvironmentSettings = CloudAdminCommon.Access.ConfigDataAccessor.EnvironmentSettings;
                        currEnvironmentSettings.ProtectionMode = val;
                        CloudAdminCommon.Access.ConfigDataAccessor.EnvironmentSettings = currEnvironmentSettings;

                        // Environment 
                        //------------------------------------
                        CloudAdminCommon.Config.EnvironmentData env = CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment;
                        
                        CloudAdminCommon.Access.EnvironmentAccessor.RemoveEnvironment(env);
                        env.EnvironmentProtection = val;
                        CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection = val;
                        CloudAdminCommon.Access.EnvironmentAccessor.AddEnvironment(env);

                        // Restart
                        //------------------------------------
                        RestartApp();
                    }
                    catch (Exception e)
                    {
                        CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.ChangeProtectionMethod_Error, e);
                    }
                }
            }

            SetProtectionModeButtons();
        }

        private void SetProtectionModeButtons()
        {
            CloudAdminCommon.Config.EnvironmentProtectionTypes method = CloudAdminCommon.Access.EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection;

            this.buttonItemProtModeEnvironmentPwd.Checked = (method == CloudAdminCommon.Config.EnvironmentProtectionTypes.EnvironmentPassword);
            this.buttonItemProtModeWindowsAccount.Checked = (method == CloudAdminCommon.Config.EnvironmentProtectionTypes.WindowsAccount);
            this.buttonItemProtModeUsernamePwd.Checked    = (method == CloudAdminCommon.Config.EnvironmentProtectionTypes.UsernamePassword);
            this.buttonItemProtModeStandardPwd.Checked    = (method == CloudAdminCommon.Config.EnvironmentProtectionTypes.StandardPassword);
        }

        #endregion Upgrade Support
        #region DotNetBar

        #region XtraGrid Support


        private void buttonItemResetQuickConnect_Click(object sender, EventArgs e)
        {
            if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.ResetQuickConnectTitle, Properties.Resources.ResetQuickConnectDetails, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
            {
                CloudAdminCommon.DataObjects.InternalSettings currSetting = CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings;
                currSetting.QuickConnectItems.Clear();
                CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings = currSetting;
                if (m_QuickConnectControl != null)
                {
                    m_QuickConnectControl.ResetHistory();
                }
            }
        }

        private void buttonItemDefaultProperties_Click(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.CustomPropertiesDialog dlg = new CloudAdminUI.Dialogs.CustomPropertiesDialog(CloudAdminCommon.Access.DataAccessor.ID_DEFAULT_CONNECTION);
            dlg.UseAsDefaultProperties = true;
            dlg.ShowDialog(this);
            CloudAdminCommon.Access.DataAccessor.ReadAndCacheDefaultParameters();
        }

        #endregion XtraGrid Support
        #region XtraGrid Support - Update

        private void CheckForUpdate()
        {
            if (CloudAdminCommon.Access.ProfileAccessor.Profile.CheckForUpdates && CloudAdminCommon.Access.ConfigDataAccessor.UpgradeCheckPossible())
            {
                // Verlegt in eigenen Thread
                System.ComponentModel.BackgroundWorker updateCheckBgw = new System.ComponentModel.BackgroundWorker();
                updateCheckBgw.DoWork += new System.ComponentModel.DoWorkEventHandler(updateCheckBgw_DoWork);
                updateCheckBgw.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(updateCheckBgw_RunWorkerCompleted);
                updateCheckBgw.RunWorkerAsync(new NewsUpdateInfo(CloudAdminCommon.Access.ProfileAccessor.Profile.LastNewsUpdateId));
            }
        }

        private void updateCheckBgw_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            NewsUpdateInfo newsUpdateInfo = (NewsUpdateInfo)e.Result;
            CloudAdminCommon.Access.ProfileAccessor.Profile.LastNewsUpdateDate = DateTime.Now.Ticks.ToString();

            if (newsUpdateInfo.UpdateAvailable)
            {
                CloudAdminCommon.Access.ProfileAccessor.Profile.LastNewsUpdateId = newsUpdateInfo.NewNewsId;
                if (newsUpdateInfo.PublishDate > CloudAdminCommon.Access.ConfigDataAccessor.License.MaintenanceEnd)
                {
                    if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Information, Properties.Resources.UpdateAvailableTitle, Properties.Resources.UpdateAvailableButNoMaintenance, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
                    {
                        OpenUpdateLink();
                    }
                }
                else if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Information, Properties.Resources.UpdateAvailableTitle, Properties.Resources.UpdateAvailableQuestion, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
                {
                    OpenUpdateLink();
                }
            }
        }

        private void updateCheckBgw_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            NewsUpdateInfo newsUpdateInfo = (NewsUpdateInfo)e.Argument;

            try
            {
                int newVersionId;
                Version newVersion;
                DateTime publishDate;

                bool updateAvailable = IsUpdateAvailable(newsUpdateInfo.OldNewsId, out newVersionId, out newVersion, out publishDate);

                newsUpdateInfo.UpdateAvailable = updateAvailable;
                newsUpdateInfo.NewNewsId = newVersionId;
                newsUpdateInfo.PublishDate = publishDate;

                e.Result = newsUpdateInfo;
            }
            catch (Exception ex)
            {
                if (CloudAdminCommon.Access.ConfigDataAccessor.UpgradeCheckShowError)
                {
                    CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.ErrorUpdateCheckFailed, ex);
                }
                newsUpdateInfo.UpdateAvailable = false;
                newsUpdateInfo.NewNewsId = newsUpdateInfo.OldNewsId;
                e.Result = newsUpdateInfo;
            }
        }

        private bool IsUpdateAvailable(int lastUpdateId, out int currentUpdateId, out Version serverVersion, out DateTime publishDate)
        {
            serverVersion = null;

            string serverDataString = String.Empty;
            currentUpdateId = lastUpdateId;
            publishDate = DateTime.MaxValue;

            System.Net.WebClient webPage = new System.Net.WebClient();

            serverDataString = webPage.DownloadString(Properties.Resources.UpdateCheckUrl);

            // Falls der Server eine Zahl zurueckschickt, in upgradeId schreiben. Es sollte dann die ID 
            // der aktuellsten News sein
            if (Int32.TryParse(serverDataString, out currentUpdateId))
            {
                if (currentUpdateId > lastUpdateId)
                {
                    try
                    {
                        String serverVersionString = webPage.DownloadString(Properties.Resources.UpdateLatestVersionUrl);
                        String serverPublishDateString = webPage.DownloadString(Properties.Resources.UpdateLatestVersionPublishDate);

                        Version newServerVersion = new Version(serverVersionString);
                        serverVersion = newServerVersion;
                        publishDate = DateTime.ParseExact(serverPublishDateString, "dd.MM.yyyy", System.Globalization.CultureInfo.InvariantCulture);


                        Version ownVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;

                        int result = serverVersion.CompareTo(ownVersion);

                        if (result == 0)
                        {
                            // Gleiche Versionen
                            return false;
                        }
                        else if (result < 0)
                        {
                            // Eigene Version ist neuer, Server-Version aelter
                            return false;
                        }
                        else if (result > 0)
                        {
                            // Server-Version ist neuer
                            return true;
                        }
                    }
                    catch (Exception)
                    {
                        return false;
                    }

                    return false;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                throw new Exception("Bad Data returned from Server. Data returned: \"" + serverDataString + "\"");
            }
        }

        private void CheckUpdate()
        {
            Version myVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;

            string returnString = String.Empty;
            string returnStringDate = String.Empty;
            DateTime publishDate = DateTime.MaxValue;

            try
            {
                System.Net.WebClient webPage = new System.Net.WebClient();

                returnString = webPage.DownloadString(Properties.Resources.UpdateLatestVersionUrl);
                returnStringDate = webPage.DownloadString(Properties.Resources.UpdateLatestVersionPublishDate);
            }
            catch (Exception)
            {
                DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.UpdateCheckFailedTitle, Properties.Resources.UpdateCheckFailedDetails, DevComponents.DotNetBar.eTaskDialogButton.Ok));
                return;
            }

            try
            {
                Version newVersion = new Version(returnString);
                publishDate = DateTime.ParseExact(returnStringDate, "dd.MM.yyyy", System.Globalization.CultureInfo.InvariantCulture);

                int result = newVersion.CompareTo(myVersion);

                if (result == 0)
                {
                    DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.NoUpdateAvailableTitle, Properties.Resources.NoUpdateAvailableDetails, DevComponents.DotNetBar.eTaskDialogButton.Ok));
                }
                else if (result < 0)
                {
                    // Eigene Version ist neuer, Server-Version aelter
                    DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.UpdateUsingNewerVersionTitle, Properties.Resources.UpdateUsingNewerVersionDetails, DevComponents.DotNetBar.eTaskDialogButton.Ok));
                }
                else if (result > 0)
                {
                    // Server-Version ist neuer
                    if (publishDate > CloudAdminCommon.Access.ConfigDataAccessor.License.MaintenanceEnd)
                    {
                        if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.UpdateAvailableTitle, Properties.Resources.UpdateAvailableButNoMaintenance, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
                        {
                            OpenUpdateLink();
                        }
                    }
                    else if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.UpdateAvailableTitle, Properties.Resources.UpdateAvailableQuestion, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No)) == DevComponents.DotNetBar.eTaskDialogResult.Yes)
                    {
                        OpenUpdateLink();
                    }
                }
            }
            catch (Exception)
            {
                DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Exclamation, Properties.Resources.UpdateCheckFailedTitle, Properties.Resources.UpdateCheckFailedDetails, DevComponents.DotNetBar.eTaskDialogButton.Ok));
                return;
            }
        }
        #endregion XtraGrid Support - Update

        #region Taskbar-Icon Popup
        private void toolStripMenuItemExit_Click(object sender, EventArgs e)
        {
            ExitApp();
        }

        private void toolStripMenuItemOpen_Click(object sender, EventArgs e)
        {
            notifyIcon1_DoubleClick(null, null);
        }
        #endregion

        #region IDesktop Members

        public void RestartApp()
        {
            try
            {
                //First, ask the user to save the changes
                if (CloseCurrentEnvironment())
                {                    
                    System.Threading.Thread.Sleep(1000);
                    System.Windows.Forms.Application.Restart();
                }
            }
            catch (Exception)
            {
            }
        }

        public void ExitApp()
        {
            try
            {
                //First, ask the user to save the changes and if so, close the app.
                if (CloseCurrentEnvironment())
                {                    
                    System.Windows.Forms.Application.Exit();
                }
            }
            catch (Exception)
            {
            }
        }

        #endregion

        /// <summary>
        /// Method checkes for duplicate settings
        /// Duplicate settings will not be applied, but they make the job harder for administrators
        /// Only delivering the settings once makes it easier - and faster - to adjust these settings
        /// </summary>
        private void buttonItemCheckDuplicateSettings_Click(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.OptimizerWizard dlg = new CloudAdminUI.Dialogs.OptimizerWizard();
            dlg.ShowDialog(this);
        }

        private void buttonItemAssignedSecurityGroups_Click(object sender, EventArgs e)
        {
            String groupName = String.Empty;
            if (CloudAdminCommon.Access.DataAccessor.AssignedGroups != null)
            {
                foreach (System.Guid groupID in CloudAdminCommon.Access.DataAccessor.AssignedGroups)
                {
                    CloudAdminAPI.Security.SecurityGroup tmpGroup = CloudAdminCommon.Access.DataAccessor.SecurityGroupGet(groupID);
                    if (!String.IsNullOrEmpty(groupName))
                    {
                        groupName += ", ";
                    }

                    groupName += tmpGroup.Groupname;
                }
            }
            DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", DevComponents.DotNetBar.eTaskDialogIcon.Information2, Properties.Resources.AssignedSecurityGroupsHeader, Properties.Resources.AssignedSecurityGroupsDetails + Environment.NewLine + Environment.NewLine + groupName, DevComponents.DotNetBar.eTaskDialogButton.Ok));
        }

        private void buttonItemReleaseNotes_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.DataObjects.ConnectionParameter conParam = new CloudAdminCommon.DataObjects.ConnectionParameter();
            conParam.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();
            conParam.BaseItem.Text = CloudAdminConsole.Properties.Resources.ReleaseNotesDisplayname;
            conParam.BaseItem.ItemId = CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_WEBLINKS;
            conParam.ConnectionProperties = new CloudAdminCommon.DataObjects.ConnectionProperties();
            conParam.ConnectionProperties.Destination = System.IO.Path.Combine(System.IO.Path.Combine(Application.StartupPath, "ReleaseNotes"), Properties.Resources.ReleaseNotesFilename);            
            conParam.Protocol = CloudAdminAPI.DataObjects.ConnectionProtocols.HTTP;
            conParam.DisplayProperties = new CloudAdminCommon.DataObjects.DisplayProperties();
            conParam.DisplayProperties.ConnectionPlace = CloudAdminCommon.DataObjects.ConnectionPlace.Tab;
            conParam.DisplayProperties.ShowInTab = true;
            conParam.DisplayProperties.AutoSize = true;
            conParam.ConnPlace = CloudAdminCommon.DataObjects.ConnectionPlace.Tab;
            
            CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Connect(conParam);
        }

        private void buttonItemReleaseNotesHistory_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.DataObjects.ConnectionParameter conParam = new CloudAdminCommon.DataObjects.ConnectionParameter();
            conParam.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();
            conParam.BaseItem.Text = CloudAdminConsole.Properties.Resources.ReleaseNotesHistoryDisplayname;
            conParam.BaseItem.ItemId = CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_WEBLINKS;
            conParam.ConnectionProperties = new CloudAdminCommon.DataObjects.ConnectionProperties();
            conParam.ConnectionProperties.Destination = System.IO.Path.Combine(System.IO.Path.Combine(Application.StartupPath, "ReleaseNotes"), Properties.Resources.ReleaseNotesHistoryFilename);
            conParam.Protocol = CloudAdminAPI.DataObjects.ConnectionProtocols.HTTP;
            conParam.DisplayProperties = new CloudAdminCommon.DataObjects.DisplayProperties();
            conParam.DisplayProperties.ConnectionPlace = CloudAdminCommon.DataObjects.ConnectionPlace.Tab;
            conParam.DisplayProperties.ShowInTab = true;
            conParam.DisplayProperties.AutoSize = true;
            conParam.ConnPlace = CloudAdminCommon.DataObjects.ConnectionPlace.Tab;
            
            CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Connect(conParam);
        }
        #endregion XtraGrid Support

        #region DotNetBar Support

        private void buttonItemProperties_Click(object sender, EventArgs e)
        {
            commandProperties_Executed(null, null);
        }

        private void buttonItemBarEdit_Click(object sender, EventArgs e)
        {
            commandProperties_Executed(null, null);
        }

        private void buttonItemBarDelete_Click(object sender, EventArgs e)
        {
            commandDelete_Executed(null, null);
        }

        private void buttonItemDelete_Click(object sender, EventArgs e)
        {
            commandDelete_Executed(null, null);
        }

        private void buttonItemCut_Click(object sender, EventArgs e)
        {
            commandCut_Executed(null, null);
        }

        private void buttonItemBarCut_Click(object sender, EventArgs e)
        {
            commandCut_Executed(null, null);
        }

        private void buttonItemCopy_Click(object sender, EventArgs e)
        {
            commandCopy_Executed(null, null);
        }

        private void buttonItemBarCopy_Click(object sender, EventArgs e)
        {
            commandCopy_Executed(null, null);
        }

        private void buttonItemPaste_Click(object sender, EventArgs e)
        {
            commandPaste_Executed(null, null);
        }

        private void buttonItemBarPaste_Click(object sender, EventArgs e)
        {
            commandPaste_Executed(null, null);
        }

        private void buttonItemImport_Click(object sender, EventArgs e)
        {
            commandImport_Executed(null, null);
        }

        private void buttonItemBarImport_Click(object sender, EventArgs e)
        {
            commandImport_Executed(null, null);
        }

        private void buttonItemExport_Click(object sender, EventArgs e)
        {
            commandExport_Executed(null, null);
        }

        private void buttonItemBarExport_Click(object sender, EventArgs e)
        {
            commandExport_Executed(null, null);
        }


        private void buttonItemRefreshAll_Click(object sender, EventArgs e)
        {
            commandRefresh_Executed(null, null);
        }

        private void buttonItemBarRefresh_Click(object sender, EventArgs e)
        {
            commandRefresh_Executed(null, null);
        }


        private void buttonItemOnlineHelp_Click(object sender, EventArgs e)
        {
            commandHelp_Executed(null, null);
        }

        private void buttonItemBarHelp_Click(object sender, EventArgs e)
        {
            commandHelp_Executed(null, null);
        }


        private void buttonItemOffline2_Click(object sender, EventArgs e)
        {
            commandOffline_Executed(null, null);
        }

        private void buttonItemOffline_Click(object sender, EventArgs e)
        {
            commandOffline_Executed(null, null);
        }


        private void buttonItemQuickConnect_Click(object sender, EventArgs e)
        {
            commandQuickConnect_Executed(null, null);
        }

        private void buttonItemToolbarQuickConnect_Click(object sender, EventArgs e)
        {
            commandQuickConnect_Executed(null, null);
        }


        private void buttonItemToolbarFind_Click(object sender, EventArgs e)
        {
            commandFind_Executed(null, null);
        }

        private void buttonItemFind_Click(object sender, EventArgs e)
        {
            commandFind_Executed(null, null);
        }

        private void buttonItemErrorLog_Click(object sender, EventArgs e)
        {
            commandErrorLog_Executed(null, null);
        }

        private void buttonItemToolbarErrorLog_Click(object sender, EventArgs e)
        {
            commandErrorLog_Executed(null, null);
        }
        
        private void buttonItemToolbarChangeLog_Click(object sender, EventArgs e)
        {
            commandChangeLog_Executed(null, null);
        }

        private void buttonItemChangeLog_Click(object sender, EventArgs e)
        {
            commandChangeLog_Executed(null, null);
        }

        private void buttonItemToolbarSecurityLog_Click(object sender, EventArgs e)
        {
            commandSecurityLog_Executed(null, null);
        }

        private void buttonItemSecurityLog_Click(object sender, EventArgs e)
        {
            commandSecurityLog_Executed(null, null);
        }

        private void buttonItemToolbarConnectionHistory_Click(object sender, EventArgs e)
        {
            commandConnectionHistory_Executed(null, null);
        }

        private void buttonItemWindowConnectionHistory_Click(object sender, EventArgs e)
        {
            commandConnectionHistory_Executed(null, null);
        }

        private void buttonItemToolbarLogbook_Click(object sender, EventArgs e)
        {
            commandLogbook_Executed(null, null);
        }

        private void buttonItemWindowLogbook_Click(object sender, EventArgs e)
        {
            commandLogbook_Executed(null, null);
        }

        private void buttonItemContextProperties_Click(object sender, EventArgs e)
        {
            commandProperties_Executed(null, null);
        }

        private void buttonItemContextImport_Click(object sender, EventArgs e)
        {
            commandImport_Executed(null, null);
        }

        private void buttonItemContextExport_Click(object sender, EventArgs e)
        {
            commandExport_Executed(null, null);
        }

        private void buttonItemContextPaste_Click(object sender, EventArgs e)
        {
            commandPaste_Executed(null, null);
        }

        private void buttonItemContextCopy_Click(object sender, EventArgs e)
        {
            commandCopy_Executed(null, null);
        }

        private void buttonItemContextCut_Click(object sender, EventArgs e)
        {
            commandCut_Executed(null, null);
        }

        private void buttonItemContextDelete_Click(object sender, EventArgs e)
        {
            commandDelete_Executed(null, null);
        }

        private void buttonItemContextRename_Click(object sender, EventArgs e)
        {
            commandRename_Executed(null, null);
        }

        #endregion

        #region Shortcuts

        /// <summary>
        /// To prevent that the DEL-Key invokes the TabControl for two tab-Pages (Bug in ComponentArt)
        /// the shortcut is deactivated, if one is in a connection window
        /// </summary>
        /// <param name="on"></param>
        public void SetDelShortcut(bool on)
        {
            if (on == true)
            {
                if (!buttonItemBarDelete.Shortcuts.Contains(DevComponents.DotNetBar.eShortcut.Del))
                {
                    buttonItemBarDelete.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.Del);
                }
            }
            else
            {
                if (buttonItemBarDelete.Shortcuts.Contains(DevComponents.DotNetBar.eShortcut.Del))
                {
                    buttonItemBarDelete.Shortcuts.Clear();
                }
            }
        }

        #endregion

        #region User login stuff

        public System.Collections.Generic.List<System.Guid> GetAssignedGroupsForCurrentUser()
        {
            return CloudAdminCommon.Access.DataAccessor.AssignedGroups;
        }

        #endregion

        #region IDesktop Members


        public event EventHandler ApplicationActivated
        {
            add
            {
                EventHandler handler = m_ApplicationActivated;
                EventHandler current;

                do
                {
                    current = handler;
                    EventHandler update = (EventHandler)System.Delegate.Combine(current, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref m_ApplicationActivated, update, current);
                } while (handler != current);
            }

            remove
            {
                EventHandler handler = m_ApplicationActivated;
                EventHandler current;

                do
                {
                    current = handler;
                    EventHandler update = (EventHandler)System.Delegate.Remove(current, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref m_ApplicationActivated, update, current);
                } while (handler != current);
            }
        }

        public event EventHandler ApplicationDeactivated
        {
            add
            {
                EventHandler handler = m_ApplicationDeactivated;
                EventHandler current;

                do
                {
                    current = handler;
                    EventHandler update = (EventHandler)System.Delegate.Combine(current, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref m_ApplicationDeactivated, update, current);
                } while (handler != current);
            }
            remove
            {
                EventHandler handler = m_ApplicationDeactivated;
                EventHandler current;

                do
                {
                    current = handler;
                    EventHandler update = (EventHandler)System.Delegate.Remove(current, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref m_ApplicationDeactivated, update, current);
                } while (handler != current);
            }
        }

        #endregion

        #region Overrides

        /// <summary>
        /// This method can overriden if a certain event can happen.
        /// </summary>
        protected virtual void OnApplicationActivated(EventArgs e)
        {
            EventHandler handler = m_ApplicationActivated;
            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected virtual void OnApplicationDeactivated(EventArgs e)
        {
            EventHandler handler = m_ApplicationDeactivated;
            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            if (m.Msg == WM_ACTIVATEAPP)
            {
                if (m.WParam != IntPtr.Zero)
                {
                    OnApplicationActivated(EventArgs.Empty);
                }
                else
                {
                    OnApplicationDeactivated(EventArgs.Empty);
                }
            }

            base.WndProc(ref m);
        }

        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
