/*
 * Sets localized texts, images and tooltips on the main window's menus, toolbars, command objects
 * and tray icon, and rebuilds the navigation tree from the data layer. BuildNavigationTree
 * disables the menus and tree, restores expansion and selection either from the live tree
 * (refresh) or from saved settings (full build), loads root items, marks items with invalid
 * credentials, creates the nodes, then starts tooltip creation on a background worker.
 * commandRefresh_Executed and RefreshTree both lead to a refresh-only rebuild, guarded by
 * m_BuildNavigationTreeActive. The properties and multi-edit handlers collect node ids, check
 * them, and open CustomPropertiesDialog for either one item or a list of ids.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.AdvTree;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Security;
using CloudAdminUI.Dialogs;

namespace CloudAdminConsole {
    public partial class MainForm : Form, IConnectionPanel, IDesktop {
         #region Methods

        /// <summary>
        /// Fills each menu, toolbar and tray entry from the resource strings of the current UI
        /// culture and assigns its 16-pixel image. In these texts an "&amp;" marks the access key,
        /// so it is kept in menu captions and removed wherever the same text serves as a tooltip or
        /// toolbar label, where it would otherwise show literally.
        /// </summary>
        private void LocalizeControls() {
            // Toolbar buttons
            this.buttonItemFile.Text = Properties.Resources.Menu_File;
            this.buttonItemWindows.Text = Properties.Resources.Menu_Administration;
            this.buttonItemObject.Text = Properties.Resources.Menu_Edit;
            this.buttonItemTools.Text = Properties.Resources.Menu_Tools;
            this.buttonItemUpgrade.Text = Properties.Resources.Menu_Upgrade2012;
            this.buttonItemUpgrade.Image = CloudAdminResources.Images.data_into16;
            this.buttonItemAbout.Text = Properties.Resources.Command_About;
            // The application icon resource is requested at 16 by 16 and converted to a bitmap
            // because the button's Image property takes an Image, not an Icon.
            this.buttonItemAbout.Image = new Icon(Properties.Resources.app, new Size(16, 16)).ToBitmap();

            // In an XML environment the offline switch is hidden and keeps its designer text. For
            // every other environment type the command and its second button share one caption.
            if (EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML) {
                commandOffline.Visible = false;
            } else {
                commandOffline.Text = Properties.Resources.Command_SwitchToOffline;
                this.buttonItemOffline2.Text = commandOffline.Text;
                // The tooltip is that caption with every "&" removed, so a caption such as "&Go"
                // becomes "Go".
                this.buttonItemOffline2.Tooltip = commandOffline.Text.Replace("&", String.Empty);
            }

            this.buttonItemProtectionMode.Text = Properties.Resources.Command_ProtectionMode;

            this.buttonItemCheckForUpdates.Text = Properties.Resources.CheckForUpdatesTitle;

            // The offline images are assigned whatever the environment type, so the hidden command
            // still carries its image.
            toolStripDropDownButtonOffline.Image = CloudAdminResources.Images.data_down16;
            commandOffline.Image = CloudAdminResources.Images.data_down16;
            toolStripMenuItemOfflineConfigure.Text = Properties.Resources.Command_OfflineConfigureConnect;
            toolStripMenuItemOfflineConfigure.Image = CloudAdminResources.Images.data_refresh16;

            // The tray icon uses the application icon, and its hover text is the full program
            // name.
            notifyIcon1.Icon = Properties.Resources.app;
            notifyIcon1.Text = ProgramName.Fullname;
            toolStripMenuItemFavorites.Text = Properties.Resources.NotifyIcon_Favorites;
            toolStripMenuItemConnections.Text = Properties.Resources.NotifyIcon_Connections;
            toolStripMenuItemExApp.Text = Properties.Resources.NotifyIcon_ExApp;
            toolStripMenuItemExit.Text = Properties.Resources.NotifyIcon_Exit;
            toolStripMenuItemOpen.Text = Properties.Resources.NotifyIcon_Open;
            toolStripMenuItemExit.Image = Properties.Resources.exit16;
            toolStripMenuItemQuickConnect.Text = Properties.Resources.NotifyIcon_QuickConnect;
            toolStripMenuItemConnections.Image = CloudAdminResources.Images.earth16;
            toolStripMenuItemFavorites.Image = CloudAdminResources.Images.star_yellow16;
            toolStripMenuItemExApp.Image = CloudAdminResources.Images.application_network16;
            toolStripMenuItemQuickConnect.Image = CloudAdminResources.Images.magic_wand16;

            // Tooltips drop the access-key marker. For properties, export and import the trailing
            // "..." is removed as well, so a text "&Export..." yields the tooltip "Export".
            this.buttonItemBarCopy.Tooltip = Properties.Resources.Command_Copy.Replace("&", String.Empty);
            this.buttonItemBarCut.Tooltip = Properties.Resources.Command_Cut.Replace("&", String.Empty);
            this.buttonItemBarDelete.Tooltip = Properties.Resources.Command_Delete.Replace("&", String.Empty);
            this.buttonItemBarEdit.Tooltip = Properties.Resources.Command_Properties.Replace("&", String.Empty).Replace("...", String.Empty);
            this.buttonItemBarExport.Tooltip = Properties.Resources.Command_Export.Replace("&", String.Empty).Replace("...", String.Empty);
            this.buttonItemBarHelp.Tooltip = Properties.Resources.Command_Help.Replace("&", String.Empty);
            this.buttonItemBarImport.Tooltip = Properties.Resources.Command_Import.Replace("&", String.Empty).Replace("...", String.Empty);
            this.buttonItemBarNew.Tooltip = Properties.Resources.Command_New.Replace("&", String.Empty);
            this.buttonItemBarPaste.Tooltip = Properties.Resources.Command_Paste.Replace("&", String.Empty);
            this.buttonItemBarRefresh.Tooltip = Properties.Resources.Command_Refresh.Replace("&", String.Empty);
            // These two captions are assembled rather than read whole: an "&" prefix makes the
            // first letter the access key and "..." is appended, so a title "Forum" becomes
            // "&Forum...".
            this.buttonItemSupport.Text = "&" + Properties.Resources.SupportForumTitle + "...";
            this.buttonItemOrderLicense.Text = "&" + Properties.Resources.OrderLicenseTitle + "...";

            // Command objects texts
            this.commandNew.Text = Properties.Resources.Command_New;
            // Command captions are assigned exactly as stored, with their access-key markers
            // included.
            this.commandRename.Text = Properties.Resources.Command_Rename;
            this.commandDelete.Text = Properties.Resources.Command_Delete;
            this.commandCut.Text = Properties.Resources.Command_Cut;
            this.commandCopy.Text = Properties.Resources.Command_Copy;
            this.commandPaste.Text = Properties.Resources.Command_Paste;
            this.commandImport.Text = Properties.Resources.Command_Import;
            this.commandExport.Text = Properties.Resources.Command_Export;
            this.commandProperties.Text = Properties.Resources.Command_Properties;
            this.buttonItemContextMultiEdit.Text = Properties.Resources.Command_MultiEdit;
            this.commandEnvironments.Text = Properties.Resources.Command_Environments;
            this.commandExit.Text = Properties.Resources.Command_Exit;
            this.commandRefresh.Text = Properties.Resources.Command_Refresh;
            this.commandHelp.Text = Properties.Resources.Command_Help;
            this.commandFind.Text = Properties.Resources.Command_Find;
            this.commandFind.Image = CloudAdminResources.Images.find16;
            this.buttonItemDefaultProperties.Icon = Properties.Resources.templates;
            this.buttonItemDefaultProperties.Text = Properties.Resources.Command_DefaultProperties;
            this.buttonItemSettings.Text = Properties.Resources.Command_Settings;
            this.buttonItemSecurity.Text = Properties.Resources.Command_Security;
            this.buttonItemAssignedSecurityGroups.Text = Properties.Resources.Command_AssignedSecurityGroups;
            this.buttonItemUsers.Text = Properties.Resources.Command_Users;
            this.buttonItemResetLayout.Text = Properties.Resources.Command_ResetLayout;
            this.buttonItemResetQuickConnect.Text = Properties.Resources.Command_ResetQuickConnect;
            this.buttonItemPortableVersion.Text = Properties.Resources.Command_PortableVersion;
            this.buttonItemSecurityLog.Text = Properties.Resources.Command_SecurityLog;
            this.buttonItemErrorLog.Text = Properties.Resources.Command_ErrorLog;
            this.buttonItemChangeLog.Text = Properties.Resources.Command_ChangeLog;
            this.buttonItemComponentsCheck.Text = Properties.Resources.Command_ComponentsCheck;
            this.buttonItemWindowOverview.Text = Properties.Resources.Command_Overview;
            this.buttonItemWindowNavigation.Text = Properties.Resources.Command_Navigation;
            this.buttonItemWindowMessages.Text = Properties.Resources.Command_Messages;
            this.buttonItemWindowLogbook.Text = Properties.Resources.Command_Logbook;
            this.buttonItemWindowConnectionHistory.Text = Properties.Resources.Command_ConnectionHistory;
            this.buttonItemLoginType.Text = Properties.Resources.Command_LoginType;
            this.buttonItemLoginTypeInternalUser.Text = Properties.Resources.Command_LoginTypeInternalUser;
            this.buttonItemLoginTypeWindowsAccount.Text = Properties.Resources.Command_LoginTypeWindowsAccount;
            // The same image resources are reused for a window's menu item and for its toolbar
            // counterpart, so both show the same picture.
            this.buttonItemPortableVersion.Image = CloudAdminResources.Images.plug_usb16;
            this.buttonItemSecurityLog.Image = CloudAdminResources.Images.document_lock16;
            this.buttonItemErrorLog.Image = CloudAdminResources.Images.scroll_error16;
            this.buttonItemChangeLog.Image = CloudAdminResources.Images.scroll_information16;
            this.buttonItemComponentsCheck.Image = CloudAdminResources.Images.crystal_ball16;
            this.buttonItemWindowOverview.Image = CloudAdminResources.Images.plasma_tv16;
            this.buttonItemWindowNavigation.Image = CloudAdminResources.Images.earth16;
            this.buttonItemWindowMessages.Image = CloudAdminResources.Images.document_warning16;
            this.buttonItemWindowLogbook.Image = CloudAdminResources.Images.scroll2_edit16;
            this.buttonItemWindowConnectionHistory.Image = CloudAdminResources.Images.history16;
            this.buttonItemQuickConnect.Image = CloudAdminResources.Images.magic_wand16;
            this.buttonItemSecurity.Image = CloudAdminResources.Images.users16_2;
            this.buttonItemSettings.Image = CloudAdminResources.Images.preferences16;
            this.buttonItemToolbarOverview.Image = CloudAdminResources.Images.plasma_tv16;
            this.buttonItemToolbarNavigation.Image = CloudAdminResources.Images.earth16;
            this.buttonItemToolbarFavorites.Image = CloudAdminResources.Images.star_yellow16;
            this.buttonItemToolbarStatusMessages.Image = CloudAdminResources.Images.document_warning16;
            this.buttonItemToolbarLogbook.Image = CloudAdminResources.Images.scroll2_edit16;
            this.buttonItemToolbarConnectionHistory.Image = CloudAdminResources.Images.history16;
            this.buttonItemToolbarQuickConnect.Image = CloudAdminResources.Images.magic_wand16;
            this.buttonItemToolbarComponentsCheck.Image = CloudAdminResources.Images.crystal_ball16;
            this.buttonItemToolbarSecurityLog.Image = CloudAdminResources.Images.document_lock16;
            this.buttonItemToolbarErrorLog.Image = CloudAdminResources.Images.scroll_error16;
            this.buttonItemToolbarChangeLog.Image = CloudAdminResources.Images.scroll_information16;
            // Each toolbar button takes both its tooltip and its caption from the same resource
            // string, with "&" removed from each.
            this.buttonItemToolbarOverview.Tooltip = Properties.Resources.Command_Overview.Replace("&", String.Empty);
            this.buttonItemToolbarNavigation.Tooltip = Properties.Resources.Command_Navigation.Replace("&", String.Empty);
            this.buttonItemToolbarFavorites.Tooltip = Properties.Resources.Command_Favorites.Replace("&", String.Empty);
            this.buttonItemToolbarStatusMessages.Tooltip = Properties.Resources.Command_Messages.Replace("&", String.Empty);
            this.buttonItemToolbarLogbook.Tooltip = Properties.Resources.Command_Logbook.Replace("&", String.Empty);
            this.buttonItemToolbarConnectionHistory.Tooltip = Properties.Resources.Command_ConnectionHistory.Replace("&", String.Empty);
            this.buttonItemToolbarFind.Tooltip = Properties.Resources.Command_Find.Replace("&", String.Empty);
            this.buttonItemToolbarComponentsCheck.Tooltip = Properties.Resources.Command_ComponentsCheck.Replace("&", String.Empty);
            this.buttonItemToolbarSecurityLog.Tooltip = Properties.Resources.Command_SecurityLog.Replace("&", String.Empty);
            this.buttonItemToolbarErrorLog.Tooltip = Properties.Resources.Command_ErrorLog.Replace("&", String.Empty);
            this.buttonItemToolbarChangeLog.Tooltip = Properties.Resources.Command_ChangeLog.Replace("&", String.Empty);
            this.buttonItemToolbarOverview.Text = Properties.Resources.Command_Overview.Replace("&", String.Empty);
            this.buttonItemToolbarNavigation.Text = Properties.Resources.Command_Navigation.Replace("&", String.Empty);
            this.buttonItemToolbarStatusMessages.Text = Properties.Resources.Command_Messages.Replace("&", String.Empty);
            this.buttonItemToolbarQuickConnect.Text = Properties.Resources.Command_QuickConnect.Replace("&", String.Empty);
            this.buttonItemToolbarLogbook.Text = Properties.Resources.Command_Logbook.Replace("&", String.Empty);
            this.buttonItemToolbarConnectionHistory.Text = Properties.Resources.Command_ConnectionHistory.Replace("&", String.Empty);
            this.buttonItemToolbarQuickConnect.Text = Properties.Resources.Command_QuickConnect.Replace("&", String.Empty);
            this.buttonItemToolbarFind.Text = Properties.Resources.Command_Find.Replace("&", String.Empty);
            this.buttonItemToolbarComponentsCheck.Text = Properties.Resources.Command_ComponentsCheck.Replace("&", String.Empty);
            this.buttonItemToolbarSecurityLog.Text = Properties.Resources.Command_SecurityLog.Replace("&", String.Empty);
            this.buttonItemToolbarErrorLog.Text = Properties.Resources.Command_ErrorLog.Replace("&", String.Empty);
            this.buttonItemToolbarChangeLog.Text = Properties.Resources.Command_ChangeLog.Replace("&", String.Empty);
            // Captions for the protection-mode choices under the protection-mode button.
            this.buttonItemProtModeEnvironmentPwd.Text = Properties.Resources.ProtectionMode_EnvironmentPwd;
            this.buttonItemProtModeWindowsAccount.Text = Properties.Resources.ProtectionMode_WindowsAccount;
            this.buttonItemProtModeUsernamePwd.Text = Properties.Resources.ProtectionMode_UsernamePwd;
            this.buttonItemProtModeStandardPwd.Text = Properties.Resources.ProtectionMode_StandardPwd;
            // Like the about icon, the icon resource is scaled to 16 by 16 and converted to a
            // bitmap for the button.
            this.buttonItemDataOptimizer.Image = new Icon(CloudAdminResources.Icons.chart_radar, new Size(16, 16)).ToBitmap();
            this.buttonItemDataOptimizer.Text = Properties.Resources.DataOptimizer;

        }

        /// <summary>
        /// Enables or disables the toolbar, main menu, administration bar, connections context menu
        /// and tree together. BuildNavigationTree calls it with false before it clears and refills
        /// the tree.
        /// </summary>
        private void SetMenuAndToolbarsEnabled(bool enabled) {
            barToolbar.Enabled = enabled;
            barMenu.Enabled = enabled;
            barAdministration.Enabled = enabled;
            contextMenuStripConnections.Enabled = enabled;
            advTree1.Enabled = enabled;
        }

        /// <summary>
        /// Rebuilds the whole tree from the root items. With refreshOnly true, the expansion and
        /// selection of the live tree are carried into the new nodes. With false, they come from
        /// saved settings if the user enabled saving them, otherwise nothing is expanded or
        /// selected.
        /// </summary>
        private void BuildNavigationTree(bool refreshOnly) {
            Cursor = Cursors.WaitCursor;
            // While this flag is set, commandRefresh_Executed and RefreshTree return at once, so a
            // rebuild requested during this one is dropped rather than queued.
            m_BuildNavigationTreeActive = true;
            SetMenuAndToolbarsEnabled(false);

            if (refreshOnly) {
                // Expansion and selection are read before the nodes are cleared further down;
                // afterwards they would be gone. The node Tag holds the item's Guid.
                TreeBuilder.ExpandedNodes = TreeBuilder.ExpandedNodesGet(advTree1.Nodes, null);
                if (advTree1.SelectedNode != null) {
                    TreeBuilder.SelectedNodeId = (Guid)advTree1.SelectedNode.Tag;
                } else {
                    // Guid.Empty stands for "no node selected" throughout this method.
                    TreeBuilder.SelectedNodeId = Guid.Empty;
                }
            } else {
                // On a full build the state comes from the settings store, and only if the
                // matching option is switched on.
                if (ConfigDataAccessor.ApplicationSettings.SaveTreeView) {
                    TreeBuilder.ExpandedNodes = ConfigDataAccessor.InternalSettings.ExpandedNodes;
                } else {
                    TreeBuilder.ExpandedNodes = null;
                }
                if (ConfigDataAccessor.ApplicationSettings.SaveLastSelectedNode) {
                    TreeBuilder.SelectedNodeId = ConfigDataAccessor.InternalSettings.LastSelectedNode;
                } else {
                    TreeBuilder.SelectedNodeId = Guid.Empty;
                }
            }

            // Existing nodes are removed before CreateRootNodes adds the new set, so nodes are not
            // duplicated.
            if (advTree1.Nodes != null) {
                advTree1.Nodes.Clear();
            }
            // Items listed as having invalid credentials get the invalid-credential image on their
            // data item before any node is created from the items.
            List<IBaseItem> rootItems = DataAccessor.GetRootItems();
            if (DataAccessor.InvalidCredPaswords != null && DataAccessor.InvalidCredPaswords.Count > 0) {
                IBaseItem item;
                // Ids that no longer resolve to an item are skipped.
                foreach (Guid id in DataAccessor.InvalidCredPaswords) {
                    item = DataAccessor.BaseItemGet(id);
                    if (item != null) {
                        item.ImageId = ImageIds.Credential_Invalid;
                    }
                }
            }
            // In offline mode the offline user id is set before the nodes are built.
            if (DataAccessor.Offline) {
                DataAccessor.SetOfflineUserId();
            }

            // Nodes are created with the image size from the current profile, and the saved
            // expansion and selection are held in TreeBuilder.
            TreeBuilder.CreateRootNodes(rootItems, advTree1, null, ProfileAccessor.Profile.ImageSize);

            // The selection handler is called directly, with null sender and args, so that it runs
            // for whatever selection the rebuild restored.
            advTree1_SelectionChanged(null, null);

            // The invalid-credential warning appears only on a full build, so a refresh does not
            // repeat it each time.
            if (!refreshOnly && DataAccessor.InvalidCredPaswords != null && DataAccessor.InvalidCredPaswords.Count > 0) {
                TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", (eTaskDialogIcon)7, Properties.Resources.InvalidCredTitle, Properties.Resources.InvalidCredDetails, eTaskDialogButton.Ok));
            }

            // BackgroundWorker.RunWorkerAsync throws InvalidOperationException while the worker is
            // busy, so a new run starts only when m_CreatingTooltips is clear. The form thread's
            // UI culture is passed as the argument for the worker to use.
            if (!m_CreatingTooltips) {
                backgroundWorkerCreateTooltips.RunWorkerAsync(Thread.CurrentThread.CurrentUICulture);
            }
        }

        /// <summary>
        /// Exit command: all shutdown work is left to ExitApp.
        /// </summary>
        private void commandExit_Executed(object sender, EventArgs e) {
            ExitApp();
        }

        /// <summary>
        /// The context-menu entry reuses the toolbar handler, passing null because that handler
        /// reads neither argument.
        /// </summary>
        private void buttonItemContextMultiEdit_Click(object sender, EventArgs e) {
            buttonItemMultiEdit_Click(null, null);
        }

        /// <summary>
        /// Collects the descendants of every selected node, not the selected nodes themselves, and
        /// opens one dialog for all of them.
        /// </summary>
        private void buttonItemMultiEdit_Click(object sender, EventArgs e) {
            List<Guid> ids = new List<Guid>();
            foreach (Node node in SelectedNodes) {
                AddChildIdsForMultiEdit(ref ids, node);
            }
            // When nothing was collected, for example when only leaf nodes are selected, an
            // information message is shown and no dialog opens.
            if (ids.Count == 0) {
                TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", (eTaskDialogIcon)12, CloudAdminResources.Resources.Information, Properties.Resources.MultiEdit_NoSubObjects, eTaskDialogButton.Ok));
                return;
            }
            // The dialog receives the list of ids and is shown modally.
            CustomPropertiesDialog dlg = new CustomPropertiesDialog(ids);
            dlg.ShowDialog();
        }

        /// <summary>
        /// Fills a array of the selected nodes and their child nodes with their ids.
        /// This is required for the multiedit dialog, so it is able to open the selected objects.
        /// </summary>
        private bool AddChildIdsForMultiEdit(ref List<Guid> ids, Node node) {
            // A leaf node adds nothing. The result is always true, and the only caller here
            // ignores it.
            if (node.Nodes == null || node.Nodes.Count == 0) {
                return true;
            }
            Guid id;
            IBaseItem item;
            foreach (Node child in node.Nodes) {
                // The child's Tag is cast to the Guid that identifies its data item.
                id = (Guid)child.Tag;
                item = DataAccessor.BaseItemGet(id);
                if (item != null) {
                    if (item.NodeTypeId != NodeTypeIds.FolderApplications && item.NodeTypeId != NodeTypeIds.FolderConnections && item.NodeTypeId != NodeTypeIds.FolderCredentials) { //Don't return the node Ids of node types, which don't have object properties for processing in the multiedit dialog.
                        ids.Add(id);
                    }
                    // Recursion also runs for the excluded folder types, so a folder still
                    // contributes its contents. For example, if a selected node's child is a
                    // connections folder holding two connections, only those two connection ids
                    // are added. A child whose item cannot be found is skipped along with its
                    // whole subtree.
                    AddChildIdsForMultiEdit(ref ids, child);
                }
            }
            return true;
        }

        /// <summary>
        /// Checks, if all given node ids are from the same type.
        /// Returns true, if all objects are from the same type and false, if not.
        /// This is required for the multiedit dialog, so don't open objects from different types.
        /// </summary>
        private bool CheckNodesForSameType(List<Guid> ids) {
            // Guid.Empty means no reference type yet, so the first id's type becomes the
            // reference. Each later id is compared to it. For types A, A, B the method returns
            // false at the third id. An empty list returns true.
            Guid currentNodeType = Guid.Empty;
            IBaseItem item;
            foreach (Guid id in ids) {
                item = DataAccessor.BaseItemGet(id);
                if (currentNodeType.Equals(Guid.Empty)) {
                    currentNodeType = item.NodeTypeId;
                }
                if (!currentNodeType.Equals(item.NodeTypeId)) {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Checks, if the given ids are objects in the list of favorites.
        /// In this case it will not be possible, to edit them with the multiedit dialog and true will be returned.
        /// </summary>
        private bool CheckNodesForFavorites(List<Guid> ids) {
            // Returns true at the first favorites link found, and false for an empty list or a
            // list with no link.
            IBaseItem item;
            foreach (Guid id in ids) {
                item = DataAccessor.BaseItemGet(id);
                if (item.NodeTypeId == NodeTypeIds.FavoritesLink) {
                    return true;
                }
            }
            return false;
        }

        // command Executed
        private void commandProperties_Executed(object sender, EventArgs e) {
            // With several nodes selected, three checks run in order: permission, favorites links
            // and matching types. Each one that fails shows its message and stops. The dialog then
            // receives the selected ids themselves, without their descendants.
            if (advTree1.SelectedNodes.Count > 1) {
                if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.AllowMultiEdit)) {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", (eTaskDialogIcon)18, Properties.Resources.MultiEditNotAllowed, Properties.Resources.MultiEditNotAllowedDetails, eTaskDialogButton.Ok));
                    return;
                }
                if (CheckNodesForFavorites(SelectedNodeIds)) {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", (eTaskDialogIcon)18, Properties.Resources.MultiEditFavorites, Properties.Resources.MultiEditFavoritesDetails, eTaskDialogButton.Ok));
                    return;
                }
                if (!CheckNodesForSameType(SelectedNodeIds)) {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", (eTaskDialogIcon)18, Properties.Resources.MultiEditDifferentTypes, Properties.Resources.MultiEditDifferentTypesDetails, eTaskDialogButton.Ok));
                    return;
                }
                CustomPropertiesDialog dlg = new CustomPropertiesDialog(SelectedNodeIds);
                dlg.ShowDialog();
            } else {
                // With a single selection, the node's Tag Guid identifies the item to edit.
                Guid id = (Guid)advTree1.SelectedNode.Tag;
                IBaseItem item = DataAccessor.BaseItemGet(id);
                // For a favorites link, ExternalId holds the linked object's id as a string. The
                // Guid constructor throws FormatException if that string is not a valid Guid. If
                // no object has that id, nothing opens.
                if (item != null && item.NodeTypeId == NodeTypeIds.FavoritesLink) {
                    // A favorites link can't be edited, so edit the object it links to
                    IBaseItem linkedObject = DataAccessor.BaseItemGet(new Guid(item.ExternalId));

                    if (linkedObject == null) return;
                    CustomPropertiesDialog dlg = new CustomPropertiesDialog(linkedObject, advTree1);
                    dlg.ShowDialog();
                    return;
                }
                // An id with no data item opens nothing.
                if (item == null) {
                    return;
                }
                // The tree is passed to the dialog along with the item.
                CustomPropertiesDialog dlgCP = new CustomPropertiesDialog(item, advTree1);
                dlgCP.ShowDialog();
            }
        }

        // command Executed
        private void commandNew_Executed(object sender, EventArgs e) {
        }

        // command Executed
        private void commandRename_Executed(object sender, EventArgs e) {
            // RENAME
            advTree1.SelectedNode.BeginEdit();
        }

        // command Executed
        private void commandRefresh_Executed(object sender, EventArgs e) {
            // The data cache is cleared before the rebuild so that cached items are not reused.
            // RefreshTree skips this step.
            if (m_BuildNavigationTreeActive) return;
            DataAccessor.ClearCache();
            BuildNavigationTree(true);
        }

        /// <summary>
        /// Refreshes the navigation tree.
        /// </summary>
        public void RefreshTree() {
            // Uses the same guard as the refresh command, but rebuilds without clearing the data
            // cache.
            if (m_BuildNavigationTreeActive) return;
            BuildNavigationTree(true);
        }
        #endregion
    }
}
