/*
 * Loads and tears down the console's working environment inside the main form.
 * InitializeCurrentEnvironment clears the data cache and starts a background worker. The worker's
 * completion handler restores the saved layout, applies fonts, style and button states, builds the
 * navigation tree and docking layout, and wires the form's event handlers through
 * AddMainFormEvents. CurrentEnvironmentLoaded is set at the end of that handler and read by
 * CloseCurrentEnvironment. CloseCurrentEnvironment saves layout and restore-connection data, may
 * ask before disconnecting open connections, and returns false so that MainForm_FormClosing can
 * cancel the close. CheckForPropertiesUsage resets property usages to Default where the current
 * user lacks the matching security right.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.User;
using CloudAdminCommon;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Security;
using CloudAdminConsole.Properties;
using CloudAdminUI.Dialogs;
using CommonUIHelper;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using TD.SandDock;
using Node = DevComponents.AdvTree.Node;

namespace CloudAdminConsole
{
    public partial class MainForm : Form, IConnectionPanel, IDesktop
    {
        /// <summary>
        /// Walks every base item and each of its property usages. A usage for roles, credential
        /// assignment or security settings is checked against its own security ident, and any other
        /// usage is checked only when it is Personal. Example: a BaseRoles usage on an item where
        /// ChangeOfRoles is not allowed gets UsageType Default.
        /// </summary>
        private void CheckForPropertiesUsage()
        {
            // All items are loaded up front, then PropertiesUsageGet is called once per item, so
            // the number of data calls grows with the item count.
            var allItems = DataAccessor.BaseItemGetAll();
            foreach (IBaseItem item in allItems)
            {
                var usages = DataAccessor.PropertiesUsageGet(item.ItemId);
                foreach (IPropertiesItemUsage usage in usages)
                {
                    // The three known property ids are tested first in one else-if chain. A
                    // Personal usage of one of them is judged only by that id's ident and never
                    // reaches the Personal check at the bottom.
                    if (usage.PropertiesId == NodeRolePropertyIds.BaseRoles)
                    {
                        // Set/delete roles
                        if (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, SecurityIdents.ChangeOfRoles))
                        {
                            // No access - delete property usage
                            usage.UsageType = PropertiesUsageTypes.Default;
                            // The usage object was set to Default above, but the call passes null
                            // rather than that object, so the change to UsageType is not handed to
                            // the setter here.
                            DataAccessor.PropertiesUsageSet(null);
                        }
                    }
                    else if (usage.PropertiesId == NodeRolePropertyIds.CredAssignment)
                    {
                        // Assign creds
                        if (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, SecurityIdents.ChangeOfCreds))
                        {
                            // No access - delete property usage
                            usage.UsageType = PropertiesUsageTypes.Default;
                            DataAccessor.PropertiesUsageSet(null);
                        }
                    }
                    else if (usage.PropertiesId == NodeRolePropertyIds.BaseSecurity)
                    {
                        // Security settings
                        if (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, SecurityIdents.SecurityItemAdmin))
                        {
                            // No access - delete property usage
                            usage.UsageType = PropertiesUsageTypes.Default;
                            DataAccessor.PropertiesUsageSet(null);
                        }
                    }
                    else if ((usage.UsageType == PropertiesUsageTypes.Personal) && (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, "_EditPer_")))
                    {
                        // No access - delete property usage
                        usage.UsageType = PropertiesUsageTypes.Default;
                        DataAccessor.PropertiesUsageSet(null);
                    }
                }
            }
        }

        #region Form events

        /// <summary>
        /// Runs after backgroundWorkerInitEnvironment finishes, on the thread that started the
        /// worker, which is why it can set control properties directly. The connection manager is
        /// initialized before BuildNavigationTree, and AddMainFormEvents runs only after the tree
        /// and docking layout are in place. CurrentEnvironmentLoaded becomes true here, and
        /// CloseCurrentEnvironment does its saving work only after that.
        /// </summary>
        private void backgroundWorkerInitEnvironment_RunWorkerCompleted(object sender,
            RunWorkerCompletedEventArgs e)
        {
            // Set docking layout to last value
            string layout = ConfigDataAccessor.InternalSettings.DotNetBarLayout;
            // A reset blanks the saved string. An empty string skips the assignment, so the
            // manager keeps whatever layout it already has instead of being handed an empty
            // definition.
            if (DataAccessor.ResetUserLayout)
            {
                layout = string.Empty;
            }
            if (layout != string.Empty)
            {
                dotNetBarManager1.LayoutDefinition = layout;
            }

            layout = ConfigDataAccessor.InternalSettings.DotNetBarDefinition;
            if (DataAccessor.ResetUserLayout)
            {
                layout = string.Empty;
            }
            if (layout != string.Empty)
            {
                dotNetBarManager1.Definition = layout;
            }

            // Cleared only after both the LayoutDefinition and the Definition checks have read it,
            // so one reset request skips both saved strings for this load only.
            DataAccessor.ResetUserLayout = false;

            var layoutSettings = ConfigDataAccessor.LayoutSettings;
            statusStrip1.Visible = !layoutSettings.HideStatusBar;

            SetAppTitle(string.Empty);

            // The tray icon is shown only for the Always setting; every other value hides it here.
            notifyIcon1.Visible = ConfigDataAccessor.ApplicationSettings.SysTrayIconNotification ==
                                  SysTrayIconNotificationTypes.Always;

            // The tooltip stays enabled for every connection tooltip setting except Disabled.
            superTooltip1.Enabled = !(ConfigDataAccessor.ConnectionSettings.ConnectionTooltip == ConnectionSettings.HoverConnectionTooltip.Disabled);

            // The size is read in points because of GraphicsUnit.Point; the final argument is the
            // GDI character set.
            advTree1.Font = new Font(layoutSettings.NavigationFontName, layoutSettings.NavigationFontSize,
                                     layoutSettings.NavigationFontStyle, GraphicsUnit.Point, 0);
            advTree1.AntiAlias = layoutSettings.UseAntiAliasNavigationTree;
            eStyle sc;
            // If reading or applying the profile colour style fails, an error message is added and
            // loading carries on with the current style.
            try
            {
                sc = ProfileAccessor.Profile.ColorStyle;
                StyleManager.ChangeStyle(sc, Color.Empty);
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error,
                    Resources.Error_Initialize_Environment, ex);
            }

            ImagesAccessor.AddStoredImagesToList();

            SetGlobalSecurity();

            // An XML environment disables the Security and Users buttons. Security also needs the
            // SecurityGroupsAdmin right and activated permissions, while Assigned Security Groups
            // needs only activated permissions. Example: a non-XML environment with permissions
            // active but without SecurityGroupsAdmin enables Users and Assigned Security Groups,
            // but not Security.
            bool nodeTypeAllowed = EnvironmentAccessor.CurrentEnvironment.EnvironmentType != EnvironmentTypes.XML;
            buttonItemSecurity.Enabled = nodeTypeAllowed && DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.SecurityGroupsAdmin) && ConfigDataAccessor.PermissionsSettings.ActivatePermissions;
            buttonItemAssignedSecurityGroups.Enabled = ConfigDataAccessor.PermissionsSettings.ActivatePermissions;
            buttonItemUsers.Enabled = nodeTypeAllowed;

            // XML environments get the protection mode buttons; every other environment type gets
            // the login method buttons.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML)
            {
                SetProtectionModeButtons();
            }
            else
            {
                SetLoginMethodButtons();
            }

            // Each status text is set just before its step, so the status bar shows which step is
            // running.
            toolStripStatusLabelUser.Text = Resources.InitStatus_BuildingNavigation;
            ConnectionManagerAccessor.ConnectionManager.Initialize(this);

            BuildNavigationTree(false);

            toolStripStatusLabelUser.Text = Resources.InitStatus_SetLayout;
            SetDockingLayout();

            advTree1.Focus();

            AddMainFormEvents();
            
            toolStripStatusLabelUser.Text = Resources.InitStatus_SessionWatcher;
            // Set before the session watcher starts and before the status text is replaced by the
            // user's name.
            CurrentEnvironmentLoaded = true;

            // Session watcher
            DataAccessor.InitializeSessionWatcher();
           
            // The status bar ends on the login text followed by the current user's full name.
            toolStripStatusLabelUser.Text = Resources.StatusBar_UserLogin +
                                            CloudAdminAPI.User.selbeTixUser.GetUserIdentity().FullName;

            // Offline mode is switched on only after the tree, the docking layout and the event
            // handlers exist.
            if (DataAccessor.Offline)
            {
                SwitchOfflineMode(true);
            }
            // Undoes the WaitCursor set in InitializeCurrentEnvironment; both the form cursor and
            // Cursor.Current were set there, so both are reset.
            this.Cursor = Cursors.Default;
            Cursor.Current = Cursors.Default;
        }

        private void advTree1_BeforeNodeSelect(object sender, AdvTreeNodeCancelEventArgs e)
        {
        }

        /// <summary>
        /// m_AddEventsForMainForm is cleared before any handler is attached. After the first call,
        /// later calls attach nothing unless the flag is set back to true, so no handler is
        /// subscribed twice and no event fires it more than once.
        /// </summary>
        private void AddMainFormEvents()
        {
            if (m_AddEventsForMainForm)
            {
                m_AddEventsForMainForm = false;
                advTree1.SelectionChanged += advTree1_SelectionChanged;
                advTree1.BeforeCellEdit += advTree1_BeforeCellEdit;
                advTree1.CellEditEnding += advTree1_CellEditEnding;
                advTree1.AfterNodeSelect += advTree1_AfterNodeSelect;
                advTree1.BeforeNodeSelect += advTree1_BeforeNodeSelect;
                // Calling the handler directly with null arguments brings the UI in line with the
                // current selection without waiting for the first selection change.
                advTree1_SelectionChanged(null, null);

                buttonItemStandardEdit.PopupOpen += buttonItemStandardEdit_PopupOpen;
                buttonItemStandardEdit.PopupFinalized += buttonItemStandardEdit_PopupFinalized;
                notifyIcon1.ContextMenuStrip.Opening += ContextMenuStrip_Opening;
                notifyIcon1.DoubleClick += notifyIcon1_DoubleClick;
                sandDockManager1.DockControlActivated += sandDockManager1_DockControlActivated;
                sandDockManager1.DockControlAdded += sandDockManager1_DockControlAdded;
                sandDockManager1.ShowControlContextMenu += sandDockManager1_ShowControlContextMenu;

                buttonItemMultiEdit.Click += buttonItemMultiEdit_Click;
                buttonItemContextMultiEdit.Click += buttonItemContextMultiEdit_Click;

                this.Resize += MainForm_Resize;

                advTree1.BeforeNodeDragStart += advTree1_BeforeNodeDragStart;
                advTree1.DragDrop += advTree1_DragDrop;
                advTree1.NodeDragFeedback += advTree1_NodeDragFeedback;
                advTree1.BeforeNodeDrop += advTree1_BeforeNodeDrop;
                advTree1.AfterNodeDrop += advTree1_AfterNodeDrop;
                advTree1.DoubleClick += advTree1_DoubleClick;
                advTree1.KeyDown += advTree1_KeyDown;
                advTree1_SelectionChanged(null, null);

                buttonItemToolbarNavigation.PopupOpen += buttonItemToolbarNavigation_PopupOpen;
                buttonItemToolbarFavorites.PopupOpen += buttonItemToolbarFavorites_PopupOpen;

                buttonItemContextRename.Click += buttonItemContextRename_Click;
                buttonItemContextDelete.Click += buttonItemContextDelete_Click;
                buttonItemContextCut.Click += buttonItemContextCut_Click;
                buttonItemContextCopy.Click += buttonItemContextCopy_Click;
                buttonItemContextPaste.Click += buttonItemContextPaste_Click;
                buttonItemContextExport.Click += buttonItemContextExport_Click;
                buttonItemContextImport.Click += buttonItemContextImport_Click;
                buttonItemContextProperties.Click += buttonItemContextProperties_Click;

                this.KeyDown += MainForm_KeyDown;

                this.timer1.Tick += timer1_Tick;

                // Session watcher
                var sessionWatcher = SessionWatcher.Instance;
                // Subscribed before StartWatching, so changes raised as soon as watching begins
                // reach SessionListChanged.
                sessionWatcher.SessionListChanged += SessionListChanged;
                SessionWatcher.Instance.StartWatching();
                
                CheckForUpdate();


                #region Shortcuts

                // The global key hook is attached only when extended shortcuts are on. The setting
                // is read only inside this once-only block.
                if (ConfigDataAccessor.ApplicationSettings.ExtendedShortcuts)
                {
                    CommonUIHelper.UserActivityMonitor.HookManager.KeyDown += HookManager_KeyDown;
                }

                this.ApplicationActivated += MainForm_ApplicationActivated;

                #endregion
            }
        }

        private void MainForm_ApplicationActivated(object sender, EventArgs e)
        {
        }

        private void MainForm_KeyDown(object sender, KeyEventArgs e)
        {
        }

        // timer1 is never given an interval nor started, and no caller says what a tick does.
        private void timer1_Tick(object sender, EventArgs e)
        {
        }

        #endregion

        #region Private methods, events, and function

        /// <summary>
        /// Shows the wait cursor and clears the DataAccessor cache before loading. The calling
        /// thread's CurrentUICulture is passed as the worker's argument. Calling this while the
        /// worker is still busy makes RunWorkerAsync throw InvalidOperationException.
        /// </summary>
        private void InitializeCurrentEnvironment()
        {
            this.Cursor = Cursors.WaitCursor;
            Cursor.Current = Cursors.WaitCursor;

            DataAccessor.ClearCache();
            backgroundWorkerInitEnvironment.RunWorkerAsync(Thread.CurrentThread.CurrentUICulture);

        }

        /// <summary>
        /// Returns false when startup should stop. Because &amp;&amp; binds tighter than ||, the
        /// dialog appears when an evaluation license is 14 or more days past its install date, or
        /// the license type is Expired, and never on a beta build. Example: install day D and
        /// current day D+14 make AddDays(14) equal the current date, so &lt;= holds. Cancel returns
        /// false, Retry restarts the app and returns false, and any other result returns true.
        /// </summary>
        private bool CheckLicense()
        {
            // Check license and display license info if not valid/beta version
            var timeBomb = CommonHelper.License.LicenseHandler.GetTimeBombInfoFromLicense(ConfigDataAccessor.LicenseText);
            DateTime actualDate = DataAccessor.GetCurrentDate();
            if (ConfigDataAccessor.License.EvalLicense && ((DateTime)timeBomb.InstallDate).AddDays(14) <= actualDate ||
                ConfigDataAccessor.License.ProdLicType == CommonHelper.License.ProductType.Expired)
            {
                if (!ConfigDataAccessor.BetaBuild)
                {
                    var splashScreen = new SplashScreen();
                    DialogResult result = splashScreen.ShowDialog();
                    if (result == DialogResult.Cancel)
                    {
                        return false;
                    }
                    else if (result == DialogResult.Retry) 
                    {   // (After new import ...
                        RestartApp();
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns true when closing may go ahead, and false when the user chose to keep open
        /// connections. With nothing loaded it returns true at once. Offline changes are saved
        /// first, then layout data when m_SaveLayoutData is set. An exception in the settings block
        /// is caught and ignored, and result keeps whatever value it had.
        /// </summary>
        private bool CloseCurrentEnvironment()
        {
            if (!CurrentEnvironmentLoaded)
            {
                return true;
            }
            this.Cursor = Cursors.WaitCursor;

            // Write changes when offline
            if (DataAccessor.Offline)
            {
                DataAccessor.SaveOfflineChanges();
            }

            bool result = true;
            try
            {
                var settings = ConfigDataAccessor.InternalSettings;

                if (m_SaveLayoutData)
                {
                    settings.DotNetBarLayout = dotNetBarManager1.LayoutDefinition;
                    // LastSelectedNode keeps its stored value when nothing is selected. The node
                    // Tag is cast to the item Guid, as in advTree1_CellEditEnding.
                    if (advTree1.SelectedNode != null)
                        settings.LastSelectedNode = (Guid)advTree1.SelectedNode.Tag;
                    settings.ExpandedNodes = TreeBuilder.ExpandedNodesGet(advTree1.Nodes, null);
                    settings.DockingLayout = sandDockManager1.GetLayout();
                }

                // Active active connections - disconnect or restore?
                if (ConnectionManagerAccessor.ConnectionManager.HasOpenedConnection(true))
                {
                    // The prompt appears only when AutoDisconnectWhenProgramEnds is off. Answering
                    // No sets result to false, so the caller cancels the close and the connections
                    // stay open. Restore options are captured before DisconnectAll runs, and only
                    // when RestoreSessionsOnStart is on.
                    if (ConfigDataAccessor.ConnectionSettings.AutoDisconnectWhenProgramEnds || (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015",
                          eTaskDialogIcon.Exclamation, Resources.MessageBox_Exit_Title,
                          Resources.MessageBox_Exit_Warning,
                          eTaskDialogButton.YesNo)) == eTaskDialogResult.Yes))
                    {
                        if (ConfigDataAccessor.ConnectionSettings.RestoreSessionsOnStart)
                        {
                            settings.RestoreConnections = ConnectionManagerAccessor.ConnectionManager.GetRestoreConnectionOptions();
                        }
                        ConnectionManagerAccessor.ConnectionManager.DisconnectAll(false);
                    }
                    else
                    {
                        result = false;
                    }
                }
                // The settings are written back even when the user declined to disconnect, so the
                // layout data gathered above is kept either way.
                ConfigDataAccessor.InternalSettings = settings;
            }
            catch (Exception)
            {
            }

            // The security log, the loaded flag, the offline profile flag and the plug-in exit are
            // handled only when closing goes ahead.
            if (result)
            {
                // Write event log, if necessary
                if (ConfigDataAccessor.LogSettings.ActivateSecurityLog)
                {
                    DataAccessor.AddSecurityLogItem(CloudAdminAPI.User.selbeTixUser.GetUserIdentity().FullName, false, true);
                }

                CurrentEnvironmentLoaded = false;

                if (DataAccessor.Offline)
                {
                    ProfileAccessor.Profile.OfflineExit = true;
                    ProfileAccessor.SaveProfile();
                }

                PlugInAccessor.Exit();
            }
            this.Cursor = Cursors.Default;
            return result;
        }

        /// <summary>
        /// Fills m_RestoreConnections from the saved restore list when RestoreSessionsWithoutPrompt
        /// is on or the user answers Yes; otherwise it stays null. The saved list is cleared and
        /// written back in both cases, so the prompt is not shown again on the next start. Example:
        /// three saved connections with the prompt declined leave m_RestoreConnections null and the
        /// stored list empty.
        /// </summary>
        private void ReadRestoreConnections()
        {
            // Read restore session list
            m_RestoreConnections = null;
            var settings = ConfigDataAccessor.InternalSettings;

            var connections = settings.RestoreConnections;
            if ((connections != null) && (connections.Count > 0))
            {
                // The prompt text gets the number of saved connections through string.Format.
                if (ConfigDataAccessor.ConnectionSettings.RestoreSessionsWithoutPrompt || (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015",
                          eTaskDialogIcon.Exclamation, Resources.MessageBox_RestoreDiscSess_Title,
                          string.Format(Resources.MessageBox_RestoreDiscSess_Warning, connections.Count),
                          eTaskDialogButton.YesNo)) == eTaskDialogResult.Yes))
                {
                    if (m_RestoreConnections == null)
                    {
                        m_RestoreConnections = new List<ConnStateParams>();
                    }
                    foreach (ConnStateParams connStateParams in connections)
                    {
                        m_RestoreConnections.Add(connStateParams);
                    }
                }
                settings.RestoreConnections.Clear();
                ConfigDataAccessor.InternalSettings = settings;
            }
        }

        /// <summary>
        /// Each check that cancels returns at once, so the window properties and the profile are
        /// saved only when the close goes ahead. Recording and rendering each get their own Yes/No
        /// prompt, and No cancels the close.
        /// </summary>
        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!CloseCurrentEnvironment())
            {
                e.Cancel = true; 
                return;
            }
            if (ScreenRecorder.IsRecording)
            {
                if (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015",
                       eTaskDialogIcon.Exclamation,
                       Resources.ExitApplicationTitle,
                       Resources.Warning_VideoStillRecording,
                       eTaskDialogButton.YesNo)) == eTaskDialogResult.No)
                {
                    e.Cancel = true;
                    return;
                }
            }
            if (ScreenRecorder.IsRendering)
            {
                if (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015",
                       eTaskDialogIcon.Exclamation,
                       Resources.ExitApplicationTitle,
                       Resources.Warning_VideoStillProcessing,
                       eTaskDialogButton.YesNo)) == eTaskDialogResult.No)
                {
                    e.Cancel = true;
                    return;
                }
            }

            // Window settings
            ProfileAccessor.Profile.MainWindow = WindowsFormPropertiesHelper.SaveWindowProperties(this);
            // OfflineExit is set from the current offline state, replacing the value
            // CloseCurrentEnvironment may have set.
            ProfileAccessor.Profile.OfflineExit = DataAccessor.Offline;
            ProfileAccessor.SaveProfile();
        }

        /// <summary>
        /// The delete command is switched off while a node's text is being edited; CellEditEnding
        /// sets it again from IsDeleteAllowed.
        /// </summary>
        private void advTree1_BeforeCellEdit(object sender, CellEditEventArgs e)
        {
            commandDelete.Enabled = false;
        }

        /// <summary>
        /// Saves a rename only when the text changed. For a favorites link, ExternalId is parsed as
        /// a Guid and the rename goes to that item instead of the link. Example: renaming link L
        /// whose ExternalId holds item T's Guid stores the new text on T and refreshes T's node.
        /// </summary>
        private void advTree1_CellEditEnding(object sender, CellEditEventArgs e)
        {
            if (e.NewText != advTree1.SelectedNode.Text)
            {
                var obj = DataAccessor.BaseItemGet(((Guid)advTree1.SelectedNode.Tag));
                if (obj.NodeTypeId == NodeTypeIds.FavoritesLink)
                {
                    obj = DataAccessor.BaseItemGet(new Guid(obj.ExternalId));
                }
                obj.Text = e.NewText;
                DataAccessor.BaseItemSet(obj);

                TreeBuilder.RefreshNode(obj, superTooltip1);
            }
            // Runs whether or not the text changed, so the delete command switched off in
            // BeforeCellEdit always gets its state back.
            commandDelete.Enabled = IsDeleteAllowed();
        }

        #endregion
    }
}
