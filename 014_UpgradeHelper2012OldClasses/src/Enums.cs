/*
 * Declares enums that give names to integer codes for preference and profile keys,
 * remote-connection options and a few Windows values. Almost every member has an explicit number,
 * so an integer read back maps to the same name only while those numbers stay fixed. Renumbering
 * or reordering members would change what existing integers mean. TokenInformationClass is the
 * exception: only its first member is numbered and the rest follow implicitly. The types share no
 * state and need no call order, and each is converted by casting to and from its underlying
 * integer.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
	/// <summary>
	/// Global is 0, so an uninitialized field of this type reads as Global.
	/// </summary>
	public enum PreferencesPageTypes
	{
		Global = 0,
		User = 1
	};

	/// <summary>
	/// Numbers run in one unbroken sequence from 0 to 62 across all groups, which is why Remoting
	/// keys appear in three places (12 to 14, 23 and 38); a new key takes the next free number, 63,
	/// not a slot beside its group.
	/// </summary>
	public enum PreferencesTypes
	{
		//------------------- Core
		CoreLicense = 0,
		CoreDeleteErrorLogEntries = 1,
		CoreDeleteErrorLogDays = 2,
		CoreDeleteChangeLogEntries = 3,
		CoreDeleteChangeLogDays = 4,
		CoreActivateSecurityLog = 5,
		CoreDeleteSecurityLogEntries = 6,
		CoreDeleteSecurityLogDays = 7,
		CoreAllowLocalAccounts = 8,

		//------------------- GUI
		NavigationPane = 9,
		DockingLayout = 10,
		DotNetBarManager = 11,

		//------------------- Remoting
		RemotingHttpPort = 12,
		RemotingLogDir = 13,
		RemotingTelnetPort = 14,

		//------------------- vAppPortal
		vAPExpressFarmConfigured = 15,
		vAPExpressAppConfigured = 16,
		vAPAutoInitWizard = 17,

		//-------------------- vTiger Transfer
		vTTAutoAdmin_UserName = 18,
		vTTAutoAdmin_Password = 19,
		vTTInstallation_Preview = 20,
		vTTAutoAdmin_Enable = 21,

		//-------------------- Printing
		PrintingKeepFiles = 22,

		//-------------------- Remoting
		RemotingRDPPort = 23,

		//-------------------- Default Installationssources
		Default_OS_Installation = 24,
		Default_SW_Installation = 25,

		// ------------------- Express
		ExpressWizardFinished = 26,

		// ------------------- Benefit Manager
		vBMFirstPing = 27,
		vBMSecondPing = 28,
		vBMThirdPing = 29,
		vBMPingTimeout = 30,
		vBMDefaultWolPort = 31,

		// ------------------- InstallationCenter
		vICMStages = 32,
		vICMReleaseManagementActivated = 33,
		vSUSEnabled = 34,
		vSUSTimeFrame = 35,
		vICMReleaseManagementKeepStaging = 36,
		DefaultTimeFrameID = 37,

		//-------------------- Remoting
		RemotingTelnetHostOrIP = 38,

		//-------------------- WDS
		vWDSSitesToUpdate = 39,
		vWDSEnableDebugMode = 40,

		//-------------------- vRoomPlugin
		vRD_ActivateAuthentication = 41,
		vRD_AllowParsePublicPwd = 42,
		vRD_LogConsoleUserInConnectionHistory = 43,
		vRD_Icons = 44,
		vRD_DeleteDuplicateItemsAD = 45,
		vRD_DockingLayout = 46,
		vRD_ConnectionHistoryDeleteDays = 47,
		vRD_ConnectionHistoryDeleteEntries = 48,
		vRD_EnableScrewdriverSupport = 49,
		vRD_WOL_Method = 50,
		vRD_WOL_Port = 51,
		vRD_WindowSizes = 52,
		vRD_MaxQuickConnectItems = 53,
		vRD_QuickConnectList = 54,

		//-------------------- Connection States
		NonTrustedDomains = 55,
		ConnectionStates = 56,

		//-------------------- UP
		UPConfig = 57,

		//-------------------- System Protection
		ProtectionMode = 58,
		ProtectionInfo = 59,

		//-------------------- Upgrade
		SetUpgradePasword = 60,
		UpgradePassword = 61,

		//-------------------- Factory Foundation
		FactoryFoundation = 62
	}

	/// <summary>
	/// Keys are numbered without gaps from 0 to 80; headings mark only some groups, and members
	/// after ErrorLogStackTrace carry no heading.
	/// </summary>
	public enum ProfileKeys
	{
		License = 0,
		IconSize = 1,
		LCID = 2,
		ExpertMode = 3,
		LastWindowState = 4,
		LastWidth = 5,
		LastHeight = 6,
		LastLocationX = 7,
		LastLocationY = 8,
		LastWidthRestored = 9,
		LastHeightRestored = 10,
		LastLocationXRestored = 11,
		LastLocationYRestored = 12,
		LastLogonMethod = 13,
		LastLogonIntegrated = 14,
		LastLogonUser = 15,
		LastLogonDomain = 16,
		CurrentConnection = 17,
		PassThroughAuthentication = 18,
		ColorStyle = 19,
		ShowDetailHeader = 20,
		UpgradeConfigFiles = 21,

		//-------------------- Offline
		OfflineExit = 22,
		OfflineLicense = 23,
		//-------------------- Export
		ImportExportDelimiter = 24,
		SaveTree = 25,
		SaveLastSelected = 26,
		SaveGrid = 27,

		//-------------------- Server
		ErrorLogStackTrace = 28,

		ColoredTabs = 29,

		ShowLogonInformationOnTabs = 30,
		ShowProtocolOnTabs = 31,

		ShowSysTrayIcon = 32,

		ImproveConnect = 33,
		SingleClickSelectsConnection = 34,
		SelectItemInTreeView = 35,
		SessionRefreshInterval = 36,
		ThumbnailRefreshInterval = 37,
		ToolbarPositionTabView = 38,
		ToolbarPositionFullscreen = 39,
		ThumbnailSize = 40,
		HideStatusBar = 41,
		DisableMultipleConnections = 42,
		AutoDisconnect = 43,
		UsePuttyForSSH_Telnet = 44,
		MaxConnectedServers = 45,
		HideConnectAll = 46,
		PinConnectionBar = 47,
		ReconnectCustomized = 48,
		ReconnectUseStoredConnectionSettings = 49,
		ConfirmScreenshot = 50,
		CopyScreenshotToClipboard = 51,
		DeactivateDockingConnections = 52,
		AutoRestoreConnections = 53,
		RestoreConnections = 54,
		RefreshCache = 55,
		SupressJavaScriptMessages = 56,
		DisableCaching = 57,
		UseMessagesWindow = 58,
		LastNewsUpdateId = 59,
		LastNewsUpdateDate = 60,
		CheckForNewsOnStartup = 61,
		ExtendAppTitle = 62,
		ShowLocalTaskbarOnFullscreen = 63,
		DoNotShowConnectedIcon = 64,
		VideoRecordingResolutionHeight = 65,
		VideoRecordingResolutionWidth = 66,
		VideoRecordingFPS = 67,
		VideoRecordingUseDefaultLocation = 68,
		VideoRecordingCustomLocation = 69,
		ScreenshotUseDefaultLocation = 70,
		ScreenshotCustomLocation = 71,
		AcquireExtAppNameForTabTitle = 72,
		ExtendedShortcuts = 73,
		QuickConnectCloseAfterConnect = 74,
		HoverConnectionTooltip = 75,
		RetryConnectFails = 76,
		RetryConnectAttemps = 77,
		RetryConnectWaitTime = 78,
		RetryConnectErrorCodes = 79,
		ADSyncFieldMapping = 80
	}

	public enum ShowSysTrayIconTypes
	{
		Never = 0,
		Minimized = 1,
		Always = 2
	}

	/// <summary>
	/// Each value equals the bit depth in the member name, so casting to int gives the bits per
	/// pixel directly, for example ColorDepth24bpp gives 24; 15 and 24 are not powers of two, so
	/// these values are not flags.
	/// </summary>
	public enum RDPColorDepth
	{
		ColorDepth8bpp = 8,
		ColorDepth15bpp = 15,
		ColorDepth16bpp = 16,
		ColorDepth24bpp = 24,
		ColorDepth32bpp = 32
	}

	public enum RDPKeyboardMode
	{
		ApplyLocally = 0,
		ApplyRemote = 1,
		OnlyInFullScreen = 2
	}

	public enum RDPRemoteAudioPlayback
	{
		Redirect = 0,
		PlayOnServer = 1,
		None = 2
	}

	public enum RDPRemoteAudioRecording
	{
		RecordFromThisComputer = 0,
		DoNotRecord = 1
	}

	/// <summary>
	/// Backed by uint because SHTDN_REASON_FLAG_PLANNED sets the top bit, 0x80000000, which is
	/// above int.MaxValue and would not fit an int-backed enum.
	/// </summary>
	[Flags]
	public enum ShutdownReason : uint
	{
		/// <summary>
		/// The major and minor OTHER codes are both zero, so OR-ing them into a reason leaves it
		/// unchanged; for example SHTDN_REASON_MAJOR_OTHER | SHTDN_REASON_MINOR_OTHER |
		/// SHTDN_REASON_FLAG_PLANNED equals 0x80000000.
		/// </summary>
		SHTDN_REASON_MAJOR_OTHER = 0X00000000,
		SHTDN_REASON_MINOR_OTHER = 0X00000000,
		SHTDN_REASON_FLAG_PLANNED = 0X80000000
	}

	/// <summary>
	/// Ok is 0, so default(SPResult) reads as success, and a failure has to be set explicitly.
	/// </summary>
	public enum SPResult
	{
		Ok = 0,
		Fail = 1,
		Fail_WrongPassword = 2,
		Fail_FileFormat = 3,
		Cancelled = 4,
		NotSupported = 5,
		Fail_WrongVersion = 6
	}

	/// <summary>
	/// Numbering starts at 1, so default(SecurityLogActions) is 0 and matches no named member.
	/// </summary>
	public enum SecurityLogActions
	{
		Logon = 1,
		Logout = 2
	}

	/// <summary>
	/// Only TokenUser is numbered; the rest count up from it, so TokenGroups is 2 and TokenOrigin
	/// is 17, matching the Windows TOKEN_INFORMATION_CLASS order, and inserting or reordering a
	/// member shifts every later value.
	/// </summary>
	public enum TokenInformationClass
	{
		TokenUser = 1,
		TokenGroups,
		TokenPrivileges,
		TokenOwner,
		TokenPrimaryGroup,
		TokenDefaultDacl,
		TokenSource,
		TokenType,
		TokenImpersonationLevel,
		TokenStatistics,
		TokenRestrictedSids,
		TokenSessionId,
		TokenGroupsAndPrivileges,
		TokenSessionReference,
		TokenSandBoxInert,
		TokenAuditPolicy,
		TokenOrigin
	}

	public enum RetryConnectFailedTypes
	{
		Never = 0,
		RetryButton = 1,
		Automatically = 2
	}

	public enum SecurityGroupUserTypes
	{
		ActiveDirectory = 0,
		LocalAccount = 1,
		InternalUsername = 2
	}

	public enum TabColorStyle
	{
		Inherit = 0,
		Custom = 1,
		Random = 2
	}

	public enum ToolbarPosition
	{
		None = 0,
		Bottom = 1,
		Top = 2
	}

	public enum TabPageSecurityTypes
	{
		FULL = 0,
		READONLY = 1
	}

	public enum TSGUsageMethod
	{
		AutoDetect = 0,
		UseThese = 1,
		DoNotUse = 2
	}

	public enum TSGCredMode
	{
		UserPass = 0,
		SmartCard = 1,
		/// <summary>
		/// Auto skips 2 and 3, so a 2 or 3 still casts to TSGCredMode but matches no member, and
		/// Enum.IsDefined returns false for it.
		/// </summary>
		Auto = 4
	}

	public enum VNCEncoding
	{
		RAW = 0,
		RRE = 1,
		CORRE = 2,
		HEXTILE = 3,
		ZLIB = 4,
		TIGHT = 5,
		ZLIBHEX = 6,
		ZRLE = 7
	}

	public enum VNCAuthentication
	{
		VNC = 0,
		MSWIN = 1
	}

	public enum VNCCursorShape
	{
		NoCursor = 0,
		DotCursor = 1,
		NormalCursor = 2
	}

	public enum VNCCursor
	{
		TrackLocally = 0,
		RemoteDeal = 1,
		DontShow = 2
	}

	public enum VNCAutoSizeMode
	{
		FreeAutoSize = 0,
		AspectAutoSize = 1,
		NoAutoSize = 2
	}

	public enum VNCProxyType
	{
		None = 0,
		Socks5 = 1,
		HTTP = 2,
		UnltraVNCRepeater = 3
	}

	public enum VNCDSMKeyStorage
	{
		None = 0,
		File = 1,
		Hex = 2
	}
}
