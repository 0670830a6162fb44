/*
 * Reads and writes application configuration values in a database through an IDbProvider, and
 * falls back to an XML settings file, a profile store or an offline mode. Most database methods
 * use the provider in the same order: set a stored procedure or SQL text, add parameters, execute,
 * read columns by name, then close the connection. Save paths first update the in-memory
 * preferences through GetPreferences and stop there when offline. Otherwise they write to the
 * settings file in file mode, or to the database. The static user name and version fields decide
 * which @Username value goes with user-scoped reads and writes.
 */
using System;
using System.IO;
using System.Data;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Security.Principal;
using System.Xml.Serialization;
using CommonHelper.Helper;

namespace UpgradeHelper2012.OldClasses
{
    public class ConfigDb
    {
        /// <summary>
        /// Unknown is returned whenever the server's reported mode can't be read or matches neither
        /// known text.
        /// </summary>
        public enum SqlLoginMode { Unknown = 0, Mixed = 1, WindowsAuth = 2 };
        public static string CurrentUserName = string.Empty;
        /// <summary>
        /// Filled by GetCurrentVersion from the registered module version, and fetched again only
        /// while it is still empty.
        /// </summary>
        public static string CurrentVersion = string.Empty;
        private static bool VersionOlder7 = false;
        public static bool StoreLicenseUnderLocalMachine = false;


        public SqlLoginMode GetDatabaseLoginMode(IDbProvider prov)
        {
            // Stays empty if the call fails or returns no row, which maps to Unknown below.
            string sSecMode = "";
            try
            {
                prov.SetCommand("xp_loginconfig");
                prov.ExecuteReader();

                // Only the config_value of the first returned row is read.
                if (prov.ReadNextRow())
                {
                    sSecMode = prov.GetStringFromReader("config_value");
                }
                prov.CloseConnection();
            }
            catch (Exception)
            {

            }
            // The match ignores case through ToLower, so "Windows Authentication" and "windows
            // authentication" both give WindowsAuth.
            if (System.String.IsNullOrEmpty(sSecMode))
                return SqlLoginMode.Unknown;
            else if (sSecMode.ToLower() == "mixed")
                return SqlLoginMode.Mixed;
            else if (sSecMode.ToLower() == "windows authentication")
                return SqlLoginMode.WindowsAuth;
            return SqlLoginMode.Unknown;
        }

        /// <summary>
        /// Uses the default provider; the overloads below differ only in where the provider comes
        /// from.
        /// </summary>
        public static string GetSchemeInfo()
        {
            IDbProvider prov = GetDbProvider.GetProvider();
            return GetSchemeInfo(prov);
        }

        public static string GetSchemeInfo(string connectionString)
        {
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            return GetSchemeInfo(prov);
        }

        /// <summary>
        /// Returns RequiredVersion from the first row of the scheme-info procedure, or an empty
        /// string when no row comes back or any exception occurs.
        /// </summary>
        public static string GetSchemeInfo(IDbProvider prov)
        {
            string sVersion = "";
            try
            {
                prov.SetCommand("selbeTixSelectSchemeInfo");
                prov.ExecuteReader();

                if (prov.ReadNextRow())
                {
                    sVersion = prov.GetStringFromReader("RequiredVersion");
                }
                prov.CloseConnection();
            }
            catch (Exception)
            {
            }
            return sVersion;
        }

        /// <summary>
        /// Save the passed configuration value using a regular input string
        /// </summary>
        /// <param name="connectionString">Connection string for the provider</param>
        public static void SaveConfigurationValue(string connectionString, PreferencesTypes configKey, string configValue)
        {
            // This overload always saves as Global, so the row is written with an empty user name.
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);

            SaveConfigurationValue(prov, configKey, configValue, PreferencesPageTypes.Global);
        }

