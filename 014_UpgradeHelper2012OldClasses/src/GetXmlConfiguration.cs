/*
 * Keeps configuration for the whole process in static state: a key/value settings table, mode
 * flags, and paths for the per-user and all-users configuration folders and the settings file.
 * LoadConfiguration(instanceName) takes the environment name from the saved profile or from its
 * argument, looks it up in the list built by LoadConnectionsToList, and hands its connection
 * string to the two-argument overload, which rebuilds the table from the application settings.
 * LoadConnectionsToList reads the machine registry key, then the user key, and reads the user and
 * all-users config files only when neither key yields an entry and file reading is switched on.
 * The GetValueAs methods and ReplaceConfigValue work on that table, so a load must run first;
 * until then their caught exceptions make reads return empty or false and make writes do nothing.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Collections;
using System.Xml;
using System.Windows.Forms;
using Microsoft.Win32;
using UpgradeHelper2012.OldClasses;

namespace UpgradeHelper2012.OldClasses
{
    public class GetXmlConfiguration
    {
        /// <summary>
        /// Null until a LoadConfiguration overload or LoadConfigurationFromXml assigns a new
        /// Hashtable; each of them replaces the table rather than merging into it.
        /// </summary>
        private static Hashtable m_config;
        public static Hashtable ConfigValues
        {
            get { return m_config; }
            set { m_config = value; }
        }

        public static bool RemoteDesktop
        {
            get { return GetXmlConfiguration.m_RemoteDesktop; }
            set { GetXmlConfiguration.m_RemoteDesktop = value; }
        }
        private static bool m_RemoteDesktop = false;
        
        public static XmlDocument SettingsFile = null;

        public static bool FileMode
        {
            get { return m_FileMode; }
            set { m_FileMode = value; }
        }
        private static bool m_FileMode = false;

        public static bool OfflineMode
        {
            get { return m_Offline; }
            set { m_Offline = value; }
        }
        private static bool m_Offline = false;

        public static bool ShowTreeNodeInfo
        {
            get { return m_ShowTreeNodeInfo; }
            set { m_ShowTreeNodeInfo = value; }
        }
        private static bool m_ShowTreeNodeInfo = false;

		public static string HelpFile
		{
			get
			{
				if (string.IsNullOrEmpty(m_HelpFile)) {
					m_HelpFile = "";
				}
				return m_HelpFile;
			}
		}
		private static string m_HelpFile = string.Empty;

		private static string m_ActiveConnectionName = string.Empty;
        public static string ActiveConnectionName
        {
            get { return GetXmlConfiguration.m_ActiveConnectionName; }
            set { GetXmlConfiguration.m_ActiveConnectionName = value; }
        }

        public static bool NoVideoRecording = false;
        public static bool UpgradeSilent = false;
		public static bool OnlyOneInstance = false;
		public static bool DoNotReadFileAnymore = false; // new way is available only in the registry

		public static string CustomizedConfigurationFolder = string.Empty;
		public static string CustomizedConfigurationFile = string.Empty;

        private static string m_CustomizedSettingsFilePath = string.Empty;
        /// <summary>
        /// Only the first placeholder found is expanded, checked in the order %AppData%,
        /// %MyDocuments%, %MyDesktop%. For example, "%AppData%\x\settings.xml" becomes the roaming
        /// application data folder followed by "\x\settings.xml".
        /// </summary>
        public static string CustomizedSettingsFilePath
        {
            get
            {
				if (m_CustomizedSettingsFilePath.IndexOf("%AppData%") > -1) return m_CustomizedSettingsFilePath.Replace("%AppData%", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));
				if (m_CustomizedSettingsFilePath.IndexOf("%MyDocuments%") > -1) return m_CustomizedSettingsFilePath.Replace("%MyDocuments%", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments));
				if (m_CustomizedSettingsFilePath.IndexOf("%MyDesktop%") > -1) return m_CustomizedSettingsFilePath.Replace("%MyDesktop%", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
                return m_CustomizedSettingsFilePath;
            }
            set
            {
                // The raw value is stored first, and the folder is then derived from the expanded
                // getter value. The value must have a parent folder: an empty string makes the
                // DirectoryInfo constructor throw, and a drive root gives a null Parent.
                m_CustomizedSettingsFilePath = value;
                DirectoryInfo dinf = new DirectoryInfo(CustomizedSettingsFilePath);
                string dFolder = dinf.Parent.FullName;
                if (!Directory.Exists(dFolder))
                {
                    Directory.CreateDirectory(dFolder);
					if (!Directory.Exists(dFolder))
					{
						System.Windows.Forms.MessageBox.Show("Wrong config folder", CloudAdminResources.Resources.Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
						// Application.Exit asks the message loops to close and then returns, so
						// this setter still finishes normally.
						System.Windows.Forms.Application.Exit();
					}
                }
            }
        }


        public static string DefaultSettingsFileName = "settings.xml";
        /// <summary>
        /// A non-empty custom path wins. Otherwise the result is the default user folder field
        /// joined with DefaultSettingsFileName. That field ignores CustomizedConfigurationFolder
        /// and takes the token %Desktop% rather than %MyDesktop%. With the default field, which
        /// holds no tokens, the result is that folder followed by "\settings.xml".
        /// </summary>
        public static string SettingsFilePath
        {
            get
            {
                if(string.IsNullOrEmpty(CustomizedSettingsFilePath))
                {
                    if (m_ConfigurationFolderUser.LastIndexOf("%AppData%") > -1) return Path.Combine(m_ConfigurationFolderUser.Replace("%AppData%", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)), DefaultSettingsFileName);
                    if (m_ConfigurationFolderUser.LastIndexOf("%Desktop%") > -1) return Path.Combine(m_ConfigurationFolderUser.Replace("%Desktop%", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)), DefaultSettingsFileName);
                    if (m_ConfigurationFolderUser.LastIndexOf("%MyDocuments%") > -1) return Path.Combine(m_ConfigurationFolderUser.Replace("%MyDocuments%", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)), DefaultSettingsFileName);
                    return Path.Combine(m_ConfigurationFolderUser, DefaultSettingsFileName);
                }
                else
                {
                    return CustomizedSettingsFilePath;
                }
            }
        }


        /// <summary>
        /// Default per-user folder: two fixed subfolders under the roaming application data folder.
        /// </summary>
        private static string m_ConfigurationFolderUser = Path.Combine(
                    Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "prileno"),
                    "vRD 2012");
        /// <summary>
        /// A non-empty CustomizedConfigurationFolder is returned as it is, without placeholder
        /// expansion.
        /// </summary>
        public static string ConfigurationFolderUser
        {
            get
            {
                if (string.IsNullOrEmpty(CustomizedConfigurationFolder)) return m_ConfigurationFolderUser;
                return CustomizedConfigurationFolder;
            }
        }

        /// <summary>
        /// All-users folder: the same two subfolders under the common application data folder, with
        /// no override.
        /// </summary>
        private static string m_ConfigurationFolderAll = Path.Combine(
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "prileno"),
            "vRD 2012");

        public static string ConfigurationFolderAll
        {
            get
            {
                return m_ConfigurationFolderAll;
            }
        }

        public static string ApplicationName
        {
            get
            {
                return "JALVOTRO-RD";
            }
        }

        public static string GetValueAsString(string key)
        {
			return GetValueAsString(key, true);
		}
		/// <summary>
		/// A missing key or a null or empty value gives string.Empty. A non-string value fails the
		/// cast, and a table that was never loaded throws, and both exceptions are caught and also
		/// give string.Empty.
		/// </summary>
		public static string GetValueAsString(string key, bool logError)
		{
			try
			{
				string value = string.Empty;
				if (m_config.ContainsKey(key)) value = (string)m_config[key];
				if (String.IsNullOrEmpty(value)) return string.Empty;
				return value;
			}
			catch (Exception e)
			{
				return string.Empty;
			}
		}

        public static bool GetValueAsBoolean(string key)
        {
			return GetValueAsBoolean(key, true);
        }

		/// <summary>
		/// Convert.ToBoolean accepts "true" or "false" in any case, with surrounding whitespace
		/// trimmed. A value such as "yes" throws FormatException, which is caught, so the result is
		/// false, just as for a missing or empty value.
		/// </summary>
		public static bool GetValueAsBoolean(string key, bool logError)
		{
			try
			{
				string stringVal = string.Empty;
				if (m_config.ContainsKey(key)) stringVal = (string)m_config[key];
				if (String.IsNullOrEmpty(stringVal)) return false;
				return Convert.ToBoolean(stringVal);
			}
			catch (Exception e)
			{
				return false;
			}

        }

		public static void ReplaceConfigValue(string key, string newValue)
        {
			ReplaceConfigValue(key, newValue, true);
		}
		/// <summary>
		/// Writing through the indexer adds the key or overwrites its value. If the table is still
		/// null, the exception is swallowed and the value is lost.
		/// </summary>
		public static void ReplaceConfigValue(string key, string newValue, bool logError)
        {
            try
            {
                m_config[key] = newValue;
            }
            catch (Exception e)
            {
            }
        }

        /// <summary>
        /// The folder created is always ConfigurationFolderUser, even when
        /// CustomizedConfigurationFile points somewhere else.
        /// </summary>
        public static System.Configuration.Configuration GetConfigurationFileForUser()
        {
            if (!Directory.Exists(ConfigurationFolderUser))
            {
                Directory.CreateDirectory(ConfigurationFolderUser);
            }

            string configFile;
            if (string.IsNullOrEmpty(CustomizedConfigurationFile))
            {
                configFile = Path.Combine(ConfigurationFolderUser, "vRD.config");
            }
            else configFile = CustomizedConfigurationFile;

            ExeConfigurationFileMap configFileMap = new ExeConfigurationFileMap();
            
            configFileMap.ExeConfigFilename = configFile;
            return ConfigurationManager.OpenMappedExeConfiguration(configFileMap, ConfigurationUserLevel.None);
        }

        /// <summary>
        /// Unlike the per-user variant, this file name has no override.
        /// </summary>
        public static System.Configuration.Configuration GetConfigurationFileForAll()
        {
            if (!Directory.Exists(ConfigurationFolderAll))
            {
                Directory.CreateDirectory(ConfigurationFolderAll);
            }

            string configFile = Path.Combine(ConfigurationFolderAll, "vRD.config");

            ExeConfigurationFileMap configFileMap = new ExeConfigurationFileMap();
            configFileMap.ExeConfigFilename = configFile;
            return ConfigurationManager.OpenMappedExeConfiguration(configFileMap, ConfigurationUserLevel.None);
        }
        

        public static bool ReadLicenseFromRegistry = false;
        /// <summary>
        /// An instanceName that is not empty overrides the saved current connection and is written
        /// back to the profile. The list is searched by name, ignoring case, and the first match
        /// wins. With no match, type stays Database and conStr stays empty, so the two-argument
        /// overload receives an empty connection string.
        /// </summary>
        public static void LoadConfiguration(string instanceName)
        {
            System.Configuration.Configuration configForUser = GetConfigurationFileForUser();
            System.Configuration.Configuration configForAll = GetConfigurationFileForAll();

            System.Configuration.ConnectionStringsSection connectionsUser = configForUser.ConnectionStrings;
            System.Configuration.ConnectionStringsSection connectionsAll = configForAll.ConnectionStrings;

			string environmentNameToLoad = ProfileData.GetValueAsString(ProfileKeys.CurrentConnection);
			string conStr = string.Empty;
			EnvironmentType type = EnvironmentType.Database;
			if (!string.IsNullOrEmpty(instanceName))
			{
				environmentNameToLoad = instanceName;
				ProfileData.SetValue(ProfileKeys.CurrentConnection, environmentNameToLoad);
			}			
			List<EnvironmentParams> Environments = GetXmlConfiguration.LoadConnectionsToList();
			foreach (EnvironmentParams item in Environments)
			{
				if (item.EnvironmentName.ToLower() == environmentNameToLoad.ToLower())
				{
					type = item.Type;
					conStr = item.ConnectionString;
					break;
				}
			}

			//when using for file, the name is not from the connection strings
			//it contains only filename without environment name
			if (type == EnvironmentType.File)
			{
				// Each placeholder is checked separately here, so more than one can be expanded,
				// unlike the getter of CustomizedSettingsFilePath.
				if (conStr.IndexOf("%AppData%") > -1) conStr = conStr.Replace("%AppData%", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));
				if (conStr.IndexOf("%Desktop%") > -1) conStr = conStr.Replace("%Desktop%", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
				if (conStr.IndexOf("%MyDocuments%") > -1) conStr = conStr.Replace("%MyDocuments%", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments));
				// The setter also creates the file's folder. The connection string is then
				// replaced by the "Offline" marker that the table stores for file environments.
				CustomizedSettingsFilePath = conStr;
				conStr = "Offline";
			}
				

			LoadConfiguration(conStr, environmentNameToLoad);
		}

		/// <summary>
		/// The two fixed keys go in first, and then each appSettings key is added with Add. An
		/// appSettings key equal to one of the fixed keys therefore throws ArgumentException.
		/// </summary>
		public static void LoadConfiguration(string connStr, string connName)
		{

			m_config = new Hashtable();
			m_config.Add("selbeTixConnection", connName);
            m_config.Add("selbeTixDbConnection", connStr);
			ActiveConnectionName = connName;
			foreach (string key in System.Configuration.ConfigurationManager.AppSettings.AllKeys)
			{
				string value = System.Configuration.ConfigurationManager.AppSettings[key];
				m_config.Add(key, value);
			}
		}

		/// <summary>
		/// EnvironmentList must be a multi-string value. When the value is missing, the
		/// string.Empty default fails the cast to string[], and a null regKey throws
		/// NullReferenceException; the caller catches both. The result is true once at least one
		/// entry has been added.
		/// </summary>
		private static bool ReadEnvironmentListFromRegKey(RegistryKey regKey, List<EnvironmentParams> list)
		{
			bool found = false;
			string[] environmentList = (string[])regKey.GetValue("EnvironmentList", string.Empty);
			foreach (string str in environmentList)
			{
				// Each offset skips the attribute name plus its opening quote: "name=" is 5
				// characters plus 1 for the quote, which gives 6. For the entry name="Lab"
				// connectionString="C:\a.xml" providerName="File", the value starts at index 6 and
				// ends before the next quote, giving "Lab". The search runs on a lowercased copy,
				// so attribute names match in any case.
				string name = str.Substring(str.ToLower().IndexOf("name=") + 6, str.IndexOf("\"", str.ToLower().IndexOf("name=") + 6) - (str.ToLower().IndexOf("name=") + 6));
				string val = str.Substring(str.ToLower().IndexOf("connectionstring=") + 18, str.IndexOf("\"", str.ToLower().IndexOf("connectionstring=") + 18) - (str.ToLower().IndexOf("connectionstring=") + 18));
				string pro = str.Substring(str.ToLower().IndexOf("providername=") + 14, str.IndexOf("\"", str.ToLower().IndexOf("providername=") + 14) - (str.ToLower().IndexOf("providername=") + 14));
				ConnectionStringSettings cs = new ConnectionStringSettings(name, val, pro);
				list.Add(GetEnvDataFromConnection(cs));
				found = true;
			}
			return found;
		}
		/// <summary>
		/// Entries read from the registry are returned in their stored order. Entries read from the
		/// files are sorted with the default comparer of EnvironmentParams.
		/// </summary>
		public static List<EnvironmentParams> LoadConnectionsToList()
		{
			List<EnvironmentParams> ret = new List<EnvironmentParams>();

			RegistryKey regKey = null;
            try
			{
				regKey = Registry.LocalMachine.OpenSubKey("Software\\JALVOTRO\\RemoteDesktop2015", false);
				if (ReadEnvironmentListFromRegKey(regKey, ret))
				{
					return ret;
				}
			}
			catch (Exception) { }

			try
			{
				regKey = Registry.CurrentUser.OpenSubKey("Software\\JALVOTRO\\RemoteDesktop2015", false);
				if(ReadEnvironmentListFromRegKey(regKey, ret))
				{
					return ret;
				}
			}
			catch(Exception) { }


			// With this flag set and no registry entries, the result is an empty list.
			if (DoNotReadFileAnymore)
			{
				return ret;
			}


            System.Configuration.Configuration configForUser = GetConfigurationFileForUser();
            System.Configuration.Configuration configForAll = GetConfigurationFileForAll();

            System.Configuration.ConnectionStringsSection connectionsUser = configForUser.ConnectionStrings;
            System.Configuration.ConnectionStringsSection connectionsAll = configForAll.ConnectionStrings;

            // User-file entries get UseForAll false and all-users entries get true. A name present
            // in both files yields two list items.
            for (int i = 0; i < connectionsUser.ConnectionStrings.Count; i++)
            {
                ConnectionStringSettings cs = connectionsUser.ConnectionStrings[i];
				// Only entries named with the "selbeTix:" prefix are environments; other connection
				// strings are ignored.
				if (!cs.Name.StartsWith("selbeTix:")) continue;

				EnvironmentParams environment = GetEnvDataFromConnection(cs);
				environment.UseForAll = false;
				ret.Add(environment);
            }

			for (int i = 0; i < connectionsAll.ConnectionStrings.Count; i++)
			{
				ConnectionStringSettings cs = connectionsAll.ConnectionStrings[i];
				if (!cs.Name.StartsWith("selbeTix:")) continue;

				EnvironmentParams environment = GetEnvDataFromConnection(cs);
				environment.UseForAll = true;
				ret.Add(environment);
			}


			ret.Sort();
            return ret;
        }

		/// <summary>
		/// Reads only the per-user file and skips the registry and the DoNotReadFileAnymore check.
		/// </summary>
		public static List<EnvironmentParams> LoadConnectionsToListMigration()
		{
			List<EnvironmentParams> ret = new List<EnvironmentParams>();

			System.Configuration.Configuration configForUser = GetConfigurationFileForUser();

			System.Configuration.ConnectionStringsSection connectionsUser = configForUser.ConnectionStrings;

			for (int i = 0; i < connectionsUser.ConnectionStrings.Count; i++)
			{
				ConnectionStringSettings cs = connectionsUser.ConnectionStrings[i];
				if (!cs.Name.StartsWith("selbeTix:")) continue;

				EnvironmentParams environment = GetEnvDataFromConnection(cs);
				environment.UseForAll = false;
				ret.Add(environment);
			}

			ret.Sort();
			return ret;
		}
        
        /// <summary>
        /// Convert System.Configuration.ConnectionStringsSettings to the list of the EnvironmentParams
        /// </summary>
        /// <param name="cs">System.Configuration.ConnectionStringsSettings</param>
        /// <returns>EnvironmentParams</returns>
        private static EnvironmentParams GetEnvDataFromConnection(ConnectionStringSettings cs)
        {
            // Drops the four-character "selbeTix:" prefix, so the name must be at least that long.
            string name = cs.Name.Remove(0, 4);
            EnvironmentParams items = new EnvironmentParams();
            items.EnvironmentName = name;
            items.ConnectionString = cs.ConnectionString;
            if (String.IsNullOrEmpty(cs.ProviderName) == false)
            {
                // Enum.Parse ignores case here, and an unknown provider name throws
                // ArgumentException. An empty ProviderName leaves Type at its default value.
                items.Type = (EnvironmentType)Enum.Parse(typeof(EnvironmentType), cs.ProviderName, true);
            }

			// The FileWin, FileStd and FilePwd variants collapse into File and record their
			// protection mode. A plain File gets WindowsSID, and any other type keeps the default
			// ProtectionMode.
			if (items.Type == EnvironmentType.FileWin)
			{
				items.ProtectionMode = EnvironmentProtection.WindowsSID;
				items.Type = EnvironmentType.File;
			}
			else if (items.Type == EnvironmentType.FileStd)
			{
				items.ProtectionMode = EnvironmentProtection.Standard;
				items.Type = EnvironmentType.File;
			}
			else if (items.Type == EnvironmentType.FilePwd)
			{
				items.ProtectionMode = EnvironmentProtection.Password;
				items.Type = EnvironmentType.File;

			}
			else if (items.Type == EnvironmentType.File)
			{
				items.ProtectionMode = EnvironmentProtection.WindowsSID;
			}

            return items;         
        }

        public static void LoadConfigurationFromXml(string filename)
        {
            // The table is reset before the document is read.
            m_config = new Hashtable();
            XmlDataDocument doc = new XmlDataDocument();
            // Setting a null XmlResolver stops the load from fetching external DTDs or entities.
            doc.XmlResolver = null;
            doc.Load(filename);
        }

        public GetXmlConfiguration()
        {
        }
    }


}
