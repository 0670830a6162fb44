using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminDataAccess;
using CommonHelper.Helper;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// The configured environments and the one in use. The list lives in "Environments.xml": the
    /// current user's file in the user folder (or CustomizedConfigurationFile), and the entries
    /// for all users in the common application-data folder. Names identify environments.
    /// </summary>
    public static class EnvironmentAccessor
    {
        private const string ListFileName = "Environments.xml";

        private static EnvironmentData m_Current;
        private static EnvironmentData m_Custom;
        // profile choice the current environment was resolved against
        private static string m_ResolvedProfileName;

        /// <summary>
        /// Environment list file that replaces the user's one (/ConfigFile).
        /// </summary>
        public static string CustomizedConfigurationFile = string.Empty;

        private static string UserListFile
        {
            get
            {
                if (!string.IsNullOrEmpty(CustomizedConfigurationFile))
                    return CustomizedConfigurationFile;
                return Path.Combine(ProgramName.UserFolder, ListFileName);
            }
        }

        private static string AllUsersListFile
        {
            get { return Path.Combine(Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "JALVOTRO"), "RemoteDesktop2015"), ListFileName); }
        }

        /// <summary>
        /// The environment in use: a custom one started from the command line, else the one named
        /// by DataAccessor.StartEnvironment (/instance:), else the profile's current environment;
        /// null when none of these names a configured environment. Once resolved it stays until the
        /// start value or the profile's choice changes, or the environment is added again.
        /// </summary>
        public static EnvironmentData CurrentEnvironment
        {
            get
            {
                if (m_Custom != null)
                    return m_Custom;
                string profileName = ProfileAccessor.Profile.CurrentEnvironment;
                string wanted = DataAccessor.StartEnvironment;
                if (string.IsNullOrEmpty(wanted))
                {
                    // a cleared start value keeps the environment it opened
                    if (m_Current != null && profileName == m_ResolvedProfileName)
                        return m_Current;
                    wanted = profileName;
                }
                if (m_Current == null || m_Current.EnvironmentName != wanted)
                {
                    m_Current = ReadAllEnvironments().Find(env => env.EnvironmentName == wanted);
                    m_ResolvedProfileName = profileName;
                }
                return m_Current;
            }
        }

        public static List<EnvironmentData> ReadAllEnvironments()
        {
            List<EnvironmentData> list = ReadList(UserListFile);
            list.AddRange(ReadList(AllUsersListFile));
            return list;
        }

        /// <summary>
        /// Adds the environment to the user's or the all-users list. False when its name is taken
        /// or the list cannot be written.
        /// </summary>
        public static bool AddEnvironment(EnvironmentData env)
        {
            if (ReadAllEnvironments().Exists(cp => cp.EnvironmentName == env.EnvironmentName))
                return false;
            string file = env.AllUsersEnvironment ? AllUsersListFile : UserListFile;
            List<EnvironmentData> list = ReadList(file);
            list.Add(env);
            // an edited current environment (remove, then add) is read again on next use
            if (m_Current != null && m_Current.EnvironmentName == env.EnvironmentName)
                m_Current = null;
            return WriteList(file, list);
        }

        public static void RemoveEnvironment(EnvironmentData env)
        {
            foreach (string file in new string[] { UserListFile, AllUsersListFile })
            {
                List<EnvironmentData> list = ReadList(file);
                if (list.RemoveAll(cp => cp.EnvironmentName == env.EnvironmentName) > 0)
                    WriteList(file, list);
            }
        }

        /// <summary>
        /// Uses an environment that is not in the list: a SQL connection string (/DCS) or an
        /// environment file (/SettingsFile, portable mode).
        /// </summary>
        public static void StartCustomEnvironment(string dcsOrFile, EnvironmentTypes type)
        {
            StartCustomEnvironment(dcsOrFile, type, string.Empty);
        }

        /// <param name="encryptionMode">Protection of a file environment by its
        /// EnvironmentProtectionTypes name; when empty it is read from the file.</param>
        public static void StartCustomEnvironment(string dcsOrFile, EnvironmentTypes type, string encryptionMode)
        {
            EnvironmentData env = new EnvironmentData();
            env.EnvironmentType = type;
            if (type == EnvironmentTypes.SQL)
            {
                env.EnvironmentName = ConnectionHelper.ConnectionStringWithoutPwd(dcsOrFile);
                env.ConnectionString = ConnectionHelper.EncryptConnectionString(dcsOrFile);
            }
            else
            {
                env.EnvironmentName = dcsOrFile;
                env.ConnectionString = dcsOrFile;
                EnvironmentProtectionTypes protection;
                if (Enum.TryParse(encryptionMode, true, out protection) && Enum.IsDefined(typeof(EnvironmentProtectionTypes), protection))
                    env.EnvironmentProtection = protection;
                else
                    env.EnvironmentProtection = ReadFileProtection(dcsOrFile);
            }
            m_Custom = env;
        }

        /// <summary>
        /// The protection an environment file records: an encrypted file needs the environment
        /// password, else its internal settings name the protection.
        /// </summary>
        private static EnvironmentProtectionTypes ReadFileProtection(string file)
        {
            string internalXml = string.Empty;
            CheckSettingsTypes check = SettingsHelper.CheckSettingsFile(file, ref internalXml);
            if (check == CheckSettingsTypes.Encrypted)
                return EnvironmentProtectionTypes.EnvironmentPassword;
            InternalSettings settings = string.IsNullOrEmpty(internalXml) ? null :
                (InternalSettings)SerializerFunctions.GetObjectFromXmlString(typeof(InternalSettings), internalXml);
            return settings == null ? EnvironmentProtectionTypes.Null : settings.ProtectionType;
        }

        private static List<EnvironmentData> ReadList(string file)
        {
            try
            {
                if (File.Exists(file))
                {
                    using (FileStream stream = new FileStream(file, FileMode.Open, FileAccess.Read))
                        return (List<EnvironmentData>)Serializer.Deserialize(stream);
                }
            }
            catch (Exception) { }
            return new List<EnvironmentData>();
        }

        private static bool WriteList(string file, List<EnvironmentData> list)
        {
            try
            {
                string path = Path.GetFullPath(file);
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.Write))
                    Serializer.Serialize(stream, list);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static readonly XmlSerializer Serializer = new XmlSerializer(typeof(List<EnvironmentData>), new XmlRootAttribute("Environments"));
    }
}