        /// <summary>
        /// Save the passed configuration value using a regular input string
        /// </summary>
        /// <param name="prov">Provider</param>
        public static void SaveConfigurationValue(IDbProvider prov, PreferencesTypes configKey, string configValue, PreferencesPageTypes type)
        {
            // Save only in the DB, because the user preferences doesn't live in the Cache.
            if (GetXmlConfiguration.OfflineMode)
                return; // Cancel !

            try
            {
                // The key is sent as the enum member's name, up to 150 characters, and the value
                // as a large-text parameter with no length limit set here.
                prov.SetCommand("selbeTixUpdateConfigValue");
                prov.AddParameter("@ConfigKey", System.Data.DbType.String, 150, configKey.ToString());
                prov.AddParameterLargeText("@ConfigValue", configValue);
                // Global rows are keyed by an empty user name, and every other page type by
                // CurrentUserName, which is itself empty until assigned.
                if (type == PreferencesPageTypes.Global)
                    prov.AddParameter("@Username", System.Data.DbType.String, 255, string.Empty);
                else
                    prov.AddParameter("@Username", System.Data.DbType.String, 255, CurrentUserName);

                prov.AddParamLastUpdateBy();

                prov.ExecuteNonQuery();

            }
            finally
            {
                // The connection is closed even on failure, but unlike the read helpers above,
                // exceptions from the save reach the caller.
                prov.CloseConnection();
            }
        }

        /// <summary>
        /// Stores the value as an attribute named after the key on a Preferences element under the
        /// document root, then saves the whole document to SettingsFilePath. Any exception is
        /// swallowed, so a failed write leaves no trace.
        /// </summary>
        private static void SaveConfigurationValueInFile(PreferencesTypes configKey, string configValue)
        {
            string filePath = string.Empty;

            // License to ProfileData
            if (configKey == PreferencesTypes.CoreLicense)
            {
                // The license key never reaches the settings file; it goes to the profile store
                // only.
                ProfileData.SetValue(ProfileKeys.License, configValue);
                return;
            }

            try
            {
                filePath = GetXmlConfiguration.SettingsFilePath;

                XmlDocument doc = GetXmlConfiguration.SettingsFile;
                if (doc == null)
                    return;

                // The indexer returns the first child element with this name, or null, in which
                // case the element is created below.
                XmlNode settings = doc.DocumentElement["Preferences"];

                if (settings == null)
                {
                    settings = doc.DocumentElement.AppendChild(doc.CreateElement("Preferences"));
                }

                // An existing attribute is overwritten in place, so each key appears at most once
                // on the element.
                if (settings.Attributes[configKey.ToString()] == null)
                {
                    // insert the values
                    XmlAttribute attr = doc.CreateAttribute(configKey.ToString());
                    attr.Value = configValue;
                    settings.Attributes.Append(attr);
                }
                else
                {
                    settings.Attributes[configKey.ToString()].Value = configValue;
                }

                doc.Save(filePath);

            }
            catch (Exception)
            {

            }

        }

        /// <summary>
        /// Save the passed configuration value using a regular input string
        /// </summary>
        public static void SaveConfigurationValue(PreferencesTypes configKey, string configValue, PreferencesPageTypes type)
        {
            // The in-memory preferences are updated before the offline check, so the new value is
            // held there even when nothing is persisted.
            GetPreferences.UpdateConfigValue(configKey.ToString(), configValue);

            if (GetXmlConfiguration.OfflineMode)
                return;

            // Write the settings in a XmlP file, or in the DB!
            if (GetXmlConfiguration.FileMode)
            {
                // In file mode the page type is not used; file settings have no per-user scope.
                SaveConfigurationValueInFile(configKey, configValue);
            }
            else
            {
                IDbProvider prov = GetDbProvider.GetProvider();
                SaveConfigurationValue(prov, configKey, configValue, type);
            }
        }

