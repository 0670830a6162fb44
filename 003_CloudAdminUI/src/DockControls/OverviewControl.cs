/*
 * Hosts a grid of live window thumbnails, one per open connection document, plus toolbar and tab
 * menus that act on all open sessions at once. Callers feed it through RefreshThumbnail and
 * RemoveThumbnail, which keep the list view items and the image list in step by using the
 * document's window handle, as a string, as the image key. Activating a thumbnail raises the
 * ThumbnailSelected delegate with that item's document. The log-off-all action is a chain of three
 * steps: a session refresh, a disconnect with a three-second wait, and a second refresh whose
 * callback compares the before and after session states.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;


using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminAPI.Access;

using CloudAdminAPI.BaseIds;

using ResourcesAlias = CloudAdminUI.Properties.Resources;

namespace CloudAdminUI.DockControls
{
    public partial class OverviewControl : UserControl, IOverviewDocument, IFloatExtension, IDockContextMenu
    {
        // ThumbnailSelected event
        private ThumbnailSelectedDelegate m_ThumbnailSelectedHandler;
        /// <summary>
        /// Private event whose add and remove accessors use a lock-free retry loop over
        /// m_ThumbnailSelectedHandler. The public ThumbnailSelected property sets the same field
        /// directly and does not go through this loop.
        /// </summary>
        private event ThumbnailSelectedDelegate m_ThumbnailSelected 
        { 
            add 
            {
                ThumbnailSelectedDelegate oldHandler;
                ThumbnailSelectedDelegate temp = m_ThumbnailSelectedHandler;

                // Builds the combined delegate from a snapshot, then publishes it only if the
                // field still holds that snapshot. When another thread changed the field in
                // between, CompareExchange returns the newer value, which differs from oldHandler,
                // so the loop retries with it.
                do
                {
                    oldHandler = temp;
                    ThumbnailSelectedDelegate newHandler = 
                        (ThumbnailSelectedDelegate)Delegate.Combine(oldHandler, value);
                    temp = System.Threading.Interlocked.CompareExchange<ThumbnailSelectedDelegate>(ref m_ThumbnailSelectedHandler, newHandler, oldHandler);
                }
                while (!ReferenceEquals(temp, oldHandler));
            } 
            remove 
            {
                ThumbnailSelectedDelegate oldHandler;
                ThumbnailSelectedDelegate temp = m_ThumbnailSelectedHandler;

                // This is the same compare-and-swap retry as in add, using Delegate.Remove
                // instead. Removing a handler that was never added leaves the chain unchanged.
                do
                {
                    oldHandler = temp;
                    ThumbnailSelectedDelegate newHandler =
                        (ThumbnailSelectedDelegate)Delegate.Remove(oldHandler, value);
                    temp = System.Threading.Interlocked.CompareExchange<ThumbnailSelectedDelegate>(ref m_ThumbnailSelectedHandler, newHandler, oldHandler);
                }
                while (!ReferenceEquals(temp, oldHandler));
            } 
        }
        /// <summary>
        /// This is a Windows Forms timer, so its Tick runs on the UI thread. It is created and
        /// started in the constructor and stays running for the control's lifetime.
        /// </summary>
        private Timer m_GCCollectTimer;
        /// <summary>
        /// This icon is only stored and handed back through FloatWindowIcon. The constructor never
        /// sets it, so it stays null until a caller assigns one.
        /// </summary>
        private Icon m_OverviewIcon;

        /// <summary>
        /// Initializes a new instance of the <see cref="OverviewControl"/> class.
        /// </summary>
        public OverviewControl()
        {
            // InitializeComponent must run first, because LoadResources, the Opening hookup and
            // ChangeThumbnailSize all touch controls, components or imageList1 that it creates.
            InitializeComponent();

            LoadResources();

            contextMenuStripListViewItem.Opening += new System.ComponentModel.CancelEventHandler(contextMenuStrip1_Opening);

            m_GCCollectTimer = new Timer();
            m_GCCollectTimer.Tick += new EventHandler(OnGCCollectTimedEvent);
            // The interval is 60000 ms, so GC.Collect is forced once every minute.
            m_GCCollectTimer.Interval = 60000;  //1 minute
            m_GCCollectTimer.Start();

            // The list view has no items yet at this point, so this call only sets the capture
            // size and swaps in an empty image list sized from the configured ThumbnailSize.
            ChangeThumbnailSize(ConfigDataAccessor.ConnectionSettings.ThumbnailSize);

            this.HelpRequested += new HelpEventHandler(OverviewControl_HelpRequested);
        }

        #region OverviewControl_HelpRequested
        private void OverviewControl_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
        {
            HelpFileCaller.OpenHelpTopic(HelpTopicIds.OverviewDocument);
        }
        #endregion

        #region contextMenuStrip1_Opening
        private void contextMenuStrip1_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // The item menu's Open and Disconnect items depend on a selection. They are disabled
            // when nothing is selected, so toolStripMenuItemDisconnect_Click can safely index
            // SelectedItems[0]. The Refresh items are hidden in the designer and are left
            // untouched here.
            if (lvThumbnails.SelectedItems.Count < 1)
            {
                toolStripMenuItemDisconnect.Enabled = false;
                toolStripMenuItemOpen.Enabled = false;
                return;
            }
            else
            {
                toolStripMenuItemDisconnect.Enabled = true;
                toolStripMenuItemOpen.Enabled = true;
            }
        }
        #endregion

        #region OnGCCollectTimedEvent
        private void OnGCCollectTimedEvent(Object myObject, EventArgs myEventArgs) 
		{
            GC.Collect();
		}
        #endregion

        #region LoadResources
        private void LoadResources()
        {
            // Replaces the designer's fixed texts with resource strings. Each action has a toolbar
            // button and a tab context menu twin, and both get the same string.
            toolStripMenuItemDisconnect.Text = ResourcesAlias.Connection_MenuExtension_Disconnect;
            toolStripMenuItemOpen.Text = ResourcesAlias.OverviewDocument_ContextMenu_Open;
            toolStripMenuItemRefresh.Text = ResourcesAlias.OverviewDocument_ContextMenu_Refresh;
            toolStripMenuItemRefreshAll.Text = ResourcesAlias.OverviewDocument_ContextMenu_RefreshAll;

            menConnections.Text = ResourcesAlias.OverviewDocument_ContextMenu_Connections;
            connectionsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_Connections;
            menExtApps.Text = ResourcesAlias.OverviewDocument_ContextMenu_ExtApps;
            extAppsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_ExtApps;
            btnDisconnectAllActiveSessions.Text = ResourcesAlias.OverviewDocument_ContextMenu_DisconnectTotal;
            disconnectAllActiveSessionsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_DisconnectTotal;
            btnCloseAllExtApps.Text = ResourcesAlias.OverviewDocument_ContextMenu_CloseExtAppsTotal;
            closeAllExtAppsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_CloseExtAppsTotal;
            btnLogOffAllActiveSessions.Text = ResourcesAlias.OverviewDocument_ContextMenu_LogOffTotal;
            logOffAllActiveSessionsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_LogOffTotal;
            btnLogOffMyActiveSessions.Text = ResourcesAlias.Connection_MenuExtension_LogOffMyActiveSessions;
            logOffMyActiveSessionsToolStripMenuItem.Text = ResourcesAlias.Connection_MenuExtension_LogOffMyActiveSessions;
            btnReconnectAllActiveSessions.Text = ResourcesAlias.OverviewDocument_ContextMenu_ReconnectAllActiveSessions;
            reconnectAllActiveSessionsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_ReconnectAllActiveSessions;
            btnRefreshThumbnails.Text = ResourcesAlias.OverviewDocument_ContextMenu_RefreshThumbnails;
            refreshThumbnailsToolStripMenuItem.Text = ResourcesAlias.OverviewDocument_ContextMenu_RefreshThumbnails;

            // The 16-pixel images from ImagesAccessor replace the designer's resource images. The
            // tab menu entries reuse the same Image instances as the toolbar buttons.
            menConnections.Image = ImagesAccessor.GetImage16(ImageIds.Connection);
            connectionsToolStripMenuItem.Image = menConnections.Image;
            menExtApps.Image = ImagesAccessor.GetImage16(ImageIds.Application);
            extAppsToolStripMenuItem.Image = menExtApps.Image;
        }
        #endregion

        #region listView1_ItemActivate
        /// <summary>
        /// Runs on a single click, because Activation is OneClick, and also from the Open menu item
        /// with null arguments, which are not read. MultiSelect is false, so at most one item is
        /// selected.
        /// </summary>
        private void listView1_ItemActivate(object sender, EventArgs e)
        {
            if (lvThumbnails.SelectedItems.Count > 0)
            {
                if (m_ThumbnailSelectedHandler != null)
                {
                    // Each item's Tag holds the IConnectionDocument that was stored when
                    // RefreshThumbnail added the item.
                    m_ThumbnailSelectedHandler((IConnectionDocument)lvThumbnails.SelectedItems[0].Tag);
                }

                // Clears the selection after raising the delegate. Until the user selects an item
                // again, the item context menu opens with Open and Disconnect disabled.
                foreach (ListViewItem item in lvThumbnails.Items)
                {
                    item.Selected = false;
                }
            }
        }
        #endregion
        
        #region SetBackColor
        public void SetBackColor(System.Drawing.Color color)
        {
            this.BackColor = color;
            // Parent is dereferenced without a check, so this must only be called once the control
            // is placed in a container, or a NullReferenceException follows.
            this.Parent.BackColor = color;

            // The toolbar gets a new GradientToolStripRenderer built from the chosen color, white
            // and black.
            this.toolStripMain.Renderer = new GradientToolStripRenderer(color, Color.White, Color.Black);
        }
        #endregion

        #region RefreshThumbnail
        /// <summary>
        /// Captures the document's window and then either updates the matching thumbnail or adds a
        /// new one. If the capture returns null, nothing changes, not even the item text.
        /// </summary>
        public void RefreshThumbnail(IConnectionDocument connDoc)
        {
            Image image = ScreenCapture.CaptureWindow((Control)connDoc);
            if (image == null) return;
            foreach (ListViewItem item in lvThumbnails.Items)
            {
                IntPtr itemWndHandle = ((IConnectionDocument)item.Tag).WndHandle;
                // Items are matched by window handle compared as strings. For example, a handle of
                // 0x1A2B formats as "6699", which is also the image key used when the item was
                // added.
                if (itemWndHandle.ToString() == connDoc.WndHandle.ToString())
                {
                    // The old bitmap is disposed before the new capture replaces it at the same
                    // index, and the caption is refreshed from the connection's current BaseItem
                    // text.
                    imageList1.Images[item.ImageKey].Dispose();
                    imageList1.Images[imageList1.Images.IndexOfKey(item.ImageKey)] = image;
                    item.Text = connDoc.ConnectionParameter.BaseItem.Text;
                    lvThumbnails.Refresh();
                    return;
                }
            }

            // No item matched, so a new one is added. Its image key is the handle string, which
            // lets RefreshThumbnail, RemoveThumbnail and ChangeThumbnailSize find the image again.
            int imageIndex = imageList1.Images.Add(image, Color.Transparent);
            string imageKey = connDoc.WndHandle.ToString();
            imageList1.Images.SetKeyName(imageIndex, imageKey);
            ListViewItem lvItem = new ListViewItem(connDoc.ConnectionParameter.BaseItem.Text, imageKey);
            lvItem.Tag = connDoc;
            lvThumbnails.Items.Add(lvItem);
        }
        #endregion

        #region RemoveThumbnail
        /// <summary>
        /// Finds the item by the same handle-string match as RefreshThumbnail and removes both the
        /// item and its keyed image. A document with no thumbnail is silently ignored.
        /// </summary>
        public void RemoveThumbnail(IConnectionDocument connDoc)
        {
            foreach (ListViewItem item in lvThumbnails.Items)
            {
                IntPtr itemWndHandle = ((IConnectionDocument)item.Tag).WndHandle;
                if (itemWndHandle.ToString() == connDoc.WndHandle.ToString())
                {
                    // The key is read before item.Remove(), and the image is disposed before
                    // RemoveByKey drops it from the list.
                    string imageKey = item.ImageKey;
                    item.Remove();
                    imageList1.Images[imageKey].Dispose();
                    imageList1.Images.RemoveByKey(imageKey);
                    lvThumbnails.Refresh();
                    return;
                }
            }
        }
        #endregion

        #region ChangeThumbnailSize
        /// <summary>
        /// Any ThumbnailSize value other than the three listed keeps the Medium default of 192x144.
        /// Small is 128x96 and Large is 256x192, so every size keeps a 4:3 ratio.
        /// </summary>
        public void ChangeThumbnailSize(ThumbnailSize thumbnailSize)
        {
            int thumbWidth = 192;
            int thumbHeight = 144;

            switch (thumbnailSize)
            {
                case ThumbnailSize.Small:
                    thumbWidth = 128;
                    thumbHeight = 96;
                    break;
                case ThumbnailSize.Medium:
                    thumbWidth = 192;
                    thumbHeight = 144;
                    break;
                case ThumbnailSize.Large:
                    thumbWidth = 256;
                    thumbHeight = 192;
                    break;

            }

            // The chosen size is stored in ScreenCapture's static ThumbWidth and ThumbHeight,
            // which the CaptureWindow call in RefreshThumbnail reads from that same class.
            ScreenCapture.ThumbWidth = thumbWidth;
            ScreenCapture.ThumbHeight = thumbHeight;

            // ImageList cannot change the size of images already in it, so a new list is built at
            // the new ImageSize. Each existing image is copied under its old key, and then
            // imageList1 is replaced.
            ImageList newImageList = new ImageList(this.components);
            newImageList.ColorDepth = ColorDepth.Depth32Bit;
            newImageList.ImageSize = new Size(thumbWidth, thumbHeight);
            newImageList.TransparentColor = Color.Transparent;
            // The new list is assigned before the loop, so each item's ImageKey is set again below
            // to resolve it against the new list.
            lvThumbnails.LargeImageList = newImageList;

            foreach (ListViewItem listItem in lvThumbnails.Items)
            {
                string imageKey = listItem.ImageKey;

                Image image = imageList1.Images[imageKey];
                int imageIndex = newImageList.Images.Add(image, Color.Transparent);
                newImageList.Images.SetKeyName(imageIndex, imageKey);

                // Each old image is disposed once its copy is in the new list. After the loop the
                // old list is cleared, and the field then points at the new one.
                imageList1.Images[imageKey].Dispose();
                listItem.ImageKey = imageKey;
            }
            imageList1.Images.Clear();
            imageList1 = newImageList;
        }
        #endregion

        #region ChangeToolbarPosition
        /// <summary>
        /// Off undocks, hides and disables the toolbar. Top and Bottom dock it and show it again.
        /// Any other value leaves the toolbar as it was.
        /// </summary>
        public void ChangeToolbarPosition(ToolbarPosition toolbarPosition)
        {
            switch (toolbarPosition)
            {
                case ToolbarPosition.Off:
                    {
                        toolStripMain.Dock = DockStyle.None;
                        toolStripMain.Visible = false;
                        toolStripMain.Enabled = false;
                        break;
                    }
                case ToolbarPosition.Bottom:
                    {
                        toolStripMain.Dock = DockStyle.Bottom;
                        toolStripMain.Visible = true;
                        toolStripMain.Enabled = true;
                        break;
                    }
                case ToolbarPosition.Top:
                    {
                        toolStripMain.Dock = DockStyle.Top;
                        toolStripMain.Visible = true;
                        toolStripMain.Enabled = true;
                        break;
                    }
                default:
                    break;
            }
        }
        #endregion

        #region ThumbnailSelected
        /// <summary>
        /// Reading and writing this property goes straight to the handler field. A set replaces all
        /// handlers at once, and listView1_ItemActivate invokes whatever is stored here.
        /// </summary>
        public ThumbnailSelectedDelegate ThumbnailSelected
        {
            get
            {
                return m_ThumbnailSelectedHandler;
            }
            set
            {
                m_ThumbnailSelectedHandler = value;
            }
        }
        #endregion

        #region toolStripMenuItemOpen_Click
        private void toolStripMenuItemOpen_Click(object sender, EventArgs e)
        {
            listView1_ItemActivate(null, null);
        }
        #endregion

        #region toolStripMenuItemDisconnect_Click
        /// <summary>
        /// SelectedItems[0] is safe here only because contextMenuStrip1_Opening disables this item
        /// when nothing is selected.
        /// </summary>
        private void toolStripMenuItemDisconnect_Click(object sender, EventArgs e)
        {
            IConnectionDocument connDoc = (IConnectionDocument)lvThumbnails.SelectedItems[0].Tag;
            ConnectionManagerAccessor.ConnectionManager.Disconnect(connDoc);
        }
        #endregion

        #region toolStripMenuItemRefresh_Click
        private void toolStripMenuItemRefresh_Click(object sender, EventArgs e)
        {

        }
        #endregion

        #region toolStripMenuItemRefreshAll_Click
        private void toolStripMenuItemRefreshAll_Click(object sender, EventArgs e)
        {

        }
        #endregion

        #region DoLogOffTotal2
        /// <summary>
        /// This is the last step of the log-off-all chain and runs as the completion of the second
        /// session refresh. userParam must be the per-connection session snapshot that
        /// DoLogOffTotal took before disconnecting.
        /// </summary>
        private static void DoLogOffTotal2(List<Guid> connIds, Hashtable errorMessages, object userParam)
        {
            List<SMConnectionItem> shutdownItems = new List<SMConnectionItem>();

            Dictionary<Guid, List<SessionItem>> preSessions = (Dictionary<Guid, List<SessionItem>>)userParam;

            foreach (Guid connId in connIds)
            {
                // An empty string marks a successful refresh for that connection. A missing entry
                // comes back as null, which is not "", so that connection is skipped too.
                string lastMessage = (string)errorMessages[connId];
                if (lastMessage != "")
                    continue;

                List<SessionItem> postSessions = SessionWatcher.Instance.GetSessions(connId);
                foreach (SessionItem currItem in preSessions[connId])
                {
                    // Only sessions that were Active before the disconnect and show as
                    // Disconnected afterwards are taken. Those are the sessions this client had
                    // been attached to.
                    if (currItem.SessionState != SessionState.Active) continue;

                    var foundItem = postSessions.Find(s => s.SessionID == currItem.SessionID);
                    if (foundItem != null && foundItem.SessionState == SessionState.Disconnected)
                    {
                        ConnectionParameter connParam = StandardItemHelper.GetConnection(connId);
                        // Each break in this loop ends processing for the current connection, so
                        // at most one session is logged off per connection. Later matching
                        // sessions on the same host are not looked at.
                        if (connParam == null) break;

                        if (connParam.CredentialsParameter != null)
                        {
                            // A connection that already has a shutdown, restart or log-off
                            // pending, or whose credentials always prompt for a password, gets a
                            // warning message and no log-off.
                            if (ShutdownManagerAccessor.ShutdownManager.IsAlreadyRequested(connId))
                            {
                                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning,
                                    String.Format(ResourcesAlias.MessageBox_AlreadyShutdownOrRestartOrLogOff, connParam.BaseItem.Text));
                                break;
                            }
                            if (connParam.CredentialsParameter.CredentialsProperties.AlwaysPromptForPassword)
                            {
                                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, 
                                    String.Format(ResourcesAlias.MessageBox_NoPasswordForShutdownOrRestartOrLogOff, connParam.BaseItem.Text));
                                break;
                            }
                            string viaProtocol = "";
                            if (foundItem.ClientProtocolType == SessionItem.ProtocolType.ICA)
                            {
                                viaProtocol = "ICA";
                            }
                            else if (foundItem.ClientProtocolType == SessionItem.ProtocolType.RDP)
                            {
                                viaProtocol = "RDP";
                            }
                            string sessionText = String.Format(ResourcesAlias.RemoteDesktop_Session_Text,
                                foundItem.UserName,
                                foundItem.ClientName,
                                viaProtocol != "" ? " via " + viaProtocol : "",
                                foundItem.SessionState == SessionState.Active ? ResourcesAlias.RemoteDesktop_Session_Active : ResourcesAlias.RemoteDesktop_Session_Disconnected);
                            // The matched session's ID is queued as a LogOff operation. All queued
                            // items are passed to ShutdownManager together after every connection
                            // has been checked.
                            shutdownItems.Add(new SMConnectionItem(connParam, foundItem.SessionID, false, null, SMOperation.LogOff));
                        }
                        else
                        {
                            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning,
                                String.Format(ResourcesAlias.MessageBox_NoCredentialsForShutdownOrRestartOrLogOff, connParam.BaseItem.Text));
                        }
                        break;
                    }
                }
            }
            if (shutdownItems.Count > 0)
            {
                ShutdownManagerAccessor.ShutdownManager.DoOperation(shutdownItems);
            }
        }
        #endregion

        #region DoLogOffTotal
        /// <summary>
        /// This is the middle step of the log-off-all chain and runs as the completion of the first
        /// refresh. It records the current sessions of each successfully refreshed connection, then
        /// disconnects every connection.
        /// </summary>
        private static void DoLogOffTotal(List<Guid> connIds, Hashtable errorMessages, object userParam)
        {
            Dictionary<Guid, List<SessionItem>> sessions = new Dictionary<Guid, List<SessionItem>>();
            List<Guid> retryConnIds = new List<Guid>();
            foreach (Guid connId in connIds)
            {
                string lastMessage = (string)errorMessages[connId];
                if (lastMessage != "")
                    continue;
                retryConnIds.Add(connId);
                List<SessionItem> sessionItems = SessionWatcher.Instance.GetSessions(connId);
                // Only connections with an empty error message enter both the snapshot and
                // retryConnIds, so DoLogOffTotal2 is asked about exactly those connections.
                sessions.Add(connId, sessionItems);
            }

            if (ConnectionManagerAccessor.ConnectionManager.HasOpenedConnection(false))
            {
                // This passes false to DisconnectAll, whereas the Disconnect-all button passes
                // true.
                ConnectionManagerAccessor.ConnectionManager.DisconnectAll(false);
            }

            // Thread.Sleep blocks whichever thread runs this callback for the full three seconds
            // before the second refresh is started.
            System.Threading.Thread.Sleep(3000); //We need wait 3000 -ms before do refresh again
            SessionWatcher.Instance.RefreshMultiple(retryConnIds, new SessionWatcherRefreshCompletedDelegate(DoLogOffTotal2), false, sessions);
        }
        #endregion

        #region btnDisconnectAllActiveSessions_Click
        /// <summary>
        /// The same handler serves the toolbar button and its twin in the tab context menu. With no
        /// opened connection it does nothing.
        /// </summary>
        private void btnDisconnectAllActiveSessions_Click(object sender, EventArgs e)
        {
            if (ConnectionManagerAccessor.ConnectionManager.HasOpenedConnection(false))
            {
                ConnectionManagerAccessor.ConnectionManager.DisconnectAll(true);
            }
        }
        #endregion

        #region btnLogOffAllActiveSessions_Click
        /// <summary>
        /// Starts the log-off-all chain by refreshing the sessions of every opened connection, with
        /// DoLogOffTotal as the completion callback. The initial userParam is null.
        /// </summary>
        private void btnLogOffAllActiveSessions_Click(object sender, EventArgs e)
        {
            if (ConnectionManagerAccessor.ConnectionManager.HasOpenedConnection(false))
            {
                SessionWatcher.Instance.RefreshMultiple(ConnectionManagerAccessor.ConnectionManager.GetOpenedConnIds(),
                    new SessionWatcherRefreshCompletedDelegate(DoLogOffTotal), false, null); //Update status
            }
        }
        #endregion

        #region btnLogOffMyActiveSessions_Click
        private void btnLogOffMyActiveSessions_Click(object sender, EventArgs e)
        {
            WindowsShutdownRestartHelper.OnLogOffOrSendMessageAll(false, ConnectionManagerAccessor.ConnectionManager.ConnectionDocuments);
        }
        #endregion

        #region btnCloseAllExtApps_Click
        /// <summary>
        /// If no connection manager is set, this returns without doing anything.
        /// </summary>
        private void btnCloseAllExtApps_Click(object sender, EventArgs e)
        {
            if (ConnectionManagerAccessor.ConnectionManager != null)
                ConnectionManagerAccessor.ConnectionManager.CloseAllExtApps();
        }
        #endregion

        #region btnRefreshThumbnails_Click
        private void btnRefreshThumbnails_Click(object sender, EventArgs e)
        {


        }
        #endregion

        #region btnReconnectAllActiveSessions_Click
        /// <summary>
        /// Reconnect-all is requested only when at least one connection is open.
        /// </summary>
        private void btnReconnectAllActiveSessions_Click(object sender, EventArgs e)
        {
            if (ConnectionManagerAccessor.ConnectionManager.HasOpenedConnection(false))
            {
                ConnectionManagerAccessor.ConnectionManager.ReconnectAll();
            }
        }
        #endregion

        #region FloatWindowIcon
        public Icon FloatWindowIcon
        {
            get
            {
                return m_OverviewIcon;
            }
            set
            {
                m_OverviewIcon = value;
            }
        }
        #endregion

        #region IDockWindowContextMenu.ContextMenuStrip
        /// <summary>
        /// This is an explicit interface implementation that exposes the tab-actions menu. Its
        /// entries are wired in the designer to the same click handlers as the toolbar buttons.
        /// </summary>
        System.Windows.Forms.ContextMenuStrip IDockContextMenu.ContextMenuStrip
        {
            get
            {
                return contextMenuStripTabActions;
            }
        }
        #endregion
    }
}
