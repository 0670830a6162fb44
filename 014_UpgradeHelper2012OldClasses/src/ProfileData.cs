/*
 * Keeps user settings as attributes of a Data element in an XML profile file and exposes them as a
 * string-keyed Hashtable. The first read of UserProfileData calls LoadProfile, which loads or
 * creates the XmlDocument once and fills the table, adding defaults for missing keys. The typed
 * getters read that table and fall back to a default on a missing key or a failed conversion.
 * SetValue and DeleteKey change the cached XmlDocument and the table together and save the whole
 * file each time, so they only work after the profile has been loaded.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using CommonHelper;
using CloudAdminCommon.User;

namespace UpgradeHelper2012.OldClasses
{
    public class ProfileData
    {

        #region properties

        private static Hashtable m_Data = null;
        public static Hashtable UserProfileData
        {
            get
            {
                // Assigning null through the setter makes the next read rebuild the values from
                // the cached XmlDocument, not from the file.
                if (m_Data == null) m_Data = LoadProfile();
                return m_Data;
            }
            set
            {
                m_Data = value;
            }
        }


        public static string DefaultProfileFileName = "profile.xml";

        private static string m_ProfileFilePath = string.Empty;
        public static string ProfileFilePath
        {
            get
            {
                // An explicitly set path wins; otherwise profile.xml in the user configuration
                // folder is used.
                if (!string.IsNullOrEmpty(m_ProfileFilePath))
                    return m_ProfileFilePath;
                else
                    return Path.Combine(GetXmlConfiguration.ConfigurationFolderUser, DefaultProfileFileName);
            }
            set
            {
                m_ProfileFilePath = value;
            }
        }

        #endregion


        #region getters

        public static int GetValueAsInt32(ProfileKeys key, int defaultValue)
        {
            try
            {
                // Keys are the ProfileKeys member names from ToString. A stored 'abc' makes
                // Convert.ToInt32 throw, so the default is returned.
                if (UserProfileData.ContainsKey(key.ToString()))
                    return Convert.ToInt32(UserProfileData[key.ToString()]);
            }
            catch (Exception)
            {
                return defaultValue;
            }
            return defaultValue;
        }


        public static int GetValueAsInt32(ProfileKeys key)
        {
            return GetValueAsInt32(key, 0);
        }


        public static string GetValueAsString(ProfileKeys key, string defaultValue)
        {
            try
            {
                if (UserProfileData.ContainsKey(key.ToString()))
                    return Convert.ToString(UserProfileData[key.ToString()]);
            }
            catch (Exception)
            {
                return defaultValue;
            }
            return defaultValue;
        }

        public static string GetValueAsString(ProfileKeys key)
        {
            return GetValueAsString(key, string.Empty);
        }


        public static bool GetValueAsBoolean(ProfileKeys key, bool defaultValue)
        {
            try
            {
                // Values are stored as strings; 'True' or 'False' convert, and anything
                // unconvertible returns the default.
                if (UserProfileData.ContainsKey(key.ToString()))
                    return Convert.ToBoolean(UserProfileData[key.ToString()]);
            }
            catch (Exception)
            {
                return defaultValue;
            }
            return defaultValue;
        }

        public static bool GetValueAsBoolean(ProfileKeys key)
        {
            return GetValueAsBoolean(key, false);
        }
        #endregion


        #region other methods

        private static XmlDocument ProfileXmlData = null;


        public static Hashtable LoadProfile()
        {
            try
            {
                // The document is read from disk only once per process; later LoadProfile calls
                // rebuild the table from the cached document.
                if (ProfileXmlData == null)
                {
                    ProfileXmlData = new XmlDocument();
                    // With no resolver, loading does not fetch external DTDs or entities.
                    ProfileXmlData.XmlResolver = null;
                    FileInfo profile = new FileInfo(ProfileFilePath);
                    if (profile.Exists)
                    {
                        ProfileXmlData.Load(ProfileFilePath);
                    }
                    else
                    {
                        // A missing file yields an in-memory document with a Profile root. The
                        // defaults added in LoadValuesFromProfile then save it, so the file exists
                        // after the first load.
                        ProfileXmlData.AppendChild(ProfileXmlData.CreateXmlDeclaration("1.0", "utf-16", null));
                        ProfileXmlData.AppendChild(ProfileXmlData.CreateElement("Profile"));
                    }
                }
            }
            catch (Exception ex)
            {
                // ak sa nepodari nahrat profil, nemoze sa zobrazit ani chybova hlaska z log vrstvy
                MessageBox.Show("Profile data corrupt", "Can't read the profile data: " + ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error);
                Application.Exit();
            }
            return LoadValuesFromProfile(ProfileXmlData);
        }


        private static System.Collections.Hashtable LoadValuesFromProfile(XmlDocument xmlDoc)
        {
            System.Collections.Hashtable retval = new System.Collections.Hashtable();

            // A missing Data element is added to the document so that later SetValue and DeleteKey
            // calls find one.
            XmlNode dataNode = xmlDoc.DocumentElement["Data"];
            if (dataNode == null)
                dataNode = xmlDoc.DocumentElement.AppendChild(xmlDoc.CreateElement("Data"));

            foreach (XmlAttribute xmlAttr in dataNode.Attributes)
            {
                // Attribute names are unique within an element, so this check only guards the
                // Hashtable.Add.
                if (!retval.Contains(xmlAttr.Name)) 
                    retval.Add(xmlAttr.Name, xmlAttr.Value);
            }

            // ak neexistuje zaznam o jazyku, 
            // pokusime sa vytiahnut z registry
            // v opacnom pripade nastavime englisth
            if (!retval.ContainsKey(ProfileKeys.LCID.ToString()))
            {
                // LCID is taken from the installer's registry value, or else from the UI culture,
                // where any LCID other than 1031 becomes 1033. For example, a culture LCID of 1029
                // stores '1033'. A registry error is ignored and falls through to the culture.
                string lcid = string.Empty;

                try
                {
                    // E Install.cs sme dali LCID
                    Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\JALVOTRO\RemoteDesktop2015", false);
                    if (regKey != null)
                    {
                        lcid = Convert.ToString(regKey.GetValue("Installer Language"));
                    }
                }
                catch (Exception)
                {
                }

                if (string.IsNullOrEmpty(lcid))
                {
                    lcid = Thread.CurrentThread.CurrentUICulture.LCID.ToString();
                    if (lcid != "1031") lcid = "1033";
                }
                // This SetValue overload writes into retval and the XML and saves the file, so
                // loading a profile that lacks these keys also updates it on disk.
                SetValue(retval, ProfileKeys.LCID, lcid);
            }

            if (!retval.ContainsKey(ProfileKeys.ImportExportDelimiter.ToString()))
            {
                SetValue(retval, ProfileKeys.ImportExportDelimiter, ";");
            }

            if (!retval.ContainsKey(ProfileKeys.IconSize.ToString()))
            {
                SetValue(retval, ProfileKeys.IconSize, "0");
            }

            if (!retval.ContainsKey(ProfileKeys.SaveTree.ToString()))
            {
                // bool.ToString gives 'True', which GetValueAsBoolean converts back.
                SetValue(retval, ProfileKeys.SaveTree, true.ToString());
            }

            if (!retval.ContainsKey(ProfileKeys.SaveLastSelected.ToString()))
            {
                SetValue(retval, ProfileKeys.SaveLastSelected, true.ToString());
            }
            return retval;
        }

        public static Hashtable LoadProfile(XmlDocument xmlDoc)
        {
            return null;
        }

        /// <summary>
        /// Vymaze kluc z profilu
        /// </summary>
        /// <param name="key"></param>
        public static void DeleteKey(ProfileKeys key)
        {
            try
            {
                // Does nothing until the profile has been loaded; errors, including a failed save,
                // are swallowed.
                if (ProfileXmlData == null) return;
                XmlNode dataNode = ProfileXmlData.DocumentElement["Data"];
                if (dataNode == null)
                    dataNode = ProfileXmlData.DocumentElement.AppendChild(ProfileXmlData.CreateElement("Data"));
                if (dataNode.Attributes[key.ToString()] != null) dataNode.Attributes.Remove(dataNode.Attributes[key.ToString()]);
                if (m_Data.ContainsKey(key.ToString()))
                {
                    m_Data.Remove(key.ToString());
                }


                CommonHelper.Helper.Files.GetDirectoryFromPath(ProfileFilePath);
                DirectoryInfo dir = new FileInfo(ProfileFilePath).Directory;
                // Creates the profile's directory before saving, which the first save into a new
                // configuration folder needs.
                if (!dir.Exists) dir.Create();
                ProfileXmlData.Save(ProfileFilePath);
            }
            catch (Exception)
            {

            }


        }


        public static bool SetValue(ProfileKeys key, bool val)
        {
            // m_Data is passed so the cached table stays in step with the XML. If the profile is
            // not loaded yet, the call returns false without storing anything.
            return SetValue(m_Data, key, val.ToString());
        }


        public static bool SetValue(ProfileKeys key, int val)
        {
            return SetValue(m_Data, key, val.ToString());
        }


        public static bool SetValue(ProfileKeys key, string val)
        {
            return SetValue(m_Data, key, val);
        }


        public static bool SetValue(Hashtable hash, ProfileKeys key, string val)
        {
            try
            {
                // The XML attribute is updated before the table and the save, so a false result
                // after a failed save still leaves both in-memory copies changed.
                if (ProfileXmlData == null) return false;
                XmlNode dataNode = ProfileXmlData.DocumentElement["Data"];
                if (dataNode == null) dataNode = ProfileXmlData.DocumentElement.AppendChild(ProfileXmlData.CreateElement("Data"));
                XmlAttribute xml_Attribute;
                if (dataNode.Attributes[key.ToString()] == null)
                {
                    xml_Attribute = ProfileXmlData.CreateAttribute(key.ToString());
                    xml_Attribute.Value = val;
                    dataNode.Attributes.Append(xml_Attribute);
                }
                else
                    dataNode.Attributes[key.ToString()].Value = val;


                // A null table is replaced by a local one, so the value then reaches only the XML
                // and the file.
                if (hash == null) hash = new Hashtable();
                if (hash.ContainsKey(key.ToString()))
                {
                    hash[key.ToString()] = val;
                }
                else
                {
                    hash.Add(key.ToString(), val);
                }

                CommonHelper.Helper.Files.GetDirectoryFromPath(ProfileFilePath);
                DirectoryInfo dir = new FileInfo(ProfileFilePath).Directory;
                if (!dir.Exists) dir.Create();
                ProfileXmlData.Save(ProfileFilePath);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        #endregion


    }
}