        /// <summary>
        /// Save the passed configuration value using an object (serialized before saving)
        /// </summary>
        public static void SaveConfigurationValue(PreferencesTypes configKey, object configValue, Type typeOfObject, PreferencesPageTypes type)
        {
            // The object is XML-serialized with the serializer for typeOfObject and the bytes are
            // Base64-encoded, so a plain string is stored. A reader has to decode Base64 and then
            // deserialize with the same type.
            MemoryStream memoryStream = new MemoryStream();
            XmlSerializer xmlS = new XmlSerializer(typeOfObject);
            xmlS.Serialize(memoryStream, configValue);
            string configValueAsString = System.Convert.ToBase64String(memoryStream.ToArray());

            GetPreferences.UpdateConfigValue(configKey.ToString(), configValueAsString);

            if (GetXmlConfiguration.OfflineMode)
                return;

            // Write the settings in a XmlP file, or in the DB!
            if (GetXmlConfiguration.FileMode)
            {
                SaveConfigurationValueInFile(configKey, configValueAsString);
            }
            else
            {
                IDbProvider prov = GetDbProvider.GetProvider();
                SaveConfigurationValue(prov, configKey, configValueAsString, type);
            }
        }

        /// <summary>
        /// Save the passed configuration value using a regular input string
        /// </summary>
        public static void SaveConfigurationValue(PreferencesTypes configKey, string configValue)
        {
            // Defaults to the User page type, so in database mode the row is keyed by
            // CurrentUserName.
            SaveConfigurationValue(configKey, configValue, PreferencesPageTypes.User);
        }

