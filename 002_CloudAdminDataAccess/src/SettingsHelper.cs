using System;
using System.Xml.Serialization;
using System.IO;
using System.Windows.Forms;

using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;

using CommonHelper.Helper;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// Used for opening and loading the custom Cloud Admin settings file
    /// </summary>
    public partial class SettingsHelper
    {
        #region Save Functions

        /// <summary>
        /// Opens and saves data to the settings file
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="data">Data to save</param>
        /// <param name="settings">Settings file</param>
        /// <param name="encrypt">True if the data should be encrypted using the user's password</param>
        /// <param name="filename">Filename to save</param>
        public static void SaveDataToSettings(IWin32Window owner, XmlDataStruct data, SettingsData settings, bool encrypt, string filename)
        {
            // An empty password is passed on; with encrypt set, the data is then encrypted with an
            // empty password.
            SaveDataToSettings(owner, data, settings, encrypt, string.Empty, filename);
        }

        /// <summary>
        /// Opens and saves data to the settings file
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="data">Data to save</param>
        /// <param name="settings">Settings file</param>
        /// <param name="encrypt">True if the data should be encrypted using the user's password</param>
        /// <param name="password">User's password (shouldn't be null</param>
        /// <param name="filename">Filename to save</param>
        public static void SaveDataToSettings(IWin32Window owner, XmlDataStruct data, SettingsData settings, bool encrypt, string password, string filename)
        {
			// The flag is written before the data so that a reader can tell from the file whether
			// Data holds cipher text or plain XML.
			settings.Encrypted = encrypt;
			if (encrypt)
			{
				settings.Data = CryptoHelper.EncryptWithPassword(owner, data, typeof(XmlDataStruct), password);
			}
			else
			{
                settings.Data = SerializerFunctions.GetXmlForObject(typeof(XmlDataStruct), data);
			}

			// Declared outside the try so the finally block can close a writer that opened even
			// when serializing fails.
			StreamWriter streamWriter = null;
			try
			{
				XmlSerializer xmlSerializer = new XmlSerializer(settings.GetType());

				// The false argument overwrites an existing file. If serializing fails after this,
				// the file can be left truncated or partly written.
				streamWriter = new StreamWriter(filename, false);
				xmlSerializer.Serialize(streamWriter, settings);
			}
			catch (Exception e)
			{
				// Failures are reported through the message list and not rethrown, so the caller
				// cannot tell from a return value whether the save worked.
				MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, string.Format("SAVE ERROR {0}", filename), e);
			}
			finally
			{
				if (streamWriter != null)
				{
					streamWriter.Close();
				}
			}
        }

        #endregion
        #region Check Functions

        /// <summary>
        /// Checks which kind of settings file the given file is
        /// </summary>
        /// <param name="filename">Settings filename</param>
        /// <param name="internalSettings">Receives the internal user settings if the file is not encrypted</param>
        /// <returns>Type of the settings file</returns>
        public static CheckSettingsTypes CheckSettingsFile(string filename, ref string internalSettings)
        {
            // Any read or parse failure is swallowed and leaves data null, which is then reported
            // as Invalid.
            StreamReader streamReader = null;
            SettingsData data = null;
            try
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(SettingsData));

                streamReader = new StreamReader(filename);
                data = (SettingsData)xmlSerializer.Deserialize(streamReader);
            }
            catch (Exception)
            {
            }
            finally
            {
                if (streamReader != null)
                {
                    streamReader.Close();
                }
            }

            if (data == null)
            {
                return CheckSettingsTypes.Invalid;
            }
            // Encrypted files are not opened further, because their internal settings cannot be
            // read without the password.
            if (data.Encrypted)
            {
                return CheckSettingsTypes.Encrypted;
            }

            // The file is opened a second time through the data accessor to read the internal user
            // settings property.
            FileDataAccessor fileAccessor = new FileDataAccessor(filename);
            IPropertiesItemData internalItem = fileAccessor.PropertiesGet(Guid.Empty, Guid.Empty, BaseIds.NodeRolePropertyIds.UserSettings_Internal);
            // internalSettings is changed only when that property exists; otherwise the caller's
            // value stays as it was.
            if (internalItem != null)
            {
                internalSettings = internalItem.XmlData;
            }
            // A readable unencrypted file returns Unknown whether or not internal settings were
            // found.
            return CheckSettingsTypes.Unknown;
        }

        #endregion
        #region Load Functions

        /// <summary>
        /// Opens and loads data from the settings file
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="filename">Settings filename</param>
        /// <returns>Decrypted settings data from database which the user is allowed to access with their user role and password</returns>
        public static XmlDataStruct LoadDataFromSettingsFile(IWin32Window owner, string filename)
        {
            int itemCount = 0;
            bool passwordWasPrompted;
            // Loads with no password and rereads the content; the item count and prompt flag are
            // thrown away.
            return LoadDataFromSettingsFile(owner, filename, string.Empty, false, out itemCount, out passwordWasPrompted);
        }

        /// <summary>
        /// Opens and loads data from the settings file
        /// Note - this will not load the regular data from the settings file (you can not access HostBases, opsPerm etc)
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="filename">Settings filename</param>
        /// <param name="doNotReadContent">Set to true if you do not want to read the offline changes, etc again (this may better from non-main item reading)</param>
        /// <returns>Decrypted settings data from database which the user is allowed to access with their user role and password</returns>
        public static XmlDataStruct LoadDataFromSettingsFile(IWin32Window owner, string filename, bool doNotReadContent)
        {
            int itemCount = 0;
            bool passwordWasPrompted;
            return LoadDataFromSettingsFile(owner, filename, string.Empty, doNotReadContent, out itemCount, out passwordWasPrompted);
        }

        /// <summary>
        /// Loads a settings data from a settings filename
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="filename">Settings data filename</param>
        /// <returns>Settings data</returns>
		public static SettingsData LoadSettingsData(IWin32Window owner, string filename)
        {
            // Returns null on a missing file or XML that cannot be parsed, and no message is shown
            // for either.
            StreamReader streamReader = null;
            SettingsData data = null;
			try
			{
				XmlSerializer xmlSerializer = new XmlSerializer(typeof(SettingsData));

				streamReader = new StreamReader(filename);
				data = (SettingsData)xmlSerializer.Deserialize(streamReader);
			}
			catch (Exception)
			{
			}
			finally
			{
				if (streamReader != null)
				{
					streamReader.Close();
				}
			}
            return data;
        }

        #endregion
    }
}
