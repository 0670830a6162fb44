/*
 * Handles the main window's navigation-tree interaction, its tray and minimize behaviour, and the
 * rebuilding of its menus and docking layout. Drag and drop runs in order: BeforeNodeDragStart may
 * cancel a drag, NodeDragFeedback decides per target whether dropping is allowed, BeforeNodeDrop
 * fixes copy versus move, and AfterNodeDrop writes the result through DataAccessor. Dropping onto
 * a favorites folder creates or moves link items, which keep the target item's Guid as a string in
 * ExternalId. The double-click handler, the edit menu and the favorites menu resolve that string
 * back into the target. MainForm_Resize records m_LastWindowState, which RestoreDesktopWindow
 * reads back, and SetDockingLayout fills the restore list before the layout resolver consults it.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;
using System.Threading;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;

using DevComponents.DotNetBar;
using DevComponents.AdvTree;

using TD.SandDock;

using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Security;

using Microsoft.Win32;
using System.ComponentModel;

using CloudAdminConsole.Properties;
using ToolTipIcon = System.Windows.Forms.ToolTipIcon;
using SortOrder = System.Windows.Forms.SortOrder;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;

namespace CloudAdminConsole
{
    /// <summary>
    /// Hauptfenster von ILM
    /// </summary>
    public partial class MainForm : Form, CloudAdminCommon.Interfaces.IConnectionPanel, CloudAdminAPI.Interfaces.IDesktop
    {
        // Doppelklick
        #region Doppelklick-Event in Navigation
        private void advTree1_DoubleClick(object sender, System.EventArgs e)
        {
            // With nothing selected there is nothing to open, and this guard keeps the DataKey and
            // Tag casts below from running on a null node.
            if (advTree1.SelectedNode == null)
                return;

            // Session nodes are marked by a DataKey equal to the session image id, and returning
            // here keeps them from reaching the item lookup by Tag below.
            if ((System.Guid)advTree1.SelectedNode.DataKey == CloudAdminAPI.BaseIds.ImageIds.Session)
                return;

            // For every other node the Tag holds the stored item's Guid, and the cast throws if it
            // does not.
            IBaseItem item = DataAccessor.BaseItemGet((Guid)advTree1.SelectedNode.Tag);

            // A favorites link is only a pointer: its ExternalId holds the target's id as text, so
            // the double click is passed to the plug-ins with the target's id and node type, not
            // the link's.
            if (item.NodeTypeId == BaseIds.NodeTypeIds.FavoritesLink)
            {
                IBaseItem linkItem = DataAccessor.BaseItemGet(new Guid(item.ExternalId));

                // If the linked target no longer exists, the double click on the link does
                // nothing.
                if (linkItem != null)
                    PlugInAccessor.ExecuteDoubleClickOnNode(linkItem.ItemId, linkItem.NodeTypeId);
            }
            else
                PlugInAccessor.ExecuteDoubleClickOnNode(item.ItemId, item.NodeTypeId);
        }
        #endregion

        // direkt nach dem Ablegen
        private void advTree1_AfterNodeDrop(object sender, TreeDragDropEventArgs e)
        {
            // The parent's node type decides how each dropped node is stored. Each node in e.Nodes
            // is loaded and written on its own, so a failure on one leaves the earlier ones
            // already saved.
            IBaseItem parentItem = DataAccessor.BaseItemGet((Guid)e.NewParentNode.Tag);

            foreach (DevComponents.AdvTree.Node childM in e.Nodes)
            {
                IBaseItem childItem = DataAccessor.BaseItemGet((Guid)childM.Tag);

                // A drop into a favorites folder never duplicates a real item: an existing link is
                // moved, and anything else gets a new link item pointing to it.
                if (parentItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesFolder)
                {
                    if (childItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesLink)
                    {
                        // Verschieben
                        BaseItem newLinkItem = (BaseItem)((BaseItem)childItem).Clone();
                        // Moving a link keeps its ItemId, and only ParentItemId changes on the
                        // clone. Saving the clone with the same id updates the stored link in
                        // place.
                        if (newLinkItem.ParentItemId != parentItem.ItemId)
                            newLinkItem.ParentItemId = parentItem.ItemId;

                        DataAccessor.BaseItemSet(newLinkItem); // Änderung am Ursprungsitem durchführen
                    }
                    else
                    {
                        // Kopieren
                        BaseItem newLinkItem = (BaseItem)((BaseItem)childItem).Clone();
                        // ExternalId stores the source item's Guid as a string, which is how the
                        // double-click handler, the edit menu and the favorites menu find the
                        // target again. Text and Description are cleared because the favorites
                        // menu shows the target's text, not the link's.
                        newLinkItem.ExternalId = childItem.ItemId.ToString();
                        // A fresh id is needed, or saving the clone would overwrite the source
                        // item it was cloned from.
                        newLinkItem.ItemId = Guid.NewGuid();
                        newLinkItem.ParentItemId = parentItem.ItemId;
                        newLinkItem.Description = String.Empty;
                        newLinkItem.Text = String.Empty;
                        newLinkItem.NodeTypeId = BaseIds.NodeTypeIds.FavoritesLink;
                        // Private plus the current UserId make the new link belong to the current
                        // user.
                        newLinkItem.Private = true;
                        newLinkItem.UserId = DataAccessor.UserId;

                        // The copied node under the new parent still carries the source item's id
                        // in its Tag, so it is found by that id in order to bind it to the link.
                        DevComponents.AdvTree.Node copyNode = GetCopiedNode(e.NewParentNode, childItem);
                        // If no such child is found, the link is still saved, but no tree node is
                        // bound to it.
                        if (copyNode != null)
                        {
                            newLinkItem.SetAssignedNode(copyNode);
                            // Retagging matters: later lookups by Tag (double click, drag, edit
                            // menu) would otherwise reach the source item rather than the new
                            // link.
                            copyNode.Tag = newLinkItem.ItemId;
                        }

                        DataAccessor.BaseItemSet(newLinkItem);
                    }
                }
                else
                {
                    // Outside favorites folders, IsCopy is whatever the tree decided, because
                    // BeforeNodeDrop only sets it for favorites folders. A copy goes through
                    // ItemCopy under the new parent, and a move only changes ParentItemId on a
                    // clone.
                    if (e.IsCopy)
                        DataAccessor.ItemCopy(childItem, parentItem.ItemId);
                    else
                    {
                        BaseItem newLinkItem = (BaseItem)((BaseItem)childItem).Clone();
                        if (newLinkItem.ParentItemId != parentItem.ItemId)
                            newLinkItem.ParentItemId = parentItem.ItemId;

                        DataAccessor.BaseItemSet(newLinkItem); // Änderung am Ursprungsitem durchführen
                    }
                }
            }

            // Items sortieren
            if (!parentItem.Sort)
                CheckChildNodesSequence(e.NewParentNode);
        }

        // Während Ablegen
        private void advTree1_NodeDragFeedback(object sender, TreeDragFeedbackEventArgs e)
        {
            // Dropping is refused by default. Only the matching branches below set AllowDrop to
            // true, so every early return rejects the drop.
            e.AllowDrop = false;

            // The cast is only a probe: if the dragged node or its Tag is not a Guid, as with data
            // dragged in from outside the tree, it throws and the drop stays refused.
            try
            {
                // nie außerhalb des Trees draggen (aber copy)
                Guid draggedItemId = (Guid)e.DragNode.Tag;
            }
            catch (Exception)
            {
                return;
            }

            // The parent node under the cursor is kept in m_LastNodeOver, a field outside this
            // method.
            m_LastNodeOver = e.ParentNode;

            // The dragged item is taken from the tree's selection, not from e.DragNode, so all
            // type and right checks below use the selected item.
            DevComponents.AdvTree.Node selectedNode = advTree1.SelectedNode;

            // nicht auf den selektierten Node selbst ablegen
            if (m_LastNodeOver == selectedNode)
                return;

            // Both items are loaded and their node types resolved again on each feedback event
            // while the drag goes on.
            IBaseItem mouseOverItem = DataAccessor.BaseItemGet((Guid)m_LastNodeOver.Tag);
            INodeType mouseOverNodeType = NodeTypesAccessor.GetNodeType(mouseOverItem.NodeTypeId);

            IBaseItem selectedItem = DataAccessor.BaseItemGet((Guid)selectedNode.Tag);
            INodeType selectedNodeType = NodeTypesAccessor.GetNodeType(selectedItem.NodeTypeId);

            // Only applications, connections, credentials and existing links may go into a
            // favorites folder. The Link effect shows that a link, not the item itself, will end
            // up there.
            if (mouseOverNodeType.NodeTypeId == BaseIds.NodeTypeIds.FavoritesFolder)
            {
                // nur Anwendungen, Applikationen, Credentials verschieben
                if (selectedNodeType.NodeTypeId == BaseIds.NodeTypeIds.Application
                    || selectedNodeType.NodeTypeId == BaseIds.NodeTypeIds.Connection
                    || selectedNodeType.NodeTypeId == BaseIds.NodeTypeIds.Credential
                    || selectedNodeType.NodeTypeId == BaseIds.NodeTypeIds.FavoritesLink)
                {
                    e.AllowDrop = true;
                    e.Effect = DragDropEffects.Link;
                }
            }
            else
            {
                // nicht ins private kopieren
                if (mouseOverItem.Private && !selectedItem.Private)
                    return;

                // The target's node type lists its allowed child types in Childs, and the drop is
                // allowed only if the dragged type is among them. A public item was already turned
                // away from a private target just above. A public target also needs the
                // "_CreateSubItems_" right; without it, break leaves AllowDrop false.
                foreach (INodeRelation childNodeType in mouseOverNodeType.Childs)
                {
                    if (childNodeType.NodeTypeId == selectedNodeType.NodeTypeId)
                    {
                        // nicht ins nicht-private kopieren
                        if (!mouseOverItem.Private && !DataAccessor.SecurityItemIsAllowedForIdent(mouseOverItem.ItemId, "_CreateSubItems_"))
                            break;

                        e.AllowDrop = true;
                        break;
                    }
                }
            }
        }

        // NodeDrop wirklich zu machen?
        private void advTree1_BeforeNodeDrop(object sender, TreeDragDropEventArgs e)
        {
            // Runs before the tree carries out the drop and forces copy mode for favorites
            // folders, so AfterNodeDrop's link-building branch receives a copied node. IsCopy is
            // overwritten on each pass, so the last dragged node decides. For example, dragging a
            // link and then an application gives IsCopy = true.
            IBaseItem mouseOverItem = DataAccessor.BaseItemGet((Guid)e.NewParentNode.Tag);

            // alle Nodes durchgehen
            foreach (DevComponents.AdvTree.Node childM in e.Nodes)
            {
                IBaseItem childItem = DataAccessor.BaseItemGet((Guid)childM.Tag);

                if (mouseOverItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesFolder)
                {
                    if (childItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesLink)
                        e.IsCopy = false;
                    else
                        e.IsCopy = true;
                }
            }
        }

        private void advTree1_DragDrop(object sender, DragEventArgs e)
        {
        }
        #region allow or deny to drag
        /// <summary>
        /// Root nodes (no Parent) can never be dragged. The rights check uses the selected node's
        /// item, not e.Node. A private item may always be dragged, and a public one only with the
        /// "_Edit_" right; otherwise the drag is cancelled.
        /// </summary>
        private void advTree1_BeforeNodeDragStart(object sender, AdvTreeNodeCancelEventArgs e)
        {
            if (e.Node.Parent == null)
            {
                e.Cancel = true;
                return;
            }

            Guid id = (Guid)advTree1.SelectedNode.Tag;
            IBaseItem item = DataAccessor.BaseItemGet(id);

            // Nur öffentliche Dateien verschieben. Privat darf rum kopiert werden
            if (item.Private)
                return;
            if (DataAccessor.SecurityItemIsAllowedForIdent(id, "_Edit_"))
                return;
            e.Cancel = true;
        }
        #endregion

        #region GetCopiedNode (ermittelt Node im verschobenen/kopierten ParentNode)/ (kopierte Nodes updaten)
        /// <summary>
        /// Searches only the direct children of parentNode, not deeper levels, and skips nodes
        /// whose Tag is not a Guid. It returns the first child tagged with itemFrom's id, or null.
        /// </summary>
        private DevComponents.AdvTree.Node GetCopiedNode(DevComponents.AdvTree.Node parentNode, IBaseItem itemFrom)
        {
            DevComponents.AdvTree.Node foundNode = null;

            foreach (DevComponents.AdvTree.Node item in parentNode.Nodes)
            {
                if (item.Tag is Guid)
                {
                    if (((Guid)item.Tag).Equals(itemFrom.ItemId))
                    {
                        foundNode = item;
                        break;
                    }
                }
            }

            return foundNode;
        }
        #endregion

        // Liefert den Node unter dem Mauscursor im Nav-Tree
        private DevComponents.AdvTree.Node GetNodeAtMousePointer()
        {
            // Control.MousePosition is in screen coordinates. PointToClient converts it to the
            // tree's client coordinates, which GetNodeAt expects.
            Point mousePos = Control.MousePosition;
            Node node = advTree1.GetNodeAt(advTree1.PointToClient(mousePos));
            return node;
        }

        #region Tray Icon
        private void notifyIcon1_DoubleClick(object sender, EventArgs e)
        {
            RestoreDesktopWindow();
        }

        /// <summary>
        /// Undoes a minimize to the tray. The icon stays visible only under the Always setting.
        /// m_LastWindowState, the last non-minimized state seen by MainForm_Resize, brings back a
        /// maximized window as maximized.
        /// </summary>
        private void RestoreDesktopWindow()
        {
            if (ConfigDataAccessor.ApplicationSettings.SysTrayIconNotification != CloudAdminAPI.DataObjects.SysTrayIconNotificationTypes.Always)
                notifyIcon1.Visible = false;

            WindowState = m_LastWindowState;
            ShowInTaskbar = true;
        }
        #endregion

        #region Layout
        // Hauptform resizen
        private void MainForm_Resize(object sender, System.EventArgs e)
        {
            // Only the Minimized setting moves the window into the tray while minimized. Under
            // other settings minimizing leaves the taskbar entry as it is.
            if (WindowState == FormWindowState.Minimized)
            {
                if (ConfigDataAccessor.ApplicationSettings.SysTrayIconNotification == CloudAdminAPI.DataObjects.SysTrayIconNotificationTypes.Minimized)
                {
                    ShowInTaskbar = false;
                    notifyIcon1.Visible = true;
                }
            }
            else
            {
                // Any state other than Minimized is remembered so RestoreDesktopWindow can return
                // to it.
                m_LastWindowState = WindowState;

                // If the window comes back by other means while the tray icon is showing, the same
                // steps as in RestoreDesktopWindow hide the icon (unless Always) and bring back
                // the taskbar entry.
                if (notifyIcon1.Visible)
                {
                    if (ConfigDataAccessor.ApplicationSettings.SysTrayIconNotification != CloudAdminAPI.DataObjects.SysTrayIconNotificationTypes.Always)
                        notifyIcon1.Visible = false;

                    ShowInTaskbar = true;
                }
            }
        }
        #endregion

        // Lädt die Verbindungen im Menu neu
        #region
        // jedesmal neu aufbauen
        private void ContextMenuStrip_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // All three submenus are rebuilt each time the menu opens, so they show the current
            // items and rights. Each Build method clears its own dropdown first.
            BuildConnectionsMenu(toolStripMenuItemConnections, DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections));
            BuildExtAppsMenu(toolStripMenuItemExApp, DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderApplications));
            BuildFavoritesMenu(toolStripMenuItemFavorites, DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FavoritesFolder));
        }

        private void BuildFavoritesMenu(ToolStripMenuItem startMenuItem, IBaseItem startBaseItem)
        {
            // Clearing before the null check means a missing root yields an empty submenu rather
            // than stale entries.
            startMenuItem.DropDownItems.Clear();

            if (startBaseItem == null)
                return;

            foreach (IBaseItem item in DataAccessor.BaseItemGetChilds(startBaseItem.ItemId))
            {
                ToolStripMenuItem newMenuItem = new ToolStripMenuItem();
                // Favorites folders recurse and become submenus, and every other child is treated
                // as a link whose target is looked up through ExternalId.
                if (item.NodeTypeId == BaseIds.NodeTypeIds.FavoritesFolder)
                {
                    newMenuItem.Text = item.Text;
                    newMenuItem.Tag = item.ItemId;
                    newMenuItem.Image = ImagesAccessor.GetImage16(item.ImageId);

                    BuildFavoritesMenu(newMenuItem, item);
                }
                else
                {
                    IBaseItem linkedItem = DataAccessor.BaseItemGet(new Guid(item.ExternalId));

                    // A link whose target is gone gets a placeholder entry with the deleted image,
                    // Guid.Empty as Tag and no click handler, so choosing it does nothing.
                    if (linkedItem == null)
                    {
                        newMenuItem.Text = Resources.LinkItemNotFound;
                        newMenuItem.Tag = Guid.Empty;
                        newMenuItem.Image = ImagesAccessor.GetImage16(BaseIds.ImageIds.Deleted);
                    }
                    else
                    {
                        newMenuItem.Text = linkedItem.Text;
                        newMenuItem.Tag = linkedItem.ItemId;
                        newMenuItem.Image = ImagesAccessor.GetImage16(linkedItem.ImageId);

                        // Only resolved links get a handler. The Tag holds the target's id, not
                        // the link's, so menuItemFavorites_Click acts on the target directly.
                        newMenuItem.Click += new System.EventHandler(menuItemFavorites_Click);
                    }
                }

                startMenuItem.DropDownItems.Add(newMenuItem);
            }
        }

        private void BuildConnectionsMenu(ToolStripMenuItem startMenuItem, IBaseItem startBaseItem)
        {
            startMenuItem.DropDownItems.Clear();

            if (startBaseItem == null)
                return;

            // The "_Read_" right is checked on the root and on each child. Skipping an unreadable
            // folder also hides everything beneath it, since the recursion never reaches it.
            if (!DataAccessor.SecurityItemIsAllowedForIdent(startBaseItem.ItemId, "_Read_"))
                return;

            foreach (IBaseItem item in DataAccessor.BaseItemGetChilds(startBaseItem.ItemId))
            {
                if (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, "_Read_"))
                    continue;

                ToolStripMenuItem newMenuItem = new ToolStripMenuItem();

                newMenuItem.Text = item.Text;
                newMenuItem.Tag = item.ItemId;
                newMenuItem.Image = ImagesAccessor.GetImage16(item.ImageId);

                // Connection folders recurse into submenus, and every other readable child is
                // wired to open its connection.
                if (item.NodeTypeId == BaseIds.NodeTypeIds.FolderConnections)
                    BuildConnectionsMenu(newMenuItem, item);
                else
                    newMenuItem.Click += new System.EventHandler(menuItemConnection_Click);

                startMenuItem.DropDownItems.Add(newMenuItem);
            }
        }

        private void BuildExtAppsMenu(ToolStripMenuItem startMenuItem, IBaseItem startBaseItem)
        {
            startMenuItem.DropDownItems.Clear();

            if (startBaseItem == null)
                return;

            // Same structure as BuildConnectionsMenu, but for the applications tree: application
            // folders recurse and other children start the application.
            if (!DataAccessor.SecurityItemIsAllowedForIdent(startBaseItem.ItemId, "_Read_"))
                return;

            foreach (IBaseItem item in DataAccessor.BaseItemGetChilds(startBaseItem.ItemId))
            {
                if (!DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, "_Read_"))
                    continue;

                ToolStripMenuItem newMenuItem = new ToolStripMenuItem();

                newMenuItem.Text = item.Text;
                newMenuItem.Tag = item.ItemId;
                newMenuItem.Image = ImagesAccessor.GetImage16(item.ImageId);

                if (item.NodeTypeId == BaseIds.NodeTypeIds.FolderApplications)
                    BuildExtAppsMenu(newMenuItem, item);
                else
                    newMenuItem.Click += new System.EventHandler(menuItemExtApp_Click);

                startMenuItem.DropDownItems.Add(newMenuItem);
            }
        }

        // ruft aus den Favoriten eine Verbindung, einen externe Applikation oder Credentials auf
        private void menuItemFavorites_Click(object sender, EventArgs e)
        {
            // The id can come from a tray menu entry or a ButtonItem. Guid.Empty, as set on
            // unresolved links or for any other sender type, makes the click do nothing.
            Guid id = Guid.Empty;

            if (sender is ToolStripMenuItem)
                id = (Guid)(((ToolStripMenuItem)sender).Tag);

            if (sender is ButtonItem)
                id = (Guid)(((ButtonItem)sender).Tag);

            if (id == Guid.Empty)
                return;

            // If the window sits in the tray, it is restored first so the connection or dialog
            // appears in a visible window.
            if (notifyIcon1.Visible)
                RestoreDesktopWindow();

            IBaseItem item = DataAccessor.BaseItemGet(id);
            // The action follows the node type: connections connect, applications start,
            // credentials open their properties dialog, and any other type is ignored.
            if (item.NodeTypeId == BaseIds.NodeTypeIds.Connection)
                ConnectionManagerAccessor.ConnectionManager.Connect(id);
            else if (item.NodeTypeId == BaseIds.NodeTypeIds.Application)
                ExtAppManagerAccessor.ExtAppManager.Start(id, Guid.Empty, false);
            else if (item.NodeTypeId == BaseIds.NodeTypeIds.Credential)
                OpenPropertiesDialog(this, item, false);
        }

        private void menuItemConnection_Click(object sender, EventArgs e)
        {
            // As with favorites, the window leaves the tray before connecting. Both sender kinds
            // carry the connection's Guid in Tag.
            if (notifyIcon1.Visible)
                RestoreDesktopWindow();

            // von Menü
            if (sender is ToolStripMenuItem)
                ConnectionManagerAccessor.ConnectionManager.Connect((Guid)((ToolStripMenuItem)sender).Tag);

            // von Favoriten-Button
            if (sender is ButtonItem)
                ConnectionManagerAccessor.ConnectionManager.Connect((Guid)((ButtonItem)sender).Tag);
        }

        private void menuItemExtApp_Click(object sender, EventArgs e)
        {
            // Only tray menu entries start applications here; a ButtonItem sender is not handled.
            if (notifyIcon1.Visible)
                RestoreDesktopWindow();

            // von Menü
            if (sender is ToolStripMenuItem)
                ExtAppManagerAccessor.ExtAppManager.Start((Guid)((ToolStripMenuItem)sender).Tag, Guid.Empty, false);
        }
        #endregion

        // wird aufgerufen, wenn sich offene Verbindungen ändern (Erzeugung und Löschung)
        #region
        private void SessionListChanged(Guid connId)
        {
            try
            {
                // Called with a connection id when its sessions are created or removed. The
                // connection's node children are refreshed, then those of each favorites item that
                // SearchFavoritesItem returns for that connection.
                TreeBuilder.RefreshNodeChilds(advTree1.Nodes, DataAccessor.BaseItemGet(connId), superTooltip1, ProfileAccessor.Profile.ImageSize);

                List<IBaseItem> favItems = DataAccessor.SearchFavoritesItem(connId);
                if (favItems != null)
                {
                    foreach (IBaseItem favItem in favItems)
                        TreeBuilder.RefreshNodeChilds(advTree1.Nodes, favItem, superTooltip1, ProfileAccessor.Profile.ImageSize);
                }
            }
            catch (Exception e)
            {
                // Errors are not rethrown: the stack trace is shown as the message box text and
                // the message as its caption.
                System.Windows.Forms.MessageBox.Show(e.StackTrace, e.Message);
            }
        }
        #endregion

        // Entfernt die Extension-Items aus dem Bearbeiten-Menu
        #region
        private void buttonItemStandardEdit_PopupFinalized(object sender, EventArgs e)
        {
            // Names are collected first and removed afterwards, because removing from SubItems
            // inside the foreach would change the collection being enumerated.
            List<string> name = new List<string>();

            foreach (ButtonItem item in buttonItemStandardEdit.SubItems)
            {
                // Only entries whose Tag is exactly the string "ExtensionItem" are treated as
                // extension items and removed.
                if (item.Tag is String && ((string)item.Tag == "ExtensionItem"))
                    name.Add(item.Name);
            }

            foreach (string item in name)
                buttonItemStandardEdit.SubItems.Remove(item);

            // Clears the group separator that PopupOpen put on the first standard entry, which is
            // first again once the extensions are gone.
            buttonItemStandardEdit.SubItems[0].BeginGroup = false;
        }

        // fügt passende Extension-Items in das Bearbeiten-Menu ein
        private void buttonItemStandardEdit_PopupOpen(object sender, PopupOpenEventArgs e)
        {
            // Without a selection no extension items are added.
            DevComponents.AdvTree.Node selectedNode = advTree1.SelectedNode;
            if (selectedNode == null)
                return;

            IBaseItem baseItem;
            IBaseItem linkItem = null;

            if ((Guid)selectedNode.DataKey == BaseIds.ImageIds.Session)
            {
                // A session node has no stored item, so a placeholder with only NodeTypeId =
                // Session is built, letting plug-ins offer session entries.
                baseItem = new BaseItem();
                ((BaseItem)baseItem).NodeTypeId = BaseIds.NodeTypeIds.Session;
            }
            else
                baseItem = DataAccessor.BaseItemGet((Guid)selectedNode.Tag);

            // A link is resolved to its target, and the link itself is also passed on, so plug-ins
            // can tell the node was reached through a favorite.
            if (baseItem.NodeTypeId == BaseIds.NodeTypeIds.FavoritesLink)
            {
                linkItem = baseItem;
                baseItem = DataAccessor.BaseItemGet(new Guid(baseItem.ExternalId));
            }

            // If the link's target is gone, no extension items are shown.
            if (baseItem == null)
                return;

            List<ButtonItem> itemList = PlugInAccessor.GetExtensionMenuItemsForNode(baseItem, advTree1, linkItem);
            if (itemList.Count == 0)
                return;

            // The separator goes on the current first standard entry before the inserts push it
            // down. For example, three extensions land at 0, 1 and 2, and the former first entry
            // sits at 3 with a group line above it.
            buttonItemStandardEdit.SubItems[0].BeginGroup = true;

            int pos = 0;

            foreach (ButtonItem item in itemList)
            {
                buttonItemStandardEdit.SubItems.Insert(pos, item);

                pos++;
            }
        }
        #endregion


        /// <summary>
        /// ermittelt den Screen, auf dem das DockWindow angezeigt wird
        /// </summary>
        /// <param name="dockWin"></param>
        private void CheckWindowsVisibleArea(DockableWindow dockWin)
        {
            // A dock window that was never created is skipped.
            if (dockWin == null)
                return;

            // Screen.FromPoint gives the screen that contains the window's floating location, or
            // the nearest one.
            Screen screen = Screen.FromPoint(new Point(dockWin.FloatingLocation.X,
                                                        dockWin.FloatingLocation.Y));
        }


        /// <summary>
        /// Liest das DockingLayout aus und erzeugt die fehlenden Dockingwindows (ansonsten nur an die letzte Position der dreckigen Normalposition verschoben)
        /// Es müssen die äußersten Docks wenigstens übergeben werden, ansonsten funktioniert das ganze nicht
        /// </summary>
        internal void SetDockingLayout()
        {
            // Must run before SetLayout, because the resolver below looks in m_RestoreConnections
            // for ids it does not know during that call.
            ReadRestoreConnections();

            string layout = ConfigDataAccessor.InternalSettings.DockingLayout;

            // A missing or empty stored layout falls back to showing the navigation and overview
            // windows.
            if (!String.IsNullOrEmpty(layout))
            {
                try
                {
                    // The resolver is attached before SetLayout so that each dock control id found
                    // in the stored layout can be mapped to a window created on demand.
                    sandDockManager1.ResolveDockControl += new ResolveDockControlEventHandler(sandDockManager1_ResolveDockControl);
                    // Restored connections are created with DelayConnect, so they are only started
                    // after the whole layout is in place.
                    sandDockManager1.SetLayout(layout);

                    // RestoreConnections starten, wenn vorhanden
                    ConnectionManagerAccessor.ConnectionManager.StartDelayedConnections();

                    // alle Fenster prüfen, ob sie sich noch auf einem Screen anzeigen (wird auch bei Multi-Monitor gemacht!)
                    CheckWindowsVisibleArea(dockWinSecurityLog);
                    CheckWindowsVisibleArea(dockWinErrorLog);
                    CheckWindowsVisibleArea(dockWinChangeLog);
                    CheckWindowsVisibleArea(dockWinComponents);
                    CheckWindowsVisibleArea(dockWinFind);
                    CheckWindowsVisibleArea(dockWinHistory);
                    CheckWindowsVisibleArea(dockWinLogbook);
                    CheckWindowsVisibleArea(dockWinMessages);
                    CheckWindowsVisibleArea(dockWinOverview);
                    CheckWindowsVisibleArea(dockWinQuickConnect);
                }
                catch (Exception ex)
                {
                    // Any failure while applying the layout is logged and the default windows are
                    // shown in addition to whatever had been restored.
                    MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.Error_Restore_DockingLayout, ex);

                    // defaults zeigen
                    ShowNavigation();
                    ShowOverview();
                }
            }
            else
            {
                // defaults zeigen
                ShowNavigation();
                ShowOverview();
            }
        }

        // diese Funktion gibt den richtigen Pointer auf das Dockwindow mit der gegeben Guid zurück
        // (DockingWindows werden aufgerufen, wie sie im Docking-Layout wiedergefunden wurden)
        // somit ist eine Internationalisierung der Dockingwindows möglich
        private void sandDockManager1_ResolveDockControl(object sender, ResolveDockControlEventArgs e)
        {
            // Called once for each control id in the stored layout. When a right check fails, the
            // return leaves DockControl unset, so that window stays out of the layout and gets no
            // DockSituationChanged handler.
            try
            {
                // The logbook, quick connect, history and the security, change and error logs each
                // need their own right. Components, find, messages, overview and navigation are
                // always created.
                if (e.Guid == GUID_LOGBOOK_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookRead))
                        return;
                    CreateDockWinLogbook();
                    e.DockControl = dockWinLogbook;
                }
                else if (e.Guid == GUID_COMPONENTS_WINDOW)
                {
                    CreateDockWinComponentsCheck();
                    e.DockControl = dockWinComponents;
                }
                else if (e.Guid == GUID_FIND_WINDOW)
                {
                    CreateDockWinFind();
                    e.DockControl = dockWinFind;
                }
                else if (e.Guid == GUID_MESSAGES_WINDOW)
                {
                    CreateDockWinMessages();
                    e.DockControl = dockWinMessages;
                }
                else if (e.Guid == GUID_QUICKCONNECT_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.QuickConnect))
                        return;
                    CreateDockWinQuickConnect();
                    e.DockControl = dockWinQuickConnect;
                }
                else if (e.Guid == GUID_HISTORY_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ConnectionHistoryRead))
                        return;
                    CreateDockWinHistory();
                    e.DockControl = dockWinHistory;
                }
                else if (e.Guid == GUID_SECURITYLOG_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.SecurityLogRead))
                        return;
                    CreateDockWinSecurityLog();
                    e.DockControl = dockWinSecurityLog;
                }
                else if (e.Guid == GUID_CHANGELOG_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ChangeLogRead))
                        return;
                    CreateDockWinChangeLog();
                    e.DockControl = dockWinChangeLog;
                }
                else if (e.Guid == GUID_ERRORLOG_WINDOW)
                {
                    if (!DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ErrorLogRead))
                        return;
                    CreateDockWinErrorLog();
                    e.DockControl = dockWinErrorLog;
                }
                else if (e.Guid == GUID_OVERVIEW_WINDOW)
                {
                    CreateDockWinOverview();
                    e.DockControl = dockWinOverview;
                }
                else if (e.Guid == GUID_NAVIGATION_WINDOW)
                {
                    CreateDockWinNavigation();
                    e.DockControl = dockWinNavigation;
                }
                // Restore-Kram, als letztes prüfen, weil hier auf jeden Fall ein altes abgefragt wird
                else if (m_RestoreConnections != null)
                {
                    // Ids that match no fixed window are compared with the saved connection tabs,
                    // ignoring case through lowercase strings. The loop continues after a match.
                    foreach (ConnStateParams connection in m_RestoreConnections)
                    {
                        if (e.Guid.ToString().ToLower() == connection.TabId.ToString().ToLower())
                        {
                            // The tab is reopened with its saved credentials, monitor, place and
                            // protocol, and with the same TabId so a later saved layout still
                            // refers to it. DoNotSetLocation leaves placement to the layout, and
                            // DelayConnect defers connecting until StartDelayedConnections.
                            ConnectionOptions options = new ConnectionOptions();
                            options.SetCreds = true;
                            options.CredentialsId = connection.CredId;
                            options.SetMonitor = true;
                            options.Monitor = connection.Monitor;
                            options.SetPlace = true;
                            options.Place = connection.Place;
                            options.SetProtocol = true;
                            options.Protocol = connection.Protocol;
                            options.TabId = connection.TabId;
                            options.DoNotSetLocation = true;
                            options.DelayConnect = true;

                            IConnectionDocument connDoc = null;
                            ConnectionManagerAccessor.ConnectionManager.Connect(connection.ItemId, options, out connDoc);
                            // The new connection document's dock control is handed to the layout
                            // for this id.
                            e.DockControl = connDoc.DockControl;
                        }
                    }
                }

                // Listens for dock changes on whatever was resolved. If no control was resolved
                // for this id, the resulting exception is swallowed on purpose.
                try
                {
                    e.DockControl.DockSituationChanged += new EventHandler(DockControl_DockSituationChanged);
                }
                catch (Exception)
                {
                }
            }
            catch (Exception ex)
            {
                // A failure while resolving one id is logged, and DockControl is set to null for
                // that id.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.Error_Restore_DockingLayout, ex);
                e.DockControl = null;
            }
        }


        private void SystemEvents_SessionEnding(Object sender, SessionEndingEventArgs e)
        {
            // SystemEvents raises SessionEnding when the Windows user logs off or shuts down, and
            // the application exits through ExitApp.
            ExitApp();
        }

        #region private void backgroundWorkerInitEnvironment_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e) import all data and other init stuff
        /// <summary>
        /// Runs on the worker thread, so the culture passed as argument is applied here for the
        /// resource strings to match the UI language. Data loads in a fixed order: properties, then
        /// security groups and assignments only when permissions are active, default parameters,
        /// users, and expired protocol entries.
        /// </summary>
        private void backgroundWorkerInitEnvironment_DoWork(object sender, DoWorkEventArgs e)
        {
            if (e.Argument is System.Globalization.CultureInfo)
                Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)e.Argument;

            // Reports 0 percent with a status text while loading starts.
            backgroundWorkerInitEnvironment.ReportProgress(0, Resources.InitStatus_LoadingData);

            DataAccessor.LoadProperties();

            if (ConfigDataAccessor.PermissionsSettings.ActivatePermissions)
            {
                // SecurityGroups erstellen
                DataAccessor.SecurityGroupGetAll();

                DataAccessor.SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
            }

            DataAccessor.ReadAndCacheDefaultParameters();

            // get users (import)
            DataAccessor.ConsoleUserGetAll();

            // lösche alle Log-Einträge, wenn RetentionPeriod abgelaufen ist
            DataAccessor.ClearProtocols();

            // nur bei Sunrise checken
            if ((EnvironmentAccessor.CurrentEnvironment.EnvironmentType == EnvironmentTypes.SQL) && !(ConfigDataAccessor.InternalSettings.CheckForPropertiesUsage))
            {
                // The flag is set and written back through the property before the check runs, so
                // the check happens only once for a SQL environment, even if it throws.
                InternalSettings intSettings = ConfigDataAccessor.InternalSettings;
                intSettings.CheckForPropertiesUsage = true;
                ConfigDataAccessor.InternalSettings = intSettings;

                CheckForPropertiesUsage();
            }

            // A result of true marks the initialization as finished.
            e.Result = true;
        }
        #endregion
    }
}