        private static void GetCurrentVersion()
        {
            try
            {
                if (String.IsNullOrEmpty(CurrentVersion))
                {
                    CurrentVersion = ModulesDb.GetRegisteredModuleVersion(ModuleTypes.selbeTix);

                    if (!string.IsNullOrEmpty(CurrentVersion))
                    {
                        // Example: "6.5.1" gives prefix "6", so VersionOlder7 is true; "7.0.2"
                        // gives 7, so it is false. With no dot or a non-numeric prefix, the
                        // exception is caught, CurrentVersion keeps the fetched text and
                        // VersionOlder7 keeps its previous value.
                        string prefix = CurrentVersion.Substring(0, CurrentVersion.IndexOf("."));
                        int majVersion = System.Convert.ToInt32(prefix);
                        if (majVersion < 7)
                            VersionOlder7 = true;
                        else
                            VersionOlder7 = false;
                    }
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Returns a key-to-value table of every row the procedure yields. Exceptions reach the
        /// caller after the connection is closed.
        /// </summary>
        public static Hashtable LoadConfigurationValues(string connectionString)
        {
            Hashtable retVal = new Hashtable();
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            try
            {
                prov.SetCommand("selbeTixSelectAllConfigValues");
                // @Username is only sent when VersionOlder7 is false, which is its default; an
                // empty string is sent when no user is set.
                if (!VersionOlder7)
                {
                    if (!String.IsNullOrEmpty(CurrentUserName))
                        prov.AddParameter("@Username", System.Data.DbType.String, 255, CurrentUserName);
                    else
                        prov.AddParameter("@Username", System.Data.DbType.String, 255, string.Empty);
                }
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    // When a key repeats, the first row read wins and later rows for that key are
                    // ignored.
                    if (!retVal.ContainsKey(prov.GetStringFromReader("ConfigKey")))
                    {
                        retVal.Add(prov.GetStringFromReader("ConfigKey"),
                                    prov.GetStringFromReader("ConfigValue"));
                    }
                }
                return retVal;

            }
            finally
            {
                prov.CloseConnection();
            }
        }

        /// <summary>
        /// Returns an empty string when no row matches the key and user name pair.
        /// </summary>
        public static string LoadConfigurationValue(string configKey, string userName)
        {
            string retVal = string.Empty;
            IDbProvider prov = GetDbProvider.GetProvider();
            try
            {
                prov.SetCommand("selbeTixSelectConfigValue");
                prov.AddParameter("@ConfigKey", System.Data.DbType.String, 150, configKey);
                prov.AddParameter("@Username", System.Data.DbType.String, 255, userName);
                prov.ExecuteReader();

                if (prov.ReadNextRow())
                {
                    retVal = prov.GetStringFromReader("ConfigValue");
                }

                return retVal;
            }
            finally
            {
                prov.CloseConnection();
            }
        }

        public static void ResetPwdOfUser(string username)
        {
            IDbProvider prov = GetDbProvider.GetProvider();
            try
            {
                prov.SetCommand("selbeTixResetPwdOfUser");
                prov.AddParameter("@Username", System.Data.DbType.String, 255, username);
                prov.ExecuteNonQuery();
            }
            finally
            {
                prov.CloseConnection();
            }
        }

        public static DateTime GetConfigTableDate(IDbProvider prov)
        {
            try
            {
                // Reads the creation date of the configuration table from SQL Server's sysobjects
                // catalog.
                prov.SetSqlCommand("select crDate as myDate from sysobjects where name = 'selbeTixConfiguration'");
                prov.ExecuteReader();

                if (prov.ReadNextRow())
                {
                    return prov.GetDateTimeFromReader("myDate");
                }
                else
                    return DateTime.Now;
            }
            finally
            {
                prov.CloseConnection();
            }
        }

        public static DateTime GetConfigTableDate()
        {
            if (GetXmlConfiguration.FileMode)
            {
                return DateTime.Now;
            }
            else
            {
                IDbProvider prov = GetDbProvider.GetProvider();

                return GetConfigTableDate(prov);
            }
        }

        public static DateTime GetCurrentDBDate(IDbProvider prov)
        {
            try
            {
                // Asks the server for its UTC time so the result does not depend on the client
                // clock or time zone.
                prov.SetSqlCommand("select getutcdate() as currentdate");
                prov.ExecuteReader();

                if (prov.ReadNextRow())
                {
                    DateTime dbUTC = prov.GetDateTimeFromReader("currentdate");
                    // The ticks are re-wrapped with DateTimeKind.Utc, so the result is marked as
                    // UTC whatever Kind the reader set.
                    return new DateTime(dbUTC.Ticks, DateTimeKind.Utc);
                }
                else
                    return DateTime.UtcNow;
            }
            finally
            {
                prov.CloseConnection();
            }
        }

        public static DateTime GetCurrentDBDate()
        {
            if (GetXmlConfiguration.FileMode)
            {
                return DateTime.UtcNow;
            }
            else
            {
                IDbProvider prov = GetDbProvider.GetProvider();

                return GetCurrentDBDate(prov);
            }
        }

        /// <summary>
        /// Returns true only when both versions are non-empty and currentVersion is at least the
        /// required version, with extra rules for a newer one below. Unlike GetSchemeInfo, this
        /// path does not catch exceptions from the database call.
        /// </summary>
        public static bool IsRequiredVersion(string currentVersion)
        {
            string sVersion = "";

            IDbProvider prov = GetDbProvider.GetProvider();

            prov.SetCommand("selbeTixSelectSchemeInfo");
            prov.ExecuteReader();

            if (prov.ReadNextRow())
            {
                sVersion = prov.GetStringFromReader("RequiredVersion");
            }
            prov.CloseConnection();

            if (sVersion == String.Empty || currentVersion == String.Empty)
                return false;

            // String.CompareTo compares culture-sensitively character by character, not as
            // numbers, so digit counts must line up for the order to be meaningful.
            int check = currentVersion.CompareTo(sVersion);

            if (check < 0)
                return false;

            if (check > 0)
            {
                // A newer version passes only if it matches the required version once its last
                // four characters are dropped. Example: current "7.2.0003" against required
                // "7.2.0001" becomes "7.2.", which is a prefix, so true. Current "8.0.0000"
                // becomes "8.0.", which is not, so false.
                currentVersion = currentVersion.Remove(currentVersion.Length - 4, 4);
                if (!sVersion.StartsWith(currentVersion))
                    return false;
            }

            return true;
        }
    }
}
