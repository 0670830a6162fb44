using System;
using System.IO;
using System.Windows.Forms;

using CommonHelper.Helper;

namespace CloudAdminDataAccess
{
    public partial class SettingsHelper
    {
        /// <summary>
        /// Opens and loads data from the settings file, decrypting it with the given password
        /// </summary>
        /// <param name="owner">Window owner</param>
        /// <param name="filename">Settings filename</param>
        /// <param name="password">Password of an encrypted file (if empty the user is asked for it)</param>
        /// <param name="doNotReadContent">Set to true if only the version should be read (null is returned)</param>
        /// <param name="version">Scheme version of the file</param>
        /// <param name="pwdError">True if the data could not be decrypted with the password</param>
        /// <returns>The data of the file; a file that can not be read throws, so the caller can try its backup</returns>
        public static XmlDataStruct LoadDataFromSettingsFile(IWin32Window owner, string filename, string password, bool doNotReadContent, out int version, out bool pwdError)
        {
            version = 0;
            pwdError = false;

            SettingsData settings = LoadSettingsData(owner, filename);
            if (settings == null)
                throw new InvalidDataException(filename);

            version = settings.SchemeVersion;
            if (doNotReadContent)
                return null;

            if (!settings.Encrypted)
                return (XmlDataStruct)SerializerFunctions.GetObjectFromXml(typeof(XmlDataStruct), settings.Data);

            Exception ex = null;
            XmlDataStruct data = CryptoHelper.DecryptWithPassword(owner, settings.Data, typeof(XmlDataStruct), ref ex, password) as XmlDataStruct;
            pwdError = data == null;
            return data;
        }
    }
}
