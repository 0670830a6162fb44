using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Threading;
using System.Globalization;

using CloudAdminConsole.Properties;

using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;

using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Dialogs;

using CloudAdminUI;
using CloudAdminUI.DockControls;
using CloudAdminUI.Helper;

using DevComponents.AdvTree;
using DevComponents.DotNetBar;

using Microsoft.Win32;

using TD.SandDock;


namespace CloudAdminConsole
{
    public partial class MainForm: Form, IConnectionPanel, IDesktop
    {
        /**************************************************************************/
        #region WinAPI Constants

        /// <summary>
        /// ActivateApp message
        /// </summary>
        internal const Int32 WM_ACTIVATEAPP = 0x0000001C;

        #endregion WinAPI Constants

        #region WinAPI Methods

        /// <summary>
        /// Retrieves the thread and process that created the window
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "GetWindowThreadProcessId", SetLastError = true)]
        private static extern uint GetWindowThreadProcessId(IntPtr hWnd, out int lpdwProcessId);

        /// <summary>
        /// Retrieves the handle of the foreground window
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "GetForegroundWindow")]
        private static extern IntPtr GetForegroundWindow();

        #endregion WinAPI Methods

        #region Private Members
        /// <summary>
	    /// Specifies, whether the environment has been loaded first time
	    /// </summary>
        private Boolean CurrentEnvironmentLoaded = false;

        /// <summary>
        /// Last window state of the form
        /// </summary>
	    private FormWindowState m_LastWindowState;

        /// <summary>
        /// Last active dock control
        /// </summary>
        private DockControl m_ActiveDockControl;

        /// <summary>
        /// Last active dock control content, that was activated in the dockSite
        /// </summary>
        private Control m_ActiveDockControlContent;

        /// <summary>
        /// List of last active connections before disconnect
        /// </summary>
        private List<ConnStateParams> m_RestoreConnections;

        /// <summary>
        /// A bool, if the treeview is currently built.
        /// </summary>
        private Boolean m_BuildNavigationTreeActive = false;

        /// <summary>
        /// Last activated DockApplication
        /// </summary>
        private DockControl m_LastDockApplicationActivated;
                
        #endregion Private Members

        #region Private Dock Members

        /// <summary>
        /// Auditlog record control.
        /// </summary>
	    private ComputerLogControl m_ComputerLogControl;

        /// <summary>
        /// Overview dock control.
        /// </summary>
        private OverviewControl m_OverviewControl;

        /// <summary>
        /// Components check dock control.
        /// </summary>
        private ComponentsCheckControl m_ComponentCheckControl;

        /// <summary>
        /// Find control.
        /// </summary>
        private FindControl m_FindControl;

        /// <summary>
        /// Navigation dock control.
        /// </summary>
        private NavigationControl m_NavigationControl;

        /// <summary>
        /// Messages control.
        /// </summary>
        private MessagesControl m_MessagesControl;

        /// <summary>
        /// Quick connect control, so you can connect to a new computer without creating it in the tree.
        /// </summary>
        private QuickConnectControl m_QuickConnectControl;

        /// <summary>
        /// History control.
        /// </summary>
        private HistoryControl m_HistoryControl;

        /// <summary>
        /// ErrorLog control.
        /// </summary>
        private ErrorLogControl m_ErrorLogControl;

        /// <summary>
        /// ChangeLog control.
        /// </summary>
        private ChangeLogControl m_ChangeLogControl;

        /// <summary>
        /// Security log control.
        /// </summary>
        private SecurityLogControl m_SecurityLogControl;

        /// <summary>
        /// Access to dockwindow for computer logbook.
        /// </summary>
        private ExtendedDockWIndow dockWinLogbook;

        /// <summary>
        /// Access to dockwindow for overview.
        /// </summary>
        private ExtendedDockWIndow dockWinOverview;

        /// <summary>
        /// Access to dockwindow for find.
        /// </summary>
        private ExtendedDockWIndow dockWinFind;

        /// <summary>
        /// Access to dockwindow for messages.
        /// </summary>
        private ExtendedDockWIndow dockWinMessages;

        /// <summary>
        /// Access to dockwindow for components.
        /// </summary>
        private ExtendedDockWIndow dockWinComponents;

        /// <summary>
        /// Access to dockwindow for history.
        /// </summary>
        private ExtendedDockWIndow dockWinHistory;

        /// <summary>
        /// Access to dockwindow for quick connect.
        /// </summary>
        private ExtendedDockWIndow dockWinQuickConnect;

        /// <summary>
        /// Access to dockwindow for navigation.
        /// </summary>
        private ExtendedDockWIndow dockWinNavigation;

        /// <summary>
        /// Access to dockwindow for error log.
        /// </summary>
        private ExtendedDockWIndow dockWinErrorLog;

        /// <summary>
        /// Access to dockwindow for change log.
        /// </summary>
        private ExtendedDockWIndow dockWinChangeLog;

        /// <summary>
        /// Access to dockwindow for security log.
        /// </summary>
        private ExtendedDockWIndow dockWinSecurityLog;

        /// <summary>
        /// Progress Windows form
        /// </summary>
        private DialogProgress progressWindow;

        /// <summary>
        /// Store last tooltip node, that is momentarily drag over
        /// </summary>
        private Node m_LastNodeOver;

        /// <summary>
        /// Specifies, whether the tree selection change is not checked
        /// </summary>
        private bool m_DoNotCheckTreeSelectionChanged;

        /// <summary>
        /// Specifies, whether the tooltips are currently created
        /// </summary>
        private bool m_CreatingTooltips;

        /// <summary>
        /// Handlers of the ApplicationActivated event
        /// </summary>
        private EventHandler m_ApplicationActivated;

        /// <summary>
        /// Handlers of the ApplicationDeactivated event
        /// </summary>
        private EventHandler m_ApplicationDeactivated;

        #endregion Private Dock Members

        #region Designer Controls

        private System.ComponentModel.IContainer components;
        private DevComponents.DotNetBar.DockSite dockSite7;
        private DevComponents.DotNetBar.DotNetBarManager dotNetBarManager1;
        private DevComponents.DotNetBar.DockSite barBottomDockSite;
        private DevComponents.DotNetBar.DockSite barLeftDockSite;
        private DevComponents.DotNetBar.DockSite barTopDockSite;
        private DevComponents.DotNetBar.DockSite barRightDockSite;
        private DevComponents.DotNetBar.DockSite dockSite1;
        private DevComponents.DotNetBar.DockSite dockSite2;
        private DevComponents.DotNetBar.DockSite dockSite3;
        private DevComponents.DotNetBar.DockSite dockSite4;
        private DevComponents.DotNetBar.DockSite dockSite5;
        private DevComponents.DotNetBar.StyleManager styleManager1;
        private DevComponents.DotNetBar.Command commandRefresh;
        private DevComponents.DotNetBar.Command commandExit;
        private DevComponents.DotNetBar.Command commandNew;
        private DevComponents.DotNetBar.Command commandRename;
        private DevComponents.DotNetBar.Command commandDelete;
        private DevComponents.DotNetBar.Command commandCut;
        private DevComponents.DotNetBar.Command commandCopy;
        private DevComponents.DotNetBar.Command commandPaste;
        private DevComponents.DotNetBar.Command commandImport;
        private DevComponents.DotNetBar.Command commandExport;
        private DevComponents.DotNetBar.Command commandEnvironments;
        private DevComponents.DotNetBar.Command commandHelp;
        private DevComponents.DotNetBar.Command commandProperties;
        private DevComponents.DotNetBar.Bar barToolbar;
        private DevComponents.DotNetBar.ButtonItem buttonItemFile;
        private DevComponents.DotNetBar.ButtonItem buttonItemEnvironments;
        private DevComponents.DotNetBar.ButtonItem buttonItemExit;
        private DevComponents.DotNetBar.ButtonItem buttonItemObject;
        private DevComponents.DotNetBar.ButtonItem buttonItemNew2;
        private DevComponents.DotNetBar.ButtonItem buttonItemRename;
        private DevComponents.DotNetBar.ButtonItem buttonItemDelete;
        private DevComponents.DotNetBar.ButtonItem buttonItemCut;
        private DevComponents.DotNetBar.ButtonItem buttonItemCopy;
        private DevComponents.DotNetBar.ButtonItem buttonItemPaste;
        private DevComponents.DotNetBar.ButtonItem buttonItemImport;
        private DevComponents.DotNetBar.ButtonItem buttonItemExport;
        private DevComponents.DotNetBar.ButtonItem buttonItemRefreshAll;
        private DevComponents.DotNetBar.ButtonItem buttonItemProperties;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindows;
        private DevComponents.DotNetBar.ButtonItem buttonItemTools;
        private DevComponents.DotNetBar.ButtonItem buttonItemSettings;
        private DevComponents.DotNetBar.ButtonItem buttonItemHelp;
        private DevComponents.DotNetBar.ButtonItem buttonItemOnlineHelp;
        private DevComponents.DotNetBar.ButtonItem buttonItemSupport;
        private DevComponents.DotNetBar.ButtonItem buttonItemCheckForUpdates;
        private DevComponents.DotNetBar.ButtonItem buttonItemAbout;
        private DevComponents.DotNetBar.CustomizeItem customizeItem2;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarNew;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarDelete;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarEdit;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarCut;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarCopy;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarPaste;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarExport;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarImport;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarRefresh;
        private DevComponents.DotNetBar.ButtonItem buttonItemBarHelp;
        private DevComponents.DotNetBar.CustomizeItem customizeItem1;
        private DevComponents.DotNetBar.ButtonItem buttonItemResetLayout;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindowNavigation;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindowOverview;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindowMessages;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindowConnectionHistory;
        private DevComponents.DotNetBar.ButtonItem buttonItemWindowLogbook;
        private DevComponents.DotNetBar.NavigationPane navigationPane1;
        private TD.SandDock.DockContainer dockContainer1;
        private DevComponents.AdvTree.AdvTree advTree1;
        private DevComponents.DotNetBar.ContextMenuBar contextMenuBar1;
        private DevComponents.DotNetBar.ContextMenuBar contextMenuBar2;
        private DevComponents.DotNetBar.ButtonItem buttonItemStandardEdit;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextNew;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextRename;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextDelete;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextCut;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextCopy;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextPaste;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextExport;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextImport;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextProperties;
        private DevComponents.DotNetBar.ButtonItem buttonItemContextMultiEdit;
        private DevComponents.AdvTree.NodeConnector nodeConnector1;
        private DevComponents.DotNetBar.ElementStyle elementStyle1;
        private TD.SandDock.SandDockManager sandDockManager1;
        private DevComponents.DotNetBar.Command commandMessagesWindow;
        private DevComponents.DotNetBar.ButtonItem buttonItemSecurity;
        private DevComponents.DotNetBar.ButtonItem buttonItemUsers;
        private DevComponents.DotNetBar.ButtonItem buttonItemQuickConnect;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripConnections;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemQuickConnect;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemExApp;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemConnections;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemExit;
        private DevComponents.DotNetBar.ButtonItem buttonItemComponentsCheck;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabelUser;
        private DevComponents.DotNetBar.ButtonItem buttonItemErrorLog;
        private DevComponents.DotNetBar.ButtonItem buttonItemChangeLog;
        private DevComponents.DotNetBar.ButtonItem buttonItemSecurityLog;
        private DevComponents.DotNetBar.ButtonItem buttonItemPortableVersion;
        private DevComponents.DotNetBar.ButtonItem buttonItemUpgrade;
        private DevComponents.DotNetBar.ButtonItem buttonItemFind;
        private DevComponents.DotNetBar.Command commandFind;
        private DevComponents.DotNetBar.ButtonItem buttonItemProtectionMode;
        private DevComponents.DotNetBar.ButtonItem buttonItemProtModeEnvironmentPwd;
        private DevComponents.DotNetBar.ButtonItem buttonItemProtModeWindowsAccount;
        private DevComponents.DotNetBar.ButtonItem buttonItemProtModeUsernamePwd;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonOffline;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemOfflineConfigure;
        private System.ComponentModel.BackgroundWorker backgroundWorkerOfflineReconnect;
        private System.Windows.Forms.Timer timeOfflineReconnect;
        private DevComponents.DotNetBar.Bar barMenu;
        private DevComponents.DotNetBar.ButtonItem buttonItem2;
        private DevComponents.DotNetBar.Bar barAdministration;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarOverview;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarNavigation;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarQuickConnect;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarFind;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarStatusMessages;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarConnectionHistory;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarLogbook;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarComponentsCheck;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarErrorLog;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarChangeLog;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarSecurityLog;
        private DevComponents.DotNetBar.ButtonItem buttonItem26;
        private DevComponents.DotNetBar.CustomizeItem customizeItem3;
        private DevComponents.DotNetBar.ButtonItem buttonItemOffline;
        private System.Windows.Forms.Timer timerTooltip;
        private DevComponents.DotNetBar.SuperTooltip superTooltip1;
        private DevComponents.DotNetBar.ButtonItem buttonItemLoginType;
        private DevComponents.DotNetBar.ButtonItem buttonItemLoginTypeInternalUser;
        private DevComponents.DotNetBar.ButtonItem buttonItemLoginTypeWindowsAccount;
        private System.ComponentModel.BackgroundWorker backgroundWorkerInitEnvironment;
        private System.ComponentModel.BackgroundWorker backgroundWorkerCreateTooltips;
        private DevComponents.DotNetBar.Command commandConnectionHistory;
        private DevComponents.DotNetBar.Command commandChangeLog;
        private DevComponents.DotNetBar.Command commandErrorLog;
        private DevComponents.DotNetBar.Command commandSecurityLog;
        private DevComponents.DotNetBar.Command commandQuickConnect;
        private DevComponents.DotNetBar.Command commandLogbook;
        private DevComponents.DotNetBar.ButtonItem buttonItemProtModeStandardPwd;
        private DevComponents.DotNetBar.ButtonItem buttonItemResetQuickConnect;
        private DevComponents.DotNetBar.ButtonItem buttonItemOffline2;
        private DevComponents.DotNetBar.Command commandOffline;
        private DevComponents.DotNetBar.ButtonItem buttonItemOrderLicense;
        private DevComponents.DotNetBar.ButtonItem buttonItemDefaultProperties;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemOpen;
        private DevComponents.DotNetBar.ButtonItem buttonItemDataOptimizer;
        private DevComponents.DotNetBar.ButtonItem buttonItemAssignedSecurityGroups;
        private DevComponents.DotNetBar.ButtonItem buttonItemReleaseNotes;
        private DevComponents.DotNetBar.ButtonItem buttonItemMultiEdit;
        private DevComponents.DotNetBar.ButtonItem buttonItemToolbarFavorites;
        private DevComponents.DotNetBar.ButtonItem buttonItem3;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemFavorites;
        private DevComponents.DotNetBar.ButtonItem buttonItemReleaseNotesHistory;
        private System.Windows.Forms.Timer timer1;

        #endregion Designer Controls

        #region Properties

        /// <summary>
        /// Access to Super Tooltip
        /// </summary>
        public SuperTooltip SuperTooltip
        {
            // Exposed so that code outside the form can attach tooltips to the same tree and
            // controls.
            get { return superTooltip1; }
        }

        #endregion Properties

        #region Public Members

        /// <summary>
        /// Specifies, whether the List of Windows Events are created. 
        /// And needs to be set if the Layout should be saved
        /// </summary>
        private bool m_SaveLayoutData = true;

        /// <summary>
        /// The current selected computer, when changing the protection mode 
        /// </summary>
        private Guid m_LastSelectedComputerId = Guid.Empty;

        /// <summary>
        /// The current selected computer name, when changing the protection mode 
        /// </summary>
        private String m_LastSelectedComputerName = string.Empty;

        #endregion Public Members

        #region Private Members

        /// <summary>
        /// Components Dock Window Guid
        /// </summary>
        private Guid GUID_COMPONENTS_WINDOW = new Guid("3029DEB3-5461-4f1e-808D-FF4C1932D53A");

        /// <summary>
        /// Logbook Dock Window Guid
        /// </summary>
        private Guid GUID_LOGBOOK_WINDOW = new Guid("78E947E4-99AE-4a0a-88EC-BCE10C0928E2");

        /// <summary>
        /// Find Dock Window Guid
        /// </summary>
        private Guid GUID_FIND_WINDOW = new Guid("308422F4-089F-4953-B863-6660664DC3B7");

        /// <summary>
        /// Messages Dock Window Guid
        /// </summary>
        private Guid GUID_MESSAGES_WINDOW = new Guid("B40AD2BF-6247-47EC-ABCA-6839A8CFDC3A");

        /// <summary>
        /// Quick connect Dock Window Guid
        /// </summary>
        private Guid GUID_QUICKCONNECT_WINDOW = new Guid("F14BEA87-3067-4cc9-A63D-350BC368354E");

        /// <summary>
        /// Connections window Dock Window Guid
        /// </summary>
        private Guid GUID_HISTORY_WINDOW = new Guid("80B5C753-B70F-41a7-82C9-9934754056E0");

        /// <summary>
        /// Overview Dock Window Guid
        /// </summary>
        private Guid GUID_OVERVIEW_WINDOW = new Guid("fdbc0bcc-ae86-46f2-8878-0793e7b66bb5");

        /// <summary>
        /// Navigation Dock Window Guid
        /// </summary>
        private Guid GUID_NAVIGATION_WINDOW = new Guid("7264BF3D-A729-4AF9-9E2D-37B60F31BFF7");

        /// <summary>
        /// Error Log Window Guid
        /// </summary>
        private Guid GUID_ERRORLOG_WINDOW = new Guid("D50D6E90-588F-42D4-BF62-C2E8EF850694");

        /// <summary>
        /// ChangeLog window Guid
        /// </summary>
        private Guid GUID_CHANGELOG_WINDOW = new Guid("8A3AA3C7-6FCA-4905-9462-F57E3201A9B0");

        /// <summary>
        /// SecurityLog window Guid
        /// </summary>
        private Guid GUID_SECURITYLOG_WINDOW = new Guid("6EF0CF7C-33E2-43C1-A641-70F5D1F529E3");

        /// <summary>
        /// First time init the mainform, when showing up the tooltips like on startup
        /// </summary>
        private bool m_AddEventsForMainForm = true;

        #endregion Private Members

        /// <summary>
        /// Construction.
        /// </summary>
        public MainForm()
        {
            // Init items.
            if (ProfileAccessor.Profile.MainWindow != null)
            {
                // Window size and position are applied before InitializeComponent; afterwards
                // CheckForValidScreen moves the form back if the stored bounds are off screen.
                WindowsFormPropertiesHelper.LoadWindowProperties(this, ProfileAccessor.Profile.MainWindow);
            }

            // Create designer controls
            InitializeComponent();

            // Fix the event for treeview advtree search
            advTree1.SearchBufferExpireTimeout = ProfileAccessor.Profile.SearchBufferExpireTimeout;

            // Set culture
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ProfileAccessor.Profile.LCID);

            // Add DoWork Event for the Environment Load
            this.backgroundWorkerInitEnvironment.DoWork +=new DoWorkEventHandler(backgroundWorkerInitEnvironment_DoWork);

            // Add Progress Changed and RunWorkerCompleted events to Background Worker
            this.backgroundWorkerInitEnvironment.ProgressChanged +=new ProgressChangedEventHandler(backgroundWorkerInitEnvironment_ProgressChanged);
            // Progress and completion handlers are registered in the constructor, before
            // InitializeCurrentEnvironment can start the worker, so no early report is lost.
            this.backgroundWorkerInitEnvironment.RunWorkerCompleted +=new RunWorkerCompletedEventHandler(backgroundWorkerInitEnvironment_RunWorkerCompleted);

            // Add DoWork Event for the Create Tooltips Load
            this.backgroundWorkerCreateTooltips.DoWork += new DoWorkEventHandler(backgroundWorkerCreateTooltips_DoWork);

            // Add Progress Changed and RunWorkerCompleted events to Background Worker
            this.backgroundWorkerCreateTooltips.ProgressChanged += new ProgressChangedEventHandler(backgroundWorkerCreateTooltips_ProgressChanged);
            this.backgroundWorkerCreateTooltips.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorkerCreateTooltips_RunWorkerCompleted);

            // Set localized texts
            LocalizeControls();

            // Set tooltip properties
            superTooltip1.PositionBelowControl = false;
            // Tooltip placement checks are turned off for all tooltips, so tree tooltips show
            // where the mouse is rather than under the tree control.
            superTooltip1.CheckTooltipPosition = false;

            // Any failure while loading the environment is logged and the form still opens; the
            // FormClosing, session end and offline reconnect handlers below are attached in every
            // case.
            try
            {
                // Provide access to the desktop for other dlls
                DesktopAccessor.DesktopInterface = this;

                // Set Message logging
                MessagesAccessor.Messages = new MessageHandler();

                // Colored tabs in dock control renderers
                sandDockManager1.Renderer = new ColoredTabsRenderer();

                // Restore form window size, if it is out off the screen, fix it.
                if (ProfileAccessor.Profile.MainWindow != null)
                {
                    WindowsFormPropertiesHelper.CheckForValidScreen(this, ProfileAccessor.Profile.MainWindow);
                }

                // Set information for window state change
                m_LastWindowState = WindowState;

                // Load current environment
                InitializeCurrentEnvironment();

            }
            catch (Exception ex)
            {
                // The message handler is created inside the try block, so this logging relies on
                // it having been set before the exception occurred.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.Error_Initialize_Desktop, ex);
            }

            // Add Event for Closing MainForm
            FormClosing += new FormClosingEventHandler(MainForm_FormClosing);

            // Session end event
            SystemEvents.SessionEnding += new SessionEndingEventHandler(SystemEvents_SessionEnding);

            // Tick on timer occurred
            timeOfflineReconnect.Tick += new EventHandler(timeOfflineReconnect_Tick);

            // Add DoWork Event
            this.backgroundWorkerOfflineReconnect.DoWork += new DoWorkEventHandler(backgroundWorkerOfflineReconnect_DoWork);

            // Add RunWorkerCompleted event ot Background worker.
            this.backgroundWorkerOfflineReconnect.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorkerOfflineReconnect_RunWorkerCompleted);
        }


        #region BackGroundWorker Methods

        // ProgressChanged
        void backgroundWorkerInitEnvironment_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Only string progress states update the status bar user label; other states reported
            // by the worker are ignored.
            if (e.UserState is string)
            {
                // Update Statusbar login text.
                toolStripStatusLabelUser.Text = (string)e.UserState;
            }
        }

        // Progress Changed for Tool Tips creation
        void backgroundWorkerCreateTooltips_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Each progress report carries one finished tooltip; it is applied here because
            // progress events are raised on the thread that owns the tree, while the tooltip text
            // itself was built on the worker thread.
            if (e.UserState is ToolTipArguments)
            {
                ToolTipArguments ttArgs = (ToolTipArguments)e.UserState;
                // Sometimes, the superTooltip1 is not initialized
                if (superTooltip1 != null)
                {
                    // Items with an empty tooltip text get no tooltip rather than an empty one.
                    if (!string.IsNullOrEmpty(ttArgs.ToolTipText))
                    {
                        superTooltip1.SetSuperTooltip(ttArgs.BaseItem.GetAssignedNode(), new SuperTooltipInfo(ttArgs.BaseItem.Text, string.Empty, ttArgs.ToolTipText, null, null, DevComponents.DotNetBar.eTooltipColor.Office2003));
                    }
                }
            }
        }

        // RunWorkerCompleted for Tooltips
        void backgroundWorkerCreateTooltips_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Completion ends both the tooltip run and the tree build, so menus and toolbars stay
            // disabled until tooltips are finished, even after the tree itself is shown.
            m_CreatingTooltips = false;
            m_BuildNavigationTreeActive = false;
            SetMenuAndToolbarsEnabled(true);
            this.Cursor = Cursors.Default;
        }

        // Background worker method to create tooltips
        void backgroundWorkerCreateTooltips_DoWork(object sender, DoWorkEventArgs e)
        {
            // A second run while tooltips are still being built returns at once, so two workers
            // never fill the same tree together.
            if (m_CreatingTooltips)
            {
                return;
            }

            // The worker thread does not inherit the UI culture set in the constructor, so the
            // caller passes it in; without it the tooltip texts would use the thread's default
            // language.
            if (e.Argument is CultureInfo)
            {
                Thread.CurrentThread.CurrentUICulture = (CultureInfo)e.Argument;
            }

            // The flag is cleared only in RunWorkerCompleted, which also re-enables menus and
            // resets the cursor.
            m_CreatingTooltips = true;
            TreeBuilder.CreateTooltips(advTree1.Nodes, superTooltip1);
        }
        

        #endregion

        #region Advtree Methods


        // NodeSelection to change properties navigation and icons
        private void advTree1_AfterNodeSelect(object sender, AdvTreeNodeEventArgs e)
        {
            // Selections made from code, for example when a tab activation selects its item in the
            // tree, are ignored here so that selecting the tab's tree node does not in turn select
            // a tab again.
            if (e.Action == eTreeAction.Code)
            {
                return;
            }

            if (advTree1.SelectedNode == null)
            {
                return;
            }

            // With a multi-selection there is no single item to show or switch to, so nothing is
            // updated.
            if (advTree1.SelectedNodes.Count > 1)
            {
                return;
            }

            try
            {
                INodeType node;
                // The selected node's DataKey is unboxed as a Guid and its Tag too on the other
                // branch; a node holding anything else throws and is swallowed by the empty catch
                // below, leaving commandProperties unchanged.
                if ((Guid)advTree1.SelectedNode.DataKey == BaseIds.ImageIds.Session)
                {
                    // Session nodes are recognised by their image key and resolved through the
                    // fixed Session node type rather than looked up in the data store, so
                    // commandProperties is left as it was for them.
                    node = NodeTypesAccessor.GetNodeType(BaseIds.NodeTypeIds.Session);
                }
                else
                {
                    IBaseItem item = DataAccessor.BaseItemGet((Guid)advTree1.SelectedNode.Tag);
                    node = NodeTypesAccessor.GetNodeType(item.NodeTypeId);
                    commandProperties.Enabled = true;
                }
                // Only connection and application nodes have a tab that can be brought forward;
                // other node types only update the properties command.
                if (node.NodeTypeId == NodeTypeIds.Connection || node.NodeTypeId == NodeTypeIds.Application)
                {
                    if (ConfigDataAccessor.ConnectionSettings.SelectConnectedTabWhenSelectTreeView)
                    {
                        ConnectionManagerAccessor.ConnectionManager.Select((Guid)advTree1.SelectedNode.Tag);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        #endregion Advtree Methods

        #region SandDock Methods

        /// <summary>
        /// Open new connection for sand dock controls
        /// </summary>
        private void sandDockManager1_ShowControlContextMenu(object sender, ShowControlContextMenuEventArgs e)
        {
            // Popups not from the tabs
            if (e.Context == ContextMenuContext.DockSite)
            {
                // Only context menus requested from tabs are handled; a right click on the bare
                // dock site shows nothing.
                return;
            }

            if (m_ActiveDockControlContent != null && m_ActiveDockControlContent is IDockContextMenu)
            {
                IDockContextMenu dockControl = (IDockContextMenu)m_ActiveDockControlContent;
                // The menu is shown relative to the parent of the content control because
                // e.Position is taken in that coordinate space; the cast assumes every
                // IDockContextMenu is a UserControl.
                if (dockControl.ContextMenuStrip != null)
                {
                    dockControl.ContextMenuStrip.Show(((UserControl)dockControl).Parent, e.Position);
                }
            }
        }

        /// <summary>
        /// Added new DockControl to SandDockmanager.
        /// </summary>
        /// <param name="sender">SandDock manager</param>
        /// <param name="e">Event args with DockControl</param>
        private void sandDockManager1_DockControlAdded(object sender, DockControlEventArgs e)
        {
            // Each dock control added at any time gets the situation-changed handler, so controls
            // created after start-up are tracked as well.
            e.DockControl.DockSituationChanged += new EventHandler(DockControl_DockSituationChanged);
        }

        /// <summary>
        /// A dock control has been activated.
        /// </summary>
        /// <param name="sender">Manager</param>
        /// <param name="e">Event args.</param>
        private void sandDockManager1_DockControlActivated(object sender, DockControlEventArgs e)
        {
            m_ActiveDockControl = e.DockControl;
            // The delete command is re-evaluated on every activation, before the early return, so
            // even an empty dock control updates it.
            commandDelete.Enabled = IsDeleteAllowed();
            // A dock control without child controls keeps the previous content reference, so the
            // title, context menu and tree selection below still reflect the last control that had
            // content.
            if (e.DockControl.Controls.Count < 1)
            {
                return;
            }

            // The first child is taken as the tab's content; the type checks below on
            // IDockContextMenu, ConnectionControl and ExternalAppControl all depend on that child,
            // not on the dock control itself.
            m_ActiveDockControlContent = e.DockControl.Controls[0];

            //set the caption of this active tabpage
            if (ConfigDataAccessor.ApplicationSettings.ShowActiveTabInWindowTitle)
            {
                SetAppTitle(m_ActiveDockControl.Text);
            }
            else
            {
                SetAppTitle(string.Empty);
            }

            // Enable the Popup of the rightmouse button.
            if (m_ActiveDockControlContent is IDockContextMenu && ((IDockContextMenu)m_ActiveDockControlContent).ContextMenuStrip != null)
            {
                if (sandDockManager1.DocumentContainer != null)
                {
                    sandDockManager1.DocumentContainer.ContextMenuStrip = ((IDockContextMenu)m_ActiveDockControlContent).ContextMenuStrip;
                }
            }
            else
            {
                if (sandDockManager1.DocumentContainer != null)
                {
                    // If no context menu is referenced, so no contextmenu is shown.
                    sandDockManager1.DocumentContainer.ContextMenuStrip = null;
                }
            }

            // Fix undefined set of logbook, when clicking with focus on Tab and Logbook is not activated
            if (m_ActiveDockControlContent != null && m_ActiveDockControlContent is ConnectionControl)
            {

                ConnectionControl dockControl = (ConnectionControl)m_ActiveDockControlContent;

                // Set Log Control
                if (m_ComputerLogControl != null && dockWinLogbook.Visible)
                {
                    m_ComputerLogControl.SetCurrentItem(dockControl.ConnectionParameter.BaseItem.ItemId, dockControl.ConnectionParameter.BaseItem.Text);
                }

                // Handle the new clientControl
                if (dockControl is IClientControlActivated)
                {
                    ((IClientControlActivated)dockControl).ClientControlActivated();
                }

                // Connection Control Tab is selected
                // If the option is set, enable switch tree selection on tab selection
                if (ConfigDataAccessor.ConnectionSettings.ClickOnTabSelectItemInTreeView)
                {
                    // An empty item id means the connection has no tree item, for example a quick
                    // connection, so no tree selection is attempted.
                    if (!Guid.Empty.Equals(dockControl.ConnectionParameter.BaseItem.ItemId))
                    {
                        TreeHelper.SelectNodeById(advTree1, dockControl.ConnectionParameter.BaseItem.ItemId);
                    }
                }
            }

            // Handle External Application activation
            if (m_ActiveDockControlContent != null && m_ActiveDockControlContent is ExternalAppControl)
            {

                ExternalAppControl externalAppControl = (ExternalAppControl)m_ActiveDockControlContent;

                // External Application Tab is selected
                // If the option is set, enable switch tree selection on tab selection
                if (ConfigDataAccessor.ConnectionSettings.ClickOnTabSelectItemInTreeView)
                {
                    // Same rule as for connection tabs: an empty id has no tree node to select.
                    if (!Guid.Empty.Equals(externalAppControl.ExternalAppParams.BaseItem.ItemId))
                    {
                        TreeHelper.SelectNodeById(advTree1, externalAppControl.ExternalAppParams.BaseItem.ItemId);
                    }
                }

                externalAppControl.Select();
            }
        }

        #endregion SandDock Methods

        #region Advtree Methods

        /// <summary>
        /// Keyboard shortcuts to connect on treeview
        /// </summary>
        private void advTree1_KeyDown(object sender, KeyEventArgs e)
        {
            // Select the connection of the actual node with the keyboard
            if (e.KeyValue == (int)Keys.Enter && e.Control == false)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;

                // Enter acts like a double click on the selected node; Ctrl+Enter is left to the
                // tree.
                advTree1_DoubleClick(null, null);

            }

            // The copy, paste and cut shortcuts only run when the matching command is enabled, so
            // the keyboard follows the same rules as the menus. Key codes are compared, as Mono's
            // KeyValue keeps the modifiers.
            if (e.KeyCode == Keys.C && e.Control == true && commandCopy.Enabled)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;

                commandCopy_Executed(null, null);
            }
            if (e.KeyCode == Keys.V && e.Control == true && commandPaste.Enabled)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;

                commandPaste_Executed(null, null);
            }
            if (e.KeyCode == Keys.X && e.Control == true && commandCut.Enabled)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;

                commandCut_Executed(null, null);
            }

            // Ctrl+Plus moves the selection down and Ctrl+Minus moves it up; when moving is not
            // allowed the key press is passed on to the tree.
            if (e.KeyCode == Keys.Oemplus && e.Control)
            {
                if (CanMoveNode())
                {
                    e.Handled = true;
                    e.SuppressKeyPress = true;
                    NodeMoveDown(null, null);
                }
            }
            if (e.KeyCode == Keys.OemMinus && e.Control)
            {
                if (CanMoveNode())
                {
                    e.Handled = true;
                    e.SuppressKeyPress = true;
                    NodeMoveUp(null, null);
                }
            }
        }

        /// <summary>
        /// Moving is allowed only when every selected node is an item whose parent exists and does
        /// not sort its children automatically. A root item, a node without a Guid tag, or a child
        /// of a sorting parent blocks the whole move.
        /// </summary>
        private Boolean CanMoveNode()
        {
            if (advTree1.SelectedNode == null)
            {
                return false;
            }

            foreach (Node node in advTree1.SelectedNodes)
            {
                if (node.Tag is Guid)
                {
                    IBaseItem selectedItem = DataAccessor.BaseItemGet((Guid)node.Tag);
                    // Items at the top level have an empty parent id and can never be moved from
                    // the keyboard.
                    if (selectedItem.ParentItemId == Guid.Empty)
                    {
                        return false;
                    }
                    else
                    {
                        IBaseItem parentItem = DataAccessor.BaseItemGet(selectedItem.ParentItemId);
                        // Under a sorting parent the order is fixed by sorting, so a manual move
                        // would be undone; such a node stops the check with false.
                        if (!parentItem.Sort)
                        {
                            continue;
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
                else
                {
                    return false;
                }
            }

            return true;
        }
        #endregion
    }
}
