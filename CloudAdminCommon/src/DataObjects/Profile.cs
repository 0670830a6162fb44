using System;
using System.Globalization;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// The per-user profile (ProfileAccessor): choices of this user on this computer that are not
    /// kept in an environment. Field names form the stored format.
    /// </summary>
    [Serializable]
    public class Profile
    {
        /// <summary>Culture name of the user interface.</summary>
        public string LCID = CultureInfo.CurrentUICulture.Name;
        /// <summary>Name of the environment opened at start (EnvironmentData.EnvironmentName).</summary>
        public string CurrentEnvironment = string.Empty;
        public bool PassThroughLogin;
        public int LastLoginType;
        public string LastLoginUsername = string.Empty;
        public string LastLoginDomain = string.Empty;
        public bool LastLoginIntegrated;
        /// <summary>The last session ended in offline mode.</summary>
        public bool OfflineExit;
        public WindowProperties MainWindow;
        public WindowProperties LoginWindow;
        /// <summary>Image size of the navigation tree, 16 or 24.</summary>
        public int ImageSize = 16;
        public eStyle ColorStyle = eStyle.Office2010Blue;
        /// <summary>Milliseconds the live search waits after the last key.</summary>
        public int SearchBufferExpireTimeout = 1000;
        public bool CheckForUpdates = true;
        public int LastNewsUpdateId;
        /// <summary>Ticks of the last update check.</summary>
        public string LastNewsUpdateDate = string.Empty;
    }
}
