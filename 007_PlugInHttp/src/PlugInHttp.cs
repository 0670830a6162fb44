/*
 * Registers the HTTP plug-in with the host: its name, the property pages for connections and for
 * user settings, the RemoteAccessHTTP node role and its icon, a client control for the HTTP
 * protocol, and Gecko shutdown on exit. Its component check reads the installed Internet Explorer
 * version and compares this executable's FEATURE_BROWSER_EMULATION registry value with that
 * version's major number times 1000. The fix button it offers either deletes or writes that value,
 * depending on the button text the check chose.
 */
using CloudAdminAPI;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using System;
using System.Collections.Generic;

namespace PlugInHttp
{
    public class PlugInHttp : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInImages, IPlugInComponentCheck, CloudAdminCommon.Interfaces.IPlugInConnectionControl, IPlugInExit
    {
        #region IPlugIn Members

        public string GetPlugInName
        {
            get { return Properties.Resources.PlugIn_Name; }
        }

        #endregion

        #region IPlugInNodeRoleProperties Members

        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<INodeRoleProperties> RoleProperties = new List<INodeRoleProperties>();

            // Attaches the connection page, built from the named control type with an
            // HttpConnectionProperties instance, to connection folders and connections under the
            // RemoteAccessHTTP role.
            NodeRoleProperties NodeProperty = new NodeRoleProperties()
            {
                NodeTypeIdList = new List<Guid> { BaseIds.NodeTypeIds.FolderConnections, BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = BaseIds.NodeRolePropertyIds.HTTP_General,
                PropertyControlFullname = "PlugInHttp.Controls.ConnectionPropertiesControl",
                PropertyDataObject = new DataObjects.HttpConnectionProperties(),
                Text = Properties.Resources.NodeRoleProperties_HTTP_General_Text,
                NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessHTTP,
                HelpTopicId = 2101
            };
            RoleProperties.Add(NodeProperty);


            // The user-settings page uses UserSettings_Http, the property id
            // HttpConfigDataAccessor reads and writes, so values saved here are what that accessor
            // returns.
            NodeProperty = new NodeRoleProperties()
            {
                NodeTypeId = BaseIds.NodeTypeIds.Settings,
                RolePropertiesId = BaseIds.NodeRolePropertyIds.UserSettings_Http,
                PropertyControlFullname = "PlugInHttp.Settings.HttpSettingsControl",
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                Text = Properties.Resources.NodeRole_HTTP_Text,
                PropertyDataObject = new DataObjects.HttpSettings(),
                NodeRoleId = BaseIds.NodeRoleIds.UserSettings,
                ShowAlways = true,
                HelpTopicId = 8956
            };
            RoleProperties.Add(NodeProperty);


            return RoleProperties;
        }

        #endregion

        #region IPlugInNodeRoles Members

        public List<INodeRole> GetPlugInNodeRoles()
        {
            List<INodeRole> Roles = new List<INodeRole>();

            NodeRole NodeProperty = new NodeRole()
            {
                NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessHTTP,
                NodeRoleGroupId = BaseIds.NodeRoleGroupIds.RemoteAccess,
                Text = Properties.Resources.NodeRole_HTTP_Text,
                ImageId = BaseIds.ImageIds.NodeRole_HTTP
            };

            Roles.Add(NodeProperty);

            return Roles;
        }

        #endregion

        #region IPlugInImages Members

        public List<IBaseImage> GetPlugInImages()
        {
            List<IBaseImage> ImageList = new List<IBaseImage>();
            BaseImage BaseImg = new BaseImage()
            {
                Icon = Properties.Resources.http,
                ImageId = BaseIds.ImageIds.NodeRole_HTTP
            };
            ImageList.Add(BaseImg);

            return ImageList;
        }

        #endregion

        #region IPlugInComponentCheck Members

