/*
 * Embeds a VNC ActiveX viewer in a WinForms user control, exposes it to the host through the
 * client-control interfaces, and builds the VNC command menus. The constructor first creates and
 * licenses the ActiveX control, then builds two matching menu trees: one for a toolbar and one for
 * a context menu. Both trees route their clicks into the same public methods (SendCtrlAltDel,
 * OpenChat, AutoSizeMode, ViewOnly and others), which act only while the viewer exists and reports
 * a connection. Connection state flows back from the viewer's ConnectedEvent and Disconnected
 * events into m_Connected and the OnConnected and OnDisconnected events. Screen refreshes are
 * deferred through a 250 ms WinForms timer, so bursts of refresh requests collapse into one
 * RequestRefresh call.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

using AxViewerX;
using ViewerX;

using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Access;

using CloudAdminCommon;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;

using PlugInVNC.DataObjects;

namespace PlugInVNC.Controls
{
    public partial class VNCClientControl : UserControl, IClientControl, IClientControlActivated
    {
        /// <summary>
        /// Written into the private licenseKey field of AxHost by reflection, both in GetVersion
        /// and in InitializeVNCClient, before the ActiveX object is initialised.
        /// </summary>
        private const string VNCLICENSEKEY = "{VIEWERX_LICENSE_KEY}";

        /// <summary>
        /// Backing delegates for the six public events. They are changed only through the
        /// compare-and-swap accessors below, and are read once and invoked by the raising methods;
        /// a null field means no subscriber.
        /// </summary>
        private ClientEventHandlerDelegate m_ConnectedEvent;
        private ClientEventHandlerDelegate m_DisconnectedEvent;
        private ClientEventHandlerDelegate m_RequestLeaveFullScreenEvent;
        private ClientEventHandlerDelegate m_RequestGoFullScreenEvent;
        private ClientEventHandlerDelegate m_RequestContainerMinimizeEvent;
        private ClientEventHandlerDelegate m_ConfirmCloseEvent;

        /// <summary>
        /// The hosted viewer. It stays null if InitializeVNCClient fails with a non-COM exception,
        /// so most public members check for null and for Connected before touching it.
        /// </summary>
        private AxViewerX.AxCSC_ViewerXControl axVNCClient;

        /// <summary>
        /// Raised from axVNCClient_ConnectedEvent after the viewer reports a connection. The
        /// accessors replace the delegate without a lock, so subscribers on different threads
        /// cannot lose each other's handlers.
        /// </summary>
        public event ClientEventHandlerDelegate OnConnected
        {
            add
            {
                // Reads the current delegate once. Each retry of the loop below works from the
                // value that CompareExchange returned, and does not read the field again.
                ClientEventHandlerDelegate current = this.m_ConnectedEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    // Combine builds a new invocation list and leaves the snapshot unchanged; if
                    // the snapshot is null, the result is just the new handler.
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    // Stores the combined delegate only if the field still holds the snapshot.
                    // Example: two threads both read A; the first swaps in A+B; the second's
                    // exchange returns A+B, which differs from its snapshot A, so it loops and
                    // stores A+B+C instead of overwriting B.
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_ConnectedEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_ConnectedEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    // Remove returns the snapshot unchanged when the handler is not in the list,
                    // and returns null when the last handler is removed. The exchange then
                    // completes on the first pass if no other thread intervened.
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_ConnectedEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }
        /// <summary>
        /// Raised from axVNCClient_Disconnected after m_Connected is cleared. Uses the same
        /// lock-free add/remove loop as OnConnected.
        /// </summary>
        public event ClientEventHandlerDelegate OnDisconnected
        {
            add
            {
                ClientEventHandlerDelegate current = this.m_DisconnectedEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_DisconnectedEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_DisconnectedEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_DisconnectedEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }
        /// <summary>
        /// Raised only by LeaveFullScreen. The control itself does not change size; the subscriber
        /// is expected to react to the request.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen
        {
            add
            {
                ClientEventHandlerDelegate current = this.m_RequestLeaveFullScreenEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestLeaveFullScreenEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_RequestLeaveFullScreenEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestLeaveFullScreenEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }
        /// <summary>
        /// Raised only by FullScreen, with the same accessor pattern; subscribers decide how to
        /// enlarge the container.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestGoFullScreen
        {
            add
            {
                ClientEventHandlerDelegate current = this.m_RequestGoFullScreenEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestGoFullScreenEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_RequestGoFullScreenEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestGoFullScreenEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }
        /// <summary>
        /// Same compare-and-swap add/remove pattern as OnConnected, for the container-minimize
        /// request.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestContainerMinimize
        {
            add
            {
                ClientEventHandlerDelegate current = this.m_RequestContainerMinimizeEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestContainerMinimizeEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_RequestContainerMinimizeEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_RequestContainerMinimizeEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }
        /// <summary>
        /// Same compare-and-swap add/remove pattern as OnConnected, for the confirm-close request.
        /// </summary>
        public event ClientEventHandlerDelegate OnConfirmClose
        {
            add
            {
                ClientEventHandlerDelegate current = this.m_ConfirmCloseEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Combine(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_ConfirmCloseEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
            remove
            {
                ClientEventHandlerDelegate current = this.m_ConfirmCloseEvent;
                ClientEventHandlerDelegate snapshot;
                do
                {
                    snapshot = current;
                    ClientEventHandlerDelegate updated = (ClientEventHandlerDelegate)System.Delegate.Remove(snapshot, value);
                    current = System.Threading.Interlocked.CompareExchange<ClientEventHandlerDelegate>(ref this.m_ConfirmCloseEvent, updated, snapshot);
                }
                while (current != snapshot);
            }
        }

        #region Construtor

        /// <summary>
        /// Creation order matters: the viewer and refresh timer are set up first, then the menus
        /// are wired. A COMException during viewer creation surfaces from this constructor as
        /// ProtocolNotFoundException. The menu items are field initialisers, so they already exist
        /// when CreateMenuItems runs.
        /// </summary>
        public VNCClientControl()
        {
            InitializeVNCClient();
            CreateMenuItems();
        }

        #endregion //Construtor

        #region CreateMenuItems

        /// <summary>
        /// Every menu entry exists twice, the plain one for the toolbar tree under btnVnc and the
        /// "2" one for the context-menu tree under btnVnc2. A ToolStripItem can belong to only one
        /// owner at a time, so the two trees cannot share items.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem btnVnc = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVnc2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncSendCtrlAltDel = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncSendCtrlAltDel2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncSendCtrlEsc = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncSendCtrlEsc2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripSeparator menVncSep1 = new System.Windows.Forms.ToolStripSeparator();
        private System.Windows.Forms.ToolStripSeparator menVncSep12 = new System.Windows.Forms.ToolStripSeparator();

        private System.Windows.Forms.ToolStripMenuItem btnVncOpenChat = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncOpenChat2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncOpenFileTransfer = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncOpenFileTransfer2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripSeparator menVncSep2 = new System.Windows.Forms.ToolStripSeparator();
        private System.Windows.Forms.ToolStripSeparator menVncSep22 = new System.Windows.Forms.ToolStripSeparator();

        private System.Windows.Forms.ToolStripMenuItem menVncAutoSizeMode = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem menVncAutoSizeMode2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncNoAutoSize = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncNoAutoSize2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncAspectAutoSize = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncAspectAutoSize2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncFreeAutoSize = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncFreeAutoSize2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncSwitchMonitor = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncSwitchMonitor2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncViewOnly = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncViewOnly2 = new System.Windows.Forms.ToolStripMenuItem();

        private System.Windows.Forms.ToolStripMenuItem btnVncRefreshScreen = new System.Windows.Forms.ToolStripMenuItem();
        private System.Windows.Forms.ToolStripMenuItem btnVncRefreshScreen2 = new System.Windows.Forms.ToolStripMenuItem();
        /// <summary>
        /// Fills both menu trees with the same texts, images and handlers. Each pair of items calls
        /// the same click method, so behaviour does not depend on which tree the user clicked.
        /// ViewOnly and AutoSizeMode keep the Checked marks of both trees in step.
        /// </summary>
        private void CreateMenuItems()
        {
            #region Anwendung

            //
            // btnVNC
            // 
            this.btnVnc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText;
            this.btnVnc.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnVnc.Name = "btnVnc";
            this.btnVnc.Image = CloudAdminResources.ProtocolImages.VNC;
            this.btnVnc.Text = "VNC";
            // Sets the drop-down order: keyboard commands, separator, chat and file transfer,
            // separator, then view settings and refresh. btnVnc2 repeats the same order with its
            // own items.
            this.btnVnc.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
                    this.btnVncSendCtrlAltDel,
                    this.btnVncSendCtrlEsc,
                    this.menVncSep1,
                    this.btnVncOpenChat,
                    this.btnVncOpenFileTransfer,
                    this.menVncSep2,
                    this.menVncAutoSizeMode,
                    this.btnVncSwitchMonitor,
                    this.btnVncViewOnly,
                    this.btnVncRefreshScreen});
            this.btnVnc.DropDownOpening += new System.EventHandler(this.btnAdministration_DropDownOpening);
            // 
            // btnVnc2
            // 
            this.btnVnc2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText;
            this.btnVnc2.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnVnc2.Name = "btnVnc";
            this.btnVnc2.Image = CloudAdminResources.ProtocolImages.VNC;
            this.btnVnc2.Text = "VNC";
            this.btnVnc2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
                    this.btnVncSendCtrlAltDel2,
                    this.btnVncSendCtrlEsc2,
                    this.menVncSep12,
                    this.btnVncOpenChat2,
                    this.btnVncOpenFileTransfer2,
                    this.menVncSep22,
                    this.menVncAutoSizeMode2,
                    this.btnVncSwitchMonitor2,
                    this.btnVncViewOnly2,
                    this.btnVncRefreshScreen2});
            this.btnVnc2.DropDownOpening += new System.EventHandler(this.btnAdministration_DropDownOpening);

            #region VNC: Send Ctrl+Alt+Del

            // 
            // btnVncSendCtrlAltDel
            // 
            this.btnVncSendCtrlAltDel.Name = "btnVncSendCtrlAltDel";
            this.btnVncSendCtrlAltDel.Text = Properties.Resources.Connection_MenuExtension_SendCtrlAltDel;
            this.btnVncSendCtrlAltDel.Image = CloudAdminResources.Images.keyboard_key16;
            // Both Ctrl+Alt+Del items share this handler, which goes through sendVNCKeys to
            // SendCtrlAltDel.
            this.btnVncSendCtrlAltDel.Click += new EventHandler(btnVncSendCtrlAltDel_Click);

            this.btnVncSendCtrlAltDel2.Name = "btnVncSendCtrlAltDel2";
            this.btnVncSendCtrlAltDel2.Text = Properties.Resources.Connection_MenuExtension_SendCtrlAltDel;
            this.btnVncSendCtrlAltDel2.Image = CloudAdminResources.Images.keyboard_key16;
            this.btnVncSendCtrlAltDel2.Click += new EventHandler(btnVncSendCtrlAltDel_Click);

            #endregion VNC: Send Ctrl+Alt+Del

            #region VNC: Send Ctrl+Esc

            // 
            // btnVncSendCtrlEsc
            // 
            this.btnVncSendCtrlEsc.Name = "btnVncSendCtrlEsc";
            this.btnVncSendCtrlEsc.Text = Properties.Resources.Connection_MenuExtension_SendCtrlEsc;
            this.btnVncSendCtrlEsc.Image = CloudAdminResources.Images.keyboard_key16;
            this.btnVncSendCtrlEsc.Click += new EventHandler(btnVncSendCtrlEsc_Click);

            this.btnVncSendCtrlEsc2.Name = "btnVncSendCtrlEsc2";
            this.btnVncSendCtrlEsc2.Text = Properties.Resources.Connection_MenuExtension_SendCtrlEsc;
            this.btnVncSendCtrlEsc2.Image = CloudAdminResources.Images.keyboard_key16;
            this.btnVncSendCtrlEsc2.Click += new EventHandler(btnVncSendCtrlEsc_Click);

            #endregion VNC: Send Ctrl+Esc

            this.menVncSep1.Name = "menVncSep1";

            this.menVncSep12.Name = "menVncSep12";

            #region VNC: Open Chat

            // 
            // btnVncOpenChat
            // 
            this.btnVncOpenChat.Name = "btnVncOpenChat";
            this.btnVncOpenChat.Text = Properties.Resources.Connection_MenuExtension_OpenChat;
            this.btnVncOpenChat.Image = CloudAdminResources.Images.user_message16;
            this.btnVncOpenChat.Click += new EventHandler(btnVncOpenChat_Click);

            this.btnVncOpenChat2.Name = "btnVncOpenChat2";
            this.btnVncOpenChat2.Text = Properties.Resources.Connection_MenuExtension_OpenChat;
            this.btnVncOpenChat2.Image = CloudAdminResources.Images.user_message16;
            this.btnVncOpenChat2.Click += new EventHandler(btnVncOpenChat_Click);

            #endregion VNC: Open Chat

            #region VNC: Open File Transfer

            // 
            // btnVncOpenFileTransfer
            // 
            this.btnVncOpenFileTransfer.Name = "btnVncOpenFileTransfer";
            this.btnVncOpenFileTransfer.Text = Properties.Resources.Connection_MenuExtension_OpenFileTransfer;
            this.btnVncOpenFileTransfer.Image = CloudAdminResources.Images.server_client_exchange16;
            this.btnVncOpenFileTransfer.Click += new EventHandler(btnVncOpenFileTransfer_Click);

            this.btnVncOpenFileTransfer2.Name = "btnVncOpenFileTransfer2";
            this.btnVncOpenFileTransfer2.Text = Properties.Resources.Connection_MenuExtension_OpenFileTransfer;
            this.btnVncOpenFileTransfer2.Image = CloudAdminResources.Images.server_client_exchange16;
            this.btnVncOpenFileTransfer2.Click += new EventHandler(btnVncOpenFileTransfer_Click);

            #endregion VNC: Open File Transfer

            this.menVncSep2.Name = "menVncSep2";

            this.menVncSep22.Name = "menVncSep22";

            #region VNC: Auto Size Mode

            // 
            // menVncAutoSizeMode
            // 
            this.menVncAutoSizeMode.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.btnVncNoAutoSize,
                this.btnVncAspectAutoSize,
                this.btnVncFreeAutoSize});
            this.menVncAutoSizeMode.Name = "menVncAutoSizeMode";
            this.menVncAutoSizeMode.Size = new System.Drawing.Size(170, 22);
            this.menVncAutoSizeMode.Image = CloudAdminResources.Images.window_view16;
            this.menVncAutoSizeMode.Text = Properties.Resources.Connection_MenuExtension_VNCAutoSizeMode;

            this.menVncAutoSizeMode2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.btnVncNoAutoSize2,
                this.btnVncAspectAutoSize2,
                this.btnVncFreeAutoSize2});
            this.menVncAutoSizeMode2.Name = "menVncAutoSizeMode2";
            this.menVncAutoSizeMode2.Image = CloudAdminResources.Images.window_view16;
            this.menVncAutoSizeMode2.Text = Properties.Resources.Connection_MenuExtension_VNCAutoSizeMode;

            // 
            // btnVncNoAutoSize
            // 
            this.btnVncNoAutoSize.Name = "btnVncNoAutoSize";
            this.btnVncNoAutoSize.Text = Properties.Resources.Connection_MenuExtension_VNCNoAutoSizeMode;
            // Each size-mode handler assigns a fixed VNCAutoSizeTypes value to AutoSizeMode. That
            // setter changes the viewer and the check marks of both trees together.
            this.btnVncNoAutoSize.Click += new System.EventHandler(this.btnVncNoAutoSize_Click);

            this.btnVncNoAutoSize2.Name = "btnVncNoAutoSize2";
            this.btnVncNoAutoSize2.Text = Properties.Resources.Connection_MenuExtension_VNCNoAutoSizeMode;
            this.btnVncNoAutoSize2.Click += new System.EventHandler(this.btnVncNoAutoSize_Click);

            // 
            // btnVncAspectAutoSize
            // 
            this.btnVncAspectAutoSize.Name = "btnVncAspectAutoSize";
            this.btnVncAspectAutoSize.Text = Properties.Resources.Connection_MenuExtension_VNCAspectAutoSizeMode;
            this.btnVncAspectAutoSize.Click += new System.EventHandler(this.btnVncAspectAutoSize_Click);

            this.btnVncAspectAutoSize2.Name = "btnVncAspectAutoSize2";
            this.btnVncAspectAutoSize2.Text = Properties.Resources.Connection_MenuExtension_VNCAspectAutoSizeMode;
            this.btnVncAspectAutoSize2.Click += new System.EventHandler(this.btnVncAspectAutoSize_Click);

            // 
            // btnVncFreeAutoSize
            // 
            this.btnVncFreeAutoSize.Name = "btnVncFreeAutoSize";
            this.btnVncFreeAutoSize.Text = Properties.Resources.Connection_MenuExtension_VNCFreeAutoSizeMode;
            this.btnVncFreeAutoSize.Click += new System.EventHandler(this.btnVncFreeAutoSize_Click);

            this.btnVncFreeAutoSize2.Name = "btnVncFreeAutoSize2";
            this.btnVncFreeAutoSize2.Text = Properties.Resources.Connection_MenuExtension_VNCFreeAutoSizeMode;
            this.btnVncFreeAutoSize2.Click += new System.EventHandler(this.btnVncFreeAutoSize_Click);

            #endregion VNC: Auto Size Mode

            #region VNC: Switch Monitor

            // 
            // btnVncSwitchMonitor
            // 
            this.btnVncSwitchMonitor.Name = "btnVncSwitchMonitor";
            this.btnVncSwitchMonitor.Text = Properties.Resources.Connection_MenuExtension_SwitchMonitor;
            this.btnVncSwitchMonitor.Image = CloudAdminResources.Images.window_next16;
            this.btnVncSwitchMonitor.Click += new EventHandler(btnVncSwitchMonitor_Click);

            this.btnVncSwitchMonitor2.Name = "btnVncSwitchMonitor2";
            this.btnVncSwitchMonitor2.Text = Properties.Resources.Connection_MenuExtension_SwitchMonitor;
            this.btnVncSwitchMonitor2.Image = CloudAdminResources.Images.window_next16;
            this.btnVncSwitchMonitor2.Click += new EventHandler(btnVncSwitchMonitor_Click);

            #endregion VNC: Switch Monitor

            #region VNC: View Only

            // 
            // btnVncViewOnly
            // 
            this.btnVncViewOnly.Name = "btnVncViewOnly";
            this.btnVncViewOnly.Text = Properties.Resources.Connection_MenuExtension_VNCViewOnly;
            // The toggle reads btnVncViewOnly.Checked even when the second tree's item is clicked.
            // This works because the ViewOnly setter keeps both items equal.
            this.btnVncViewOnly.Click += new System.EventHandler(this.btnVncViewOnly_Click);

            this.btnVncViewOnly2.Name = "btnVncViewOnly2";
            this.btnVncViewOnly2.Text = Properties.Resources.Connection_MenuExtension_VNCViewOnly;
            this.btnVncViewOnly2.Click += new System.EventHandler(this.btnVncViewOnly_Click);

            #endregion VNC: View Only

            #region VNC: Refresh Screen

            // 
            // btnVncRefreshScreen
            // 
            this.btnVncRefreshScreen.Name = "btnVncRefreshScreen";
            this.btnVncRefreshScreen.Text = Properties.Resources.Connection_MenuExtension_RefreshScreen;
            this.btnVncRefreshScreen.Image = CloudAdminResources.Images.replace2_16;
            // Refresh goes through the debouncing timer rather than calling the viewer directly.
            this.btnVncRefreshScreen.Click += new EventHandler(btnVncRefreshScreen_Click);

            this.btnVncRefreshScreen2.Name = "btnVncRefreshScreen2";
            this.btnVncRefreshScreen2.Text = Properties.Resources.Connection_MenuExtension_RefreshScreen;
            this.btnVncRefreshScreen2.Image = CloudAdminResources.Images.replace2_16;
            this.btnVncRefreshScreen2.Click += new EventHandler(btnVncRefreshScreen_Click);

            #endregion VNC: Refresh Screen
            #endregion Anwendung
        }

        private void btnAdministration_DropDownOpening(object sender, EventArgs e)
        {
        }
        #endregion //CreateMenuItems


        #region GetVersion

        /// <summary>
        /// Builds a throw-away viewer only to read its ProductVersion, and returns null if any step
        /// throws. The finally block disposes the temporary control on both paths, including after
        /// the return inside the try has computed its value.
        /// </summary>
        public static string GetVersion()
        {
            AxCSC_ViewerXControl axVNCClient = null;

            try
            {
                axVNCClient = new AxCSC_ViewerXControl();

                // licenseKey is a non-public instance field of AxHost. It is set by reflection
                // here, before BeginInit, EndInit and CreateControl instantiate the ActiveX
                // object.
                System.Reflection.FieldInfo licenseKeyFieldInfo = typeof(AxHost).GetField("licenseKey", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                // The field lookup may return null. The DeclaringType check confirms that the
                // viewer derives from AxHost before SetValue is called on it.
                if (licenseKeyFieldInfo != null && licenseKeyFieldInfo.DeclaringType.IsInstanceOfType(axVNCClient))
                    licenseKeyFieldInfo.SetValue(axVNCClient, VNCLICENSEKEY);

                ((System.ComponentModel.ISupportInitialize)(axVNCClient)).BeginInit();

                // CreateControl is called between BeginInit and EndInit so the ActiveX object
                // exists before ProductVersion is read.
                axVNCClient.CreateControl();

                ((System.ComponentModel.ISupportInitialize)(axVNCClient)).EndInit();

                return axVNCClient.ProductVersion;
            }
            catch (Exception)
            {
            }
            finally
            {
                if (axVNCClient != null)
                    axVNCClient.Dispose();
            }

            return null;
        }
        #endregion //GetVersion

        #region InitializeVNCClient

        /// <summary>
        /// Creates the viewer, licenses it, docks it to fill this control, subscribes to its
        /// connection events, and creates the refresh timer. If anything throws, the viewer field
        /// is nulled and child controls are cleared. Only a COMException is rethrown, as
        /// ProtocolNotFoundException. Any other exception is swallowed, which leaves axVNCClient
        /// and m_RefreshTimer null.
        /// </summary>
        private void InitializeVNCClient()
        {
            try
            {
                this.axVNCClient = new AxViewerX.AxCSC_ViewerXControl();

                // Same reflection step as in GetVersion: the key has to be in place before EndInit
                // creates the ActiveX instance for this control.
                System.Reflection.FieldInfo licenseKeyFieldInfo = typeof(AxHost).GetField("licenseKey", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                if (licenseKeyFieldInfo != null && licenseKeyFieldInfo.DeclaringType.IsInstanceOfType(this.axVNCClient))
                    licenseKeyFieldInfo.SetValue(this.axVNCClient, VNCLICENSEKEY);

                ((System.ComponentModel.ISupportInitialize)(this.axVNCClient)).BeginInit();
                // Layout is suspended while the child is configured and added; the finally block
                // resumes it on success and on failure.
                this.SuspendLayout();

                // 
                // vncCtrl
                // 
                this.axVNCClient.Dock = System.Windows.Forms.DockStyle.Fill;
                this.axVNCClient.Enabled = true;
                this.axVNCClient.Location = new System.Drawing.Point(0, 0);
                this.axVNCClient.Name = "vncCtrl";
                this.axVNCClient.Size = new System.Drawing.Size(513, 471);
                this.axVNCClient.TabIndex = 0;
                // These two handlers are the only places that change m_Connected and raise
                // OnConnected and OnDisconnected.
                this.axVNCClient.ConnectedEvent += new System.EventHandler(this.axVNCClient_ConnectedEvent);
                this.axVNCClient.Disconnected += new System.EventHandler(this.axVNCClient_Disconnected);
                // 
                // VNCClientControl
                // 
                this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
                this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
                // Adding the viewer before EndInit gives it a parent when the ActiveX instance is
                // created.
                this.Controls.Add(this.axVNCClient);
                ((System.ComponentModel.ISupportInitialize)(this.axVNCClient)).EndInit();
                //
                // RefreshTimer
                //
                this.m_RefreshTimer = new Timer();
                this.m_RefreshTimer.Tick += new EventHandler(m_RefreshTimer_Tick);
                // 250 ms delay between a refresh request and the RequestRefresh call. A WinForms
                // timer ticks on the UI thread, so the viewer is called on that thread.
                this.m_RefreshTimer.Interval = 250;
                this.m_RefreshTimer.Enabled = false;
            }
            catch (Exception e)
            {
                // Nulling the field and clearing Controls ensures no partly initialised ActiveX
                // host stays attached to the control.
                this.axVNCClient = null;
                this.Controls.Clear();
                if ((e is System.Runtime.InteropServices.COMException))
                {
                    // The protocol value tells the caller which plug-in failed, with the original
                    // COM exception kept as the inner exception.
                    throw new ProtocolNotFoundException(Properties.Resources.Message_Warning_ScvncctrlNotRegistered, e, ConnectionProtocols.VNC);
                }
            }
            finally
            {
                this.ResumeLayout(false);
            }
        }
        #endregion

        #region Connect

        /// <summary>
        /// Set and cleared only by the viewer's connection events. The refresh tick requires both
        /// this flag and the viewer's own Connected property.
        /// </summary>
        private bool m_Connected = false;

        /// <summary>
        /// Kept for DesktopWidth and DesktopHeight; it stays null until the first Connect call.
        /// </summary>
        private ConnectionParameter m_connParams = null;
        /// <summary>
        /// Returns true when ConnectAsync was started without throwing, not when the session is up.
        /// Success arrives later through ConnectedEvent, which raises OnConnected.
        /// SetParamsForAxVNCClient runs outside the try, so exceptions it throws reach the caller.
        /// </summary>
        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            m_connParams = connParams;

            bool Result = true;
            SetParamsForAxVNCClient(connParams, credParams);

            try
            {
                // Asynchronous start: this returns before the connection completes, so callers
                // must wait for OnConnected before using commands that need Connected.
                axVNCClient.ConnectAsync();
            }
            catch (Exception)
            {
                Result = false;
            }
            return Result;
        }
        #endregion

        #region Disconnect

        /// <summary>
        /// Exceptions from the viewer are swallowed. The disconnect is reported only if the viewer
        /// raises Disconnected, which then clears m_Connected and raises OnDisconnected.
        /// </summary>
        public void Disconnect()
        {
            try
            {
                axVNCClient.Disconnect();
            }
            catch (Exception)
            {
            }
        }
        #endregion

        #region FullScreen

        /// <summary>
        /// Does not resize anything itself; it only raises OnRequestGoFullScreen, and does nothing
        /// if there are no subscribers.
        /// </summary>
        public void FullScreen()
        {
            if (m_RequestGoFullScreenEvent != null)
                m_RequestGoFullScreenEvent.Invoke();
        }
        #endregion

        #region LeaveFullScreen

        /// <summary>
        /// Counterpart of FullScreen: raises OnRequestLeaveFullScreen when someone subscribed.
        /// </summary>
        public void LeaveFullScreen()
        {
            if (m_RequestLeaveFullScreenEvent != null)
                m_RequestLeaveFullScreenEvent.Invoke();
        }
        #endregion


        /// <summary>
        /// For a connection whose place is Application, the configured ResolutionX is returned. For
        /// example, a setting of 1280 yields 1280 whatever the remote screen is. Otherwise, and
        /// before any Connect, the viewer's live ScreenWidth is used.
        /// </summary>
        public int DesktopWidth
        {
            get
            {
                if (m_connParams != null && m_connParams.DisplayProperties.ConnectionPlace == ConnectionPlace.Application)
                    return m_connParams.DisplayProperties.ResolutionX; 

                return axVNCClient.ScreenWidth; 
            }
        }

        /// <summary>
        /// Same choice as DesktopWidth, using ResolutionY for Application connections and the
        /// viewer's ScreenHeight otherwise.
        /// </summary>
        public int DesktopHeight
        {
            get
            {
                if (m_connParams != null && m_connParams.DisplayProperties.ConnectionPlace == ConnectionPlace.Application)
                    return m_connParams.DisplayProperties.ResolutionY;

                return axVNCClient.ScreenHeight; 
            }
        }

        /// <summary>
        /// Always false for this control.
        /// </summary>
        public bool SizeAdjusted
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Sets the flag before raising OnConnected, so subscribers already see a connected state,
        /// for example refreshes are no longer skipped.
        /// </summary>
        private void axVNCClient_ConnectedEvent(object sender, EventArgs e)
        {
            m_Connected = true;
            
            if (m_ConnectedEvent != null)
                m_ConnectedEvent.Invoke();
        }

        /// <summary>
        /// Clears the flag first, so a refresh tick that runs afterwards skips RequestRefresh.
        /// </summary>
        private void axVNCClient_Disconnected(object sender, System.EventArgs e)
        {
            m_Connected = false;

            if (m_DisconnectedEvent != null)
                m_DisconnectedEvent.Invoke();
        }

        #region ViewOnly

        /// <summary>
        /// Reads false whenever the viewer is missing or not connected. Writes are ignored in that
        /// state, and the menu check marks are then left unchanged as well.
        /// </summary>
        public bool ViewOnly
        {
            get
            {
                return (this.axVNCClient != null && this.axVNCClient.Connected) ? this.axVNCClient.ViewOnly : false;
            }
            set
            {
                if (this.axVNCClient != null && this.axVNCClient.Connected)
                {
                    this.axVNCClient.ViewOnly = value;
                    // Both trees are updated because the toggle handler reads only the first
                    // tree's check mark.
                    this.btnVncViewOnly.Checked = value;
                    this.btnVncViewOnly2.Checked = value;
                }
            }
        }

        #endregion

        #region AutoSizeMode

        /// <summary>
        /// Converts the viewer's ScreenStretchMode into VNCAutoSizeTypes. Any stretch mode other
        /// than free or aspect reads as NoAutoSize. The setter maps any value other than Free or
        /// Aspect to SSM_NONE, then checks exactly one of the three items in each tree.
        /// </summary>
        public VNCAutoSizeTypes AutoSizeMode
        {
            get
            {
                ScreenStretchMode mode = this.axVNCClient.StretchMode;
                switch (mode)
                {
                    case ScreenStretchMode.SSM_FREE:
                        return VNCAutoSizeTypes.FreeAutoSize;

                    case ScreenStretchMode.SSM_ASPECT:
                        return VNCAutoSizeTypes.AspectAutoSize;

                    case ScreenStretchMode.SSM_NONE:
                        return VNCAutoSizeTypes.NoAutoSize;

                    default:
                        return VNCAutoSizeTypes.NoAutoSize;
                }                       
            }
            set
            {
                // Mapped by name: the two enums list the modes in different orders.
                this.axVNCClient.StretchMode = value == VNCAutoSizeTypes.FreeAutoSize ? ScreenStretchMode.SSM_FREE
                    : value == VNCAutoSizeTypes.AspectAutoSize ? ScreenStretchMode.SSM_ASPECT : ScreenStretchMode.SSM_NONE;
                // Chained assignment: each pair of items gets the same boolean, so the two trees
                // always show the same mode.
                this.btnVncNoAutoSize.Checked = this.btnVncNoAutoSize2.Checked = value == VNCAutoSizeTypes.NoAutoSize;
                this.btnVncAspectAutoSize.Checked = this.btnVncAspectAutoSize2.Checked = value == VNCAutoSizeTypes.AspectAutoSize;
                this.btnVncFreeAutoSize.Checked = this.btnVncFreeAutoSize2.Checked = value == VNCAutoSizeTypes.FreeAutoSize;
            }
        }

        #endregion

        #region SendCtrlAltDel

        /// <summary>
        /// Sends the key sequence only while connected, then schedules a deferred refresh so the
        /// remote reaction is drawn. Viewer errors are swallowed.
        /// </summary>
        public void SendCtrlAltDel()
        {
            if (this.axVNCClient != null && this.axVNCClient.Connected)
            {
                try
                {
                    this.axVNCClient.SendCAD();
                    RefreshScreen();
                }
                catch (Exception)
                {
                }
            }
        }
        #endregion

        #region SendCtrlEsc

        /// <summary>
        /// Same guard, send and deferred refresh as SendCtrlAltDel, using the viewer's SendCtrlEsq
        /// call.
        /// </summary>
        public void SendCtrlEsc()
        {
            if (this.axVNCClient != null && this.axVNCClient.Connected)
            {
                try
                {
                    this.axVNCClient.SendCtrlEsq();
                    RefreshScreen();
                }
                catch (Exception)
                {
                }
            }
        }
        #endregion

        #region OpenChat

        /// <summary>
        /// Opens chat only when connected and the server reports the capability. A missing
        /// capability produces an information message through MessagesAccessor. Errors from
        /// OpenChat itself are swallowed, but the Capabilities read sits outside the try.
        /// </summary>
        public void OpenChat()
        {
            if (this.axVNCClient != null && this.axVNCClient.Connected)
            {
                if (this.axVNCClient.Capabilities.Chat)
                {
                    try
                    {
                        this.axVNCClient.OpenChat();
                    }
                    catch (Exception)
                    {
                    }
                }
                else
                {
                    CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, MessageTypes.Information, PlugInVNC.Properties.Resources.MessageBox_VNCChatNotSupported);
                }
            }
        }
        #endregion

        #region OpenFileTransfer

        /// <summary>
        /// Same pattern as OpenChat, gated on the FileTransfer capability, with its own
        /// not-supported message.
        /// </summary>
        public void OpenFileTransfer()
        {
            if (this.axVNCClient != null && this.axVNCClient.Connected)
            {
                if (this.axVNCClient.Capabilities.FileTransfer)
                {
                    try
                    {
                        this.axVNCClient.OpenFileTransfer();
                    }
                    catch (Exception)
                    {
                    }
                }
                else
                {
                    CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, MessageTypes.Information, PlugInVNC.Properties.Resources.MessageBox_VNCFileTransferNotSupported);
                }
            }
        }
        #endregion

        #region SwitchMonitor

        /// <summary>
        /// Unlike OpenChat, the capability read is inside the try, so any exception shows the same
        /// multi-monitor-not-supported message as a missing capability.
        /// </summary>
        public void SwitchMonitor()
        {
            if (this.axVNCClient != null && this.axVNCClient.Connected)
            {
                try
                {
                    if (this.axVNCClient.Capabilities.SwitchMultiMonitor)
                    {
                        this.axVNCClient.SwitchMultiMonitor();
                    }
                    else
                    {
                        CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, MessageTypes.Information, PlugInVNC.Properties.Resources.MessageBox_VNCMultiMonitorNotSupported);
                    }
                }
                catch (Exception)
                {
                    CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, MessageTypes.Information, PlugInVNC.Properties.Resources.MessageBox_VNCMultiMonitorNotSupported);
                }
            }
        }
        #endregion

        #region RefreshScreen

        /// <summary>
        /// Debounce timer created in InitializeVNCClient; it stays null if viewer creation failed.
        /// </summary>
        private System.Windows.Forms.Timer m_RefreshTimer = null;

        /// <summary>
        /// Only enables the timer, so several calls before the next tick produce a single
        /// RequestRefresh. The call is harmless while disconnected because the tick re-checks the
        /// state.
        /// </summary>
        public void RefreshScreen()
        {
            if (m_RefreshTimer != null)
                m_RefreshTimer.Enabled = true;
        }

        /// <summary>
        /// Disables the timer first, so each enable yields one refresh. The viewer is then asked
        /// for a refresh only if both the event-tracked flag and the viewer say connected; errors
        /// are ignored.
        /// </summary>
        private void m_RefreshTimer_Tick(object sender, EventArgs e)
        {
            m_RefreshTimer.Enabled = false;

            if (this.axVNCClient != null)
            {
                try
                {
                    if (this.m_Connected && this.axVNCClient.Connected)
                        this.axVNCClient.RequestRefresh();
                }
                catch (Exception)
                {
                }
            }
        }

        #endregion

        #region AdministrationToolbarMenuItems

        /// <summary>
        /// Liefert die im OfflineClient als Toolbar-Buttons darzustellende Administrations-MenuPunkte.
        /// </summary>
        /// <value>Liste mit Administrations-Menupunkten.</value>
        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            // Returns a new list on each call, holding the same btnVnc instance every time, so the
            // toolbar tree is shared state.
            get
            {
                List<ToolStripItem> list = new List<ToolStripItem>();
                list.Add(btnVnc);
                return list;
            }
        }
        #endregion

        #region AdministrationContextMenuItems

        /// <summary>
        /// Liefert die im HTML-Client als Kontextmenu darzustellende Administrations-MenuPunkte.
        /// </summary>
        /// <value>Liste mit Administrations-Menupunkten.</value>
        public List<ToolStripItem> AdministrationContextMenuItems
        {
            // Returns the btnVnc2 tree in a new list per call; it is kept separate from the
            // toolbar tree because a ToolStripItem has a single owner.
            get
            {
                List<ToolStripItem> list = new List<ToolStripItem>();
                list.Add(btnVnc2);
                return list;
            }
        }
        #endregion

        #region sendVNCKeys

        /// <summary>
        /// Dispatches "cad" to SendCtrlAltDel and "ce" to SendCtrlEsc. Any other string, including
        /// null, does nothing.
        /// </summary>
        private void sendVNCKeys(string keys)
        {
            if (keys == "cad")
            {
                SendCtrlAltDel();
                return;
            }
            if (keys == "ce")
            {
                SendCtrlEsc();
                return;
            }
        }
        #endregion

        #region btnVncSendCtrlAltDel_Click, btnVncSendCtrlEsc_Click
        /// <summary>
        /// Used by both Ctrl+Alt+Del items, so either tree sends the same sequence.
        /// </summary>
        private void btnVncSendCtrlAltDel_Click(object sender, EventArgs e)
        {
            sendVNCKeys("cad");
        }
        
        private void btnVncSendCtrlEsc_Click(object sender, EventArgs e)
        {
            sendVNCKeys("ce");
        }
        #endregion

        #region btnVncOpenChat_Click, btnVncOpenFileTransfer_Click, btnVncRefreshScreen_Click, btnVncSwitchMonitor_Click, btnVncViewOnly_Click
        private void btnVncOpenChat_Click(object sender, EventArgs e)
        {
            OpenChat();
        }
        
        private void btnVncOpenFileTransfer_Click(object sender, EventArgs e)
        {
            OpenFileTransfer();
        }
        
        private void btnVncRefreshScreen_Click(object sender, EventArgs e)
        {
            RefreshScreen();
        }
        
        private void btnVncSwitchMonitor_Click(object sender, EventArgs e)
        {
            SwitchMonitor();
        }

        private void btnVncViewOnly_Click(object sender, EventArgs e)
        {
            // Inverts the first tree's check mark. If the viewer is not connected, the setter does
            // nothing and the mark stays as it was.
            ViewOnly = !btnVncViewOnly.Checked;
        }
        #endregion

        #region btnVncNoAutoSize_Click, btnVncAspectAutoSize_Click, btnVncFreeAutoSize_Click

        private void btnVncNoAutoSize_Click(object sender, EventArgs e)
        {
            AutoSizeMode = VNCAutoSizeTypes.NoAutoSize;
        }
        
        private void btnVncAspectAutoSize_Click(object sender, EventArgs e)
        {
            AutoSizeMode = VNCAutoSizeTypes.AspectAutoSize;
        }
        
        private void btnVncFreeAutoSize_Click(object sender, EventArgs e)
        {
            AutoSizeMode = VNCAutoSizeTypes.FreeAutoSize;
        }
        #endregion

        /// <summary>
        /// Called when the host activates this control; it schedules a deferred refresh so the
        /// remote screen is redrawn.
        /// </summary>
        public void ClientControlActivated()
        {
            this.RefreshScreen();
        }

        /// <summary>
        /// Sets the control's name and a default size of 294 by 220, inside its own layout
        /// suspension.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // VNCClientControl
            // 
            this.Name = "VNCClientControl";
            this.Size = new System.Drawing.Size(294, 220);
            this.ResumeLayout(false);
        }
    }
}
