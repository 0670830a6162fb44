/*
 * Keeps preference values in one static Hashtable shared by all of its methods, filled either from
 * the settings XML file or from a database. LoadConfigurationFromDatabase must run first. With
 * database false it resets the table, adds the license from the registry or profile data, copies
 * the Preferences attributes of the settings file into the table and saves the file. With database
 * true it swaps in the table returned by ConfigDb.LoadConfigurationValues. The GetValueAs methods
 * read that table and mostly return a default instead of throwing.
 */
namespace UpgradeHelper2012.OldClasses
{
    using Microsoft.Win32;
    using System;
    using System.Collections;
    using System.IO;
    using System.Windows.Forms;
    using System.Xml;
    using System.Xml.Serialization;

    public class GetPreferences
    {
        private const string CONFIGVER = "4.2";
        /// <summary>
        /// Shared by every method; null until LoadConfigurationFromDatabase,
        /// InitializeSettingsFile, UpdateConfigValue or the ConfigValues setter creates or assigns
        /// it.
        /// </summary>
        private static Hashtable m_config;
        public const string SELBETIX_REGISTRYKEY = @"Software\JALVOTRO\RemoteDesktop2015";

        public static void AddValueToConfigs(XmlDocument xmlDoc, XmlNode curr, string configKey, string configValue)
        {
            AddValueToConfigs(xmlDoc, curr, configKey, configValue, false);
        }

        /// <summary>
        /// The attribute is always written to curr. With storeOnlyInXml false the pair also goes
        /// into the shared table, where Hashtable.Add throws on a key that already exists and the
        /// call fails when the table is null.
        /// </summary>
        public static void AddValueToConfigs(XmlDocument xmlDoc, XmlNode curr, string configKey, string configValue, bool storeOnlyInXml)
        {
            XmlAttribute node = xmlDoc.CreateAttribute(configKey);
            node.Value = configValue;
            curr.Attributes.Append(node);
            if (!storeOnlyInXml)
            {
                m_config.Add(configKey, configValue);
            }
        }

