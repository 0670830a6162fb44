/*
 * Keeps the main window's commands, menus and toolbar buttons in step with the navigation tree's
 * selection and the user's permissions. When the selection changes, advTree1_SelectionChanged
 * looks up the selected item and its node type and sets the enabled state of New, Copy, Paste,
 * Cut, Delete, Rename, Properties and multi-edit. It rebuilds the New submenus from the node
 * type's allowed children through CreateNewSubItems and asks IsDeleteAllowed for the delete
 * decision. Those New submenu entries route to menuItem_Click, which prepares an unsaved child
 * item and opens the properties dialog on it. SetGlobalSecurity separately applies the permission
 * checks that do not depend on the selection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using System.Security.Principal;
 
using CloudAdminAPI;
using CloudAdminCommon;
using CloudAdminCommon.Config;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminUI;
using CloudAdminUI.Dialogs;
using CloudAdminUI.DockControls;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Security;
using CloudAdminAPI.BaseIds;
using CloudAdminConsole.Helper;
using CloudAdminConsole.Properties;
using CloudAdminAPI.Access;
using CloudAdminCommon.Access;

namespace CloudAdminConsole
{
    /// <summary>
    /// Main Window Form
    /// </summary>
    public partial class MainForm : Form, IConnectionPanel, IDesktop
    {
        /// <summary>
        /// Recomputes every selection-dependent command whenever the tree selection changes. Flags
        /// start at defaults and are narrowed while inspecting the item, then applied together at
        /// the end. Edit and new-item rights start true, so items that skip the permission block
        /// keep them.
        /// </summary>
        private void advTree1_SelectionChanged(object sender, EventArgs e)
        {
            // While the flag is set the whole update is skipped and the commands keep their
            // previous state.
            if (m_DoNotCheckTreeSelectionChanged)
                return;

            Node node = advTree1.SelectedNode;

            // allowedChilds stays null when the node type has no child relations, and the paste
            // check below treats that as nothing pasteable.
            bool allowInsert = false;
            bool allowNew = false;
            bool allowRename = false;
            bool allowEdit = true;
            bool allowNewItem = true;
            bool isSession = false;
            bool isFavoriteFolder = false;
            bool isFavorite = false;
            List<Guid> allowedChilds = null;

            if (node != null)
            {
                IBaseItem bi = null;
                IBaseItem realIBaseItem = null;

                // Node tags hold the item id as a Guid, so every tree node here must carry one.
                bi = DataAccessor.BaseItemGet((Guid)node.Tag);

                if (bi != null)
                {
                    // A favorites link points at another item through ExternalId, so the logbook
                    // can show the linked item rather than the link itself.
                    if (bi.NodeTypeId == NodeTypeIds.FavoritesLink)
                    {
                        isFavorite = true;
                        realIBaseItem = DataAccessor.BaseItemGet(new Guid(bi.ExternalId));
                    }
                    if (bi.NodeTypeId == NodeTypeIds.FavoritesFolder)
                    {
                        isFavoriteFolder = true;
                    }
                    INodeType nodeType;
                    if (node.DataKey.Equals(ImageIds.Session) && bi == null)
                    {
                        nodeType = NodeTypesAccessor.GetNodeType(NodeTypeIds.Session);
                        isSession = true;
                        commandProperties.Enabled = false;
                    }
                    else
                    {
                        // The resolved node type drives both the multi-edit buttons and the New
                        // submenu below.
                        nodeType = NodeTypesAccessor.GetNodeType(bi.NodeTypeId);
                        commandProperties.Enabled = true;
                    }                    

                    #region MultiEdit Modus aktivieren

                    bool multi = advTree1.SelectedNodes.Count > 1;

                    string multiText = string.Empty;

                    // Multi-edit is offered only on the connections, credentials and applications
                    // folder types, each with its own caption.
                    bool multiButtonActive = nodeType.NodeTypeId.Equals(NodeTypeIds.FolderConnections)
                            || nodeType.NodeTypeId.Equals(NodeTypeIds.FolderCredentials)
                            || nodeType.NodeTypeId.Equals(NodeTypeIds.FolderApplications)
                            ;

                    if (multiButtonActive)
                    {
                        if (nodeType.NodeTypeId.Equals(NodeTypeIds.FolderConnections))
                        {
                            multiText = Resources.Command_MultiEditConnections;
                        }
                        else if (nodeType.NodeTypeId.Equals(NodeTypeIds.FolderApplications))
                        {
                            multiText = Resources.Command_MultiEditApplications;
                        }
                        else if (nodeType.NodeTypeId.Equals(NodeTypeIds.FolderCredentials))
                        {
                            multiText = Resources.Command_MultiEditCredentials;
                        }
                    }

                    buttonItemMultiEdit.Visible = multiButtonActive;
                    buttonItemContextMultiEdit.Visible = multiButtonActive;
                    buttonItemMultiEdit.Text = multiText;
                    buttonItemContextMultiEdit.Text = multiText;

                    // Enabled is set apart from visibility: favorites and favorite folders always
                    // pass, otherwise the global multi-edit permission decides.
                    bool allowMulti = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.AllowMultiEdit);
                    allowMulti = allowMulti || isFavorite || isFavoriteFolder;

                    buttonItemMultiEdit.Enabled = allowMulti;
                    buttonItemContextMultiEdit.Enabled = allowMulti;

                    #endregion

                    // Root nodes cannot be renamed or have items inserted beside them. A
                    // multi-selection also blocks insert, though rename keeps its value.
                    if (node.Parent != null && !isSession)
                    {
                        allowInsert = true;
                        allowRename = true;
                    }
                    else
                    {
                        allowInsert = false;
                    }
                    if (multi) { allowInsert = false; }

                    // The logbook is only updated while its dock window is shown. A multi or
                    // session selection clears it with an empty id, and a favorite shows its
                    // target item.
                    if (m_ComputerLogControl != null && dockWinLogbook.Visible)
                    {
                        if (multi || isSession)
                        {
                            m_ComputerLogControl.SetCurrentItem(Guid.Empty, string.Empty);
                        }
                        else if (realIBaseItem != null)
                        {
                            m_ComputerLogControl.SetCurrentItem(realIBaseItem.ItemId, realIBaseItem.Text);
                        }
                        else
                        {
                            m_ComputerLogControl.SetCurrentItem(bi.ItemId, bi.Text);
                        }
                    }

                    // Subitems anzeigen
                    List<ButtonItem> subItems = new List<ButtonItem>();

                    // Each child relation of the node type becomes one New entry tagged with the
                    // child's node type. New is allowed if at least one relation is not read-only
                    // for creation, and the distinct child type ids are kept for the paste check.
                    foreach (INodeRelation nodeRelation in nodeType.Childs)
                    {
                        if (!nodeRelation.ReadOnlyNew)
                        {
                            allowNew = true;
                        }

                        ButtonItem subItem = new ButtonItem();
                        INodeType nodeSubType = NodeTypesAccessor.GetNodeType(nodeRelation.NodeTypeId);
                        subItem.Text = nodeSubType.Text;
                        subItem.Image = ImagesAccessor.GetImage16(nodeSubType.ImageId);
                        subItem.Tag = nodeSubType;
                        subItem.Click += new EventHandler(menuItem_Click);

                        subItems.Add(subItem);

                        if (allowedChilds == null)
                        {
                            allowedChilds = new List<Guid>();
                        }
                        if (!allowedChilds.Contains(nodeSubType.NodeTypeId))
                        {
                            allowedChilds.Add(nodeSubType.NodeTypeId);
                        }
                    }

                    CreateNewSubItems(subItems);

                    // Creating a new child makes no sense with several nodes selected.
                    allowNew = allowNew && !multi;
                    
                    // Private items and favorite folders skip these checks and keep the default
                    // rights.
                    if (bi != null
                        && !bi.Private
                        && !isFavoriteFolder)
                    {
                        allowEdit = DataAccessor.SecurityItemIsAllowedForIdent(bi.ItemId, "_Edit_");
                        allowNewItem = DataAccessor.SecurityItemIsAllowedForIdent(bi.ItemId, "_CreateSubItems_");
                        // Without the create right, the private right still allows new items,
                        // which menuItem_Click then creates as private.
                        if (!allowNewItem)
                        {
                            allowNewItem = DataAccessor.SecurityItemIsAllowedForIdent(bi.ItemId, "_Private_");
                        }
                    }
                }                
            }
            else
            {
                // With no selection every allow flag keeps its default false, so New, Copy, Paste
                // and Rename end up disabled as well.
                commandProperties.Enabled = false;
                commandCopy.Enabled = false;
            }

            // Paste shares New's rule here and is narrowed further by the clipboard check below.
            commandNew.Enabled = allowNew && allowNewItem;
            commandCopy.Enabled = allowRename && allowEdit;
            commandPaste.Enabled = allowNew && allowNewItem;

            if (isFavorite)
            {
                // The tooltip drops the '&' mnemonic marker that the command text keeps.
                buttonItemBarDelete.Tooltip = Resources.Command_RemoveFavorite.Replace("&", string.Empty);
                commandDelete.Text = Resources.Command_RemoveFavorite;
            }
            else
            {
                buttonItemBarDelete.Tooltip = Resources.Command_Delete.Replace("&", string.Empty);
                commandDelete.Text = Resources.Command_Delete;
            }

            commandDelete.Enabled = IsDeleteAllowed();
            // Cut removes the source, so it needs the same right as Delete.
            commandCut.Enabled = commandDelete.Enabled;
            commandRename.Enabled = allowInsert && allowEdit;

            if (commandPaste.Enabled)
            {
                IDataObject iData = Clipboard.GetDataObject();
                // Paste needs clipboard data of type NodesCopyData; for any other content it is
                // disabled and the rest of the checks are skipped.
                // Mono returns no data object for an empty clipboard.
                if (iData == null || !iData.GetDataPresent(typeof(NodesCopyData)))
                {
                    commandPaste.Enabled = false;
                    return;
                }
                NodesCopyData copyNodes = null;

                try
                {
                    // A clipboard entry that cannot be read as NodesCopyData leaves copyNodes
                    // null, which disables paste.
                    copyNodes = (NodesCopyData)iData.GetData(typeof(NodesCopyData));
                }
                catch (Exception)
                {

                }

                if (copyNodes != null && allowedChilds != null)
                {
                    // A favorites link may be pasted anywhere a favorites folder may be created,
                    // even though the link type itself is not listed as a child.
                    if (allowedChilds.Contains(NodeTypeIds.FavoritesFolder)
                        && copyNodes.CopyNodeTypeId.Equals(NodeTypeIds.FavoritesLink))
                    {
                        commandPaste.Enabled = true;
                        return;
                    }

                    // Otherwise the copied type must be one of the selected type's children; for
                    // example a folder allowing Connection children accepts a copied Connection
                    // but not a copied Credential.
                    commandPaste.Enabled = allowedChilds.Contains(copyNodes.CopyNodeTypeId);
                }
                else
                {
                    commandPaste.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Decides whether the current selection may be deleted. It returns false during suppressed
        /// selection handling, when the tree is not the active control, for no selection, for nodes
        /// without a stored item, for root nodes and for sessions. It also sets the Properties
        /// command as a side effect.
        /// </summary>
        private bool IsDeleteAllowed()
        {
            if (m_DoNotCheckTreeSelectionChanged)
                return false;

            if (!IsNavigationControlActive())
                return false;

            if (advTree1.SelectedNode == null)
                return false;

            bool isSession = false;

            Node serverNode = advTree1.SelectedNode;
            IBaseItem bi = null;

            bi = DataAccessor.BaseItemGet((Guid)serverNode.Tag);          

            if (serverNode.DataKey.Equals(ImageIds.Session) && bi == null)
            {
                NodeTypesAccessor.GetNodeType(NodeTypeIds.Session);
                isSession = true;
                commandProperties.Enabled = false;
            }
            else
            {
                if (bi == null)
                    return false;

                NodeTypesAccessor.GetNodeType(bi.NodeTypeId);
                commandProperties.Enabled = true;
            }
            if (serverNode.Parent == null)
                return false;
            if (isSession)
                return false;
            // Favorites and favorite folders can always be removed once the checks above pass,
            // without a permission lookup.
            if (bi.NodeTypeId == NodeTypeIds.FavoritesFolder
                || bi.NodeTypeId == NodeTypeIds.FavoritesLink)
            {
                return true;
            }
            // Private items need the private right; shared items need the delete right on that
            // item.
            if (bi.Private)
            {
                if (!DataAccessor.SecurityItemIsAllowedForIdent(bi.ItemId, "_Private_"))
                {
                    return false;
                }
            }
            else
            {
                if (!DataAccessor.SecurityItemIsAllowedForIdent(bi.ItemId, "_Delete_"))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Refreshes the node childs.
        /// </summary>
        /// <param name="baseItem">The base item.</param>
        public void RefreshNodeChilds(IBaseItem baseItem)
        {
            // Rebuilds the item's child nodes in the tree using the image size from the current
            // profile.
            TreeBuilder.RefreshNodeChilds(advTree1.Nodes, baseItem, superTooltip1, ProfileAccessor.Profile.ImageSize);
        }

        /// <summary>
        /// Handles the Click event of the menuItem control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void menuItem_Click(object sender, EventArgs e)
        {
            // Runs for the New submenu entries built in advTree1_SelectionChanged, whose Tag
            // carries the child node type to create.
            if (sender is ButtonItem)
            {
                INodeType nt = (INodeType)((ButtonItem)sender).Tag;

                Node currentServerNode = advTree1.SelectedNode;
                // The new item is placed under the item of the currently selected node and starts
                // with the node type's image and text.
                IBaseItem parentBi = DataAccessor.BaseItemGet((Guid)currentServerNode.Tag);
                CloudAdminAPI.DataObjects.BaseItem newItem = new CloudAdminAPI.DataObjects.BaseItem();
                newItem.ImageId = nt.ImageId;
                newItem.NodeTypeId = nt.NodeTypeId;
                newItem.ParentItemId = parentBi.ItemId;
                newItem.Text = nt.Text;

                // Items are private by default in an XML environment, and also whenever the user
                // may not create shared subitems under the parent.
                newItem.Private = EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML;
                if (!DataAccessor.SecurityItemIsAllowedForIdent(newItem.ParentItemId, "_CreateSubItems_"))
                {
                    newItem.Private = true;
                }

                // Credentials and favorite folders are always created private; credentials also
                // get the private credential image.
                if (newItem.NodeTypeId.Equals(NodeTypeIds.Credential))
                {
                    newItem.Private = true;
                    newItem.ImageId = ImageIds.Credential_Private;
                }

                if (newItem.NodeTypeId.Equals(NodeTypeIds.FavoritesFolder))
                {
                    newItem.Private = true;
                }

                // The item is not yet stored; it is handed to the modal properties dialog together
                // with the tree.
                CustomPropertiesDialog pd = new CustomPropertiesDialog(newItem, advTree1);
                pd.ShowDialog();
            }
        }

        /// <summary>
        /// Opens the properties dialog.
        /// </summary>
        /// <param name="baseItem">The base item.</param>
        public void OpenPropertiesDialog(IBaseItem baseItem)
        {
            // An item without an id has nothing to show, so the call is ignored.
            if (baseItem == null || baseItem.ItemId.Equals(Guid.Empty))
                return;

            CustomPropertiesDialog pd = new CustomPropertiesDialog(baseItem, advTree1);
            pd.ShowDialog();
        }

        /// <summary>
        /// Opens the properties dialog.
        /// </summary>
        /// <param name="owner">Owner.</param>
        /// <param name="baseItem">The base item.</param>
        /// <param name="createCredOutside">Create cred outside</param>
        /// <returns>new guid</returns>
        public Guid OpenPropertiesDialog(IWin32Window owner, IBaseItem baseItem, bool createCredOutside)
        {
            // An empty id is accepted only when createCredOutside is set, in which case the dialog
            // creates the item. The id of the created item is returned after OK, and Guid.Empty on
            // cancel or rejected input.
            if (baseItem == null || (baseItem.ItemId.Equals(Guid.Empty) && !createCredOutside))
                return Guid.Empty;

            CustomPropertiesDialog pd = new CustomPropertiesDialog(baseItem, advTree1);
            pd.CreateCredOutside = createCredOutside;
            if (pd.ShowDialog(this) == DialogResult.OK)
            {
                return pd.LastCreatedGuid;
            }
            return Guid.Empty;
        }

        /// <summary>
        /// Create new Subitems
        /// </summary>
        /// <param name="subItems">The sub items.</param>
        private void CreateNewSubItems(List<ButtonItem> subItems)
        {
            ((CollectionBase)buttonItemBarNew.SubItems).Clear();
            ((CollectionBase)buttonItemNew2.SubItems).Clear();
            ((CollectionBase)buttonItemContextNew.SubItems).Clear();

            if (subItems != null)
            {
                // Each menu gets its own clone, so the three menus never share an item instance.
                foreach (ButtonItem bi in subItems)
                {
                    buttonItemBarNew.SubItems.Add((ButtonItem)bi.Clone());
                    buttonItemNew2.SubItems.Add((ButtonItem)bi.Clone());
                    buttonItemContextNew.SubItems.Add((ButtonItem)bi.Clone());
                }
            }
            // The toolbar layout is recalculated because its submenu contents changed.
            barToolbar.RecalcLayout();
        }

        /// <summary>
        /// Set application title
        /// </summary>
        /// <param name="activeContent">The active content.</param>
        private void SetAppTitle(string activeContent)
        {
            // Builds "environment - program", plus " - content" when content is given, e.g. "Prod
            // - Console - Logbook".
            Text = EnvironmentAccessor.CurrentEnvironment.EnvironmentName + " - " + ProgramName.Fullname;
            if (!string.IsNullOrEmpty(activeContent))
                Text += " - " + activeContent;
        }

        /// <summary>
        /// Sets the permissions active.
        /// </summary>
        /// <param name="active">if set to <c>true</c> [active].</param>
        public void SetPermissionsActive(bool active)
        {
            buttonItemSecurity.Enabled = active;
        }

        /// <summary>
        /// Applies the permission checks that do not depend on the tree selection, mostly one
        /// global security ident per command.
        /// </summary>
        private void SetGlobalSecurity()
        {
            commandImport.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ExportImport);
            // Export always follows import's permission.
            commandExport.Enabled = commandImport.Enabled;
            buttonItemUpgrade.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.Migration2012);
            buttonItemPortableVersion.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.PortableVersion);
            commandOffline.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.OfflineMode);

            buttonItemUsers.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.UserAccountsAdmin);

            buttonItemLoginType.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ChangeLoginType);

            // XML environments hide security groups, assigned groups, login type and user
            // administration, and show protection mode instead; portable mode additionally
            // disables protection mode.
            bool isPersonal = EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.XML;
            buttonItemSecurity.Visible = !isPersonal;
            buttonItemAssignedSecurityGroups.Visible = !isPersonal;
            buttonItemProtectionMode.Visible = isPersonal;
            if (ConfigDataAccessor.PortableVersionActive)
            {
                buttonItemProtectionMode.Enabled = false;
            }

            buttonItemLoginType.Visible = !isPersonal;
            buttonItemUsers.Visible = !isPersonal;

            if (!isPersonal)
            {
                // Security administration needs both the admin permission and permissions being
                // turned on in the configuration.
                buttonItemSecurity.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.SecurityGroupsAdmin)
                && ConfigDataAccessor.PermissionsSettings.ActivatePermissions;
            }

            commandChangeLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ChangeLogRead);
            commandErrorLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ErrorLogRead);
            commandSecurityLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.SecurityLogRead);
            commandConnectionHistory.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ConnectionHistoryRead);
            commandQuickConnect.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.QuickConnect);
            buttonItemResetQuickConnect.Enabled = commandQuickConnect.Enabled;
            commandLogbook.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookRead);

            // Switching environments needs both the configuration to allow it and the environment
            // manager read permission.
            commandEnvironments.Enabled = !ConfigDataAccessor.NoEnvironmentSwitch
                && DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.EnvironmentManagerRead);

            buttonItemDefaultProperties.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.EditDefaultConnection);
            // The update check is only ever disabled here, never enabled, so its enabled state
            // otherwise stays as it was.
            if (!ConfigDataAccessor.UpgradeCheckPossible())
            {
                buttonItemCheckForUpdates.Enabled = false;
            }
        }

    }
}
