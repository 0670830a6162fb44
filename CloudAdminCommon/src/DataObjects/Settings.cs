using System;
using System.Collections.Generic;
using System.Drawing;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Config;

namespace CloudAdminCommon.DataObjects
{
    // Settings pages, each stored as one XML property row of the settings item
    // (ConfigDataAccessor); field names form the stored format, initial values are the defaults.

    /// <summary>UserSettings_Application.</summary>
    [Serializable]
    public class ApplicationSettings
    {
        public bool ExtendedShortcuts;
        public bool SaveTreeView = true;
        public bool SaveLastSelectedNode = true;
        public bool ShowActiveTabInWindowTitle = true;
        public SysTrayIconNotificationTypes SysTrayIconNotification = SysTrayIconNotificationTypes.Never;
    }

    /// <summary>UserSettings_Connections.</summary>
    [Serializable]
    public class ConnectionSettings
    {
        public enum RetryConnectFailedTypes
        {
            Never = 0,
            ShowMessage = 1,
            AutomaticRetry = 2
        }

        public enum HoverConnectionTooltip
        {
            Enabled = 0,
            Disabled = 1
        }

        /// <summary>
        /// Client for SSH and Telnet: the built-in terminal or PuTTY.
        /// </summary>
        public enum SSHTool
        {
            Internal = 0,
            PuTTY = 1
        }

        public bool AutoDisconnectWhenProgramEnds;
        public bool RestoreSessionsOnStart;
        public bool RestoreSessionsWithoutPrompt;
        public bool ClickOnTabSelectItemInTreeView = true;
        public bool SelectConnectedTabWhenSelectTreeView = true;
        public bool DoNotShowConnectedIconInTreeView;
        public bool DeactivateDocking;
        public bool PinConnectionBarInFullscreen = true;
        public bool ShowLocalTaskbarFullscreen;
        public HoverConnectionTooltip ConnectionTooltip = HoverConnectionTooltip.Enabled;
        public RetryConnectFailedTypes RetryConnectFails = RetryConnectFailedTypes.Never;
        /// <summary>Disconnect codes that start a retry, separated by ';', ',' or ' '.</summary>
        public string RetryReturnCodes = string.Empty;
        public int RetryMaxAttempts = 3;
        /// <summary>Seconds between two attempts.</summary>
        public int RetryWaitTime = 10;
        /// <summary>Milliseconds; 0 = thumbnails are not refreshed.</summary>
        public int ThumbnailRefreshInterval = 5000;
        public ThumbnailSize ThumbnailSize = ThumbnailSize.Medium;
        public SSHTool ToolForSSH = SSHTool.Internal;
    }

    /// <summary>UserSettings_Layout.</summary>
    [Serializable]
    public class LayoutSettings
    {
        public ToolbarPosition ToolbarPositionTab = ToolbarPosition.Top;
        public ToolbarPosition ToolbarPositionWindow = ToolbarPosition.Top;
        public bool ShowColoredTab = true;
        public bool ShowStatusMessagesInWindow = true;
        public bool HideLiveSearch;
        public bool HideStatusBar;
        public bool UseAntiAliasNavigationTree = true;
        public string NavigationFontName = "Microsoft Sans Serif";
        public float NavigationFontSize = 8.25f;
        public FontStyle NavigationFontStyle = FontStyle.Regular;
    }

    /// <summary>UserSettings_Media: screenshots and video recording.</summary>
    [Serializable]
    public class MediaSettings
    {
        public bool ShowConfirmationDialog = true;
        public bool CopyScreenshotToClipboard;
        /// <summary>True = beside the environment file, else CustomLocationScreenshot.</summary>
        public bool DefaultLocationScreenshot = true;
        public string CustomLocationScreenshot = string.Empty;
        public bool DefaultLocationVideos = true;
        public string CustomLocationVideos = string.Empty;
        public int FramesPerSecond = 5;
        public int VideoRecordingResolutionWidth = 1024;
        public int VideoRecordingResolutionHeight = 768;
    }

    /// <summary>UserSettings_Internal: state the program keeps between runs.</summary>
    [Serializable]
    public class InternalSettings
    {
        public string DockingLayout = string.Empty;
        public string DotNetBarLayout = string.Empty;
        public string DotNetBarDefinition = string.Empty;
        public List<Guid> ExpandedNodes = new List<Guid>();
        public Guid LastSelectedNode;
        public List<ConnStateParams> RestoreConnections = new List<ConnStateParams>();
        /// <summary>Destinations typed into quick connect, newest first.</summary>
        public List<string> QuickConnectItems = new List<string>();
        /// <summary>Column names of the connections CSV export.</summary>
        public List<string> CsvColumns = new List<string>();
        public bool CheckForPropertiesUsage;
        public EnvironmentProtectionTypes ProtectionType = EnvironmentProtectionTypes.Null;
        /// <summary>Base64 check value of the environment password.</summary>
        public string ProtectionInfo = string.Empty;
        public string UPConfig = string.Empty;
    }

    /// <summary>EnvironmentSettings_Environment.</summary>
    [Serializable]
    public class EnvironmentSettings
    {
        public string LicenseText = string.Empty;
        public int CurrentSchemeVersion;
        public EnvironmentProtectionTypes ProtectionMode = EnvironmentProtectionTypes.Null;
    }

    /// <summary>EnvironmentSettings_Permissions.</summary>
    [Serializable]
    public class PermissionsSettings
    {
        public bool ActivatePermissions;
    }

    /// <summary>EnvironmentSettings_Icons: the custom icons of the environment.</summary>
    [Serializable]
    public class IconSettings
    {
        public List<IconParams> Icons = new List<IconParams>();
    }

    /// <summary>EnvironmentSettings_Logs.</summary>
    [Serializable]
    public class LogSettings
    {
        public bool ActivateSecurityLog;
        /// <summary>Days a log entry is kept; 0 = kept for ever.</summary>
        public int RetentionPeriod;
    }
}
