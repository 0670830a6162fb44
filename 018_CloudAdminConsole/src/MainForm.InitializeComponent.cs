/*
 * Builds the main window's menus, toolbars, dock sites, tray menu, status strip and tree, wiring
 * each item to its handler while layout stays suspended.
 */
using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon;
using CloudAdminCommon.Interfaces;
using CloudAdminDataAccess;
using CloudAdminResources;
using CommonUIHelper;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using Microsoft.Win32;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Security.Principal;
using System.Windows.Forms;

namespace CloudAdminConsole
{
    public partial class MainForm : System.Windows.Forms.Form, IConnectionPanel, IDesktop
    {
        /// <summary>
        /// Menu, toolbar and context items share one Command object, such as commandCopy. All three
        /// bars start disabled.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.dockSite7 = new DevComponents.DotNetBar.DockSite();
            this.dotNetBarManager1 = new DevComponents.DotNetBar.DotNetBarManager(this.components);
            this.barBottomDockSite = new DevComponents.DotNetBar.DockSite();
            this.barLeftDockSite = new DevComponents.DotNetBar.DockSite();
            this.barRightDockSite = new DevComponents.DotNetBar.DockSite();
            this.dockSite4 = new DevComponents.DotNetBar.DockSite();
            this.dockSite1 = new DevComponents.DotNetBar.DockSite();
            this.dockSite2 = new DevComponents.DotNetBar.DockSite();
            this.dockSite3 = new DevComponents.DotNetBar.DockSite();
            this.barMenu = new DevComponents.DotNetBar.Bar();
            this.buttonItemFile = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemEnvironments = new DevComponents.DotNetBar.ButtonItem();
            this.commandEnvironments = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemProtectionMode = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemProtModeEnvironmentPwd = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemProtModeWindowsAccount = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemProtModeUsernamePwd = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemProtModeStandardPwd = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemLoginType = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemLoginTypeInternalUser = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemLoginTypeWindowsAccount = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemImport = new DevComponents.DotNetBar.ButtonItem();
            this.commandImport = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemExport = new DevComponents.DotNetBar.ButtonItem();
            this.commandExport = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemPortableVersion = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemOffline = new DevComponents.DotNetBar.ButtonItem();
            this.commandOffline = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemUpgrade = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemExit = new DevComponents.DotNetBar.ButtonItem();
            this.commandExit = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemObject = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemNew2 = new DevComponents.DotNetBar.ButtonItem();
            this.commandNew = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemRename = new DevComponents.DotNetBar.ButtonItem();
            this.commandRename = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemDelete = new DevComponents.DotNetBar.ButtonItem();
            this.commandDelete = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemCut = new DevComponents.DotNetBar.ButtonItem();
            this.commandCut = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemCopy = new DevComponents.DotNetBar.ButtonItem();
            this.commandCopy = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemPaste = new DevComponents.DotNetBar.ButtonItem();
            this.commandPaste = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemRefreshAll = new DevComponents.DotNetBar.ButtonItem();
            this.commandRefresh = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemProperties = new DevComponents.DotNetBar.ButtonItem();
            this.commandProperties = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemMultiEdit = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemWindows = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemDefaultProperties = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemWindowNavigation = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemWindowOverview = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemQuickConnect = new DevComponents.DotNetBar.ButtonItem();
            this.commandQuickConnect = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemFind = new DevComponents.DotNetBar.ButtonItem();
            this.commandFind = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemComponentsCheck = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemWindowConnectionHistory = new DevComponents.DotNetBar.ButtonItem();
            this.commandConnectionHistory = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemWindowLogbook = new DevComponents.DotNetBar.ButtonItem();
            this.commandLogbook = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemWindowMessages = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemErrorLog = new DevComponents.DotNetBar.ButtonItem();
            this.commandErrorLog = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemChangeLog = new DevComponents.DotNetBar.ButtonItem();
            this.commandChangeLog = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemSecurityLog = new DevComponents.DotNetBar.ButtonItem();
            this.commandSecurityLog = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemDataOptimizer = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemTools = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemSettings = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemSecurity = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemAssignedSecurityGroups = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemUsers = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemResetLayout = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemResetQuickConnect = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemHelp = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemOnlineHelp = new DevComponents.DotNetBar.ButtonItem();
            this.commandHelp = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemSupport = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemOrderLicense = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemCheckForUpdates = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemReleaseNotes = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemReleaseNotesHistory = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemAbout = new DevComponents.DotNetBar.ButtonItem();
            this.customizeItem2 = new DevComponents.DotNetBar.CustomizeItem();
            this.barToolbar = new DevComponents.DotNetBar.Bar();
            this.buttonItemBarNew = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarDelete = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarEdit = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarCut = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarCopy = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarPaste = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarExport = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarImport = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarRefresh = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemBarHelp = new DevComponents.DotNetBar.ButtonItem();
            this.customizeItem1 = new DevComponents.DotNetBar.CustomizeItem();
            this.barAdministration = new DevComponents.DotNetBar.Bar();
            this.buttonItemToolbarOverview = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarNavigation = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem26 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarFavorites = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem3 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemOffline2 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarQuickConnect = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarFind = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarStatusMessages = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarConnectionHistory = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarLogbook = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarComponentsCheck = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarErrorLog = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarChangeLog = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemToolbarSecurityLog = new DevComponents.DotNetBar.ButtonItem();
            this.customizeItem3 = new DevComponents.DotNetBar.CustomizeItem();
            this.barTopDockSite = new DevComponents.DotNetBar.DockSite();
            this.dockSite5 = new DevComponents.DotNetBar.DockSite();
            this.styleManager1 = new DevComponents.DotNetBar.StyleManager(this.components);
            this.dockContainer1 = new TD.SandDock.DockContainer();
            this.sandDockManager1 = new TD.SandDock.SandDockManager();
            this.buttonItemStandardEdit = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextNew = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextRename = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextDelete = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextCut = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextCopy = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextPaste = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextExport = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextImport = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextProperties = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItemContextMultiEdit = new DevComponents.DotNetBar.ButtonItem();
            this.commandMessagesWindow = new DevComponents.DotNetBar.Command(this.components);
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.contextMenuStripConnections = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolStripMenuItemQuickConnect = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripMenuItemExApp = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemConnections = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemFavorites = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripMenuItemOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemExit = new System.Windows.Forms.ToolStripMenuItem();
            this.navigationPane1 = new DevComponents.DotNetBar.NavigationPane();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabelUser = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripDropDownButtonOffline = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripMenuItemOfflineConfigure = new System.Windows.Forms.ToolStripMenuItem();
            this.backgroundWorkerOfflineReconnect = new System.ComponentModel.BackgroundWorker();
            this.timeOfflineReconnect = new System.Windows.Forms.Timer(this.components);
            this.buttonItem2 = new DevComponents.DotNetBar.ButtonItem();
            this.timerTooltip = new System.Windows.Forms.Timer(this.components);
            this.superTooltip1 = new DevComponents.DotNetBar.SuperTooltip();
            this.advTree1 = new DevComponents.AdvTree.AdvTree();
            this.contextMenuBar1 = new DevComponents.DotNetBar.ContextMenuBar();
            this.nodeConnector1 = new DevComponents.AdvTree.NodeConnector();
            this.elementStyle1 = new DevComponents.DotNetBar.ElementStyle();
            this.contextMenuBar2 = new DevComponents.DotNetBar.ContextMenuBar();
            this.backgroundWorkerInitEnvironment = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorkerCreateTooltips = new System.ComponentModel.BackgroundWorker();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.dockSite3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.barMenu)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.barToolbar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.barAdministration)).BeginInit();
            this.contextMenuStripConnections.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.advTree1)).BeginInit();
            this.advTree1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contextMenuBar1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contextMenuBar2)).BeginInit();
            this.SuspendLayout();
            // 
            // dockSite7
            // 
            this.dockSite7.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite7.Dock = System.Windows.Forms.DockStyle.Top;
            this.dockSite7.Location = new System.Drawing.Point(0, 50);
            this.dockSite7.Name = "dockSite7";
            this.dockSite7.Size = new System.Drawing.Size(927, 0);
            this.dockSite7.TabIndex = 7;
            this.dockSite7.TabStop = false;
            // 
            // dotNetBarManager1
            // 
            this.dotNetBarManager1.BottomDockSite = this.barBottomDockSite;
            this.dotNetBarManager1.LeftDockSite = this.barLeftDockSite;
            this.dotNetBarManager1.LicenseKey = "<DOTNETBAR_LICENSE_KEY>";
            this.dotNetBarManager1.ParentForm = this;
            this.dotNetBarManager1.RightDockSite = this.barRightDockSite;
            this.dotNetBarManager1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.dotNetBarManager1.ToolbarBottomDockSite = this.dockSite4;
            this.dotNetBarManager1.ToolbarLeftDockSite = this.dockSite1;
            this.dotNetBarManager1.ToolbarRightDockSite = this.dockSite2;
            this.dotNetBarManager1.ToolbarTopDockSite = this.dockSite3;
            this.dotNetBarManager1.TopDockSite = this.barTopDockSite;
            // 
            // barBottomDockSite
            // 
            this.barBottomDockSite.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.barBottomDockSite.DocumentDockContainer = new DevComponents.DotNetBar.DocumentDockContainer();
            this.barBottomDockSite.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.barBottomDockSite.Location = new System.Drawing.Point(0, 535);
            this.barBottomDockSite.Name = "barBottomDockSite";
            this.barBottomDockSite.Size = new System.Drawing.Size(927, 0);
            this.barBottomDockSite.TabIndex = 13;
            this.barBottomDockSite.TabStop = false;
            // 
            // barLeftDockSite
            // 
            this.barLeftDockSite.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.barLeftDockSite.DocumentDockContainer = new DevComponents.DotNetBar.DocumentDockContainer();
            this.barLeftDockSite.Dock = System.Windows.Forms.DockStyle.Left;
            this.barLeftDockSite.Location = new System.Drawing.Point(0, 50);
            this.barLeftDockSite.Name = "barLeftDockSite";
            this.barLeftDockSite.Size = new System.Drawing.Size(0, 485);
            this.barLeftDockSite.TabIndex = 10;
            this.barLeftDockSite.TabStop = false;
            // 
            // barRightDockSite
            // 
            this.barRightDockSite.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.barRightDockSite.DocumentDockContainer = new DevComponents.DotNetBar.DocumentDockContainer();
            this.barRightDockSite.Dock = System.Windows.Forms.DockStyle.Right;
            this.barRightDockSite.Location = new System.Drawing.Point(927, 50);
            this.barRightDockSite.Name = "barRightDockSite";
            this.barRightDockSite.Size = new System.Drawing.Size(0, 485);
            this.barRightDockSite.TabIndex = 11;
            this.barRightDockSite.TabStop = false;
            // 
            // dockSite4
            // 
            this.dockSite4.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dockSite4.Location = new System.Drawing.Point(0, 535);
            this.dockSite4.Name = "dockSite4";
            this.dockSite4.Size = new System.Drawing.Size(927, 0);
            this.dockSite4.TabIndex = 17;
            this.dockSite4.TabStop = false;
            // 
            // dockSite1
            // 
            this.dockSite1.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite1.Dock = System.Windows.Forms.DockStyle.Left;
            this.dockSite1.Location = new System.Drawing.Point(0, 50);
            this.dockSite1.Name = "dockSite1";
            this.dockSite1.Size = new System.Drawing.Size(0, 485);
            this.dockSite1.TabIndex = 14;
            this.dockSite1.TabStop = false;
            // 
            // dockSite2
            // 
            this.dockSite2.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite2.Dock = System.Windows.Forms.DockStyle.Right;
            this.dockSite2.Location = new System.Drawing.Point(927, 50);
            this.dockSite2.Name = "dockSite2";
            this.dockSite2.Size = new System.Drawing.Size(0, 485);
            this.dockSite2.TabIndex = 15;
            this.dockSite2.TabStop = false;
            // 
            // dockSite3
            // 
            this.dockSite3.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite3.Controls.Add(this.barMenu);
            this.dockSite3.Controls.Add(this.barToolbar);
            this.dockSite3.Controls.Add(this.barAdministration);
            this.dockSite3.Dock = System.Windows.Forms.DockStyle.Top;
            this.dockSite3.Location = new System.Drawing.Point(0, 0);
            this.dockSite3.Name = "dockSite3";
            this.dockSite3.Size = new System.Drawing.Size(927, 50);
            this.dockSite3.TabIndex = 16;
            this.dockSite3.TabStop = false;
            // 
            // barMenu
            // 
            this.barMenu.AccessibleDescription = "DotNetBar Bar (barMenu)";
            this.barMenu.AccessibleName = "DotNetBar Bar";
            this.barMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar;
            this.barMenu.CanAutoHide = false;
            this.barMenu.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.barMenu.Enabled = false;
            this.barMenu.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Office2003;
            this.barMenu.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemFile,
            this.buttonItemObject,
            this.buttonItemWindows,
            this.buttonItemTools,
            this.buttonItemHelp,
            this.customizeItem2});
            this.barMenu.Location = new System.Drawing.Point(0, 0);
            this.barMenu.MenuBar = true;
            this.barMenu.Name = "barMenu";
            this.barMenu.Size = new System.Drawing.Size(269, 24);
            this.barMenu.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.barMenu.TabIndex = 2;
            this.barMenu.TabStop = false;
            this.barMenu.Text = "Menu";
            // 
            // buttonItemFile
            // 
            this.buttonItemFile.Name = "buttonItemFile";
            this.buttonItemFile.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemEnvironments,
            this.buttonItemProtectionMode,
            this.buttonItemLoginType,
            this.buttonItemImport,
            this.buttonItemExport,
            this.buttonItemPortableVersion,
            this.buttonItemOffline,
            this.buttonItemUpgrade,
            this.buttonItemExit});
            this.buttonItemFile.Text = "Environment";
            // 
            // buttonItemEnvironments
            // 
            this.buttonItemEnvironments.Command = this.commandEnvironments;
            this.buttonItemEnvironments.Image = global::CloudAdminConsole.Properties.Resources.environments16;
            this.buttonItemEnvironments.Name = "buttonItemEnvironments";
            this.buttonItemEnvironments.Text = "Environments";
            // 
            // commandEnvironments
            // 
            this.commandEnvironments.Image = global::CloudAdminConsole.Properties.Resources.environments16;
            this.commandEnvironments.Name = "commandEnvironments";
            this.commandEnvironments.Executed += new System.EventHandler(this.commandEnvironments_Executed);
            // 
            // buttonItemProtectionMode
            // 
            this.buttonItemProtectionMode.Name = "buttonItemProtectionMode";
            this.buttonItemProtectionMode.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemProtModeEnvironmentPwd,
            this.buttonItemProtModeWindowsAccount,
            this.buttonItemProtModeUsernamePwd,
            this.buttonItemProtModeStandardPwd});
            this.buttonItemProtectionMode.Text = "Protection Mode";
            // 
            // buttonItemProtModeEnvironmentPwd
            // 
            this.buttonItemProtModeEnvironmentPwd.Name = "buttonItemProtModeEnvironmentPwd";
            this.buttonItemProtModeEnvironmentPwd.Text = "Environment Pwd";
            this.buttonItemProtModeEnvironmentPwd.Click += new System.EventHandler(this.buttonItemProtModeEnvironmentPwd_Click);
            // 
            // buttonItemProtModeWindowsAccount
            // 
            this.buttonItemProtModeWindowsAccount.Name = "buttonItemProtModeWindowsAccount";
            this.buttonItemProtModeWindowsAccount.Text = "Windows Account";
            this.buttonItemProtModeWindowsAccount.Click += new System.EventHandler(this.buttonItemProtModeWindowsAccount_Click);
            // 
            // buttonItemProtModeUsernamePwd
            // 
            this.buttonItemProtModeUsernamePwd.Name = "buttonItemProtModeUsernamePwd";
            this.buttonItemProtModeUsernamePwd.Text = "Username/Pwd";
            this.buttonItemProtModeUsernamePwd.Click += new System.EventHandler(this.buttonItemProtModeUsernamePwd_Click);
            // 
            // buttonItemProtModeStandardPwd
            // 
            this.buttonItemProtModeStandardPwd.Name = "buttonItemProtModeStandardPwd";
            this.buttonItemProtModeStandardPwd.Text = "Standard Pwd";
            this.buttonItemProtModeStandardPwd.Click += new System.EventHandler(this.buttonItemProtModeStandardPwd_Click);
            // 
            // buttonItemLoginType
            // 
            this.buttonItemLoginType.Name = "buttonItemLoginType";
            this.buttonItemLoginType.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemLoginTypeInternalUser,
            this.buttonItemLoginTypeWindowsAccount});
            this.buttonItemLoginType.Text = "Login Type";
            // 
            // buttonItemLoginTypeInternalUser
            // 
            this.buttonItemLoginTypeInternalUser.Name = "buttonItemLoginTypeInternalUser";
            this.buttonItemLoginTypeInternalUser.Text = "Username/Pwd";
            this.buttonItemLoginTypeInternalUser.Click += new System.EventHandler(this.buttonItemLoginTypeUsernamePwd_Click);
            // 
            // buttonItemLoginTypeWindowsAccount
            // 
            this.buttonItemLoginTypeWindowsAccount.Name = "buttonItemLoginTypeWindowsAccount";
            this.buttonItemLoginTypeWindowsAccount.Text = "Windows Account";
            this.buttonItemLoginTypeWindowsAccount.Click += new System.EventHandler(this.buttonItemLoginTypeWindowsAccount_Click);
            // 
            // buttonItemImport
            // 
            this.buttonItemImport.BeginGroup = true;
            this.buttonItemImport.Command = this.commandImport;
            this.buttonItemImport.Image = global::CloudAdminConsole.Properties.Resources.import16;
            this.buttonItemImport.Name = "buttonItemImport";
            this.buttonItemImport.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlI);
            this.buttonItemImport.Text = "Import";
            this.buttonItemImport.Click += new System.EventHandler(this.buttonItemImport_Click);
            // 
            // commandImport
            // 
            this.commandImport.Image = global::CloudAdminConsole.Properties.Resources.import16;
            this.commandImport.Name = "commandImport";
            // 
            // buttonItemExport
            // 
            this.buttonItemExport.Command = this.commandExport;
            this.buttonItemExport.Image = global::CloudAdminConsole.Properties.Resources.export16;
            this.buttonItemExport.Name = "buttonItemExport";
            this.buttonItemExport.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlE);
            this.buttonItemExport.Text = "Export";
            this.buttonItemExport.Click += new System.EventHandler(this.buttonItemExport_Click);
            // 
            // commandExport
            // 
            this.commandExport.Image = global::CloudAdminConsole.Properties.Resources.export16;
            this.commandExport.Name = "commandExport";
            // 
            // buttonItemPortableVersion
            // 
            this.buttonItemPortableVersion.BeginGroup = true;
            this.buttonItemPortableVersion.Name = "buttonItemPortableVersion";
            this.buttonItemPortableVersion.Text = "Portable Version";
            this.buttonItemPortableVersion.Click += new System.EventHandler(this.buttonItemPortableVersion_Click);
            // 
            // buttonItemOffline
            // 
            this.buttonItemOffline.Command = this.commandOffline;
            this.buttonItemOffline.Name = "buttonItemOffline";
            this.buttonItemOffline.Text = "Offline";
            this.buttonItemOffline.Click += new System.EventHandler(this.buttonItemOffline_Click);
            // 
            // commandOffline
            // 
            this.commandOffline.Name = "commandOffline";
            // 
            // buttonItemUpgrade
            // 
            this.buttonItemUpgrade.BeginGroup = true;
            this.buttonItemUpgrade.Name = "buttonItemUpgrade";
            this.buttonItemUpgrade.Text = "Upgrade...";
            this.buttonItemUpgrade.Click += new System.EventHandler(this.buttonItemUpgrade_Click);
            // 
            // buttonItemExit
            // 
            this.buttonItemExit.BeginGroup = true;
            this.buttonItemExit.Command = this.commandExit;
            this.buttonItemExit.Image = global::CloudAdminConsole.Properties.Resources.exit16;
            this.buttonItemExit.Name = "buttonItemExit";
            this.buttonItemExit.Text = "Exit";
            // 
            // commandExit
            // 
            this.commandExit.Image = global::CloudAdminConsole.Properties.Resources.exit16;
            this.commandExit.Name = "commandExit";
            this.commandExit.Visible = true;
            this.commandExit.Executed += new System.EventHandler(this.commandExit_Executed);
            // 
            // buttonItemObject
            // 
            this.buttonItemObject.Name = "buttonItemObject";
            this.buttonItemObject.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemNew2,
            this.buttonItemRename,
            this.buttonItemDelete,
            this.buttonItemCut,
            this.buttonItemCopy,
            this.buttonItemPaste,
            this.buttonItemRefreshAll,
            this.buttonItemProperties,
            this.buttonItemMultiEdit});
            this.buttonItemObject.Text = "Object";
            // 
            // buttonItemNew2
            // 
            this.buttonItemNew2.Command = this.commandNew;
            this.buttonItemNew2.Image = global::CloudAdminConsole.Properties.Resources.document16;
            this.buttonItemNew2.Name = "buttonItemNew2";
            this.buttonItemNew2.Text = "New";
            // 
            // commandNew
            // 
            this.commandNew.Image = global::CloudAdminConsole.Properties.Resources.document16;
            this.commandNew.Name = "commandNew";
            // 
            // buttonItemRename
            // 
            this.buttonItemRename.Command = this.commandRename;
            this.buttonItemRename.Name = "buttonItemRename";
            this.buttonItemRename.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F2);
            this.buttonItemRename.Text = "Rename";
            // 
            // commandRename
            // 
            this.commandRename.Name = "commandRename";
            this.commandRename.Executed += new System.EventHandler(this.commandRename_Executed);
            // 
            // buttonItemDelete
            // 
            this.buttonItemDelete.Command = this.commandDelete;
            this.buttonItemDelete.Image = global::CloudAdminConsole.Properties.Resources.delete16;
            this.buttonItemDelete.Name = "buttonItemDelete";
            this.buttonItemDelete.Text = "Delete";
            this.buttonItemDelete.Click += new System.EventHandler(this.buttonItemDelete_Click);
            // 
            // commandDelete
            // 
            this.commandDelete.Image = global::CloudAdminConsole.Properties.Resources.delete16;
            this.commandDelete.Name = "commandDelete";
            // 
            // buttonItemCut
            // 
            this.buttonItemCut.BeginGroup = true;
            this.buttonItemCut.Command = this.commandCut;
            this.buttonItemCut.Image = global::CloudAdminConsole.Properties.Resources.cut16;
            this.buttonItemCut.Name = "buttonItemCut";
            this.buttonItemCut.Text = "Cut";
            this.buttonItemCut.Click += new System.EventHandler(this.buttonItemCut_Click);
            // 
            // commandCut
            // 
            this.commandCut.Image = global::CloudAdminConsole.Properties.Resources.cut16;
            this.commandCut.Name = "commandCut";
            // 
            // buttonItemCopy
            // 
            this.buttonItemCopy.Command = this.commandCopy;
            this.buttonItemCopy.Image = global::CloudAdminConsole.Properties.Resources.copy16;
            this.buttonItemCopy.Name = "buttonItemCopy";
            this.buttonItemCopy.Text = "Copy";
            this.buttonItemCopy.Click += new System.EventHandler(this.buttonItemCopy_Click);
            // 
            // commandCopy
            // 
            this.commandCopy.Image = global::CloudAdminConsole.Properties.Resources.copy16;
            this.commandCopy.Name = "commandCopy";
            // 
            // buttonItemPaste
            // 
            this.buttonItemPaste.Command = this.commandPaste;
            this.buttonItemPaste.Image = global::CloudAdminConsole.Properties.Resources.paste16;
            this.buttonItemPaste.Name = "buttonItemPaste";
            this.buttonItemPaste.Text = "Paste";
            this.buttonItemPaste.Click += new System.EventHandler(this.buttonItemPaste_Click);
            // 
            // commandPaste
            // 
            this.commandPaste.Image = global::CloudAdminConsole.Properties.Resources.paste16;
            this.commandPaste.Name = "commandPaste";
            // 
            // buttonItemRefreshAll
            // 
            this.buttonItemRefreshAll.BeginGroup = true;
            this.buttonItemRefreshAll.Command = this.commandRefresh;
            this.buttonItemRefreshAll.Image = global::CloudAdminConsole.Properties.Resources.refresh16;
            this.buttonItemRefreshAll.Name = "buttonItemRefreshAll";
            this.buttonItemRefreshAll.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F5);
            this.buttonItemRefreshAll.Text = "Refresh";
            this.buttonItemRefreshAll.Click += new System.EventHandler(this.buttonItemRefreshAll_Click);
            // 
            // commandRefresh
            // 
            this.commandRefresh.Image = global::CloudAdminConsole.Properties.Resources.refresh16;
            this.commandRefresh.Name = "commandRefresh";
            this.commandRefresh.Text = "Refresh";
            // 
            // buttonItemProperties
            // 
            this.buttonItemProperties.BeginGroup = true;
            this.buttonItemProperties.Command = this.commandProperties;
            this.buttonItemProperties.Image = global::CloudAdminConsole.Properties.Resources.document_edit16;
            this.buttonItemProperties.Name = "buttonItemProperties";
            this.buttonItemProperties.Shortcuts.Add((DevComponents.DotNetBar.eShortcut)(System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Enter));
            this.buttonItemProperties.Text = "Properties";
            this.buttonItemProperties.Click += new System.EventHandler(this.buttonItemProperties_Click);
            // 
            // commandProperties
            // 
            this.commandProperties.Image = global::CloudAdminConsole.Properties.Resources.document_edit16;
            this.commandProperties.Name = "commandProperties";
            // 
            // buttonItemMultiEdit
            // 
            this.buttonItemMultiEdit.Image = global::CloudAdminConsole.Properties.Resources.tables_edit16;
            this.buttonItemMultiEdit.Name = "buttonItemMultiEdit";
            this.buttonItemMultiEdit.Text = "MultiEdit";
            // 
            // buttonItemWindows
            // 
            this.buttonItemWindows.Name = "buttonItemWindows";
            this.buttonItemWindows.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemDefaultProperties,
            this.buttonItemWindowNavigation,
            this.buttonItemWindowOverview,
            this.buttonItemQuickConnect,
            this.buttonItemFind,
            this.buttonItemComponentsCheck,
            this.buttonItemWindowConnectionHistory,
            this.buttonItemWindowLogbook,
            this.buttonItemWindowMessages,
            this.buttonItemErrorLog,
            this.buttonItemChangeLog,
            this.buttonItemSecurityLog,
            this.buttonItemDataOptimizer});
            this.buttonItemWindows.Text = "Windows";
            // 
            // buttonItemDefaultProperties
            // 
            this.buttonItemDefaultProperties.Name = "buttonItemDefaultProperties";
            this.buttonItemDefaultProperties.Text = "Default properties";
            this.buttonItemDefaultProperties.Click += new System.EventHandler(this.buttonItemDefaultProperties_Click);
            // 
            // buttonItemWindowNavigation
            // 
            this.buttonItemWindowNavigation.Name = "buttonItemWindowNavigation";
            this.buttonItemWindowNavigation.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlN);
            this.buttonItemWindowNavigation.Text = "Navigation";
            this.buttonItemWindowNavigation.Click += new System.EventHandler(this.buttonItemWindowNavigation_Click);
            // 
            // buttonItemWindowOverview
            // 
            this.buttonItemWindowOverview.Name = "buttonItemWindowOverview";
            this.buttonItemWindowOverview.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlO);
            this.buttonItemWindowOverview.Text = "Overview";
            this.buttonItemWindowOverview.Click += new System.EventHandler(this.buttonItemWindowOverview_Click);
            // 
            // buttonItemQuickConnect
            // 
            this.buttonItemQuickConnect.BeginGroup = true;
            this.buttonItemQuickConnect.Command = this.commandQuickConnect;
            this.buttonItemQuickConnect.Name = "buttonItemQuickConnect";
            this.buttonItemQuickConnect.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlQ);
            this.buttonItemQuickConnect.Text = "Quick Connect";
            this.buttonItemQuickConnect.Click += new System.EventHandler(this.buttonItemQuickConnect_Click);
            // 
            // commandQuickConnect
            // 
            this.commandQuickConnect.Name = "commandQuickConnect";
            // 
            // buttonItemFind
            // 
            this.buttonItemFind.Command = this.commandFind;
            this.buttonItemFind.Name = "buttonItemFind";
            this.buttonItemFind.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlF);
            this.buttonItemFind.Text = "Find";
            this.buttonItemFind.Click += new System.EventHandler(this.buttonItemFind_Click);
            // 
            // commandFind
            // 
            this.commandFind.Name = "commandFind";
            // 
            // buttonItemComponentsCheck
            // 
            this.buttonItemComponentsCheck.Name = "buttonItemComponentsCheck";
            this.buttonItemComponentsCheck.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlK);
            this.buttonItemComponentsCheck.Text = "Components Check";
            this.buttonItemComponentsCheck.Click += new System.EventHandler(this.buttonItemComponentsCheck_Click);
            // 
            // buttonItemWindowConnectionHistory
            // 
            this.buttonItemWindowConnectionHistory.BeginGroup = true;
            this.buttonItemWindowConnectionHistory.Command = this.commandConnectionHistory;
            this.buttonItemWindowConnectionHistory.Name = "buttonItemWindowConnectionHistory";
            this.buttonItemWindowConnectionHistory.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlH);
            this.buttonItemWindowConnectionHistory.Text = "Connection History";
            this.buttonItemWindowConnectionHistory.Click += new System.EventHandler(this.buttonItemWindowConnectionHistory_Click);
            // 
            // commandConnectionHistory
            // 
            this.commandConnectionHistory.Name = "commandConnectionHistory";
            // 
            // buttonItemWindowLogbook
            // 
            this.buttonItemWindowLogbook.Command = this.commandLogbook;
            this.buttonItemWindowLogbook.Name = "buttonItemWindowLogbook";
            this.buttonItemWindowLogbook.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlL);
            this.buttonItemWindowLogbook.Text = "Logbook";
            this.buttonItemWindowLogbook.Click += new System.EventHandler(this.buttonItemWindowLogbook_Click);
            // 
            // commandLogbook
            // 
            this.commandLogbook.Name = "commandLogbook";
            // 
            // buttonItemWindowMessages
            // 
            this.buttonItemWindowMessages.Name = "buttonItemWindowMessages";
            this.buttonItemWindowMessages.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlM);
            this.buttonItemWindowMessages.Text = "Messages";
            this.buttonItemWindowMessages.Click += new System.EventHandler(this.buttonItemWindowMessages_Click);
            // 
            // buttonItemErrorLog
            // 
            this.buttonItemErrorLog.Command = this.commandErrorLog;
            this.buttonItemErrorLog.Name = "buttonItemErrorLog";
            this.buttonItemErrorLog.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlR);
            this.buttonItemErrorLog.Text = "Error Log";
            this.buttonItemErrorLog.Click += new System.EventHandler(this.buttonItemErrorLog_Click);
            // 
            // commandErrorLog
            // 
            this.commandErrorLog.Name = "commandErrorLog";
            // 
            // buttonItemChangeLog
            // 
            this.buttonItemChangeLog.Command = this.commandChangeLog;
            this.buttonItemChangeLog.Name = "buttonItemChangeLog";
            this.buttonItemChangeLog.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlG);
            this.buttonItemChangeLog.Text = "Change Log";
            this.buttonItemChangeLog.Click += new System.EventHandler(this.buttonItemChangeLog_Click);
            // 
            // commandChangeLog
            // 
            this.commandChangeLog.Name = "commandChangeLog";
            // 
            // buttonItemSecurityLog
            // 
            this.buttonItemSecurityLog.Command = this.commandSecurityLog;
            this.buttonItemSecurityLog.Name = "buttonItemSecurityLog";
            this.buttonItemSecurityLog.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlY);
            this.buttonItemSecurityLog.Text = "Security Log";
            this.buttonItemSecurityLog.Click += new System.EventHandler(this.buttonItemSecurityLog_Click);
            // 
            // commandSecurityLog
            // 
            this.commandSecurityLog.Name = "commandSecurityLog";
            // 
            // buttonItemDataOptimizer
            // 
            this.buttonItemDataOptimizer.BeginGroup = true;
            this.buttonItemDataOptimizer.Name = "buttonItemCheckDuplicateSettings";
            this.buttonItemDataOptimizer.Text = "Check duplicate seettings";
            this.buttonItemDataOptimizer.Click += new System.EventHandler(this.buttonItemCheckDuplicateSettings_Click);
            // 
            // buttonItemTools
            // 
            this.buttonItemTools.Name = "buttonItemTools";
            this.buttonItemTools.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemSettings,
            this.buttonItemSecurity,
            this.buttonItemAssignedSecurityGroups,
            this.buttonItemUsers,
            this.buttonItemResetLayout,
            this.buttonItemResetQuickConnect});
            this.buttonItemTools.Text = "Tools";
            // 
            // buttonItemSettings
            // 
            this.buttonItemSettings.Name = "buttonItemSettings";
            this.buttonItemSettings.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F11);
            this.buttonItemSettings.Text = "Settings";
            this.buttonItemSettings.Click += new System.EventHandler(this.buttonItemSettings_Click);
            // 
            // buttonItemSecurity
            // 
            this.buttonItemSecurity.BeginGroup = true;
            this.buttonItemSecurity.Name = "buttonItemSecurity";
            this.buttonItemSecurity.Text = "Security";
            this.buttonItemSecurity.Click += new System.EventHandler(this.buttonItemSecurity_Click);
            // 
            // buttonItemAssignedSecurityGroups
            // 
            this.buttonItemAssignedSecurityGroups.Name = "buttonItemAssignedSecurityGroups";
            this.buttonItemAssignedSecurityGroups.Text = "Assigned Security Groups";
            this.buttonItemAssignedSecurityGroups.Click += new System.EventHandler(this.buttonItemAssignedSecurityGroups_Click);
            // 
            // buttonItemUsers
            // 
            this.buttonItemUsers.Name = "buttonItemUsers";
            this.buttonItemUsers.Text = "Users";
            this.buttonItemUsers.Click += new System.EventHandler(this.buttonItemUsers_Click);
            // 
            // buttonItemResetLayout
            // 
            this.buttonItemResetLayout.BeginGroup = true;
            this.buttonItemResetLayout.Name = "buttonItemResetLayout";
            this.buttonItemResetLayout.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlF9);
            this.buttonItemResetLayout.Text = "Reset Layout";
            this.buttonItemResetLayout.Click += new System.EventHandler(this.buttonItemResetLayout_Click);
            // 
            // buttonItemResetQuickConnect
            // 
            this.buttonItemResetQuickConnect.Name = "buttonItemResetQuickConnect";
            this.buttonItemResetQuickConnect.Text = "Reset Quick Connect History";
            this.buttonItemResetQuickConnect.Click += new System.EventHandler(this.buttonItemResetQuickConnect_Click);
            // 
            // buttonItemHelp
            // 
            this.buttonItemHelp.Name = "buttonItemHelp";
            this.buttonItemHelp.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemOnlineHelp,
            this.buttonItemSupport,
            this.buttonItemOrderLicense,
            this.buttonItemCheckForUpdates,
            this.buttonItemReleaseNotes,
            this.buttonItemReleaseNotesHistory,
            this.buttonItemAbout});
            this.buttonItemHelp.Text = "?";
            // 
            // buttonItemOnlineHelp
            // 
            this.buttonItemOnlineHelp.Command = this.commandHelp;
            this.buttonItemOnlineHelp.Image = global::CloudAdminConsole.Properties.Resources.help16;
            this.buttonItemOnlineHelp.Name = "buttonItemOnlineHelp";
            this.buttonItemOnlineHelp.Text = "Help";
            this.buttonItemOnlineHelp.Click += new System.EventHandler(this.buttonItemOnlineHelp_Click);
            // 
            // commandHelp
            // 
            this.commandHelp.Image = global::CloudAdminConsole.Properties.Resources.help16;
            this.commandHelp.Name = "commandHelp";
            // 
            // buttonItemSupport
            // 
            this.buttonItemSupport.BeginGroup = true;
            this.buttonItemSupport.Name = "buttonItemSupport";
            this.buttonItemSupport.Text = "Support";
            this.buttonItemSupport.Click += new System.EventHandler(this.buttonItemSupport_Click);
            // 
            // buttonItemOrderLicense
            // 
            this.buttonItemOrderLicense.Name = "buttonItemOrderLicense";
            this.buttonItemOrderLicense.Text = "Order License";
            this.buttonItemOrderLicense.Click += new System.EventHandler(this.buttonItemOrderLicense_Click);
            // 
            // buttonItemCheckForUpdates
            // 
            this.buttonItemCheckForUpdates.Name = "buttonItemCheckForUpdates";
            this.buttonItemCheckForUpdates.Text = "Check For Updates";
            this.buttonItemCheckForUpdates.Click += new System.EventHandler(this.buttonItemCheckForUpdates_Click);
            // 
            // buttonItemReleaseNotes
            // 
            this.buttonItemReleaseNotes.BeginGroup = true;
            this.buttonItemReleaseNotes.Name = "buttonItemReleaseNotes";
            this.buttonItemReleaseNotes.Text = "Release Notes";
            this.buttonItemReleaseNotes.Click += new System.EventHandler(this.buttonItemReleaseNotes_Click);
            // 
            // buttonItemReleaseNotesHistory
            // 
            this.buttonItemReleaseNotesHistory.Name = "buttonItemReleaseNotesHistory";
            this.buttonItemReleaseNotesHistory.Text = "Release Notes History";
            this.buttonItemReleaseNotesHistory.Click += new System.EventHandler(this.buttonItemReleaseNotesHistory_Click);
            // 
            // buttonItemAbout
            // 
            this.buttonItemAbout.BeginGroup = true;
            this.buttonItemAbout.Name = "buttonItemAbout";
            this.buttonItemAbout.Text = "About";
            this.buttonItemAbout.Click += new System.EventHandler(this.buttonItemAbout_Click);
            // 
            // customizeItem2
            // 
            this.customizeItem2.Name = "customizeItem2";
            this.customizeItem2.Text = "&Add or Remove Buttons";
            this.customizeItem2.Tooltip = "Bar Options";
            // 
            // barToolbar
            // 
            this.barToolbar.AccessibleDescription = "DotNetBar Bar (barToolbar)";
            this.barToolbar.AccessibleName = "DotNetBar Bar";
            this.barToolbar.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar;
            this.barToolbar.DockLine = 1;
            this.barToolbar.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.barToolbar.Enabled = false;
            this.barToolbar.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Office2003;
            this.barToolbar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemBarNew,
            this.buttonItemBarDelete,
            this.buttonItemBarEdit,
            this.buttonItemBarCut,
            this.buttonItemBarCopy,
            this.buttonItemBarPaste,
            this.buttonItemBarExport,
            this.buttonItemBarImport,
            this.buttonItemBarRefresh,
            this.buttonItemBarHelp,
            this.customizeItem1});
            this.barToolbar.Location = new System.Drawing.Point(0, 25);
            this.barToolbar.Name = "barToolbar";
            this.barToolbar.Size = new System.Drawing.Size(275, 25);
            this.barToolbar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.barToolbar.TabIndex = 1;
            this.barToolbar.TabStop = false;
            this.barToolbar.Text = "Toolbar";
            // 
            // buttonItemBarNew
            // 
            this.buttonItemBarNew.Command = this.commandNew;
            this.buttonItemBarNew.Image = global::CloudAdminConsole.Properties.Resources.document16;
            this.buttonItemBarNew.Name = "buttonItemBarNew";
            this.buttonItemBarNew.Click += new System.EventHandler(this.buttonItemBarNew_Click);
            // 
            // buttonItemBarDelete
            // 
            this.buttonItemBarDelete.Command = this.commandDelete;
            this.buttonItemBarDelete.Image = global::CloudAdminConsole.Properties.Resources.delete16;
            this.buttonItemBarDelete.Name = "buttonItemBarDelete";
            this.buttonItemBarDelete.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.Del);
            this.buttonItemBarDelete.Text = "buttonItem1";
            this.buttonItemBarDelete.Click += new System.EventHandler(this.buttonItemBarDelete_Click);
            // 
            // buttonItemBarEdit
            // 
            this.buttonItemBarEdit.Command = this.commandProperties;
            this.buttonItemBarEdit.Image = global::CloudAdminConsole.Properties.Resources.document_edit16;
            this.buttonItemBarEdit.Name = "buttonItemBarEdit";
            this.buttonItemBarEdit.Text = "buttonItem13";
            this.buttonItemBarEdit.Click += new System.EventHandler(this.buttonItemBarEdit_Click);
            // 
            // buttonItemBarCut
            // 
            this.buttonItemBarCut.BeginGroup = true;
            this.buttonItemBarCut.Command = this.commandCut;
            this.buttonItemBarCut.Image = global::CloudAdminConsole.Properties.Resources.cut16;
            this.buttonItemBarCut.Name = "buttonItemBarCut";
            this.buttonItemBarCut.Text = "buttonItem4";
            this.buttonItemBarCut.Click += new System.EventHandler(this.buttonItemBarCut_Click);
            // 
            // buttonItemBarCopy
            // 
            this.buttonItemBarCopy.Command = this.commandCopy;
            this.buttonItemBarCopy.Image = global::CloudAdminConsole.Properties.Resources.copy16;
            this.buttonItemBarCopy.Name = "buttonItemBarCopy";
            this.buttonItemBarCopy.Text = "Copy";
            this.buttonItemBarCopy.Click += new System.EventHandler(this.buttonItemBarCopy_Click);
            // 
            // buttonItemBarPaste
            // 
            this.buttonItemBarPaste.Command = this.commandPaste;
            this.buttonItemBarPaste.Image = global::CloudAdminConsole.Properties.Resources.paste16;
            this.buttonItemBarPaste.Name = "buttonItemBarPaste";
            this.buttonItemBarPaste.Text = "buttonItem10";
            this.buttonItemBarPaste.Click += new System.EventHandler(this.buttonItemBarPaste_Click);
            // 
            // buttonItemBarExport
            // 
            this.buttonItemBarExport.BeginGroup = true;
            this.buttonItemBarExport.Command = this.commandExport;
            this.buttonItemBarExport.Image = global::CloudAdminConsole.Properties.Resources.export16;
            this.buttonItemBarExport.Name = "buttonItemBarExport";
            this.buttonItemBarExport.Text = "buttonItem11";
            this.buttonItemBarExport.Click += new System.EventHandler(this.buttonItemBarExport_Click);
            // 
            // buttonItemBarImport
            // 
            this.buttonItemBarImport.Command = this.commandImport;
            this.buttonItemBarImport.Image = global::CloudAdminConsole.Properties.Resources.import16;
            this.buttonItemBarImport.Name = "buttonItemBarImport";
            this.buttonItemBarImport.Text = "buttonItem12";
            this.buttonItemBarImport.Click += new System.EventHandler(this.buttonItemBarImport_Click);
            // 
            // buttonItemBarRefresh
            // 
            this.buttonItemBarRefresh.BeginGroup = true;
            this.buttonItemBarRefresh.Command = this.commandRefresh;
            this.buttonItemBarRefresh.Image = global::CloudAdminConsole.Properties.Resources.refresh16;
            this.buttonItemBarRefresh.Name = "buttonItemBarRefresh";
            this.buttonItemBarRefresh.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F5);
            this.buttonItemBarRefresh.Text = "buttonItem2";
            this.buttonItemBarRefresh.Click += new System.EventHandler(this.buttonItemBarRefresh_Click);
            // 
            // buttonItemBarHelp
            // 
            this.buttonItemBarHelp.BeginGroup = true;
            this.buttonItemBarHelp.Command = this.commandHelp;
            this.buttonItemBarHelp.Image = global::CloudAdminConsole.Properties.Resources.help16;
            this.buttonItemBarHelp.Name = "buttonItemBarHelp";
            this.buttonItemBarHelp.Text = "buttonItem14";
            this.buttonItemBarHelp.Click += new System.EventHandler(this.buttonItemBarHelp_Click);
            // 
            // customizeItem1
            // 
            this.customizeItem1.Name = "customizeItem1";
            this.customizeItem1.Text = "&Add or Remove Buttons";
            this.customizeItem1.Tooltip = "Bar Options";
            // 
            // barAdministration
            // 
            this.barAdministration.AccessibleDescription = "DotNetBar Bar (barAdministration)";
            this.barAdministration.AccessibleName = "DotNetBar Bar";
            this.barAdministration.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar;
            this.barAdministration.CanAutoHide = false;
            this.barAdministration.DockLine = 1;
            this.barAdministration.DockOffset = 275;
            this.barAdministration.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.barAdministration.Enabled = false;
            this.barAdministration.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Office2003;
            this.barAdministration.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemToolbarOverview,
            this.buttonItemToolbarNavigation,
            this.buttonItemToolbarFavorites,
            this.buttonItemOffline2,
            this.buttonItemToolbarQuickConnect,
            this.buttonItemToolbarFind,
            this.buttonItemToolbarStatusMessages,
            this.buttonItemToolbarConnectionHistory,
            this.buttonItemToolbarLogbook,
            this.buttonItemToolbarComponentsCheck,
            this.buttonItemToolbarErrorLog,
            this.buttonItemToolbarChangeLog,
            this.buttonItemToolbarSecurityLog,
            this.customizeItem3});
            this.barAdministration.Location = new System.Drawing.Point(277, 25);
            this.barAdministration.Name = "barAdministration";
            this.barAdministration.Size = new System.Drawing.Size(422, 25);
            this.barAdministration.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.barAdministration.TabIndex = 3;
            this.barAdministration.TabStop = false;
            this.barAdministration.Text = "Administration";
            // 
            // buttonItemToolbarOverview
            // 
            this.buttonItemToolbarOverview.Name = "buttonItemToolbarOverview";
            this.buttonItemToolbarOverview.Text = "Ov";
            this.buttonItemToolbarOverview.Click += new System.EventHandler(this.buttonItemToolbarOverview_Click);
            // 
            // buttonItemToolbarNavigation
            // 
            this.buttonItemToolbarNavigation.Name = "buttonItemToolbarNavigation";
            this.buttonItemToolbarNavigation.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItem26});
            this.buttonItemToolbarNavigation.Text = "Nav";
            this.buttonItemToolbarNavigation.Click += new System.EventHandler(this.buttonItemToolbarNavigation_Click);
            // 
            // buttonItem26
            // 
            this.buttonItem26.Name = "buttonItem26";
            this.buttonItem26.Text = "New Item";
            // 
            // buttonItemToolbarFavorites
            // 
            this.buttonItemToolbarFavorites.Name = "buttonItemToolbarFavorites";
            this.buttonItemToolbarFavorites.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItem3});
            this.buttonItemToolbarFavorites.Text = "Fav";
            // 
            // buttonItem3
            // 
            this.buttonItem3.Name = "buttonItem3";
            this.buttonItem3.Text = "New Item";
            // 
            // buttonItemOffline2
            // 
            this.buttonItemOffline2.Command = this.commandOffline;
            this.buttonItemOffline2.Name = "buttonItemOffline2";
            this.buttonItemOffline2.Text = "Off";
            this.buttonItemOffline2.Click += new System.EventHandler(this.buttonItemOffline2_Click);
            // 
            // buttonItemToolbarQuickConnect
            // 
            this.buttonItemToolbarQuickConnect.Command = this.commandQuickConnect;
            this.buttonItemToolbarQuickConnect.Name = "buttonItemToolbarQuickConnect";
            this.buttonItemToolbarQuickConnect.Text = "Qu";
            this.buttonItemToolbarQuickConnect.Tooltip = "Quick Connect";
            this.buttonItemToolbarQuickConnect.Click += new System.EventHandler(this.buttonItemToolbarQuickConnect_Click);
            // 
            // buttonItemToolbarFind
            // 
            this.buttonItemToolbarFind.Command = this.commandFind;
            this.buttonItemToolbarFind.Name = "buttonItemToolbarFind";
            this.buttonItemToolbarFind.Text = "Find";
            this.buttonItemToolbarFind.Click += new System.EventHandler(this.buttonItemToolbarFind_Click);
            // 
            // buttonItemToolbarStatusMessages
            // 
            this.buttonItemToolbarStatusMessages.Name = "buttonItemToolbarStatusMessages";
            this.buttonItemToolbarStatusMessages.Text = "Stat";
            this.buttonItemToolbarStatusMessages.Click += new System.EventHandler(this.buttonItemToolbarStatusMessages_Click);
            // 
            // buttonItemToolbarConnectionHistory
            // 
            this.buttonItemToolbarConnectionHistory.Command = this.commandConnectionHistory;
            this.buttonItemToolbarConnectionHistory.Name = "buttonItemToolbarConnectionHistory";
            this.buttonItemToolbarConnectionHistory.Text = "CoHi";
            this.buttonItemToolbarConnectionHistory.Click += new System.EventHandler(this.buttonItemToolbarConnectionHistory_Click);
            // 
            // buttonItemToolbarLogbook
            // 
            this.buttonItemToolbarLogbook.Command = this.commandLogbook;
            this.buttonItemToolbarLogbook.Name = "buttonItemToolbarLogbook";
            this.buttonItemToolbarLogbook.Text = "Log";
            this.buttonItemToolbarLogbook.Click += new System.EventHandler(this.buttonItemToolbarLogbook_Click);
            // 
            // buttonItemToolbarComponentsCheck
            // 
            this.buttonItemToolbarComponentsCheck.Name = "buttonItemToolbarComponentsCheck";
            this.buttonItemToolbarComponentsCheck.Text = "Comp";
            this.buttonItemToolbarComponentsCheck.Click += new System.EventHandler(this.buttonItemToolbarComponentsCheck_Click);
            // 
            // buttonItemToolbarErrorLog
            // 
            this.buttonItemToolbarErrorLog.Command = this.commandErrorLog;
            this.buttonItemToolbarErrorLog.Name = "buttonItemToolbarErrorLog";
            this.buttonItemToolbarErrorLog.Text = "Error";
            this.buttonItemToolbarErrorLog.Click += new System.EventHandler(this.buttonItemToolbarErrorLog_Click);
            // 
            // buttonItemToolbarChangeLog
            // 
            this.buttonItemToolbarChangeLog.Command = this.commandChangeLog;
            this.buttonItemToolbarChangeLog.Name = "buttonItemToolbarChangeLog";
            this.buttonItemToolbarChangeLog.Text = "Change";
            this.buttonItemToolbarChangeLog.Click += new System.EventHandler(this.buttonItemToolbarChangeLog_Click);
            // 
            // buttonItemToolbarSecurityLog
            // 
            this.buttonItemToolbarSecurityLog.Command = this.commandSecurityLog;
            this.buttonItemToolbarSecurityLog.Name = "buttonItemToolbarSecurityLog";
            this.buttonItemToolbarSecurityLog.Text = "Sec";
            this.buttonItemToolbarSecurityLog.Click += new System.EventHandler(this.buttonItemToolbarSecurityLog_Click);
            // 
            // customizeItem3
            // 
            this.customizeItem3.Name = "customizeItem3";
            this.customizeItem3.Text = "&Add or Remove Buttons";
            this.customizeItem3.Tooltip = "Bar Options";
            // 
            // barTopDockSite
            // 
            this.barTopDockSite.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.barTopDockSite.DocumentDockContainer = new DevComponents.DotNetBar.DocumentDockContainer();
            this.barTopDockSite.Dock = System.Windows.Forms.DockStyle.Top;
            this.barTopDockSite.Location = new System.Drawing.Point(0, 50);
            this.barTopDockSite.Name = "barTopDockSite";
            this.barTopDockSite.Size = new System.Drawing.Size(927, 0);
            this.barTopDockSite.TabIndex = 12;
            this.barTopDockSite.TabStop = false;
            // 
            // dockSite5
            // 
            this.dockSite5.AccessibleRole = System.Windows.Forms.AccessibleRole.Window;
            this.dockSite5.Dock = System.Windows.Forms.DockStyle.Top;
            this.dockSite5.Location = new System.Drawing.Point(0, 0);
            this.dockSite5.Name = "dockSite5";
            this.dockSite5.Size = new System.Drawing.Size(927, 0);
            this.dockSite5.TabIndex = 18;
            this.dockSite5.TabStop = false;
            // 
            // styleManager1
            // 
            this.styleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2010Blue;
            // 
            // dockContainer1
            // 
            this.dockContainer1.ContentSize = 200;
            this.dockContainer1.Dock = System.Windows.Forms.DockStyle.Left;
            this.dockContainer1.LayoutSystem = new TD.SandDock.SplitLayoutSystem(new System.Drawing.SizeF(250F, 400F), System.Windows.Forms.Orientation.Horizontal, new TD.SandDock.LayoutSystemBase[0]);
            this.dockContainer1.Location = new System.Drawing.Point(0, 0);
            this.dockContainer1.Manager = null;
            this.dockContainer1.Name = "dockContainer1";
            this.dockContainer1.Size = new System.Drawing.Size(0, 0);
            this.dockContainer1.TabIndex = 0;
            // 
            // sandDockManager1
            // 
            this.sandDockManager1.DockSystemContainer = this;
            this.sandDockManager1.IntegralClose = true;
            this.sandDockManager1.OwnerForm = this;
            this.sandDockManager1.Renderer = new TD.SandDock.Rendering.Office2007Renderer();
            this.sandDockManager1.SelectTabsOnDrag = true;
            this.sandDockManager1.SerializeTabbedDocuments = true;
            // 
            // buttonItemStandardEdit
            // 
            this.buttonItemStandardEdit.AutoExpandOnClick = true;
            this.buttonItemStandardEdit.EnableMarkup = false;
            this.buttonItemStandardEdit.Name = "buttonItemStandardEdit";
            this.buttonItemStandardEdit.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemContextNew,
            this.buttonItemContextRename,
            this.buttonItemContextDelete,
            this.buttonItemContextCut,
            this.buttonItemContextCopy,
            this.buttonItemContextPaste,
            this.buttonItemContextExport,
            this.buttonItemContextImport,
            this.buttonItemContextProperties,
            this.buttonItemContextMultiEdit});
            this.buttonItemStandardEdit.Text = "buttonItem13";
            // 
            // buttonItemContextNew
            // 
            this.buttonItemContextNew.Command = this.commandNew;
            this.buttonItemContextNew.Image = global::CloudAdminConsole.Properties.Resources.document16;
            this.buttonItemContextNew.Name = "buttonItemContextNew";
            this.buttonItemContextNew.Text = "buttonItemContextNew";
            // 
            // buttonItemContextRename
            // 
            this.buttonItemContextRename.Command = this.commandRename;
            this.buttonItemContextRename.Name = "buttonItemContextRename";
            this.buttonItemContextRename.Text = "buttonItemContextRename";
            // 
            // buttonItemContextDelete
            // 
            this.buttonItemContextDelete.Command = this.commandDelete;
            this.buttonItemContextDelete.Image = global::CloudAdminConsole.Properties.Resources.delete16;
            this.buttonItemContextDelete.Name = "buttonItemContextDelete";
            this.buttonItemContextDelete.Text = "buttonItemContextDelete";
            // 
            // buttonItemContextCut
            // 
            this.buttonItemContextCut.BeginGroup = true;
            this.buttonItemContextCut.Command = this.commandCut;
            this.buttonItemContextCut.Image = global::CloudAdminConsole.Properties.Resources.cut16;
            this.buttonItemContextCut.Name = "buttonItemContextCut";
            this.buttonItemContextCut.Text = "buttonItemContextCut";
            // 
            // buttonItemContextCopy
            // 
            this.buttonItemContextCopy.Command = this.commandCopy;
            this.buttonItemContextCopy.Image = global::CloudAdminConsole.Properties.Resources.copy16;
            this.buttonItemContextCopy.Name = "buttonItemContextCopy";
            this.buttonItemContextCopy.Text = "buttonItemContextCopy";
            // 
            // buttonItemContextPaste
            // 
            this.buttonItemContextPaste.Command = this.commandPaste;
            this.buttonItemContextPaste.Image = global::CloudAdminConsole.Properties.Resources.paste16;
            this.buttonItemContextPaste.Name = "buttonItemContextPaste";
            this.buttonItemContextPaste.Text = "buttonItemContextPaste";
            // 
            // buttonItemContextExport
            // 
            this.buttonItemContextExport.BeginGroup = true;
            this.buttonItemContextExport.Command = this.commandExport;
            this.buttonItemContextExport.Image = global::CloudAdminConsole.Properties.Resources.export16;
            this.buttonItemContextExport.Name = "buttonItemContextExport";
            this.buttonItemContextExport.Text = "buttonItemContextExport";
            // 
            // buttonItemContextImport
            // 
            this.buttonItemContextImport.Command = this.commandImport;
            this.buttonItemContextImport.Image = global::CloudAdminConsole.Properties.Resources.import16;
            this.buttonItemContextImport.Name = "buttonItemContextImport";
            this.buttonItemContextImport.Text = "buttonItemContextImport";
            // 
            // buttonItemContextProperties
            // 
            this.buttonItemContextProperties.BeginGroup = true;
            this.buttonItemContextProperties.Command = this.commandProperties;
            this.buttonItemContextProperties.Image = global::CloudAdminConsole.Properties.Resources.document_edit16;
            this.buttonItemContextProperties.Name = "buttonItemContextProperties";
            this.buttonItemContextProperties.Text = "buttonItemContextProperties";
            // 
            // buttonItemContextMultiEdit
            // 
            this.buttonItemContextMultiEdit.Image = global::CloudAdminConsole.Properties.Resources.tables_edit16;
            this.buttonItemContextMultiEdit.Name = "buttonItemContextMultiEdit";
            this.buttonItemContextMultiEdit.Text = "buttonItemContextMultiEdit";
            // 
            // commandMessagesWindow
            // 
            this.commandMessagesWindow.Name = "commandMessagesWindow";
            this.commandMessagesWindow.Text = "Messages";
            this.commandMessagesWindow.Visible = true;
            this.commandMessagesWindow.Executed += new System.EventHandler(this.commandMessagesWindow_Executed);
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.ContextMenuStrip = this.contextMenuStripConnections;
            this.notifyIcon1.Text = "notifyIcon1";
            // 
            // contextMenuStripConnections
            // 
            this.contextMenuStripConnections.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemQuickConnect,
            this.toolStripSeparator1,
            this.toolStripMenuItemExApp,
            this.toolStripMenuItemConnections,
            this.toolStripMenuItemFavorites,
            this.toolStripSeparator5,
            this.toolStripMenuItemOpen,
            this.toolStripMenuItemExit});
            this.contextMenuStripConnections.Name = "contextMenuStripConnections";
            this.contextMenuStripConnections.Size = new System.Drawing.Size(154, 148);
            // 
            // toolStripMenuItemQuickConnect
            // 
            this.toolStripMenuItemQuickConnect.Name = "toolStripMenuItemQuickConnect";
            this.toolStripMenuItemQuickConnect.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemQuickConnect.Text = "Quick Connect";
            this.toolStripMenuItemQuickConnect.Click += new System.EventHandler(this.toolStripMenuItemQuickConnect_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(150, 6);
            // 
            // toolStripMenuItemExApp
            // 
            this.toolStripMenuItemExApp.Name = "toolStripMenuItemExApp";
            this.toolStripMenuItemExApp.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemExApp.Text = "External Apps";
            // 
            // toolStripMenuItemConnections
            // 
            this.toolStripMenuItemConnections.Name = "toolStripMenuItemConnections";
            this.toolStripMenuItemConnections.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemConnections.Text = "Connections";
            // 
            // toolStripMenuItemFavorites
            // 
            this.toolStripMenuItemFavorites.Name = "toolStripMenuItemFavorites";
            this.toolStripMenuItemFavorites.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemFavorites.Text = "Favorites";
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.toolStripSeparator5.Size = new System.Drawing.Size(150, 6);
            // 
            // toolStripMenuItemOpen
            // 
            this.toolStripMenuItemOpen.Name = "toolStripMenuItemOpen";
            this.toolStripMenuItemOpen.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemOpen.Text = "Open";
            this.toolStripMenuItemOpen.Click += new System.EventHandler(this.toolStripMenuItemOpen_Click);
            // 
            // toolStripMenuItemExit
            // 
            this.toolStripMenuItemExit.Name = "toolStripMenuItemExit";
            this.toolStripMenuItemExit.Size = new System.Drawing.Size(153, 22);
            this.toolStripMenuItemExit.Text = "Exit";
            this.toolStripMenuItemExit.Click += new System.EventHandler(this.toolStripMenuItemExit_Click);
            // 
            // navigationPane1
            // 
            this.navigationPane1.ConfigureAddRemoveVisible = false;
            this.navigationPane1.ConfigureNavOptionsVisible = false;
            this.navigationPane1.Controls.Add(this.navigationPane1.TitlePanel);
            this.navigationPane1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.navigationPane1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.navigationPane1.ItemPaddingBottom = 2;
            this.navigationPane1.ItemPaddingTop = 2;
            this.navigationPane1.Location = new System.Drawing.Point(1, 1);
            this.navigationPane1.Name = "navigationPane1";
            this.navigationPane1.NavigationBarHeight = 38;
            this.navigationPane1.Padding = new System.Windows.Forms.Padding(1);
            this.navigationPane1.Size = new System.Drawing.Size(198, 446);
            this.navigationPane1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.navigationPane1.TabIndex = 0;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabelUser,
            this.toolStripDropDownButtonOffline});
            this.statusStrip1.Location = new System.Drawing.Point(0, 535);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(927, 22);
            this.statusStrip1.TabIndex = 21;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // toolStripStatusLabelUser
            // 
            this.toolStripStatusLabelUser.BackColor = System.Drawing.Color.Transparent;
            this.toolStripStatusLabelUser.Name = "toolStripStatusLabelUser";
            this.toolStripStatusLabelUser.Size = new System.Drawing.Size(30, 17);
            this.toolStripStatusLabelUser.Text = "User";
            // 
            // toolStripDropDownButtonOffline
            // 
            this.toolStripDropDownButtonOffline.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemOfflineConfigure});
            this.toolStripDropDownButtonOffline.Image = ((System.Drawing.Image)(resources.GetObject("toolStripDropDownButtonOffline.Image")));
            this.toolStripDropDownButtonOffline.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripDropDownButtonOffline.Name = "toolStripDropDownButtonOffline";
            this.toolStripDropDownButtonOffline.Size = new System.Drawing.Size(72, 20);
            this.toolStripDropDownButtonOffline.Text = "Offline";
            this.toolStripDropDownButtonOffline.Visible = false;
            // 
            // toolStripMenuItemOfflineConfigure
            // 
            this.toolStripMenuItemOfflineConfigure.Name = "toolStripMenuItemOfflineConfigure";
            this.toolStripMenuItemOfflineConfigure.Size = new System.Drawing.Size(192, 22);
            this.toolStripMenuItemOfflineConfigure.Text = "Configure reconnect...";
            this.toolStripMenuItemOfflineConfigure.Click += new System.EventHandler(this.toolStripMenuItemOfflineConfigure_Click);
            // 
            // buttonItem2
            // 
            this.buttonItem2.Name = "buttonItem2";
            this.buttonItem2.Text = "buttonItem2";
            // 
            // timerTooltip
            // 
            this.timerTooltip.Interval = 800;
            // 
            // superTooltip1
            // 
            this.superTooltip1.LicenseKey = "<DOTNETBAR_LICENSE_KEY>";
            this.superTooltip1.ShowTooltipForFocusedControl = false;
            // 
            // advTree1
            // 
            this.advTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline;
            this.advTree1.AllowDrop = true;
            this.advTree1.BackColor = System.Drawing.SystemColors.Window;
            this.advTree1.BackgroundStyle.Class = "TreeBorderKey";
            this.advTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.contextMenuBar1.SetContextMenuEx(this.advTree1, this.buttonItemStandardEdit);
            this.advTree1.Controls.Add(this.contextMenuBar1);
            this.advTree1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.advTree1.LicenseKey = "<DOTNETBAR_LICENSE_KEY>";
            this.advTree1.Location = new System.Drawing.Point(1, 1);
            this.advTree1.MultiSelect = true;
            this.advTree1.Name = "advTree1";
            this.advTree1.NodesConnector = this.nodeConnector1;
            this.advTree1.NodeStyle = this.elementStyle1;
            this.advTree1.PathSeparator = ";";
            this.advTree1.Size = new System.Drawing.Size(198, 443);
            this.advTree1.Styles.Add(this.elementStyle1);
            this.advTree1.TabIndex = 2;
            this.advTree1.Text = "advTree1";
            // 
            // contextMenuBar1
            // 
            this.contextMenuBar1.AntiAlias = true;
            this.contextMenuBar1.DockSide = DevComponents.DotNetBar.eDockSide.Document;
            this.contextMenuBar1.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemStandardEdit});
            this.contextMenuBar1.Location = new System.Drawing.Point(45, 159);
            this.contextMenuBar1.Name = "contextMenuBar1";
            this.contextMenuBar1.Size = new System.Drawing.Size(75, 25);
            this.contextMenuBar1.Stretch = true;
            this.contextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.contextMenuBar1.TabIndex = 1;
            this.contextMenuBar1.TabStop = false;
            this.contextMenuBar1.Text = "contextMenuBar1";
            this.contextMenuBar1.WrapItemsDock = true;
            // 
            // nodeConnector1
            // 
            this.nodeConnector1.LineColor = System.Drawing.SystemColors.ControlText;
            // 
            // elementStyle1
            // 
            this.elementStyle1.Class = "";
            this.elementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.elementStyle1.Name = "elementStyle1";
            this.elementStyle1.TextColor = System.Drawing.SystemColors.ControlText;
            // 
            // contextMenuBar2
            // 
            this.contextMenuBar2.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.contextMenuBar2.Location = new System.Drawing.Point(0, 0);
            this.contextMenuBar2.Name = "contextMenuBar2";
            this.contextMenuBar2.Size = new System.Drawing.Size(0, 0);
            this.contextMenuBar2.TabIndex = 0;
            this.contextMenuBar2.TabStop = false;
            this.contextMenuBar2.WrapItemsDock = true;
            // 
            // backgroundWorkerInitEnvironment
            // 
            this.backgroundWorkerInitEnvironment.WorkerReportsProgress = true;
            // 
            // backgroundWorkerCreateTooltips
            // 
            this.backgroundWorkerCreateTooltips.WorkerReportsProgress = true;
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.AppWorkspace;
            this.ClientSize = new System.Drawing.Size(927, 557);
            this.Controls.Add(this.dockSite7);
            this.Controls.Add(this.barTopDockSite);
            this.Controls.Add(this.barBottomDockSite);
            this.Controls.Add(this.barLeftDockSite);
            this.Controls.Add(this.barRightDockSite);
            this.Controls.Add(this.dockSite1);
            this.Controls.Add(this.dockSite2);
            this.Controls.Add(this.dockSite3);
            this.Controls.Add(this.dockSite4);
            this.Controls.Add(this.dockSite5);
            this.Controls.Add(this.statusStrip1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(800, 541);
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "JALVOTRO-RemoteDesktop";
            this.dockSite3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.barMenu)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.barToolbar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.barAdministration)).EndInit();
            this.contextMenuStripConnections.ResumeLayout(false);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.advTree1)).EndInit();
            this.advTree1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contextMenuBar1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contextMenuBar2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
