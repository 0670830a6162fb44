using System;
using System.Collections.Generic;
using System.IO;
using CloudAdminCommon.Access;
using CloudAdminDataAccess;
using CommonHelper.License;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Reads licence files and prepares their text for the environment settings. Only a licence
    /// whose signature verifies is accepted.
    /// </summary>
    public static class LicenseHelper
    {
        /// <summary>
        /// The text of a valid licence file, or an empty string. No evaluation licence ships with
        /// this build, so asking for one yields an empty string as well.
        /// </summary>
        public static string GetLicenseText(bool useEvalLicense, string path)
        {
            if (useEvalLicense || string.IsNullOrEmpty(path) || !File.Exists(path))
                return string.Empty;
            try
            {
                string text = File.ReadAllText(path);
                if (LicenseHandler.verifyLicense(text))
                    return text;
            }
            catch (Exception)
            {
            }
            return string.Empty;
        }

        /// <summary>
        /// The licence text with its time bomb started at the current date of the store.
        /// </summary>
        public static string CreateLicenseString(string licenseText, IDataAccessor dataAccess)
        {
            long now = dataAccess.GetCurrentDate().Ticks;
            return LicenseHandler.SetTimeBombInfoToLicense(licenseText, new TimeBomb(now, now));
        }

        /// <summary>
        /// Checks a licence file and, with save set, stores it as the licence of the current
        /// environment. A time bomb already running in the stored licence is carried over, so
        /// importing again does not restart it.
        /// </summary>
        public static bool ImportNewLicenseFromFile(string path, bool save)
        {
            string text = GetLicenseText(false, path);
            if (string.IsNullOrEmpty(text))
                return false;
            if (save)
            {
                TimeBomb running = null;
                try
                {
                    running = LicenseHandler.GetTimeBombInfoFromLicense(ConfigDataAccessor.LicenseText);
                }
                catch (Exception)
                {
                }
                long now = DataAccessor.GetCurrentDate().Ticks;
                TimeBomb bomb = running ?? new TimeBomb(now, now);
                ConfigDataAccessor.LicenseText = LicenseHandler.SetTimeBombInfoToLicense(text, bomb);
                DataAccessor.AddChangeLogItem(Guid.Empty, string.Empty, "LicenseImported", new List<string> { path });
            }
            return true;
        }
    }
}