        /// <summary>
        /// Builds exactly one result entry. A failure to read the IE version gives Error with no
        /// fix button; any failure or mismatch in the emulation check gives Warning; a match gives
        /// Successful. Both non-error outcomes offer the fix button.
        /// </summary>
        public List<ComponentCheckData> ExecuteCheck()
        {
            ComponentCheckData checkData = new ComponentCheckData();
            List<ComponentCheckData> componentCheckDataList = new List<ComponentCheckData>();
            componentCheckDataList.Add(checkData);

            checkData.Category = Properties.Resources.NodeRole_HTTP_Text;

            //Check for IE standards mode
            try
            {
                string version = GetIeVersion();
                try
                {
                    string keyString = @"Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION";
                    Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyString, false);
                    // The registry value is named by the executable's file name, the text after
                    // the last backslash of its path.
                    string processName = System.Windows.Forms.Application.ExecutablePath.Substring(System.Windows.Forms.Application.ExecutablePath.LastIndexOf('\\') + 1);
                    // A missing key leaves key null and makes this call throw; a missing value
                    // yields -1, and a non-integer value fails the cast, all ending in the warning
                    // branch.
                    int modeNumber = (int)key.GetValue(processName, -1);

                    // Example: version "8.0.6001.18702" gives 8000, so only a stored 8000 counts
                    // as correct.
                    if (modeNumber == GetIeStandardsModeNumber(GetIeVersion()))
                    {
                        //check for right value set as registry
                        checkData.Result = ComponentCheckResult.Successful;
                        checkData.Text = string.Format(Properties.Resources.VersionCorrect_Info, version);
                        checkData.FixButtonText = Properties.Resources.CompatibilityMode_TurnOn;
                    }
                    else
                    {
                        // The mismatch is routed through the same catch as read errors, so both
                        // produce the warning.
                        throw (new Exception("error"));
                    }
                }
                catch (Exception )
                {
                    //Check throws an error, so compatibility mode is not set correct and no error will block, as it is still working at the setups
                    checkData.Result = ComponentCheckResult.Warning;
                    checkData.Text = string.Format(Properties.Resources.VersionCheck_Warning, version);
                    checkData.FixButtonText = Properties.Resources.CompatibilityMode_TurnOff;
                }
                // Set after the inner try so both success and warning show the fix button; the
                // Error branch skips it.
                checkData.ShowFixButton = true;
                checkData.FixButtonClick = new EventHandler(buttonFix_Click);
            }
            catch (Exception)
            {
                checkData.Result = ComponentCheckResult.Error;
                checkData.Text = Properties.Resources.VersionCheck_Error;
            }

            return componentCheckDataList;
        }

        /// <summary>
        /// Acts only on a ButtonX sender and decides by its text: the TurnOn text, shown on
        /// success, deletes this executable's emulation value; any other text writes the computed
        /// standards-mode number.
        /// </summary>
        void buttonFix_Click(object sender, EventArgs e)
        {
            if (!(sender is DevComponents.DotNetBar.ButtonX))
                return;

            //Zugriff auf den Button möglich!!
            DevComponents.DotNetBar.ButtonX btn = (DevComponents.DotNetBar.ButtonX)sender;

            // CreateSubKey opens the key for writing and creates it if absent, unlike the
            // read-only open in ExecuteCheck.
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION");

            try
            {
                string processName = System.Windows.Forms.Application.ExecutablePath.Substring(System.Windows.Forms.Application.ExecutablePath.LastIndexOf('\\') + 1);
                if (btn.Text == Properties.Resources.CompatibilityMode_TurnOn)
                {
                    int stanardsMode = GetIeStandardsModeNumber(GetIeVersion());
                    // DeleteValue throws when the value does not exist, which lands in the error
                    // message below.
                    key.DeleteValue(processName);
                }
                else
                {
                    int stanardsMode = GetIeStandardsModeNumber(GetIeVersion());
                    // Stored as an integer registry value, which the int cast in ExecuteCheck
                    // expects.
                    key.SetValue(processName, stanardsMode);
                }

            }
            catch (Exception ex)
            {
                CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(btn.FindForm(), CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.ErrorFixingCompatibilityMode, ex);
            }
            finally
            {
                // Closes the key whether the change succeeded or failed.
                if (key != null)
                    key.Close();
            }

        }

        /// <summary>
        /// Reads Version from the local machine IE key; a missing key or value throws, which
        /// ExecuteCheck turns into its Error result.
        /// </summary>
        private string GetIeVersion()
        {
            string registry_key = @"Software\Microsoft\Internet Explorer";
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(registry_key);
            string version = key.GetValue("Version").ToString();
            return version;
        }

        /// <summary>
        /// Takes the first character of the version as the major number, e.g. "9.0.8112.16421"
        /// gives 9000; any failure to read a digit, including an empty or null string, returns 0.
        /// </summary>
        private int GetIeStandardsModeNumber(string version)
        {
            try
            {
                // MSDN says version will be something
                // like "X.Y.ZZZZ.AAAA", where X is a
                // digit from 4 to 8, inclusive
                int majorVersion = int.Parse(version.Substring(0, 1));
                return majorVersion * 1000;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        #endregion

        #region IPlugInConnectionControl
        /// <summary>
        /// Only the HTTP protocol gets a control, a new instance per call; other protocols get
        /// null.
        /// </summary>
        public CloudAdminCommon.Interfaces.IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            if (protocol == ConnectionProtocols.HTTP)
            {
                return new Controls.HttpClientControl();
            }
            else
                return null;
        }
        #endregion
        #region IPlugInExit
        /// <summary>
        /// Shuts the Gecko engine down only if it was started, ignoring any exception.
        /// </summary>
        public void Exit()
        {
            if (Helper.GeckoFxHelper.GeckoInitialized)
            {
                try
                {
                    Helper.GeckoFxHelper.EndGecko();
                }
                catch (Exception)
                {
                }
            }
        }
        #endregion
    }
}
