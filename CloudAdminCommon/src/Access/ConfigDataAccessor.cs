using System;
using System.Net.NetworkInformation;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminDataAccess;
using CommonHelper.Helper;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Run flags of this process and the settings pages of the current environment. Each page is
    /// one XML property row of the settings item; every get deserialises a fresh copy, and a change
    /// is stored only by assigning the page back. User pages are kept per user, environment pages
    /// once for all users. The licence members are in ConfigDataAccessor.License.cs.
    /// </summary>
    public static partial class ConfigDataAccessor
    {
        // set from the command line (Program)
        public static bool NoVideoRecording = false;
        public static bool UpgradeSilent = false;
        public static bool OnlyOneInstance = false;
        public static bool NoEnvironmentSwitch = false;
        public static bool UpgradeCheckShowError = false;
        public static bool PortableVersionActive = false;
        /// <summary>An unattended job runs: messages go to SilentModeOutputFile, no dialogs.</summary>
        public static bool RunInSilentMode = false;
        public static string SilentModeOutputFile = string.Empty;

        /// <summary>Sub-key of HKEY_CURRENT_USER that holds the program's values.</summary>
        public static string MainRegistryKey = @"Software\JALVOTRO\RemoteDesktop2015";

        /// <summary>Item id of the settings item whose property rows hold the pages.</summary>
        public static Guid SettingsId
        {
            get { return SqlDataAccessor.SettingsId; }
        }

        /// <summary>
        /// The file of the current XML environment; for a database environment the profile file,
        /// so files saved "beside the settings" go to the user folder.
        /// </summary>
        public static string SettingsFilePath
        {
            get
            {
                EnvironmentData env = EnvironmentAccessor.CurrentEnvironment;
                if (env != null && env.EnvironmentType == EnvironmentTypes.XML)
                    return env.ConnectionString;
                return ProfileAccessor.ProfileFilePath;
            }
        }

        /// <summary>
        /// The update check needs a network and an interactive run.
        /// </summary>
        public static bool UpgradeCheckPossible()
        {
            return !RunInSilentMode && NetworkInterface.GetIsNetworkAvailable();
        }

        public static ApplicationSettings ApplicationSettings
        {
            get { return GetPage<ApplicationSettings>(NodeRolePropertyIds.UserSettings_Application); }
            set { SetPage(NodeRolePropertyIds.UserSettings_Application, value, true); }
        }

        public static ConnectionSettings ConnectionSettings
        {
            get { return GetPage<ConnectionSettings>(NodeRolePropertyIds.UserSettings_Connections); }
            set { SetPage(NodeRolePropertyIds.UserSettings_Connections, value, true); }
        }

        public static LayoutSettings LayoutSettings
        {
            get { return GetPage<LayoutSettings>(NodeRolePropertyIds.UserSettings_Layout); }
            set { SetPage(NodeRolePropertyIds.UserSettings_Layout, value, true); }
        }

        public static MediaSettings MediaSettings
        {
            get { return GetPage<MediaSettings>(NodeRolePropertyIds.UserSettings_Media); }
            set { SetPage(NodeRolePropertyIds.UserSettings_Media, value, true); }
        }

        public static InternalSettings InternalSettings
        {
            get { return GetPage<InternalSettings>(NodeRolePropertyIds.UserSettings_Internal); }
            set { SetPage(NodeRolePropertyIds.UserSettings_Internal, value, true); }
        }

        public static EnvironmentSettings EnvironmentSettings
        {
            get { return GetPage<EnvironmentSettings>(NodeRolePropertyIds.EnvironmentSettings_Environment); }
            set { SetPage(NodeRolePropertyIds.EnvironmentSettings_Environment, value, false); }
        }

        public static PermissionsSettings PermissionsSettings
        {
            get { return GetPage<PermissionsSettings>(NodeRolePropertyIds.EnvironmentSettings_Permissions); }
            set { SetPage(NodeRolePropertyIds.EnvironmentSettings_Permissions, value, false); }
        }

        public static IconSettings IconSettings
        {
            get { return GetPage<IconSettings>(NodeRolePropertyIds.EnvironmentSettings_Icons); }
            set { SetPage(NodeRolePropertyIds.EnvironmentSettings_Icons, value, false); }
        }

        public static LogSettings LogSettings
        {
            get { return GetPage<LogSettings>(NodeRolePropertyIds.EnvironmentSettings_Logs); }
            set { SetPage(NodeRolePropertyIds.EnvironmentSettings_Logs, value, false); }
        }

        /// <summary>
        /// A page that is not stored, or cannot be read, comes back with its defaults.
        /// </summary>
        private static T GetPage<T>(Guid propertiesId) where T : new()
        {
            object page = SerializerFunctions.GetObjectFromXmlString(typeof(T),
                DataAccessor.PropertiesGet(SettingsId, NodeTypeIds.Settings, propertiesId));
            return page != null ? (T)page : new T();
        }

        private static void SetPage<T>(Guid propertiesId, T page, bool userPage)
        {
            PropertiesItemData data = new PropertiesItemData();
            data.ItemId = SettingsId;
            data.PropertiesId = propertiesId;
            data.UserId = userPage ? DataAccessor.UserId : Guid.Empty;
            data.XmlData = SerializerFunctions.GetXmlStringForObject(typeof(T), page);
            DataAccessor.PropertiesSet(data);
        }
    }
}