        public static void CreateRootElem(XmlDocument xmlDoc)
        {
            // Writes a UTF-16 declaration and a root with a Version attribute and six empty
            // section elements; InitializeSettingsFile adds the Preferences element later.
            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "utf-16", null));
            XmlElement newChild = xmlDoc.CreateElement("vRDConfig");
            XmlAttribute attribute = xmlDoc.CreateAttribute("Version");
            attribute.Value = "4.2";
            newChild.Attributes.Append(attribute);
            newChild.AppendChild(xmlDoc.CreateElement("Credentials"));
            newChild.AppendChild(xmlDoc.CreateElement("Connections"));
            newChild.AppendChild(xmlDoc.CreateElement("Folders"));
            newChild.AppendChild(xmlDoc.CreateElement("IndexTable"));
            newChild.AppendChild(xmlDoc.CreateElement("History"));
            newChild.AppendChild(xmlDoc.CreateElement("ExternalApps"));
            xmlDoc.AppendChild(newChild);
        }

        /// <summary>
        /// A missing or empty value gives 0. A non-numeric value makes Convert.ToInt32 throw,
        /// because nothing here catches it.
        /// </summary>
        public static int GetValueAsInt32(PreferencesTypes key)
        {
            string valueAsString = GetValueAsString(key, true);
            if (string.IsNullOrEmpty(valueAsString))
            {
                return 0;
            }
            return Convert.ToInt32(valueAsString);
        }

        public static int GetValueAsInt32(PreferencesTypes key, int defaultVal)
        {
            string valueAsString = GetValueAsString(key, true);
            if (string.IsNullOrEmpty(valueAsString))
            {
                return defaultVal;
            }
            return Convert.ToInt32(valueAsString);
        }

        public static object GetValueAsObject(PreferencesTypes key, Type typeOfObject, bool logError)
        {
            try
            {
                if (!m_config.ContainsKey(key.ToString()))
                {
                    return null;
                }
                string s = (string) m_config[key.ToString()];
                if (s == null)
                {
                    return null;
                }
                // The stored text must be base64 wrapping XML that deserializes as typeOfObject.
                // Bad base64, a non-string entry, XML that does not fit the type or a null table
                // all end in the catch and return null.
                MemoryStream stream = new MemoryStream(Convert.FromBase64String(s));
                XmlSerializer serializer = new XmlSerializer(typeOfObject);
                return serializer.Deserialize(stream);
            }
            catch (Exception)
            {
                return null;
            }
        }

        public static bool GetValueAsBoolean(PreferencesTypes key)
        {
            return GetValueAsBoolean(key, true);
        }

        public static bool GetValueAsBoolean(PreferencesTypes key, bool logError)
        {
            try
            {
                string s = string.Empty;
                if (m_config.ContainsKey(key.ToString()))
                {
                    s = Convert.ToString(m_config[key.ToString()]);
                }
                // Normalizes before parsing: missing or empty becomes false, 0 and 1 map to false
                // and true, and true or false match in any case. Example: 1 gives true, while yes
                // reaches Convert.ToBoolean, throws, and the catch returns false.
                if (string.IsNullOrEmpty(s))
                {
                    s = "false";
                }
                if ((s == "0") || (s.ToLower() == "false"))
                {
                    s = "false";
                }
                if ((s == "1") || (s.ToLower() == "true"))
                {
                    s = "true";
                }
                return Convert.ToBoolean(s);
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static string GetValueAsString(PreferencesTypes key)
        {
            return GetValueAsString(key, true);
        }

        public static string GetValueAsString(PreferencesTypes key, bool logError)
        {
            try
            {
                // A missing key, a null value, a null table or a non-string value all yield an
                // empty string.
                if (!m_config.ContainsKey(key.ToString()))
                {
                    return string.Empty;
                }
                string s = (string) m_config[key.ToString()];
                if (s == null)
                {
                    s = string.Empty;
                }
                return s;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        public static void InitializeSettingsFile(XmlDocument xmlDoc, int protectionMode)
        {
            if (m_config == null)
            {
                m_config = new Hashtable();
            }
            // xmlDoc must have a root element; without one DocumentElement is null and this
            // throws.
            XmlNode preferencesNode = xmlDoc.DocumentElement["Preferences"];
            if (preferencesNode == null)
            {
                // A new Preferences element gets ProtectionMode only as an XML attribute; the loop
                // below then copies it into the table like any other attribute.
                preferencesNode = xmlDoc.DocumentElement.AppendChild(xmlDoc.CreateElement("Preferences"));
                AddValueToConfigs(xmlDoc, preferencesNode, PreferencesTypes.ProtectionMode.ToString(), protectionMode.ToString(), true);
            }
            foreach (XmlAttribute attribute in preferencesNode.Attributes)
            {
                // Keys already in the table win, so the CoreLicense value added by
                // ReadLicenseOffline is kept even if the file has a CoreLicense attribute.
                if (!m_config.Contains(attribute.Name))
                {
                    m_config.Add(attribute.Name, attribute.Value);
                }
            }
        }

        public static bool LoadConfigurationFromDatabase(string connectionString, bool database)
        {
            if (!database)
            {
                if (m_config == null)
                {
                    m_config = new Hashtable();
                }
                else
                {
                    // Clearing first matters because ReadLicenseOffline adds CoreLicense with
                    // Hashtable.Add, which would throw on a key left from an earlier load.
                    m_config.Clear();
                }
                ReadLicenseOffline();
                try
                {
                    string settingsFilePath = UpgradeHelper2012.OldClasses.GetXmlConfiguration.SettingsFilePath;
                    XmlDocument settingsFile = UpgradeHelper2012.OldClasses.GetXmlConfiguration.SettingsFile;
                    // A document already held by GetXmlConfiguration is reused. Otherwise the file
                    // is loaded, or, if it is missing and the user agrees, a new root is built.
                    if (settingsFile == null)
                    {
                        settingsFile = new XmlDocument();
                        // A null XmlResolver stops the loader from resolving external resources
                        // that the file references.
                        settingsFile.XmlResolver = null;
                        FileInfo info = new FileInfo(settingsFilePath);
                        if (info.Exists)
                        {
                            settingsFile.Load(settingsFilePath);
                        }
                        else
                        {
                            if (MessageBox.Show("Settings file not found", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
                            {
                                Application.Exit();
                                return false;
                            }
                            CreateRootElem(settingsFile);
                        }
                    }
                    InitializeSettingsFile(settingsFile, 1);
                    settingsFile.Save(settingsFilePath);
                }
                catch (Exception)
                {
                    // Errors in this block are shown and swallowed, and the method still returns
                    // true. It returns false only when the user declines to create the file.
                    MessageBox.Show("Error reading configuration file", "Error");
                }
            }
            else
            {
                // Replaces the table object, so a reference taken earlier through ConfigValues
                // keeps the old values.
                m_config = ConfigDb.LoadConfigurationValues(connectionString);
            }
            return true;
        }

        public static void ReadLicenseOffline()
        {
            string str = string.Empty;
            RegistryKey key = null;
            try
            {
                key = Registry.LocalMachine.OpenSubKey(@"Software\JALVOTRO\RemoteDesktop2015", false);
                // A missing key makes OpenSubKey return null, so this line throws and the catch
                // leaves the license empty. A non-string value is read as a multi-string array and
                // joined without separators.
                if (key.GetValueKind("CoreLicense") == RegistryValueKind.String)
                {
                    str = (string) key.GetValue("CoreLicense", string.Empty);
                }
                else
                {
                    foreach (string str2 in (string[]) key.GetValue("CoreLicense"))
                    {
                        str = str + str2;
                    }
                }
            }
            catch (Exception)
            {
                str = string.Empty;
            }
            finally
            {
                if (key != null)
                {
                    key.Close();
                }
                key = null;
            }
            if (!string.IsNullOrEmpty(str))
            {
                // The flag is set only when the registry held a non-empty license; otherwise
                // profile data supplies the value.
                UpgradeHelper2012.OldClasses.GetXmlConfiguration.ReadLicenseFromRegistry = true;
            }
            else
            {
                str = ProfileData.GetValueAsString(ProfileKeys.License);
            }
            // Needs a non-null table with no CoreLicense key yet, which
            // LoadConfigurationFromDatabase arranges before it calls this.
            m_config.Add(PreferencesTypes.CoreLicense.ToString(), str);
        }

        public static void UpdateConfigValue(string key, string val)
        {
            if (m_config == null)
            {
                m_config = new Hashtable();
            }
            // Overwrites an existing key where Add would throw.
            if (m_config.Contains(key))
            {
                m_config[key] = val;
            }
            else
            {
                m_config.Add(key, val);
            }
        }

        public static Hashtable ConfigValues
        {
            get
            {
                return m_config;
            }
            set
            {
                m_config = value;
            }
        }
    }
}
