using System;
using System.Collections.Generic;
using CloudAdminCommon.DataObjects;
using CommonHelper.License;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// The licence of the environment: its text is kept in the environment settings, and only a
    /// text whose signature verifies yields the licence it describes.
    /// </summary>
    public static partial class ConfigDataAccessor
    {
        /// <summary>
        /// Release date of this build; a licence whose maintenance ended before it does not
        /// cover it.
        /// </summary>
        public static readonly DateTime ReleaseDate = new DateTime(2015, 1, 1);

        public static readonly bool BetaBuild = false;

        /// <summary>
        /// True where the licence was read from the registry; such a licence cannot be replaced by an import.
        /// </summary>
        public static bool ReadLicenseFromRegistry = false;

        private static string m_LicenseTextRead;
        private static LicenseClass m_License;

        public static string LicenseText
        {
            get { return EnvironmentSettings.LicenseText ?? string.Empty; }
            set
            {
                EnvironmentSettings settings = EnvironmentSettings;
                settings.LicenseText = value;
                EnvironmentSettings = settings;
            }
        }

        /// <summary>
        /// The licence read from LicenseText. Without a text whose signature verifies it is an
        /// expired licence that no check accepts.
        /// </summary>
        public static LicenseClass License
        {
            get
            {
                string text = LicenseText;
                if (m_License == null || text != m_LicenseTextRead)
                {
                    m_LicenseTextRead = text;
                    m_License = ReadVerifiedLicense(text);
                }
                return m_License;
            }
        }

        internal static LicenseClass ReadVerifiedLicense(string text)
        {
            try
            {
                if (!string.IsNullOrEmpty(text) && LicenseHandler.verifyLicense(text))
                    return LicenseHandler.readLicense(text);
            }
            catch (Exception)
            {
            }
            LicenseClass expired = new LicenseClass(string.Empty, string.Empty, string.Empty, DateTime.MinValue, string.Empty,
                ProductType.Expired, new string[] { }, 0, DateTime.MinValue, false, new List<string>());
            expired.MaintenanceEnd = DateTime.MinValue;
            return expired;
        }

        /// <summary>
        /// True when the time-bombed licence has run out at now: its days since installation or
        /// its expiry date are passed, or the clock was set back before the last logon. The
        /// licence is then marked expired, as one that does not verify, so that no check accepts it.
        /// </summary>
        public static bool CheckForExpiredLicense(TimeBomb timeBomb, DateTime now, LicenseClass license)
        {
            // the time bomb holds the ticks of the store's dates as they were written
            if (now.Ticks < timeBomb.LastLogonDate.Ticks ||
                license.ExpireDays != int.MaxValue && new TimeSpan(now.Ticks - timeBomb.InstallDate.Ticks).TotalDays > license.ExpireDays ||
                license.ExpireDate != DateTime.MaxValue && now > license.ExpireDate)
            {
                license.ProdLicType = ProductType.Expired;
                license.MaintenanceEnd = DateTime.MinValue;
                return true;
            }
            return false;
        }
    }
}
