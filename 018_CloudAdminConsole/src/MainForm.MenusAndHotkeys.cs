/*
 * Routes global hotkeys, menu, toolbar and status-strip actions of the main form to its panels,
 * dialogs and data accessors. Once OnChangeHookManager(true) subscribes to the global keyboard
 * hook, HookManager_KeyDown receives keystrokes, cycles the active document's tabs on
 * Alt+Left/Right and opens tool panels on Ctrl+Shift+Alt letter combinations. Offline mode uses
 * the offline command's text as its state: a timer set up by the configure dialog repeatedly
 * starts a background reconnect, and a successful attempt calls SwitchOfflineMode(false). The
 * toolbar's connection and favorites drop-downs are rebuilt from the data store each time they
 * open. A login method change rebuilds the user identity, updates stored settings and the profile,
 * and normally ends in RestartApp.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Net;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.User;
using CloudAdminCommon;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.User;
using CloudAdminCommon.Dialogs;
using CloudAdminConsole.Properties;
using CloudAdminUI;
using CloudAdminUI.Dialogs;
using CommonHelper;
using CommonHelper.Helper;
using CommonHelper.Win32API;
using CommonUIHelper;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using prileno.vSIT2;

namespace CloudAdminConsole
{
    /// <summary>
    /// Hauptformular
    /// </summary>
    public partial class MainForm : System.Windows.Forms.Form, IConnectionPanel, IDesktop
    {
        #region Tab-Switching

        /// <summary>
        /// Returns the neighbour of the selected tab in the active layout system and wraps at both
        /// ends. For example, with three tabs and index 2 selected, the next tab is dc[0]; with
        /// index 0 selected, the previous tab is dc[2]. It returns null when there are no tabs or
        /// when the selected control is not in the collection.
        /// </summary>
        TD.SandDock.DockControl FindNextOrPreviousTab(bool prev)
        {
            // Only the tabs in the layout system of the active tabbed document are cycled. If no
            // document is active, nothing is returned.
            TD.SandDock.DockControl activeControl = this.sandDockManager1.ActiveTabbedDocument;
            if (activeControl == null)
            {
                return null;
            }
            TD.SandDock.ControlLayoutSystem cls = activeControl.LayoutSystem;
            TD.SandDock.ControlLayoutSystem.DockControlCollection dc = cls.Controls;
            // The selected control is the anchor that both scans search for; its position decides
            // which neighbour is returned.
            TD.SandDock.DockControl selectedCC = cls.SelectedControl;
            if (dc.Count > 0)
            {
                if (!prev)
                {
                    for (int i = 0; i < dc.Count; i++)
                    {
                        if (dc[i] == selectedCC)
                        {
                            // The last tab has no successor, so the forward direction wraps to the
                            // first tab.
                            if (i < dc.Count - 1)
                            {
                                return dc[i + 1];
                            }
                            else
                            {
                                return dc[0];
                            }
                        }
                    }
                }
                else
                {
                    for (int i = dc.Count - 1; i >= 0; i--)
                    {
                        if (dc[i] == selectedCC)
                        {
                            // The first tab has no predecessor, so the backward direction wraps to
                            // the last tab.
                            if (i > 0)
                            {
                                return dc[i - 1];
                            }
                            else
                            {
                                return dc[dc.Count - 1];
                            }
                        }
                    }
                }
            }
            // This is reached when the collection is empty or when no entry matches the selected
            // control.
            return null;
        }

        /// <summary>
        /// Passing false makes FindNextOrPreviousTab scan forward. FindPreviousTab passes true to
        /// scan backward.
        /// </summary>
        TD.SandDock.DockControl FindNextTab()
        {
            return FindNextOrPreviousTab(false);
        }

        TD.SandDock.DockControl FindPreviousTab()
        {
            return FindNextOrPreviousTab(true);
        }

        #endregion



        #region HookManager / UserActivityMonitor

        /// <summary>
        /// This is called for keystrokes reported by the global hook, not only those sent to this
        /// form. Nothing is handled unless IsVrdOrSubWindowActive returns true. The first switch
        /// only picks a tab. The second switch opens panels. Both test the same KeyCode, but their
        /// keys differ, so at most one of them acts on a keystroke. The picked tab is activated
        /// only after both switches have run.
        /// </summary>
        void HookManager_KeyDown(object sender, KeyEventArgs e)
        {
            if (IsVrdOrSubWindowActive())
            {
                TD.SandDock.DockControl dockControl = null;

                // Alt plus an arrow key moves between document tabs. The same arrow key without
                // Alt leaves dockControl null.
                switch (e.KeyCode)
                {
                    case Keys.Right:
                        if (e.Alt)
                        {
                            dockControl = FindNextTab();
                        }
                        break;
                    case Keys.Left:
                        if (e.Alt)
                        {
                            dockControl = FindPreviousTab();
                        }
                        break;
                }

                // Each panel shortcut needs Control, Shift and Alt together. For example,
                // Ctrl+Shift+Alt+H opens the history, while Ctrl+Alt+H does nothing.
                switch (e.KeyCode)
                {
                    case Keys.Q:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowQuickConnect();
                        }
                        break;

                    case Keys.O:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowOverview();
                        }
                        break;

                    case Keys.N:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowNavigation();
                        }
                        break;

                    case Keys.F:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowFindItems();
                        }
                        break;

                    case Keys.H:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowHistory();
                        }
                        break;

                    case Keys.K:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowComponentsCheck();
                        }
                        break;

                    case Keys.M:
                        if (e.Control && e.Shift && e.Alt)
                        {
                            ShowMessages();
                        }
                        break;
                }

                // dockControl is still null for other keys, for arrows pressed without Alt, or
                // when no tabbed document is active, so nothing is activated in those cases.
                if (dockControl != null)
                {
                    dockControl.Activate();
                }
            }
        }

        /// <summary>
        /// Aktiviert oder deaktiviert die globalen Tastatur-Event-Handler
        /// </summary>
        /// <param name="on"></param>
        public void OnChangeHookManager(bool on)
        {
            // true subscribes HookManager_KeyDown to the global hook's KeyDown event and false
            // unsubscribes it. Hotkeys only work while the handler is subscribed.
            if (on)
            {
                CommonUIHelper.UserActivityMonitor.HookManager.KeyDown += HookManager_KeyDown;
            }
            else
            {
                CommonUIHelper.UserActivityMonitor.HookManager.KeyDown -= HookManager_KeyDown;
            }
        }

        #endregion



        #region Optionen Event-Handler

        /// <summary>
        /// Gibt das Symbol im Systemtray an
        /// </summary>
        /// <param name="sysTrayIcon">Try-Icon</param>
        public void OnChangeSysTrayIcon(SysTrayIconNotificationTypes sysTrayIcon)
        {
        }

        /// <summary>
        /// LiveSearch wird aus-/eingebendet
        /// </summary>
        /// <param name="hide">True - ausblenden, False - einblenden</param>
        public void OnChangeHideLiveSearch(bool hide)
        {
            // If the navigation panel has not been created yet, the new value is not applied
            // anywhere by this method.
            if (m_NavigationControl != null)
            {
                m_NavigationControl.HideLiveSearch = hide;
            }
        }

        /// <summary>
        /// Globales Design wird umgestellt
        /// </summary>
        /// <param name="style">Style</param>
        public void OnChangeColorStyle(eStyle style)
        {
            // Changes the global style first. The menu, toolbar and administration bars are then
            // refreshed so that they redraw in the new style straight away.
            StyleManager.ChangeStyle(style, Color.Empty);
            barMenu.Refresh();
            barToolbar.Refresh();
            barAdministration.Refresh();
        }

        /// <summary>
        /// Schreibschriftart wurde geändert
        /// </summary>
        /// <param name="font">Font</param>
        public void OnChangeNavigationFont(Font font)
        {
            // Refresh is called after the new font is set so that the navigation tree redraws with
            // it at once.
            advTree1.Font = font;
            advTree1.Refresh();
        }

        /// <summary>
        /// Antialias Schreibschriftart [ein-/aus]
        /// </summary>
        /// <param name="on">Ein-/Aus</param>
        public void OnChangeNavigationAntiAlias(bool on)
        {
            // As with the font, the tree is refreshed so that the new anti-alias setting shows
            // without waiting for another repaint.
            advTree1.AntiAlias = on;
            advTree1.Refresh();
        }

        /// <summary>
        /// Ein-/Ausblenden der Statusbar
        /// </summary>
        /// <param name="hide"></param>
        public void OnChangeStatusBar(bool hide)
        {
            // The parameter means "hide", so it is inverted to get Visible.
            statusStrip1.Visible = !hide;
        }

        #endregion



        #region MenuItem - Event-Handler

        private void buttonItemUpgrade_Click(object sender, EventArgs e)
        {
            // The current environment is re-initialised only when the migration wizard ends with
            // OK. Any other result leaves the form unchanged.
            UpgradeHelper2012.MigrationWizard MigrationWizardDlg = new UpgradeHelper2012.MigrationWizard();
            if (MigrationWizardDlg.ShowDialog() == DialogResult.OK)
            {
                InitializeCurrentEnvironment();
            }
        }

        #endregion



        #region StatusStrip - Event-Handler

        /// <summary>
        /// Status-Meldungen anzeigen
        /// </summary>
        public void RefreshMessages()
        {
            // If the messages panel does not exist yet, it is opened only when the layout setting
            // asks for status messages in a window. If the panel exists, its list is just
            // reloaded.
            if (m_MessagesControl == null)
            {
                if (CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ShowStatusMessagesInWindow)
                {
                    ShowMessages();
                }
            }
            else
            {
                m_MessagesControl.RefreshList();
            }
        }

        /// <summary>
        /// Ein-/Ausschalten vom Off-Line Modus
        /// </summary>
        /// <param name="offline">True - Ein, False - Aus</param>
        public void SwitchOfflineMode(bool offline)
        {
            // The wait cursor stays on while controls are switched and, when going online, while
            // changes are saved and the tree is rebuilt. It is reset to the default cursor at the
            // end.
            Cursor = Cursors.WaitCursor;

            // The offline drop-down in the status strip is visible only while offline. The buttons
            // for assigned security groups, users and security are enabled only while online.
            toolStripDropDownButtonOffline.Alignment = ToolStripItemAlignment.Right;
            toolStripDropDownButtonOffline.Visible = offline;
            buttonItemAssignedSecurityGroups.Enabled = !offline;
            buttonItemUsers.Enabled = !offline;
            buttonItemSecurity.Enabled = !offline;

            if (offline)
            {
                // The command text doubles as the mode flag: commandOffline_Executed compares it
                // with Command_SwitchToOffline to decide which way to switch.
                commandOffline.Text = Resources.Command_SwitchToOnline;
                // Login type, upgrade and import are disabled here when going offline. The online
                // branch does not change them.
                buttonItemLoginType.Enabled = false;
                buttonItemUpgrade.Enabled = false;
                commandImport.Enabled = false;
            }
            else
            {
                // Going online restores global security, writes the changes made while offline
                // back through SaveOfflineChanges, then rebuilds the tree so that it shows the
                // saved state.
                commandOffline.Text = Resources.Command_SwitchToOffline;
                SetGlobalSecurity();
                CloudAdminCommon.Access.DataAccessor.SaveOfflineChanges();
                RefreshTree();
            }

            // ToolBar-Button-Tooltip updaten
            buttonItemOffline2.Tooltip = commandOffline.Text.Replace("&", string.Empty);

            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Off-Line Modus konfigurieren
        /// </summary>
        private void toolStripMenuItemOfflineConfigure_Click(object sender, EventArgs e)
        {
            // Any running reconnect timer is stopped before the dialog opens, so no reconnect
            // attempt starts while the interval is being configured.
            if (timeOfflineReconnect.Enabled)
            {
                timeOfflineReconnect.Stop();
            }

            OfflineReconnectDialog TheOfflineReconnectDialog = new OfflineReconnectDialog();

            DialogResult result = TheOfflineReconnectDialog.ShowDialog();

            // The timer is restarted, with the interval from the dialog, only when the dialog
            // returns Yes. Any other result leaves automatic reconnecting switched off.
            if (result == DialogResult.Yes)
            {
                timeOfflineReconnect.Enabled = true;
                timeOfflineReconnect.Interval = TheOfflineReconnectDialog.ReconnectInterval;
                timeOfflineReconnect.Start();
            }
        }

        private void timeOfflineReconnect_Tick(object sender, EventArgs e)
        {
            // Each tick starts the background reconnect attempt; a tick that arrives while the
            // previous attempt is still running is skipped.
            if (!backgroundWorkerOfflineReconnect.IsBusy)
            {
                backgroundWorkerOfflineReconnect.RunWorkerAsync();
            }
        }

        /// <summary>
        /// e.Result is the bool stored by backgroundWorkerOfflineReconnect_DoWork. When it is true,
        /// the timer stops, a notice is shown and the form switches back to online mode. When it is
        /// false, the timer keeps running, so the next tick starts another attempt.
        /// </summary>
        private void backgroundWorkerOfflineReconnect_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if ((bool)e.Result == true)
            {
                timeOfflineReconnect.Stop();
                DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(this.Text, eTaskDialogIcon.Report, Resources.OfflineReconnect_DatabaseAvailable_Header, Resources.OfflineReconnect_DatabaseAvailable_Info, eTaskDialogButton.Ok));
                SwitchOfflineMode(false);
            }
        }

        private void backgroundWorkerOfflineReconnect_DoWork(object sender, DoWorkEventArgs e)
        {
            // This runs on the worker thread. The reconnect result is passed back to the completed
            // handler through e.Result.
            e.Result = CloudAdminCommon.Access.DataAccessor.TryReconnectFromOffline();
        }

        #endregion



        #region ToolBar - Event-Handler

        /// <summary>
        /// Each toolbar button only opens the matching panel. The tab, hotkey and command paths use
        /// the same Show methods.
        /// </summary>
        private void buttonItemToolbarOverview_Click(object sender, EventArgs e)
        {
            ShowOverview();
        }

        private void buttonItemToolbarStatusMessages_Click(object sender, EventArgs e)
        {
            ShowMessages();
        }

        private void buttonItemToolbarComponentsCheck_Click(object sender, EventArgs e)
        {
            ShowComponentsCheck();
        }

        private void buttonItemToolbarNavigation_Click(object sender, EventArgs e)
        {
            ShowNavigation();
        }

        /// <summary>
        /// The connections submenu is rebuilt each time the drop-down opens, starting from the
        /// connections root folder, so it always shows the current tree.
        /// </summary>
        private void buttonItemToolbarNavigation_PopupOpen(object sender, PopupOpenEventArgs e)
        {
            BuildConnectionsMenu(buttonItemToolbarNavigation, CloudAdminCommon.Access.DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections));
        }

        /// <summary>
        /// The favorites submenu is rebuilt in the same way each time it opens, starting from the
        /// favorites root folder.
        /// </summary>
        private void buttonItemToolbarFavorites_PopupOpen(object sender, PopupOpenEventArgs e)
        {
            BuildFavoritesMenu(buttonItemToolbarFavorites, CloudAdminCommon.Access.DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FavoritesFolder));
        }

        /// <summary>
        /// Recursively fills startMenuItem with the children of startBaseItem that pass the
        /// "_Read_" security check. Existing entries are cleared first, so rebuilding does not
        /// duplicate entries. Child folders become submenus and other children become clickable
        /// entries. For example, if folder A holds connection B and an unreadable folder C, A's
        /// submenu lists only B.
        /// </summary>
        private void BuildConnectionsMenu(ButtonItem startMenuItem, IBaseItem startBaseItem)
        {
            startMenuItem.SubItems.Clear();

            if (startBaseItem == null)
            {
                return;
            }

            // If the start item itself fails the read check, the menu stays empty even when some
            // of its children would pass.
            if (!CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(startBaseItem.ItemId, "_Read_"))
            {
                return;
            }

            foreach (IBaseItem baseItem in DataAccessor.BaseItemGetChilds(startBaseItem.ItemId))
            {
                // An unreadable child is left out together with its whole subtree, because the
                // recursion only continues for children added here.
                if (CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(baseItem.ItemId, "_Read_"))
                {
                    ButtonItem menuItem = new ButtonItem();
                    menuItem.Text = baseItem.Text;
                    menuItem.Tag = baseItem.ItemId;
                    menuItem.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16(baseItem.ImageId);

                    // Folders only get submenus and no click handler. Other node types get
                    // menuItemConnection_Click, with the item id kept in Tag.
                    if (baseItem.NodeTypeId == BaseIds.NodeTypeIds.FolderConnections)
                    {
                        BuildConnectionsMenu(menuItem, baseItem);
                    }
                    else
                    {
                        menuItem.Click += new EventHandler(menuItemConnection_Click);
                    }

                    startMenuItem.SubItems.Add(menuItem);
                }
            }
        }

        /// <summary>
        /// Recursively fills startMenuItem from a favorites folder. Entries are cleared first.
        /// Favorites folders become submenus. Every other child is treated as a link, and its
        /// ExternalId holds the Guid of the item it points to. No security check is made in this
        /// method.
        /// </summary>
        private void BuildFavoritesMenu(ButtonItem startMenuItem, IBaseItem startBaseItem)
        {
            startMenuItem.SubItems.Clear();

            if (startBaseItem == null)
            {
                return;
            }

            ButtonItem menuItem;
            foreach (IBaseItem baseItem in DataAccessor.BaseItemGetChilds(startBaseItem.ItemId))
            {
                menuItem = new ButtonItem();

                if (baseItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesFolder)
                {
                    menuItem.Text = baseItem.Text;
                    menuItem.Tag = baseItem.ItemId;
                    menuItem.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16(baseItem.ImageId);
                    BuildFavoritesMenu(menuItem, baseItem);

                    startMenuItem.SubItems.Add(menuItem);
                }
                else
                {
                    // ExternalId must be a GUID string. new Guid throws on null or malformed text,
                    // and the exception is not caught in this method.
                    IBaseItem linkItem = DataAccessor.BaseItemGet(new Guid(baseItem.ExternalId));

                    // When the target item no longer exists, the entry still appears. It shows the
                    // not-found text and the deleted image, has Guid.Empty in Tag and has no click
                    // handler.
                    if (linkItem == null)
                    {
                        menuItem.Text = Resources.LinkItemNotFound;
                        menuItem.Tag = Guid.Empty;
                        menuItem.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16(BaseIds.ImageIds.Deleted);
                    }
                    else
                    {
                        // A resolved link shows the target's own text and image, and it is the
                        // target's id, not the link's, that goes into Tag.
                        menuItem.Text = linkItem.Text;
                        menuItem.Tag = linkItem.ItemId;
                        menuItem.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16(linkItem.ImageId);
                        menuItem.Click += new EventHandler(menuItemFavorites_Click);
                    }

                    startMenuItem.SubItems.Add(menuItem);
                }
            }
        }

        /// <summary>
        /// The current command text selects the direction. When the text is the switch-to-offline
        /// label, the user must confirm with Yes before SwitchToOffline is called; any other answer
        /// does nothing. Otherwise the form is already offline, and the reconnect configuration
        /// dialog opens.
        /// </summary>
        private void commandOffline_Executed(object sender, EventArgs e)
        {
            if (commandOffline.Text == Resources.Command_SwitchToOffline) // Wechsel in off-line Modus
            {
                eTaskDialogResult dr = DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(ProgramName.Fullname,
                    eTaskDialogIcon.Help, Resources.OfflineMode_Title, Resources.OfflineMode_SwitchToOffline, eTaskDialogButton.Yes | eTaskDialogButton.No));

                if (dr != eTaskDialogResult.Yes)
                {
                    return;
                }

                CloudAdminCommon.Access.DataAccessor.SwitchToOffline();
            }
            else
            {
                // Off-Line Konfigurieren
                toolStripMenuItemOfflineConfigure_Click(null, null);
            }
        }

        #endregion



        #region ButtonItem => Neue Verbindung - Event-Handler

        /// <summary>
        /// Dropdown an der Mausposition öffnen
        /// </summary>
        private void buttonItemBarNew_Click(object sender, EventArgs e)
        {
            // The drop-down opens at the current screen position of the mouse pointer instead of
            // under the button.
            buttonItemBarNew.Popup(MousePosition);
        }

        #endregion



        #region ButtonItem - Login-Methode ändern - Event-Handler

        /// <summary>
        /// Each login type button passes its own auth type to ChangeLoginMethod, which decides
        /// whether anything changes.
        /// </summary>
        private void buttonItemLoginTypeUsernamePwd_Click(object sender, EventArgs e)
        {
            ChangeLoginMethod(selbeTixAuthType.SELBETIX_AUTH_USER_PASSWORD);
        }

        private void buttonItemLoginTypeWindowsAccount_Click(object sender, EventArgs e)
        {
            ChangeLoginMethod(selbeTixAuthType.SELBETIX_AUTH_WINDOWS);
        }

        /// <summary>
        /// Does something only when the requested auth type differs from the current one; otherwise
        /// only the check marks are re-synchronised. After the user confirms, it builds the new
        /// login, stores settings and restarts the application. Cancelling a dialog, a false result
        /// from ChangeLoginPwdBefore and a NewLogin result all return early, without
        /// ChangeLoginPwdAfter and without a restart. Exceptions are logged and also lead to a
        /// restart.
        /// </summary>
        private void ChangeLoginMethod(selbeTixAuthType val)
        {
            // Read current setting
            selbeTixAuthType selbeTixAuthTypeCurrent = ((selbeTixIdentity)selbeTixUser.GetUserIdentity()).selbeTixAuthType;
            // A current type of NONE is treated as Windows. So choosing Windows when no type is
            // set counts as no change and only resets the buttons.
            if (selbeTixAuthTypeCurrent == selbeTixAuthType.SELBETIX_AUTH_NONE)
            {
                selbeTixAuthTypeCurrent = selbeTixAuthType.SELBETIX_AUTH_WINDOWS;
            }

            if (val != selbeTixAuthTypeCurrent)
            {
                if (DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(
                    "Connection Suite", eTaskDialogIcon.WarningShield, Resources.LoginMethod_ChangeTitle, Resources.LoginMethod_ChangeMode,
                    eTaskDialogButton.Yes | eTaskDialogButton.No)) == eTaskDialogResult.Yes)
                {
                    try
                    {
                        // When ChangeLoginPwdBefore returns false, the change stops before any
                        // login dialog opens.
                        if (!DataAccessor.ChangeLoginPwdBefore())
                        {
                            return;
                        }

                        if (val == selbeTixAuthType.SELBETIX_AUTH_WINDOWS)
                        {
                            DialogChangeLoginUser DialogChangeLoginUser = new DialogChangeLoginUser(val);
                            if (DialogChangeLoginUser.ShowDialog() != DialogResult.OK)
                            {
                                return;
                            }

                            selbeTixIdentity newSELBETIXIdentity;
                            selbeTixPrincipal newSELBETIXPrincipal = null;

                            //Benutzer: aktuell angemeldeter Benutzer
                            if (DialogChangeLoginUser.checkBoxIntegrated.Checked == true)
                            {
                                // With integrated login, the identity is created for the current
                                // Windows account, and vSecureIT2 is initialised without
                                // impersonation.
                                newSELBETIXIdentity = new selbeTixIdentity(true);
                                vSecureIT2.Initialize();
                                newSELBETIXPrincipal = new selbeTixPrincipal(newSELBETIXIdentity);
                            }
                            //Benutzer: angegebener Benutzer
                            else
                            {
                                ImpersonateUser iu = null;
                                // The domain chosen in the combo box is used only when the typed
                                // user name contains neither '@' nor '\'.
                                DsDomainTrust DomainInfo = (DsDomainTrust)DialogChangeLoginUser.comboBoxDomain.SelectedItem;
                                try
                                {
                                    string userDomain;
                                    string userUser;

                                    if (DialogChangeLoginUser.textBoxUser.Text.IndexOf("@") < 0 && DialogChangeLoginUser.textBoxUser.Text.IndexOf("\\") < 0)
                                    {
                                        if (DomainInfo.DnsDomainName.EndsWith("(local)"))
                                        {
                                            userDomain = Environment.MachineName;
                                            iu = new ImpersonateUser(DialogChangeLoginUser.textBoxUser.Text, DialogChangeLoginUser.textBoxPassword.Text);
                                        }
                                        else
                                        {
                                            userDomain = DomainInfo.DnsDomainName;
                                            iu = new ImpersonateUser(DialogChangeLoginUser.textBoxUser.Text + "@" + DomainInfo.DnsDomainName, DialogChangeLoginUser.textBoxPassword.Text);
                                        }
                                        userUser = DialogChangeLoginUser.textBoxUser.Text;
                                    }
                                    else
                                    {
                                        //Domain
                                        bool isUPN;
                                        // A qualified name is split by HelperUser, which also
                                        // reports whether it is a UPN. userUser starts as the full
                                        // typed text.
                                        userDomain = HelperUser.GetDomainWithoutUser(DialogChangeLoginUser.textBoxUser.Text, out isUPN);
                                        userUser = DialogChangeLoginUser.textBoxUser.Text;
                                        if (isUPN == false)
                                        {
                                            //Domain
                                            foreach (DsDomainTrust domainLoop in DialogChangeLoginUser.comboBoxDomain.Items)
                                            {
                                                // For a name that is not a UPN, the domain part is
                                                // compared with each NetBIOS name in the combo box,
                                                // ignoring case. For example, "example" matching an
                                                // entry whose DNS name is "example.org" turns the
                                                // login into "<name>@example.org". If nothing
                                                // matches, userDomain and userUser stay as they
                                                // were.
                                                if (string.Compare(domainLoop.NetbiosDomainName, userDomain, true) == 0)
                                                {
                                                    userDomain = domainLoop.DnsDomainName;
                                                    userUser = HelperUser.GetUserWithoutDomain(userUser) + "@" + userDomain;
                                                    break;
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // A UPN whose domain ends with the literal checked
                                            // here is handled as a local account: the machine name
                                            // becomes the domain and the user name loses its
                                            // domain part.
                                            if (userDomain.ToLower().EndsWith("domain.local"))
                                            {
                                                userDomain = Environment.MachineName;
                                                userUser = HelperUser.GetUserWithoutDomain(userUser);
                                            }
                                        }

                                        // Impersonation uses the possibly qualified name. The name
                                        // is then reduced to its bare form for the identity built
                                        // below.
                                        iu = new ImpersonateUser(userUser, DialogChangeLoginUser.textBoxPassword.Text);
                                        userUser = HelperUser.GetUserWithoutDomain(userUser);
                                    }

                                    //ImpersonateUser
                                    iu.Impersonate();

                                    //Create user identity
                                    newSELBETIXIdentity = new selbeTixIdentity(selbeTixAuthType.SELBETIX_AUTH_WINDOWS, true, userUser, userDomain, DialogChangeLoginUser.textBoxPassword.Text);
                                    newSELBETIXPrincipal = new selbeTixPrincipal(newSELBETIXIdentity);

                                    // vSecureIT2 is initialised between Impersonate and Undo, so
                                    // it runs under the impersonated account.
                                    vSecureIT2.Initialize();

                                    iu.Undo();

                                    // The new principal is assigned to the current thread only
                                    // after impersonation has been undone.
                                    Thread.CurrentPrincipal = newSELBETIXPrincipal;
                                }
                                catch (Exception exception)
                                {
                                    // Any failure in the explicit-account path is logged and the
                                    // application restarts. The return prevents the code below
                                    // from running with an incomplete identity.
                                    MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.LoginMethod_ChangeMode_Error, exception);
                                    RestartApp();
                                    return;
                                }
                            }

                            // NewLogin shows a warning and stops without restarting.
                            // RestartApplication restarts at once. Any other result goes on to set
                            // the user id and clear the stored UP-Config.
                            ChangeLoginUserResult changeLoginUserResult = CloudAdminCommon.Access.DataAccessor.ChangeLoginUser(newSELBETIXIdentity.FullName, newSELBETIXPrincipal, false);
                            switch (changeLoginUserResult)
                            {
                                case ChangeLoginUserResult.NewLogin:
                                    DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.WarningShield, Resources.UserUpdate_Title, Resources.UserUpdate_AlreadyExists, eTaskDialogButton.Ok));
                                    return;

                                case ChangeLoginUserResult.RestartApplication:
                                    RestartApp();
                                    return;
                            }

                            CloudAdminCommon.Access.DataAccessor.SetUserIdByName(newSELBETIXIdentity.FullName);

                            // Delete stored UP-Config
                            InternalSettings internalSettingsClear = ConfigDataAccessor.InternalSettings;
                            internalSettingsClear.UPConfig = string.Empty;
                            ConfigDataAccessor.InternalSettings = internalSettingsClear;
                        }
                        else if (val == selbeTixAuthType.SELBETIX_AUTH_USER_PASSWORD)
                        {
                            DialogChangeLoginUser DialogChangeLoginUser = new DialogChangeLoginUser(val);
                            if (DialogChangeLoginUser.ShowDialog() != DialogResult.OK)
                            {
                                return;
                            }

                            // For username/password login, no principal is passed, and the third
                            // argument is true, unlike the Windows branch.
                            ChangeLoginUserResult changeLoginUserResult = CloudAdminCommon.Access.DataAccessor.ChangeLoginUser(DialogChangeLoginUser.Username, null, true);
                            switch (changeLoginUserResult)
                            {
                                case ChangeLoginUserResult.NewLogin:
                                    DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.WarningShield, Resources.UserUpdate_Title, Resources.UserUpdate_AlreadyExists, eTaskDialogButton.Ok));
                                    return;

                                case ChangeLoginUserResult.RestartApplication:
                                    RestartApp();
                                    return;
                            }

                            CloudAdminCommon.Access.DataAccessor.SetUserIdByName(DialogChangeLoginUser.Username);

                            // vSecureIT2 is initialised with the entered credentials only after
                            // the login user and user id have been set.
                            vSecureIT2.InitializeWithUserPwd(DialogChangeLoginUser.Username, DialogChangeLoginUser.Password);

                            // Store UP-Config
                            InternalSettings internalSettings = ConfigDataAccessor.InternalSettings;
                            // The byte array returned by vSecureIT2.SetClearTextPassword is stored
                            // in UPConfig as a Base64 string. The Windows branch empties this
                            // setting again.
                            internalSettings.UPConfig = Convert.ToBase64String(vSecureIT2.SetClearTextPassword(DialogChangeLoginUser.Username));
                            ConfigDataAccessor.InternalSettings = internalSettings;

                            // These profile values are changed only in the username/password
                            // branch. They are persisted by the SaveProfile call below.
                            ProfileAccessor.Profile.LastLoginDomain = string.Empty;
                            ProfileAccessor.Profile.LastLoginType = 1;
                            ProfileAccessor.Profile.LastLoginUsername = DialogChangeLoginUser.Username;
                            ProfileAccessor.Profile.LastLoginIntegrated = false;
                        }

                        // Both successful branches end here. The profile is saved before
                        // RestartApp so that the new values are available after the restart.
                        DataAccessor.ChangeLoginPwdAfter();

                        ProfileAccessor.SaveProfile();

                        RestartApp();
                    }
                    catch (Exception exception)
                    {
                        // Any exception thrown after confirmation is logged with the login-change
                        // title, and the application restarts.
                        MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.LoginMethod_ChangeTitle, Resources.LoginMethod_ChangeMode_Error, exception);
                        RestartApp();
                    }
                }
            }
            else
            {
                SetLoginMethodButtons();
            }
        }

        /// <summary>
        /// Clears both check marks and then sets exactly one. Any auth type other than
        /// USER_PASSWORD, including NONE, shows as Windows account, in line with ChangeLoginMethod.
        /// </summary>
        private void SetLoginMethodButtons()
        {
            buttonItemLoginTypeWindowsAccount.Checked = false;
            buttonItemLoginTypeInternalUser.Checked = false;

            if (((selbeTixIdentity)selbeTixUser.GetUserIdentity()).selbeTixAuthType == selbeTixAuthType.SELBETIX_AUTH_USER_PASSWORD)
            {
                buttonItemLoginTypeInternalUser.Checked = true;
            }
            else
            {
                buttonItemLoginTypeWindowsAccount.Checked = true;
            }
        }

        #endregion


        #region Command instances - Event-Handler

        /// <summary>
        /// Each command handler only opens the matching log or panel; the event arguments are not
        /// used.
        /// </summary>
        private void commandChangeLog_Executed(object sender, EventArgs e)
        {
            ShowChangeLog();
        }

        private void commandSecurityLog_Executed(object sender, EventArgs e)
        {
            ShowSecurityLog();
        }

        private void commandErrorLog_Executed(object sender, EventArgs e)
        {
            ShowErrorLog();
        }

        private void commandConnectionHistory_Executed(object sender, EventArgs e)
        {
            ShowHistory();
        }

        private void commandQuickConnect_Executed(object sender, EventArgs e)
        {
            ShowQuickConnect();
        }

        private void commandLogbook_Executed(object sender, EventArgs e)
        {
            ShowLogbook();
        }

        #endregion


        #region Hilfe - Event-Handler

        /// <summary>
        /// Online-Hilfe anzeigen
        /// </summary>
        private void commandHelp_Executed(object sender, EventArgs e)
        {
            HelpFileCaller.OpenHelpFile();
        }

        /// <summary>
        /// Webseite im Browser anzeigen
        /// </summary>
        private void buttonItemSupport_Click(object sender, EventArgs e)
        {
            // The support page opens as a tab inside the application through OpenUrlInTab, not in
            // an external browser.
            OpenUrlInTab(Resources.SupportForumUrl, Resources.SupportForumTitle);
        }

        /// <summary>
        /// Webseite im Browser anzeigen
        /// </summary>
        private void buttonItemOrderLicense_Click(object sender, EventArgs e)
        {
            OpenUrlInTab(Resources.OrderLicenseUrl, Resources.OrderLicenseTitle);
        }

        private void buttonItemCheckForUpdates_Click(object sender, EventArgs e)
        {
            CheckUpdate();
        }

        /// <summary>
        /// Downloads a text from the configured update link and opens that text as a URL in a tab.
        /// The download is synchronous, so the form waits for it. Any exception shows the
        /// update-check-failed dialog instead.
        /// </summary>
        private void OpenUpdateLink()
        {
            try
            {
                WebClient wc = new WebClient();
                string str = wc.DownloadString(Resources.UpdateLinkUrl);

                OpenUrlInTab(str, Resources.UpdateAvailableTitle);
            }
            catch (Exception)
            {
                DevComponents.DotNetBar.TaskDialog.Show(this, new DevComponents.DotNetBar.TaskDialogInfo("Connection Suite",
                    eTaskDialogIcon.WarningShield, Resources.UpdateCheckFailedTitle, Resources.UpdateCheckFailedDetails, eTaskDialogButton.Ok));
            }
        }
        #endregion


        #region Support-Methods - Otherstuff

        /// <summary>
        /// Oeffnet Url im Ergebnisfenster
        /// </summary>
        /// <param name="url">url</param>
        /// <param name="title">titel</param>
        private void OpenUrlInTab(string url, string title)
        {
            // Opens the URL as an HTTP connection in a tab. It uses a new base item carrying the
            // fixed help-link id and the given title, with auto-size on. Any exception from
            // building or connecting is swallowed, so a failed call shows nothing.
            try
            {
                ConnectionParameter DefaultConnectionParameter = new ConnectionParameter();
                DefaultConnectionParameter.Protocol = ConnectionProtocols.HTTP;
                DefaultConnectionParameter.ConnectionProperties = new ConnectionProperties();
                DefaultConnectionParameter.ConnectionProperties.Destination = url;
                DefaultConnectionParameter.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();
                DefaultConnectionParameter.BaseItem.ItemId = CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_HELPLINKS;
                DefaultConnectionParameter.BaseItem.Text = title;
                DefaultConnectionParameter.DisplayProperties = new DisplayProperties();
                DefaultConnectionParameter.DisplayProperties.ShowInTab = true;
                DefaultConnectionParameter.DisplayProperties.AutoSize = true;
                DefaultConnectionParameter.ConnPlace = ConnectionPlace.Tab;
                ConnectionManagerAccessor.ConnectionManager.Connect(DefaultConnectionParameter);
            }
            catch (Exception)
            {
            }
        }

        #endregion

        #region EnvironmentPasswordProtection
        /// <summary>
        /// Umschaltung in den Modus Passwort geschuetzte Speicherung
        /// </summary>
        private void buttonItemProtModeEnvironmentPwd_Click(object sender, EventArgs e)
        {
            // Each protection-mode button returns when the environment already uses that mode, so
            // ChangeProtectionMode only runs for an actual change.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.EnvironmentPassword)
            {
                return;
            }
            ChangeProtectionMode(EnvironmentProtectionTypes.EnvironmentPassword);
        }

        /// <summary>
        /// Umschaltung in den Modus Windows-Konto (empfohlen)
        /// </summary>
        private void buttonItemProtModeWindowsAccount_Click(object sender, EventArgs e)
        {
            // Same check for the Windows account mode: choosing the current mode again does
            // nothing.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.WindowsAccount)
            {
                return;
            }
            ChangeProtectionMode(EnvironmentProtectionTypes.WindowsAccount);
        }

        /// <summary>
        /// Umschaltung in den Modus Benutzername und Datenbank-Passwort
        /// </summary>
        private void buttonItemProtModeUsernamePwd_Click(object sender, EventArgs e)
        {
            // Same check for username and database password protection.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.UsernamePassword)
            {
                return;
            }
            ChangeProtectionMode(EnvironmentProtectionTypes.UsernamePassword);
        }

        /// <summary>
        /// Umschaltung in den Modus Standard
        /// </summary>
        private void buttonItemProtModeStandardPwd_Click(object sender, EventArgs e)
        {
            // Same check for the standard protection mode.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection == EnvironmentProtectionTypes.StandardPassword)
            {
                return;
            }
            ChangeProtectionMode(EnvironmentProtectionTypes.StandardPassword);
        }
        #endregion
    }
}
