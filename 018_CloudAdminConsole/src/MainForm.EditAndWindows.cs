/*
 * Implements the main window's edit commands, window commands and docking helpers. The edit
 * commands act on the selected nodes of advTree1, whose Tag holds each item's Guid. Delete gathers
 * the selected subtrees and removes them on a BackgroundWorker inside a DataAccessor transaction;
 * the transaction is ended only after the worker finishes, and the tree nodes are dropped only if
 * it succeeded. Cut and copy put a NodesCopyData on the clipboard, and paste reads it back to copy
 * or move items under the selected node within one transaction. The window helpers create each
 * dockable window on demand, then send it through OpenDockWindow, which picks a first-time
 * placement by window id.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Security.Cryptography;
using System.Web;
using System.Windows.Forms;
using System.Threading;
using System.Xml.Serialization;




using DevComponents.AdvTree;
using DevComponents.DotNetBar;

using TD.SandDock;


using TreeHelper = CloudAdminCommon.Helper.TreeHelper;

using DataAccessor = CloudAdminCommon.Access.DataAccessor;
using ConnectionManager = CloudAdminCommon.Access.ConnectionManager;
using ConfigDataAccessor = CloudAdminCommon.Access.ConfigDataAccessor;
using DocumentManager = CloudAdminCommon.Access.DocumentsManager;
using MessagesAccessor = CloudAdminAPI.Access.MessagesAccessor;
using ConnectionParameter = CloudAdminCommon.DataObjects.ConnectionParameter;
using InternalSettings = CloudAdminCommon.DataObjects.InternalSettings;
using LayoutSettings = CloudAdminCommon.DataObjects.LayoutSettings;
using ProfileAccessor = CloudAdminCommon.Access.ProfileAccessor;
using ImagesAccessor = CloudAdminCommon.Access.ImagesAccessor;
using ServerErrorMessage = CloudAdminCommon.DataObjects.ServerMessage; 

using BaseItem = CloudAdminAPI.DataObjects.BaseItem;
using IExtAppDocument = CloudAdminCommon.Interfaces.IExtAppDocument;
using IBaseItem = CloudAdminAPI.Interfaces.IBaseItem;
using IConnectionDocument = CloudAdminCommon.Interfaces.IConnectionDocument;
using IConnectionPanel = CloudAdminCommon.Interfaces.IConnectionPanel;
using IDesktop = CloudAdminAPI.Interfaces.IDesktop;
using IOverviewDocument = CloudAdminCommon.Interfaces.IOverviewDocument;
using MessageTypes = CloudAdminAPI.Access.MessageTypes;
using NodesCopyData = CloudAdminConsole.Helper.NodesCopyData;

using DeleteItemsData = CloudAdminCommon.Helper.DeleteItemsData;
using CloudAdminCommon.DataObjects;
using CloudAdminAPI.BaseIds;
using CloudAdminCommon.Dialogs;

namespace CloudAdminConsole
{
    /// <summary>
    /// This class is the main container for docking child windows.
    /// </summary>
    public partial class MainForm : System.Windows.Forms.Form, IConnectionPanel, IDesktop
    {
        #region Helpers

        /// <summary>
        /// Reports whether the navigation window should count as the active control, judged from
        /// the dock state and from m_ActiveDockControl, which is read as the most recently used
        /// dock control.
        /// </summary>
        private bool IsNavigationControlActive()
        {
            // A collapsed navigation window counts as active straight away, before any focus is
            // checked.
            if (dockWinNavigation != null && dockWinNavigation.Collapsed)
            {
                return true;
            }

            DockControl mruDockControl = sandDockManager1.FindMostRecentlyUsedWindow();

            mruDockControl = this.m_ActiveDockControl;

            // With no active control on the form, only a floating navigation window can count as
            // active, and only if it holds focus or was the last dock control used.
            if (this.ActiveControl == null)
            {
                if (dockWinNavigation != null && dockWinNavigation.DockSituation == DockSituation.Floating)
                {
                    if (dockWinNavigation.ContainsFocus || (mruDockControl != null && mruDockControl.Guid == GUID_NAVIGATION_WINDOW))
                        return true;
                }

                return false;
            }
            else if (this.ActiveControl is DockContainer)
            {
                // If a dock container has focus and last dock component is Navigation
                // return true
                DockContainer container = (DockContainer)this.ActiveControl;
                // When a dock container has focus, its inner active control must be a DockControl
                // and the last dock control used must be the navigation window.
                if (container.ActiveControl != null && container.ActiveControl is DockControl &&
                    mruDockControl != null && mruDockControl.Guid == GUID_NAVIGATION_WINDOW)
                {
                    return true;
                }
            }
            return false;
        }

        #endregion

        #region Edit

        /// <summary>
        /// Asks for confirmation, then deletes every selected node and all its descendants on a
        /// background worker with a progress dialog; the tree is updated in
        /// bgwDelItems_RunWorkerCompleted.
        /// </summary>
        private void commandDelete_Executed(object sender, EventArgs e)
        {
            // A node whose label is being edited keeps the Delete key for the text box, so no
            // items are deleted.
            if (this.advTree1.SelectedNode != null && this.advTree1.SelectedNode.IsEditing)
            {
                return;
            }
            if (TaskDialog.Show(this, new TaskDialogInfo(
                                                            CloudAdminResources.Resources.Warning,
                                                            eTaskDialogIcon.Exclamation,
                                                            Properties.Resources.Delete_Header,
                                                            Properties.Resources.Delete_Question,
                                                            eTaskDialogButton.Yes | eTaskDialogButton.No)
                ) == eTaskDialogResult.Yes)
            {
                this.Cursor = Cursors.WaitCursor;
                // This flag stays set until bgwDelItems_RunWorkerCompleted has finished with the
                // tree, which then calls the selection handler once itself.
                this.m_DoNotCheckTreeSelectionChanged = true;

                List<Guid> deleteList = new List<Guid>();

                // The list is built depth first, so each node's descendants come before the node
                // itself.
                deleteList = AddDeleteItems(deleteList, advTree1.SelectedNodes);

                BackgroundWorker bgwDeleteItems = new BackgroundWorker();
                bgwDeleteItems.WorkerSupportsCancellation = true;
                bgwDeleteItems.WorkerReportsProgress = true;
                bgwDeleteItems.RunWorkerCompleted += new RunWorkerCompletedEventHandler(bgwDelItems_RunWorkerCompleted);
                bgwDeleteItems.DoWork += new DoWorkEventHandler(bgwDelItems_DoWork);
                bgwDeleteItems.ProgressChanged += new ProgressChangedEventHandler(bgwDelItems_ProgressChanged);

                // A progress dialog is created and tied to this worker only when none is shown
                // yet.
                if (progressWindow == null)
                {
                    this.progressWindow = new DialogProgress();
                    this.progressWindow.AssignedBackgroundWorker = bgwDeleteItems;
                    this.progressWindow.Show(this);
                }

                // The UI culture is handed to the worker, because a new thread does not take on
                // the culture of the UI thread.
                bgwDeleteItems.RunWorkerAsync(new DeleteItemsData(deleteList, Thread.CurrentThread.CurrentUICulture, bgwDeleteItems));
            }
        }

        /// <summary>
        /// Runs on the UI thread; the worker passes the current item's text as UserState, and it is
        /// formatted into the DeleteItem resource string.
        /// </summary>
        private void bgwDelItems_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (progressWindow != null)
            {
                progressWindow.SetProgress(String.Format(Properties.Resources.DeleteItem, (string)e.UserState), e.ProgressPercentage);
            }
        }

        /// <summary>
        /// Runs on the worker thread. It opens a transaction and removes the listed items, but
        /// leaves the transaction open for bgwDelItems_RunWorkerCompleted to end.
        /// </summary>
        private void bgwDelItems_DoWork(object sender, DoWorkEventArgs e)
        {
            DeleteItemsData data = (DeleteItemsData)e.Argument;

            // Applies the captured UI culture, so any localized text produced while removing items
            // matches the interface language.
            Thread.CurrentThread.CurrentUICulture = data.CurrentCulture;

            bool result = false;

            try
            {
                DataAccessor.StartTransaction();

                // The worker is passed along so that BaseItemRemoveList can report progress
                // through it.
                result = DataAccessor.BaseItemRemoveList(data.Ids, data.Bgw);
            }
            catch (Exception ex)
            {
                // Any exception becomes a false result, so the completion handler ends the
                // transaction with false and leaves the tree as it is.
                result = false;
            }
            e.Result = result;
        }

        /// <summary>
        /// Runs on the UI thread after the worker. It ends the transaction with the worker's
        /// result, closes the progress dialog and, only on success, removes the selected nodes from
        /// the tree.
        /// </summary>
        private void bgwDelItems_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The cast is safe because bgwDelItems_DoWork catches every exception and always sets
            // a bool result.
            bool deleted = (bool)e.Result;

            DataAccessor.EndTransaction(deleted);

            if (progressWindow != null)
            {
                progressWindow.Close();
                progressWindow = null;
            }

            if (deleted)
            {
                this.m_DoNotCheckTreeSelectionChanged = true;
                Cursor.Current = Cursors.WaitCursor;
                List<Node> nodes = new List<Node>();

                // The selected nodes are copied to a separate list first, because removing a node
                // changes the tree's selection while it is being enumerated.
                foreach (Node selectedNode in this.advTree1.SelectedNodes)
                {
                    nodes.Add(selectedNode);
                }
                foreach (Node node in nodes)
                {
                    if (node != null)
                    {
                        try
                        {
                            // A node may already have left the tree together with a removed
                            // ancestor; an exception from Remove is ignored so the remaining nodes
                            // are still handled.
                            node.Remove();
                        }
                        catch (System.Exception ex)
                        {
                        }
                    }
                }
            }
            // Reached on success and on failure alike, so the selection handler runs and the
            // cursor is reset whether or not anything was deleted.
            this.m_DoNotCheckTreeSelectionChanged = false;
            this.advTree1.Refresh();
            advTree1_SelectionChanged(null, null);

            Cursor.Current = Cursors.Default;
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Adds the Tag Guid of each node in the collection to deleteList, visiting children before
        /// their parent, and returns the same list. For A with child B, the order is B, then A.
        /// </summary>
        private List<Guid> AddDeleteItems(List<Guid> deleteList, NodeCollection nodes)
        {
            foreach (Node node in nodes)
            {
                if (node.Nodes != null && node.Nodes.Count > 0)
                {
                    // The recursive call fills the same list object in place, so its return value
                    // can be left unused.
                    AddDeleteItems(deleteList, node.Nodes);
                }
                deleteList.Add((Guid)node.Tag);
            }
            return deleteList;
        }

        #endregion

        #region Settings

        private void buttonItemAbout_Click(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.DialogInfoAbout dlgInfoAbout = new CloudAdminUI.Dialogs.DialogInfoAbout();
            dlgInfoAbout.ShowDialog();
        }

        /// <summary>
        /// Places the selected node ids on the clipboard marked as a move (Copy = false). Nothing
        /// changes until paste, which then reparents the items.
        /// </summary>
        private void commandCut_Executed(object sender, EventArgs e)
        {
            // The node type recorded in the clipboard data comes from the first selected node
            // only; if that item cannot be loaded, the command does nothing.
            IBaseItem item = CloudAdminCommon.Access.DataAccessor.BaseItemGet((Guid)advTree1.SelectedNode.Tag);
            if (item == null)
            {
                return;
            }

            NodesCopyData copyData = new NodesCopyData();
            copyData.NodeIds = this.SelectedNodeIds;
            copyData.Copy = false;
            copyData.CopyNodeTypeId = item.NodeTypeId;

            System.Windows.Forms.Clipboard.Clear();
            System.Windows.Forms.Clipboard.SetDataObject(new System.Windows.Forms.DataObject(copyData));
        }

        /// <summary>
        /// Places the selected node ids on the clipboard marked as a copy, then runs the selection
        /// handler directly.
        /// </summary>
        private void commandCopy_Executed(object sender, EventArgs e)
        {
            IBaseItem item = CloudAdminCommon.Access.DataAccessor.BaseItemGet((Guid)advTree1.SelectedNode.Tag);
            if (item == null)
            {
                return;
            }

            NodesCopyData copyData = new NodesCopyData();
            copyData.NodeIds = this.SelectedNodeIds;
            copyData.Copy = true;
            copyData.CopyNodeTypeId = item.NodeTypeId;

            System.Windows.Forms.Clipboard.SetDataObject(new System.Windows.Forms.DataObject(copyData));

            advTree1_SelectionChanged(null, null);
        }

        /// <summary>
        /// Pastes clipboard data from cut or copy under the selected node. A paste into one of the
        /// copied nodes' own descendants is refused, and all changes run in one transaction that
        /// ends with false on any exception.
        /// </summary>
        private void commandPaste_Executed(object sender, EventArgs e)
        {
            IDataObject dataObject = System.Windows.Forms.Clipboard.GetDataObject();
            // Any clipboard content that is not NodesCopyData is ignored without a message.
            if (dataObject == null || !dataObject.GetDataPresent(typeof(NodesCopyData)))
            {
                return;
            }
            NodesCopyData copyData;
            try
            {
                // Data that cannot be read back as NodesCopyData is also ignored without a
                // message.
                copyData = (NodesCopyData)dataObject.GetData(typeof(NodesCopyData));
            }
            catch (System.Exception ee)
            {
                return;
            }

            try
            {
                this.Cursor = Cursors.WaitCursor;
                Node targetNode = advTree1.SelectedNode;

                IBaseItem targetItem = CloudAdminCommon.Access.DataAccessor.BaseItemGet((Guid)targetNode.Tag);
                NodeCollection nodeCollection = new NodeCollection();
                // Finds the tree nodes for the copied ids; ids without a node in the tree are left
                // out of nodeCollection.
                CloudAdminCommon.Helper.TreeHelper.GetNodeCollectionFromIdList(this.advTree1.Nodes, ref nodeCollection, copyData.NodeIds);
                // Check that targetItem not child of copied item
                List<Guid> nodeChildIds = new List<Guid>();
                // nodeChildIds builds up over all copied nodes, so the target is checked against
                // every copied subtree found so far. If a folder F with child G is copied and G is
                // the target, the dialog is shown and nothing is pasted.
                foreach (Node nodeCOllectionItem in nodeCollection)
                {
                    nodeChildIds = CloudAdminCommon.Helper.TreeHelper.GetNodeChildIds(nodeCOllectionItem, nodeChildIds);
                    if (nodeChildIds.Contains(targetItem.ItemId))
                    {
                        TaskDialog.Show(this,
                            new TaskDialogInfo(
                            CloudAdminCommon.Access.ProgramName.Fullname,
                            eTaskDialogIcon.Hand,
                            Properties.Resources.CutToChildNotPossible_Header,
                            Properties.Resources.CutToChildNotPossible,
                            eTaskDialogButton.Ok)
                        );
                        return;
                    }
                }

                CloudAdminCommon.Access.DataAccessor.StartTransaction();
                // Copy or move runs between StartTransaction and EndTransaction(true); an
                // exception here goes to the catch block, which ends the transaction with false.
                CopyNodesToItem(nodeCollection, targetNode, copyData.Copy);
                CloudAdminCommon.Access.DataAccessor.EndTransaction(true);

                // The target's child nodes are reloaded once the transaction has been committed.
                RefreshNodeChilds(targetItem);
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.PasteNodes_Error, Properties.Resources.PasteNodes_ErrorDetails, ex);
                CloudAdminCommon.Access.DataAccessor.EndTransaction(false);
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Copies or moves each node's item under the item of destinationNode, then checks the
        /// child order of an unsorted destination.
        /// </summary>
        private void CopyNodesToItem(NodeCollection nodes, Node destinationNode, bool copy)
        {
            IBaseItem destinationItem = CloudAdminCommon.Access.DataAccessor.BaseItemGet((Guid)destinationNode.Tag);

            foreach (Node node in nodes)
            {
                IBaseItem addItem = CloudAdminCommon.Access.DataAccessor.BaseItemGet((Guid)node.Tag);

                if (copy)
                {
                    // ItemCopy creates a new item under the destination. A deep copy of the node
                    // gets the new item's id as its Tag and is assigned to the new item.
                    IBaseItem newItem = CloudAdminCommon.Access.DataAccessor.ItemCopy(addItem, destinationItem.ItemId);
                    Node newNode = node.DeepCopy();
                    newNode.Tag = newItem.ItemId;

                    newItem.SetAssignedNode(newNode);
                    if (node.Nodes != null && node.Nodes.Count > 0)
                    {
                        // Recursion copies each original child under the newly created node, so a
                        // whole subtree is duplicated item by item with new ids.
                        CopyNodesToItem(node.Nodes, newNode, copy);
                    }
                }
                else
                {
                    // A move keeps the old parent id, because the node is later looked up among
                    // that parent's children.
                    Guid oldprntId = addItem.ParentItemId;
                    if (addItem.ParentItemId != destinationItem.ItemId)
                    {
                        ((BaseItem)addItem).ParentItemId = destinationItem.ItemId;
                    }
                    // The item is saved even when its parent does not change, as when pasting back
                    // into the same folder.
                    CloudAdminCommon.Access.DataAccessor.BaseItemSet(addItem);

                    int oldIndex = -1;
                    Node oldParentNode = TreeHelper.GetNodeById(advTree1.Nodes, oldprntId);
                    // A moved top-level item whose parent has no node is looked up among the
                    // tree's root nodes.
                    NodeCollection oldSiblings = oldParentNode != null ? oldParentNode.Nodes : advTree1.Nodes;
                    // The node's old position is found by comparing Tag Guids among the old
                    // siblings; if several match, the last index found is used.
                    foreach (Node oldNode in oldSiblings)
                    {
                        if ((Guid)oldNode.Tag == (Guid)node.Tag)
                        {
                            oldIndex = oldNode.Index;
                        }
                    }
                    // The node is removed from its old parent only; the shown code does not add it
                    // under the destination node.
                    if (oldIndex > -1)
                    {
                        oldSiblings.RemoveAt(oldIndex);
                    }
                }
            }
            // Only destinations without automatic sorting get their child sequence checked.
            if (!destinationItem.Sort)
            {
                CheckChildNodesSequence(destinationNode);
            }
        }

        /// <summary>
        /// Opens the environment manager. OK closes the current environment and logs in again, and
        /// a failed login exits the application; Retry restarts the application. Any other result
        /// changes nothing.
        /// </summary>
        private void commandEnvironments_Executed(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.EnvironmentManager dlgEnvMgr = new CloudAdminUI.Dialogs.EnvironmentManager(false);

            DialogResult result = dlgEnvMgr.ShowDialog();

            if (result == System.Windows.Forms.DialogResult.OK)
            {
                // Close current environment..
                this.CloseCurrentEnvironment();

                // Login to new environment..
                if (CloudAdminConsole.Helper.EnvironmentLogin.Login(false, null))
                {
                    this.InitializeCurrentEnvironment();
                }
                else
                {
                    this.ExitApp();
                }
            }
            else
                if (result == System.Windows.Forms.DialogResult.Retry)
                {
                    this.RestartApp();
                }
        }

        #endregion

        #region Find

        private void commandFind_Executed(object sender, EventArgs e)
        {
            this.ShowFindItems();
        }

        /// <summary>
        /// The settings item is built in memory with a fixed id, image and node type and no parent,
        /// and is then edited in the custom properties dialog.
        /// </summary>
        private void buttonItemSettings_Click(object sender, EventArgs e)
        {
            CloudAdminAPI.DataObjects.BaseItem item = new BaseItem();
            item.ItemId = CloudAdminCommon.Access.ConfigDataAccessor.SettingsId;
            item.ImageId = CloudAdminAPI.BaseIds.ImageIds.FolderRed;
            item.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Settings;
            item.ParentItemId = Guid.Empty;
            item.Text = Properties.Resources.Settings;

            CloudAdminUI.Dialogs.CustomPropertiesDialog customerPropertiesDialog = new CloudAdminUI.Dialogs.CustomPropertiesDialog(item, null, true);
            customerPropertiesDialog.ShowDialog();
        }

        private void buttonItemSecurity_Click(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.SecurityGroupsAdministration dlgSecAdmin = new CloudAdminUI.Dialogs.SecurityGroupsAdministration();
            dlgSecAdmin.ShowDialog();
        }

        private void buttonItemUsers_Click(object sender, EventArgs e)
        {
            CloudAdminUI.Dialogs.UsersAdministrationDialog dlgUsrAdmin = new CloudAdminUI.Dialogs.UsersAdministrationDialog();
            dlgUsrAdmin.ShowDialog();
        }

        /// <summary>
        /// After confirmation, clears the stored docking and toolbar layouts and restarts the
        /// application.
        /// </summary>
        private void buttonItemResetLayout_Click(object sender, EventArgs e)
        {
            if (TaskDialog.Show(this,
                    new TaskDialogInfo(
                        "Cloud Admin Console 2015",
                        eTaskDialogIcon.Exclamation,
                        Properties.Resources.ResetLayoutTitle,
                        Properties.Resources.ResetLayoutDetails,
                        eTaskDialogButton.Yes | eTaskDialogButton.No)
                ) == eTaskDialogResult.Yes)
            {
                // Delete Layout
                InternalSettings settings = CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings;
                // All three layout strings are cleared together, so docking and toolbar layout are
                // both rebuilt from defaults after the restart.
                settings.DockingLayout = string.Empty;
                settings.DotNetBarDefinition = string.Empty;
                settings.DotNetBarLayout = string.Empty;
                // The changed settings object is assigned back to the property, so the empty
                // layouts are written through its setter.
                CloudAdminCommon.Access.ConfigDataAccessor.InternalSettings = settings;

                // Layout saving is turned off before the restart.
                this.m_SaveLayoutData = false;

                this.RestartApp();
            }
        }

        /// <summary>
        /// Creates or shows the overview window, then opens it and gives it focus.
        /// </summary>
        private void buttonItemWindowOverview_Click(object sender, EventArgs e)
        {
            AddNewOverviewDocument();
            GotoOverview();
        }

        private void buttonItemWindowNavigation_Click(object sender, EventArgs e)
        {
            ShowNavigation();
        }

        private void buttonItemWindowMessages_Click(object sender, EventArgs e)
        {
            ShowMessages();
        }

        private void buttonItemComponentsCheck_Click(object sender, EventArgs e)
        {
            ShowComponentsCheck();
        }

        private void commandMessagesWindow_Executed(object sender, EventArgs e)
        {
            ShowMessages();
        }

        #endregion

        #region IConnectionPanel Members

        /// <summary>
        /// Creates a dockable window and a ConnectionControl for a connection, wires the closing
        /// and connected events and returns the document. Whether and how the window is opened
        /// depends on the saved tab id and the connection place.
        /// </summary>
        public IConnectionDocument AddNewConnectionDocument(ConnectionParameter connectionParams)
        {
            DockableWindow connectionWindow = new DockableWindow();

            AllowAllDocking(connectionWindow, true);

            connectionWindow.AllowClose = true;
            connectionWindow.Manager = this.sandDockManager1;
            connectionWindow.CloseAction = DockControlCloseAction.Dispose;
            connectionWindow.Text = connectionParams.BaseItem.Text;

            // A saved tab id, unless the item is the internal help links, becomes the window Guid
            // so the window matches its stored layout entry; every other window is sized from the
            // remote display resolution instead.
            if (!connectionParams.TabId.Equals(Guid.Empty) &&
                !connectionParams.BaseItem.ItemId.Equals(ConnectionManager.ID_FOR_INTERNAL_HELPLINKS))
            {
                connectionWindow.Guid = connectionParams.TabId;
            }
            else
            {
                // Floating size is the resolution plus frame borders on both sides and the
                // caption, plus 27 when the tab toolbar is not at the top. With 1024x768, border 4
                // and caption 23, the size is 1032 by 826, or 1032 by 799 with the toolbar at the
                // top.
                connectionWindow.FloatingSize = new Size(connectionParams.DisplayProperties.ResolutionX + SystemInformation.FrameBorderSize.Width * 2,
                    connectionParams.DisplayProperties.ResolutionY + SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height * 2 +
                                    (ConfigDataAccessor.LayoutSettings.ToolbarPositionTab != ToolbarPosition.Top ? 27 : 0));
            }

            IConnectionDocument connectionDocument = new CloudAdminUI.DockControls.ConnectionControl(connectionParams, connectionWindow);

            connectionDocument.DocumentClosing += new CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate(DocumentClosing);
            connectionDocument.OnConnected += new CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate(OnConnected);

            // With docking switched off in the connection settings, the window can neither dock,
            // tab nor float.
            if (ConfigDataAccessor.ConnectionSettings.DeactivateDocking)
            {
                connectionWindow.DockingRules.AllowDockBottom = false;
                connectionWindow.DockingRules.AllowDockLeft = false;
                connectionWindow.DockingRules.AllowDockRight = false;
                connectionWindow.DockingRules.AllowDockTop = false;
                connectionWindow.DockingRules.AllowTab = false;
                connectionWindow.DockingRules.AllowFloat = false;
            }

            // A window that took a saved tab id is not opened here; it is opened only when no tab
            // id was given or when it is the help links window.
            if (connectionWindow.Guid.Equals(Guid.Empty) ||
                connectionParams.TabId.Equals(Guid.Empty) ||
                connectionParams.BaseItem.ItemId.Equals(ConnectionManager.ID_FOR_INTERNAL_HELPLINKS))
            {
                // The Tab place opens the window docked in the center, and every other place
                // opens it floating.
                if (connectionParams.DisplayProperties.ConnectionPlace == ConnectionPlace.Tab)
                {
                    connectionWindow.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreenActivate);
                }
                else
                {
                    // MonitorId must be from 0 to the screen count minus 1. The window then floats
                    // at the top-left of that screen's working area at its current size; otherwise
                    // it floats wherever the dock manager places it.
                    if (connectionParams.MonitorId >= 0 && Screen.AllScreens.Length - 1 >= connectionParams.MonitorId)
                    {
                        Screen monitor = Screen.AllScreens[connectionParams.MonitorId];
                        connectionWindow.OpenFloating(new Rectangle(monitor.WorkingArea.Left,
                            monitor.WorkingArea.Top,
                            connectionWindow.Width, connectionWindow.Height), WindowOpenMethod.OnScreenActivate);
                    }
                    else
                    {
                        connectionWindow.OpenFloating(WindowOpenMethod.OnScreenActivate);
                    }
                }
            }


            return connectionDocument;
        }

        public IOverviewDocument AddNewOverviewDocument()
        {
            CreateDockWinOverview();
            this.ShowOverview();
            return m_OverviewControl;
        }

        /// <summary>
        /// The external application control is only created and wired here; StartExtApp puts it in
        /// a window and starts it.
        /// </summary>
        public IExtAppDocument AddNewExtAppDocument()
        {
            CloudAdminUI.DockControls.ExternalAppControl extapp = new CloudAdminUI.DockControls.ExternalAppControl();

            extapp.AppStarted += new CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate2(extApp_AppStarted);
            extapp.AppStopped += new CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate2(extApp_AppStopped);

            return extapp;
        }

        private void extApp_AppStarted(Guid id, IExtAppDocument document)
        {
        }

        private void extApp_AppStopped(Guid id, IExtAppDocument document)
        {
        }

        #endregion

        #region Utils

        /// <summary>
        /// Opens the desired dockable window.
        /// </summary>
        /// <param name="id">Unique window id</param>
        /// <param name="dockWin">The dockable window</param>
        /// <param name="dockLocation">Dock location requested by the caller.</param>
        /// <param name="focusControl">Optional. Sets the focus to this control after showing the window.</param>
        private void OpenDockWindow(Guid id, CloudAdminCommon.Helper.ExtendedDockWIndow dockWin, ContainerDockLocation dockLocation, Control focusControl)
        {
            if (this.IsWindowInLayout(id))
            {
                dockWin.Open(WindowOpenMethod.OnScreenActivate);
            }
            else
            {
                if (dockWin.Collapsed)
                {
                    dockWin.Open(WindowOpenMethod.OnScreenActivate);
                }
                else if (dockWin.IsOpen)
                {
                    dockWin.Open(WindowOpenMethod.OnScreenActivate);
                }
                else
                {
                    if (id == GUID_NAVIGATION_WINDOW)
                    {
                        dockWin.OpenDocked(ContainerDockLocation.Left);
                    }
                    else if (id == GUID_MESSAGES_WINDOW)
                    {
                        dockWin.OpenDocked(ContainerDockLocation.Bottom);
                    }
                    else if (id == GUID_OVERVIEW_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_COMPONENTS_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_CHANGELOG_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_ERRORLOG_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_SECURITYLOG_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_LOGBOOK_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_HISTORY_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_QUICKCONNECT_WINDOW)
                    {
                        dockWin.OpenFloating(WindowOpenMethod.OnScreenActivate);
                    }
                    else if (id == GUID_FIND_WINDOW)
                    {
                        dockWin.OpenDocument(WindowOpenMethod.OnScreenActivate);
                    }
                    else
                    {
                        dockWin.Open(WindowOpenMethod.OnScreenActivate);
                    }
                }
            }
            // Focus moves to the given control after the window has been opened, so it lands
            // inside the visible window.
            if (focusControl != null)
            {
                focusControl.Focus();
            }
        }

        #endregion

        #region Window

        /// <summary>
        /// Creates the find window if needed, opens it and then places the cursor in its search
        /// field.
        /// </summary>
        public void ShowFindItems()
        {
            CreateDockWinFind();
            OpenDockWindow(GUID_FIND_WINDOW, dockWinFind, ContainerDockLocation.Bottom, m_FindControl);
            m_FindControl.FocusSearchField();
        }

        private void ShowMessages()
        {
            CreateDockWinMessages();
            OpenDockWindow(GUID_MESSAGES_WINDOW, dockWinMessages, ContainerDockLocation.Bottom, m_MessagesControl);
        }

        private void ShowQuickConnect()
        {
            CreateDockWinQuickConnect();
            OpenDockWindow(GUID_QUICKCONNECT_WINDOW, dockWinQuickConnect, ContainerDockLocation.Bottom, m_QuickConnectControl);
        }

        private void ShowLogbook()
        {
            CreateDockWinLogbook();
            OpenDockWindow(GUID_LOGBOOK_WINDOW, dockWinLogbook, ContainerDockLocation.Center, m_ComputerLogControl);
        }

        private void ShowErrorLog()
        {
            CreateDockWinErrorLog();
            OpenDockWindow(GUID_ERRORLOG_WINDOW, dockWinErrorLog, ContainerDockLocation.Center, m_ErrorLogControl);
        }

        private void ShowChangeLog()
        {
            CreateDockWinChangeLog();
            OpenDockWindow(GUID_CHANGELOG_WINDOW, dockWinChangeLog, ContainerDockLocation.Center, m_ChangeLogControl);
        }

        private void ShowSecurityLog()
        {
            CreateDockWinSecurityLog();
            OpenDockWindow(GUID_SECURITYLOG_WINDOW, dockWinSecurityLog, ContainerDockLocation.Center, m_SecurityLogControl);
        }

        private void ShowNavigation()
        {
            CreateDockWinNavigation();
            // Navigation passes no control to focus, so opening it leaves the current focus in
            // place.
            OpenDockWindow(GUID_NAVIGATION_WINDOW, dockWinNavigation, ContainerDockLocation.Center, null);
        }

        private void ShowHistory()
        {
            CreateDockWinHistory();
            OpenDockWindow(GUID_HISTORY_WINDOW, dockWinHistory, ContainerDockLocation.Center, m_HistoryControl);
        }

        private void ShowOverview()
        {
            CreateDockWinOverview();
            OpenDockWindow(GUID_OVERVIEW_WINDOW, dockWinOverview, ContainerDockLocation.Center, m_OverviewControl);
        }

        /// <summary>
        /// Does nothing until the overview window has been created.
        /// </summary>
        internal void GotoOverview()
        {
            if (dockWinOverview != null)
            {
                dockWinOverview.Open();
                dockWinOverview.Focus();
            }
        }

        public void ShowComponentsCheck()
        {
            CreateDockWinComponentsCheck();
            OpenDockWindow(GUID_COMPONENTS_WINDOW, dockWinComponents, ContainerDockLocation.Center, m_ComponentCheckControl);
        }

        /// <summary>
        /// Starts the external application with an empty credential id.
        /// </summary>
        public void StartExtApp(IExtAppDocument document, ExtAppParameter extappParams, bool noArgs)
        {
            this.StartExtApp(document, extappParams, noArgs, Guid.Empty);
        }

        /// <summary>
        /// Starts the external application in a new centre-docked window. Documents that are not an
        /// ExternalAppControl are ignored; on any exception the error is logged to the messages and
        /// the new window is closed.
        /// </summary>
        public void StartExtApp(IExtAppDocument document, ExtAppParameter extappParams, bool noArgs, Guid credId)
        {
            CloudAdminUI.DockControls.ExternalAppControl extapp = null;
            DockableWindow extappControl = null;
            try
            {
                if (document != null && document is CloudAdminUI.DockControls.ExternalAppControl)
                {
                    extappControl = new DockableWindow();
                    extapp = (CloudAdminUI.DockControls.ExternalAppControl)document;
                    // Start gets the new window before the control is added to it and the window
                    // is docked; Grab runs only after the window is open on screen.
                    extapp.Start(extappParams, extappControl, noArgs, credId);
                    extappControl.AllowClose = true;
                    extappControl.Manager = this.sandDockManager1;

                    AllowAllDocking(extappControl, true);
                    ((UserControl)document).Dock = DockStyle.Fill;
                    extappControl.Controls.Add((UserControl)document);
                    extappControl.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreenActivate);
                    extapp.Grab(extappParams);

                }
            }
            catch (Exception ex)
            {
                // The inner exception's message, when there is one, is logged as the details of
                // the error.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, ex.Message,
                    ex.InnerException != null ? ex.InnerException.Message : string.Empty, ex);
                if (extappControl != null)
                {
                    extappControl.Close();
                }
            }
        }

        #endregion

        /// <summary>
        /// Reloads quick connect data only if that control has already been created.
        /// </summary>
        public void RefreshQuickConnect()
        {
            if (m_QuickConnectControl != null)
            {
                m_QuickConnectControl.LoadData();
            }
        }

        /// <summary>
        /// Sets a node's image at the size from the user profile: 16 gives 16 pixel images, any
        /// other value 24 pixel ones. An empty imageId falls back to the node's DataKey read as an
        /// image id.
        /// </summary>
        public void ChangeNodeImage(DevComponents.AdvTree.Node node, Guid imageId)
        {
            if (ProfileAccessor.Profile.ImageSize == 16)
            {
                if (Guid.Empty.Equals(imageId))
                {
                    node.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16((Guid)node.DataKey);
                }
                else
                {
                    node.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage16(imageId);
                }
            }
            else
            {
                if (Guid.Empty.Equals(imageId))
                {
                    node.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage24((Guid)node.DataKey);
                }
                else
                {
                    node.Image = CloudAdminCommon.Access.ImagesAccessor.GetImage24(imageId);
                }
            }
        }

        /// <summary>
        /// Finds the node for the item id anywhere in the tree; if there is none, nothing changes.
        /// </summary>
        public void ChangeNodeImage(Guid itemId, Guid imageId)
        {
            Node node = CloudAdminCommon.Helper.TreeHelper.GetNodeById(this.advTree1.Nodes, itemId);
            if (node != null)
            {
                this.ChangeNodeImage(node, imageId);
            }
        }
    }
}
