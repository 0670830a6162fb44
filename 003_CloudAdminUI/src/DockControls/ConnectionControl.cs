/*
 * Hosts one remote connection inside a SandDock DockControl. The constructor adds itself to the
 * dock control, picks a tab icon and tab colour, gets a protocol-specific IClientControl from the
 * plug-in accessor, sizes itself from the ConnectionParameter and wires timers and dock events.
 * Connect and Disconnect pass through to that client, and its OnConnected, OnDisconnected and
 * fullscreen-request events drive the rest: on connect the floating window is sized and placed,
 * and on disconnect a one-millisecond timer closes the dock control on the UI thread. Fullscreen
 * and span go through a FullscreenController built around the floating form, applied after a short
 * delay timer. Activation, focus and floating-window events start and stop two Windows Forms
 * timers that raise DocumentRefreshThumbnail, and the enabled state of toolbar and menu items is
 * recomputed from permissions and the item kind.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using System.Timers;
using System.Drawing.Imaging;
using System.IO;
using System.ComponentModel;

using TD.SandDock;

using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Helper;
using CloudAdminAPI.BaseIds;
using CommonHelper.Helper;
using CommonUIHelper.MultiMonitor;
using CloudAdminUI.Dialogs;
using CloudAdminCommon.Security;
using CloudAdminAPI.Access;

namespace CloudAdminUI.DockControls
{
    /// <summary>
    /// Implements IConnectionDocument through the members in the region of that name,
    /// IFloatExtension through FloatWindowIcon, which returns m_Icon, and IDockContextMenu, which
    /// hands out contextMenuStrip1.
    /// </summary>
    public class ConnectionControl : UserControl, IConnectionDocument, IFloatExtension, IDockContextMenu
    {
        /// <summary>
        /// Protocol-specific client created in InitializeClientCtrl. It is cast to Control to place
        /// it inside this control, and Connect, Disconnect and the pass-through properties use it
        /// without a null check.
        /// </summary>
        private IClientControl m_clientCtrl;
        /// <summary>
        /// Created afresh by each MakeFullscreenOrSpan after the previous one is disposed. It is
        /// null until the first fullscreen request, so the code that reads it checks for null
        /// first.
        /// </summary>
        private FullscreenController m_fsController;
        /// <summary>
        /// Set true when fullscreen is applied or requested and false when it is left.
        /// FullscreenActive exposes it, and that property's setter lets other code change it too.
        /// </summary>
        private bool m_FullscreenActive;
        /// <summary>
        /// Host dock control passed to the constructor. This control fills it, and its floating
        /// form is the window that goes fullscreen.
        /// </summary>
        private DockControl m_DockControl;
        /// <summary>
        /// Replaced by Connect and by the ConnectionParameter setter. Its BaseItem.ItemId decides
        /// the quick-connect and internal-link handling throughout the class.
        /// </summary>
        private CloudAdminCommon.DataObjects.ConnectionParameter m_ConnectionParameter;
        /// <summary>
        /// Icon chosen in the constructor. It is returned by FloatWindowIcon and set on the
        /// floating form when the control floats.
        /// </summary>
        private Icon m_Icon;
        private string m_UserName;
        /// <summary>
        /// Whether the pending or active fullscreen spans all monitors. The go-fullscreen tick
        /// reads it, and so do the fullscreen and span buttons to decide whether a click leaves or
        /// enters the mode.
        /// </summary>
        private bool m_span;
        /// <summary>
        /// Copied from the ShowLocalTaskbarFullscreen setting when fullscreen is prepared, then
        /// passed as the work-area flag to FullscreenController.Fullscreen.
        /// </summary>
        private bool m_onlyWorkArea;
        /// <summary>
        /// Current or most recent recorder. A new instance is created each time recording starts,
        /// and the previous one stays referenced until then.
        /// </summary>
        private ScreenRecorder m_screenRecorder;
        /// <summary>
        /// Shared tooltip shown by hand for the screenshot and record buttons, whose automatic
        /// tooltips are turned off.
        /// </summary>
        private ToolTip m_tooltip;
        /// <summary>
        /// Win32 message a window receives when it is clicked while inactive. WndProc uses it to
        /// move focus into the client control.
        /// </summary>
        private const int WM_MOUSEACTIVATE = 33;

        /// <summary>
        /// A System.Timers.Timer raises Elapsed on a thread-pool thread. That is why its handler
        /// goes through CloseDockControl, which marshals the close back to the UI thread.
        /// </summary>
        private System.Timers.Timer m_CloseTimer;
        /// <summary>
        /// Delays activation of a floating dock control by 200 ms after SelectDocument. Its handler
        /// stops it, so it fires once.
        /// </summary>
        private System.Windows.Forms.Timer m_ActivateTimer;
        /// <summary>
        /// One-shot delay, 100 ms, after activation or connection before DocumentRefreshThumbnail
        /// is raised.
        /// </summary>
        private System.Windows.Forms.Timer m_DocumentActivatedTimer;
        /// <summary>
        /// Repeats at the ThumbnailRefreshInterval setting while the document is active. It is
        /// started only when that setting is above zero.
        /// </summary>
        private System.Windows.Forms.Timer m_RefreshThumbnailTimer;
        /// <summary>
        /// Gives a 50 ms gap between preparing the floating form in MakeFullscreenOrSpan and
        /// applying fullscreen in the tick, which then stops the timer.
        /// </summary>
        private System.Windows.Forms.Timer m_GoFullscreenTimer;

        /// <summary>
        /// Window state seen at the previous Resize of the floating form. It is used to detect a
        /// change out of Minimized.
        /// </summary>
        private FormWindowState m_lastFloatWindowState;

        /// <summary>
        /// Remote monitor bounds for multi-monitor sessions. It stays Empty unless a multi-monitor
        /// client reports bounds.
        /// </summary>
        private Rectangle m_MultiMonBounds = Rectangle.Empty;

        #region ctor() and destructor

        /// <summary>
        /// Order matters here. InitializeComponent creates the toolbar items that the resource and
        /// menu setup use, and the colour block reads Parent, which is set only once this control
        /// has been added to the dock control.
        /// </summary>
        public ConnectionControl(CloudAdminCommon.DataObjects.ConnectionParameter connectionParams, DockControl dockControl)
        {
            InitializeComponent();


            m_ConnectionParameter = connectionParams;
            m_DockControl = dockControl;
            this.Dock = DockStyle.Fill;
            // Adding this control to the dock control sets Parent, which the tab-colour step
            // writes to further down.
            m_DockControl.Controls.Add(this);

            // Icon choice: internal web links and help links get fixed images. Any other item's
            // ImageId is looked up among the configured icons, and the default connection image is
            // used when the id is empty or not found.
            CloudAdminCommon.DataObjects.IconParams connIcon = null;
            if (connectionParams.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_WEBLINKS)
            {
                m_DockControl.TabImage = CloudAdminResources.Images.text_rich_colored16;
                m_Icon = CloudAdminResources.Icons.text_rich_colored;
            }
            else if (connectionParams.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_HELPLINKS)
            {
                m_DockControl.TabImage = CloudAdminResources.Images.help2_16;
                m_Icon = CloudAdminResources.Icons.help2;
            }
            else
            {
                // An empty ImageId skips the search, which leaves connIcon null so the default
                // images are used.
                if (Guid.Empty.Equals(connectionParams.BaseItem.ImageId) == false)
                {
                    List<CloudAdminCommon.DataObjects.IconParams> icons = CloudAdminCommon.Access.ConfigDataAccessor.IconSettings.Icons;
                    if (icons != null)
                    {
                        // The first icon whose Id matches wins; any later duplicates in the list
                        // are ignored.
                        foreach (CloudAdminCommon.DataObjects.IconParams ipPara in icons)
                        {
                            if (ipPara.Id.Equals(connectionParams.BaseItem.ImageId))
                            {
                                connIcon = ipPara;
                                break;
                            }
                        }
                    }
                }

                if (connIcon != null)
                {
                    m_DockControl.TabImage = connIcon.GetImage16();
                    m_Icon = connIcon.GetIcon32();
                }
                else
                {
                    m_DockControl.TabImage = CloudAdminResources.Images.server_to_client16;
                    m_Icon = CloudAdminResources.Icons.server_to_client;
                }
            }

            // LoadResources sets the images and texts. FixToolstrip then swaps the properties
            // entry for quick-connect and internal links, so it has to run after LoadResources or
            // its changes would be overwritten.
            LoadResources();
            FixToolstrip();
            FixAdminMenu();
            // The docked tab layout uses the tab toolbar position. Fullscreen switches to the
            // window position, and leaving fullscreen restores this one.
            ChangeToolbarPosition(CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ToolbarPositionTab);

            // Tab colour: a window opened from a parent connection, or another open copy of the
            // same item, reuses the colour of the first open match. Otherwise the configured hex
            // colour is used, or a random colour when that setting is empty or "random".
            if (CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ShowColoredTab)
            {
                ConnectionControl masterCC = null;

                List<IConnectionDocument> listOC = null;


                bool onlyNewWindow = false;
                Guid parentConnId = Guid.Empty;
                // Malformed SpecialParameters values, such as a ParentConnId that is not a Guid,
                // are swallowed. The defaults stay in place, so the lookup below falls back to the
                // item's own id.
                try
                {
                    onlyNewWindow = m_ConnectionParameter.SpecialParameters.ContainsKey("NewWindowOnly");

                    if (m_ConnectionParameter.SpecialParameters.ContainsKey("ParentConnId"))
                        parentConnId = new Guid(m_ConnectionParameter.SpecialParameters["ParentConnId"].ToString());
                }
                catch (Exception) { }

                // Both conditions are needed to follow the parent. NewWindowOnly together with
                // ParentConnId looks up the parent's open connections, while NewWindowOnly alone
                // falls through to the item id.
                if (onlyNewWindow && !parentConnId.Equals(Guid.Empty))
                {
                    listOC = CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(parentConnId);
                }
                else
                {
                    // Empty ids and the quick-connect id are never matched, so each quick
                    // connection gets its own colour instead of sharing one.
                    if (!Guid.Empty.Equals(m_ConnectionParameter.BaseItem.ItemId) && CloudAdminCommon.Access.ConnectionManager.ID_FOR_QUICKCONNECT != m_ConnectionParameter.BaseItem.ItemId)
                    {
                        listOC = CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(m_ConnectionParameter.BaseItem.ItemId);
                    }
                }


                if (listOC != null && listOC.Count > 0)
                {
                    // The first open document is cast to ConnectionControl so its BackColor can be
                    // copied.
                    masterCC = (ConnectionControl)listOC[0];
                }


                if (masterCC != null)
                {
                    BackColor = masterCC.BackColor;
                }
                else if (connectionParams.DisplayProperties.TabColor.Equals(string.Empty) || connectionParams.DisplayProperties.TabColor.ToLower().Equals("random"))
                {
                    BackColor = CommonUIHelper.RandomColorGenerator.GetRandomColorFromSet();
                }
                else
                {
                    BackColor = CommonUIHelper.IconGenerator.ColorFromHex(connectionParams.DisplayProperties.TabColor);
                }

                // Parent is the dock control added above, so the area around this control takes
                // the same colour.
                Parent.BackColor = this.BackColor;
            }

            // The toolbar renderer is built from the BackColor chosen above, so it has to come
            // after the colour block.
            toolStripMain.Renderer = new CloudAdminCommon.Helper.GradientToolStripRenderer(this.BackColor, Color.White, Color.Black);
 

            m_tooltip = new ToolTip();
            // Creates and inserts the protocol client. This must happen before anything calls
            // Connect or the properties that read m_clientCtrl.
            InitializeClientCtrl();

            // Screen for the requested MonitorId. Fullscreen connections size to its working area
            // (local taskbar kept) or its full bounds, application connections size to the
            // configured resolution, and other placements keep the existing size.
            Screen scr = GetScreen();
            if (connectionParams.ConnPlace == CloudAdminCommon.DataObjects.ConnectionPlace.FullScreen)
            {
                if (CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ShowLocalTaskbarFullscreen == true)
                {
                    this.Size = new Size(scr.WorkingArea.Width, scr.WorkingArea.Height);
                    this.Location = new Point(scr.WorkingArea.X, scr.WorkingArea.Y);
                }
                else
                {
                    this.Size = new Size(scr.Bounds.Width, scr.Bounds.Height);
                    this.Location = new Point(scr.Bounds.X, scr.Bounds.Y);
                }
            }
            else if (connectionParams.ConnPlace == CloudAdminCommon.DataObjects.ConnectionPlace.Application)
            {
                this.Size = new Size(connectionParams.DisplayProperties.ResolutionX, connectionParams.DisplayProperties.ResolutionY);
            }


            // An interval of 1 ms makes the close happen almost at once, but only after the
            // disconnect handler that started the timer has returned.
            m_CloseTimer = new System.Timers.Timer();
            m_CloseTimer.Elapsed += new ElapsedEventHandler(m_CloseTimer_Elapsed);
            m_CloseTimer.Interval = 1;

            m_ActivateTimer = new System.Windows.Forms.Timer();
            m_ActivateTimer.Tick += new EventHandler(OnActivateTimedEvent);
            m_ActivateTimer.Interval = 200;

            // Its interval is set from ThumbnailRefreshInterval each time the timer is started.
            m_RefreshThumbnailTimer = new System.Windows.Forms.Timer();
            m_RefreshThumbnailTimer.Tick += new EventHandler(OnRefreshThumbnailTimedEvent);
            // No interval is set here. Enter and Activated set 100 ms, and clientCtrl_OnConnected
            // relies on the Windows Forms timer default, which is also 100 ms.
            m_DocumentActivatedTimer = new System.Windows.Forms.Timer();
            m_DocumentActivatedTimer.Tick += new EventHandler(OnDocumentActivatedTimer);

            m_GoFullscreenTimer = new System.Windows.Forms.Timer();
            m_GoFullscreenTimer.Tick += new EventHandler(m_GoFullscreenTimer_Tick);
            m_GoFullscreenTimer.Interval = 50;

            // Dock events: Closing tears down timers and handlers, Enter and Leave start and stop
            // the thumbnail timers, and DockSituationChanged hooks up the floating form.
            m_DockControl.Closing += new DockControlClosingEventHandler(ConnectionDockContent_Closing);
            m_DockControl.Enter += new EventHandler(m_DockControl_Enter);
            m_DockControl.Leave += new EventHandler(m_DockControl_Leave);
            m_DockControl.DockSituationChanged += new EventHandler(m_DockControl_DockSituationChanged);

            this.contextMenuStrip1.Opening += new System.ComponentModel.CancelEventHandler(contextMenuStrip1_Opening);
        }


        private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
        }

        /// <summary>
        /// Applies the prepared fullscreen when the delay timer fires. It passes the span,
        /// work-area, connection-bar pin and multi-monitor flags, and only afterwards tells a
        /// client that implements IClientControlSpan to span.
        /// </summary>
        private void m_GoFullscreenTimer_Tick(object sender, EventArgs e)
        {
            bool multiMon = false;

            if (typeof(IClientControlMultiMonitor).IsInstanceOfType(m_clientCtrl))
            {
                // Multi-monitor is false for clients without IClientControlMultiMonitor, so they
                // always get single-screen fullscreen.
                multiMon = ((IClientControlMultiMonitor)m_clientCtrl).MultiMonitor;
            }

            m_fsController.Fullscreen(m_span, m_onlyWorkArea, CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.PinConnectionBarInFullscreen, multiMon);
            m_FullscreenActive = true;
            // Stopping makes the tick one-shot; MakeFullscreenOrSpan starts it again for the next
            // request.
            m_GoFullscreenTimer.Stop();


            // Span runs after Fullscreen has resized the window, so the client spans into the
            // final size.
            if (typeof(IClientControlSpan).IsInstanceOfType(m_clientCtrl))
            {
                ((IClientControlSpan)m_clientCtrl).Span();
            }
        }

        #endregion


        #region private methods

        /// <summary>
        /// Gives each toolbar button and its context-menu twin the same image and localized text,
        /// so both entry points match. The record items start in the not-recording state.
        /// </summary>
        private void LoadResources()
        {
            btnDisconnect.Image = CloudAdminResources.Images.navigate_cross16;
            disconnectToolStripMenuItem.Image = this.btnDisconnect.Image;

            btnReconnect.Image = CloudAdminResources.Images.replace2_16;
            reconnectToolStripMenuItem.Image = this.btnReconnect.Image;

            this.btnFullscreen.Image = CloudAdminResources.Images.window16;
            this.fullscreenToolStripMenuItem.Image = this.btnFullscreen.Image;

            this.btnSpan.Image = CloudAdminResources.Images.window_split_hor16;
            this.spanAcrossAllMonitorsToolStripMenuItem.Image = this.btnSpan.Image;

            this.btnScreenshot.Image = CloudAdminResources.Images.camera2_16;
            this.screenshotToolStripMenuItem.Image = this.btnScreenshot.Image;

            btnProperties.Image = CloudAdminResources.Images.preferences16;
            propertiesToolStripMenuItem.Image = this.btnProperties.Image;

            btnDisconnect.Text = Properties.Resources.Connection_MenuExtension_Disconnect;
            disconnectToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Disconnect;
            btnReconnect.Text = Properties.Resources.Connection_MenuExtension_Reconnect;
            reconnectToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Reconnect;
            btnFullscreen.Text = Properties.Resources.Connection_MenuExtension_Fullscreen;
            fullscreenToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Fullscreen;
            btnSpan.Text = Properties.Resources.Connection_MenuExtension_Span;
            spanAcrossAllMonitorsToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Span;
            btnProperties.Text = Properties.Resources.Connection_MenuExtension_Properties;
            propertiesToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Properties;


            // The two administration menus, in the toolbar drop-down and in the context menu, get
            // the same texts.
            toolStripMenuItemRestart.Text = Properties.Resources.Connection_MenuExtension_Restart;
            restartToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Restart;
            toolStripMenuItemShutdown.Text = Properties.Resources.Connection_MenuExtension_Shutdown;
            shutdownToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_Shutdown;
            toolStripMenuItemLogOffAllUsers.Text = Properties.Resources.Connection_MenuExtension_LogOffAll;
            logOffAllToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_LogOffAll;
            toolStripMenuItemSendMessageAllUsers.Text = Properties.Resources.Connection_MenuExtension_SendMessageAll;
            sendMessageAllToolStripMenuItem.Text = Properties.Resources.Connection_MenuExtension_SendMessageAll;

            administrationToolStripMenuItem.Image = CloudAdminResources.Images.user_monitor16;
            toolStripButtonAdministration.Image = CloudAdminResources.Images.user_monitor16;

            // Recording is not running at construction, so the items offer Start.
            SwitchVideoRecordItems(false);
        }

        /// <summary>
        /// A stopRecord of true means recording is running, so the items offer Stop with a grey
        /// ball; false offers Start with a red ball. The menu item copies the button after the
        /// button has been updated.
        /// </summary>
        private void SwitchVideoRecordItems(bool stopRecord)
        {
            if (stopRecord == false)
            {
                btnRecord.Image = CloudAdminResources.Images.bullet_ball_red16;
                this.btnRecord.Text = Properties.Resources.Connection_MenuExtension_StartRecordVideo;
            }
            else
            {
                btnRecord.Image = CloudAdminResources.Images.bullet_ball_grey16;
                this.btnRecord.Text = Properties.Resources.Connection_MenuExtension_StopRecordVideo;
            }
            this.startRecordingToolStripMenuItem.Text = btnRecord.Text;
            this.startRecordingToolStripMenuItem.Image = this.btnRecord.Image;
        }

        private void LeaveMultiMon()
        {

        }

        /// <summary>
        /// Works only on a floating form; docked connections return unchanged. It disposes any
        /// previous controller, sets the form to Normal, moves the toolbar to the window position,
        /// builds a new FullscreenController with bar events and the shared context menu, and
        /// leaves the actual switch to m_GoFullscreenTimer.
        /// </summary>
        private void MakeFullscreenOrSpan(bool span)
        {
            Form frm = m_DockControl.GetFloatingForm();
            if (frm == null)
            {
                return;
            }

            if (m_fsController != null)
            {
                m_fsController.Dispose();
            }

            frm.WindowState = FormWindowState.Normal;

            // While in fullscreen, the toolbar follows the window layout setting rather than the
            // tab one.
            ChangeToolbarPosition(CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ToolbarPositionWindow);

            m_fsController = new FullscreenController(frm);
            m_fsController.Bar.IconImage = m_DockControl.TabImage;

            // Each new controller gets its own bar, so these handlers are attached once per
            // fullscreen request.
            m_fsController.Bar.CloseClicked += new EventHandler(Bar_CloseClicked);
            m_fsController.Bar.MinimizeClicked += new EventHandler(Bar_MinimizeClicked);
            m_fsController.Bar.ToggleFullscreenClicked += new EventHandler(Bar_ToggleFullscreenClicked);

            m_fsController.Bar.TitleDoubleClicked += new EventHandler(Bar_TitleDoubleClicked);

            // The bar shares contextMenuStrip1, including any admin commands the client added, so
            // it offers the same menu as the tab.
            m_fsController.Bar.ContextMenuStrip = this.contextMenuStrip1;

            // Bounds are taken only when the client supports multiple monitors, has that mode on,
            // and the placement is not Auto. Width and height each grow by one pixel; for example,
            // 3840x1080 becomes 3841x1081.
            if (typeof(IClientControlMultiMonitor).IsInstanceOfType(m_clientCtrl) == true && m_ConnectionParameter.ConnPlace != CloudAdminCommon.DataObjects.ConnectionPlace.Auto)
            {
                if (((IClientControlMultiMonitor)m_clientCtrl).MultiMonitor == true)
                {
                    m_MultiMonBounds = ((IClientControlMultiMonitor)m_clientCtrl).RemoteMonitorBounds;
                    m_MultiMonBounds = new Rectangle(new Point(m_MultiMonBounds.Location.X, m_MultiMonBounds.Location.Y), new Size(m_MultiMonBounds.Size.Width + 1, m_MultiMonBounds.Size.Height + 1));
                }
            }

            // When the condition above is false, the field keeps its earlier value, and that value
            // is what gets passed on.
            m_fsController.MultiMonBounds = m_MultiMonBounds;

            // Both values are stored for the tick, which reads them 50 ms later.
            m_span = span;
            m_onlyWorkArea = CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ShowLocalTaskbarFullscreen;
            m_GoFullscreenTimer.Start();
        }

        /// <summary>
        /// Restores the window only when the controller reports fullscreen. It then always clears
        /// the flag, puts the toolbar back at the tab position and recomputes the properties entry.
        /// </summary>
        private void LeaveFullscreenOrSpan()
        {
            if (m_fsController != null)
            {
                if (m_fsController.IsFullscreen == true)
                {
                    m_fsController.Restore();
                }
            }
            m_FullscreenActive = false;

            ChangeToolbarPosition(CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ToolbarPositionTab);
            TogglePropertiesAddConnectionButton();
        }

        /// <summary>
        /// For quick connect and internal help or web links, the properties entry becomes an
        /// add-to-connections entry. For the two link kinds it, recording, fullscreen and span are
        /// disabled, and a missing edit permission disables it too. Other items keep Properties,
        /// disabled only for an empty id. This method only disables items and never enables them.
        /// </summary>
        private void TogglePropertiesAddConnectionButton()
        {
            if (m_ConnectionParameter.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_QUICKCONNECT
                    || m_ConnectionParameter.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_HELPLINKS
                    || m_ConnectionParameter.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_INTERNAL_WEBLINKS)
            {
                btnProperties.Image = CloudAdminResources.Images.server_add16;
                btnProperties.Text = CloudAdminUI.Properties.Resources.Connection_MenuExtension_AddQCToConnections;

                propertiesToolStripMenuItem.Image = this.btnProperties.Image;
                propertiesToolStripMenuItem.Text = this.btnProperties.Text;

                // Quick connect keeps recording, fullscreen and span. Only the internal help and
                // web links lose them.
                if (m_ConnectionParameter.BaseItem.ItemId != CloudAdminCommon.Access.ConnectionManager.ID_FOR_QUICKCONNECT)
                {
                    btnProperties.Enabled = false;
                    propertiesToolStripMenuItem.Enabled = false;
                    btnRecord.Enabled = false;
                    startRecordingToolStripMenuItem.Enabled = false;
                    btnFullscreen.Enabled = false;
                    fullscreenToolStripMenuItem.Enabled = false;
                    btnSpan.Enabled = false;
                    spanAcrossAllMonitorsToolStripMenuItem.Enabled = false;
                }

                // Checks the _Edit_ security ident for this item id. Without it, quick connect
                // cannot add itself to the connections.
                if (CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(m_ConnectionParameter.BaseItem.ItemId, "_Edit_") == false)
                {
                    btnProperties.Enabled = false;
                    propertiesToolStripMenuItem.Enabled = false;
                }
            }
            else
            {
                // Only the toolbar button is disabled here. FixAdminMenu disables the context-menu
                // twin for the same empty id.
                if (m_ConnectionParameter.BaseItem.ItemId.Equals(Guid.Empty))
                {
                    btnProperties.Enabled = false;
                }

                btnProperties.Image = CloudAdminResources.Images.preferences16;
                btnProperties.Text = CloudAdminUI.Properties.Resources.Connection_MenuExtension_Properties;

                propertiesToolStripMenuItem.Image = this.btnProperties.Image;
                propertiesToolStripMenuItem.Text = this.btnProperties.Text;
            }

            // Recording is blocked when it is turned off in the configuration or the RecordVideos
            // permission is missing.
            if (CloudAdminCommon.Access.ConfigDataAccessor.NoVideoRecording == true || CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.RecordVideos) == false)
            {
                btnRecord.Enabled = false;
                startRecordingToolStripMenuItem.Enabled = false;
            }
        }

        /// <summary>
        /// Leaving goes through the client rather than the controller. The local restore lives in
        /// LeaveFullscreenOrSpan, which runs on the client's OnRequestLeaveFullScreen event.
        /// </summary>
        private void Bar_ToggleFullscreenClicked(object sender, EventArgs e)
        {
            m_clientCtrl.LeaveFullScreen();
        }

        private void Bar_TitleDoubleClicked(object sender, EventArgs e)
        {
            m_clientCtrl.LeaveFullScreen();
        }

        /// <summary>
        /// The bar belongs to a controller built around the floating form, so that form is the one
        /// minimized.
        /// </summary>
        private void Bar_MinimizeClicked(object sender, EventArgs e)
        {
            m_DockControl.GetFloatingForm().WindowState = FormWindowState.Minimized;
        }

        /// <summary>
        /// Closing from the fullscreen bar goes through the connection manager, the same path as
        /// the Disconnect button.
        /// </summary>
        private void Bar_CloseClicked(object sender, EventArgs e)
        {
            CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Disconnect(this);
        }

        private void SetIcon(Icon icon)
        {
            m_DockControl.TabImage = icon.ToBitmap();
            m_Icon = icon;
        }

        private void SetIcon(CloudAdminCommon.DataObjects.IconParams icon)
        {
            m_DockControl.TabImage = icon.GetImage16();
            m_Icon = icon.GetIcon16();
        }

        #endregion

        #region IFloatExtension Members

        /// <summary>
        /// Floating window icon for the dock framework. DockSituationChanged also sets the same
        /// m_Icon on the form directly.
        /// </summary>
        public Icon FloatWindowIcon
        {
            get { return m_Icon; }
        }

        #endregion

        #region public methods
        /// <summary>
        /// Off undocks, hides and disables the toolbar. Bottom and Top dock it there and show and
        /// enable it. Any other value leaves the toolbar as it was.
        /// </summary>
        public void ChangeToolbarPosition(CloudAdminCommon.DataObjects.ToolbarPosition toolbarPosition)
        {
            switch (toolbarPosition)
            {
                case CloudAdminCommon.DataObjects.ToolbarPosition.Off:
                    toolStripMain.Dock = DockStyle.None;
                    toolStripMain.Visible = false;
                    toolStripMain.Enabled = false;
                    break;

                case CloudAdminCommon.DataObjects.ToolbarPosition.Bottom:
                    toolStripMain.Dock = DockStyle.Bottom;
                    toolStripMain.Visible = true;
                    toolStripMain.Enabled = true;
                    break;

                case CloudAdminCommon.DataObjects.ToolbarPosition.Top:
                    toolStripMain.Dock = DockStyle.Top;
                    toolStripMain.Visible = true;
                    toolStripMain.Enabled = true;
                    break;
            }
        }
        #endregion

        #region private methods
        /// <summary>
        /// Called from the constructor and again on each connect, so the properties and recording
        /// state are re-evaluated once connected.
        /// </summary>
        private void FixToolstrip()
        {
            TogglePropertiesAddConnectionButton();
        }

        /// <summary>
        /// Admin items need credentials on the connection plus the AdministrationMenu permission.
        /// Restart and shutdown also need RebootAll and a non-quick-connect item, and log off and
        /// messaging need credentials and a non-quick-connect item. Unlike
        /// TogglePropertiesAddConnectionButton, these assignments can enable items as well as
        /// disable them.
        /// </summary>
        private void FixAdminMenu()
        {
            // Credentials present means the server-side admin actions have something to run with;
            // absent disables every admin item.
            bool allowFuncVisibility = m_ConnectionParameter.CredentialsParameter != null ? true : false;
            bool allowedAdminMenu = CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(m_ConnectionParameter.BaseItem.ItemId, CloudAdminCommon.Security.SecurityIdents.AdministrationMenu);

            bool allowedRebootAll = CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(m_ConnectionParameter.BaseItem.ItemId, CloudAdminCommon.Security.SecurityIdents.RebootAll);
            bool quickConnect = m_ConnectionParameter.BaseItem.ItemId == CloudAdminCommon.Access.ConnectionManager.ID_FOR_QUICKCONNECT ? true : false;

            if (m_ConnectionParameter.BaseItem.ItemId.Equals(Guid.Empty))
            {
                propertiesToolStripMenuItem.Enabled = false;
            }

            // Example: with the permission granted but no CredentialsParameter, the result is
            // false; with the permission denied, it is false whatever the credentials.
            this.toolStripButtonAdministration.Enabled = (allowedAdminMenu == false) ? false : allowFuncVisibility;
            this.administrationToolStripMenuItem.Enabled = (allowedAdminMenu == false) ? false : allowFuncVisibility;

            // Example: RebootAll allowed, a saved item and credentials present gives true; the
            // same on quick connect gives false.
            this.toolStripMenuItemRestart.Enabled = (allowedRebootAll == false) || (quickConnect == true) ? false : allowFuncVisibility;
            this.restartToolStripMenuItem.Enabled = (allowedRebootAll == false) || (quickConnect == true) ? false : allowFuncVisibility;
            this.toolStripMenuItemShutdown.Enabled = (allowedRebootAll == false) || (quickConnect == true) ? false : allowFuncVisibility;
            this.shutdownToolStripMenuItem.Enabled = (allowedRebootAll == false) || (quickConnect == true) ? false : allowFuncVisibility;
            this.toolStripMenuItemLogOffAllUsers.Enabled = (quickConnect == true) ? false : allowFuncVisibility;
            this.logOffAllToolStripMenuItem.Enabled = (quickConnect == true) ? false : allowFuncVisibility;
            this.toolStripMenuItemSendMessageAllUsers.Enabled = (quickConnect == true) ? false : allowFuncVisibility;
            this.sendMessageAllToolStripMenuItem.Enabled = (quickConnect == true) ? false : allowFuncVisibility;


            // Needs the RecordVideos permission and no NoVideoRecording setting. The result is
            // written either way, replacing any earlier state of the two record items.
            bool videoAllowed = CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.RecordVideos) && !CloudAdminCommon.Access.ConfigDataAccessor.NoVideoRecording;
            btnRecord.Enabled = videoAllowed;
            startRecordingToolStripMenuItem.Enabled = videoAllowed;
        }

        /// <summary>
        /// Uses MonitorId as an index into Screen.AllScreens when it is not negative, otherwise the
        /// screen showing this control. If the lookup throws, the primary screen is returned
        /// instead. A MonitorId of -2, used for spanning, therefore gets the control's screen.
        /// </summary>
        private Screen GetScreen()
        {
            Screen screen = null;

            try
            {
                if (m_ConnectionParameter.MonitorId > -1 && Screen.AllScreens.Length >= m_ConnectionParameter.MonitorId)
                {
                    screen = Screen.AllScreens[m_ConnectionParameter.MonitorId];
                }

                if (screen == null)
                {
                    screen = Screen.FromControl(this);
                }
            }
            catch (Exception)
            {
                foreach (var scr in Screen.AllScreens)
                {
                    if (scr.Primary == true)
                    {
                        screen = scr;
                        break;
                    }
                }
            }
            return screen;
        }

        private Screen GetCurrentScreen()
        {
            return Screen.FromControl(this);
        }

        /// <summary>
        /// Gets the client for the connection's protocol from the plug-in accessor, makes it fill
        /// this control and subscribes to its six events. The toolbar is removed and added back
        /// after the client; WinForms docks the last-added control first, so the toolbar claims its
        /// edge before the Fill client takes the rest.
        /// </summary>
        private void InitializeClientCtrl()
        {
            m_clientCtrl = CloudAdminCommon.Access.PlugInAccessor.GetConnectionControl(m_ConnectionParameter.Protocol);


            ((Control)this.m_clientCtrl).Dock = DockStyle.Fill;
            ((Control)this.m_clientCtrl).Location = new Point(0, toolStripMain.Bottom);
            ((Control)this.m_clientCtrl).Size = new Size(513, 471);
            ((Control)this.m_clientCtrl).Name = "clientCtrl";
            ((Control)this.m_clientCtrl).TabIndex = 0;

            m_clientCtrl.OnConnected += new ClientEventHandlerDelegate(clientCtrl_OnConnected);
            m_clientCtrl.OnDisconnected += new ClientEventHandlerDelegate(clientCtrl_OnDisconnected);
            m_clientCtrl.OnRequestLeaveFullScreen += new ClientEventHandlerDelegate(clientCtrl_OnRequestLeaveFullScreen);
            m_clientCtrl.OnRequestGoFullScreen += new ClientEventHandlerDelegate(clientCtrl_OnRequestGoFullScreen);
            m_clientCtrl.OnRequestContainerMinimize += new ClientEventHandlerDelegate(clientCtrl_OnRequestContainerMinimize);
            m_clientCtrl.OnConfirmClose += new ClientEventHandlerDelegate(clientCtrl_OnConfirmClose);

            this.Controls.Remove(toolStripMain);
            this.Controls.Add((Control)m_clientCtrl);

            /* add "extended" menu items into the existing toolstrip */
            List<ToolStripItem> tsMenus = m_clientCtrl.AdministrationToolbarMenuItems;
            // Protocol-specific toolbar items are appended after the built-in ones. A null list is
            // skipped.
            if (tsMenus != null)
            {
                foreach (ToolStripItem tsMenu in tsMenus)
                {
                    toolStripMain.Items.Add(tsMenu);
                }
            }

            // Context-menu extras are appended after the built-in entries, so the fullscreen bar
            // and the dock framework, which share this menu, show them too.
            List<ToolStripItem> cListAdminCmds = m_clientCtrl.AdministrationContextMenuItems;
            if (cListAdminCmds != null)
            {
                foreach (ToolStripItem cCmd in cListAdminCmds)
                {
                    this.contextMenuStrip1.Items.Add(cCmd);
                }
            }

            // Re-adding must follow the client's Add for the docking order described above.
            this.Controls.Add(this.toolStripMain);
        }
        #endregion

        #region Event Handler
        /// <summary>
        /// Stops both thumbnail timers, unhooks the floating-form handlers added in
        /// DockSituationChanged and stops a running recording. If DocumentClosing is set, it is
        /// raised, and then it and DocumentRefreshThumbnail are cleared so later ticks raise
        /// nothing.
        /// </summary>
        private void ConnectionDockContent_Closing(object sender, DockControlClosingEventArgs e)
        {
            this.Leave -= m_DockControl_Leave;
            m_DocumentActivatedTimer.Stop();
            m_RefreshThumbnailTimer.Stop();

            // The handlers were attached only when the control floated, so they are removed only
            // in that case.
            if (m_DockControl.DockSituation == DockSituation.Floating && m_DockControl.GetFloatingForm() != null)
            {
                m_DockControl.GetFloatingForm().Resize -= FloatWindow_Resize;
                m_DockControl.GetFloatingForm().Activated -= FloatWindow_Activated;
                m_DockControl.GetFloatingForm().Deactivate -= FloatWindow_Deactivate;
            }

            // A recording that is still running is stopped before the document goes away, which
            // lets its StatusChanged handler run.
            if (m_screenRecorder != null)
            {
                if (m_screenRecorder.Status == CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.Running)
                {
                    m_screenRecorder.Stop();
                }
            }

            if (DocumentClosing != null)
            {
                DocumentClosing(this);
                DocumentRefreshThumbnail = null;
                DocumentClosing = null;
            }

        }

        /// <summary>
        /// Resize also fires on state changes. Only a change out of Minimized into Normal or
        /// Maximized activates the dock control, for example restoring from the taskbar. Every
        /// other resize just records the state.
        /// </summary>
        private void FloatWindow_Resize(object sender, EventArgs e)
        {
            Form form = (Form)sender;

            if (m_lastFloatWindowState != form.WindowState)
            {
                if (m_lastFloatWindowState == FormWindowState.Minimized)
                {
                    if (form.WindowState == FormWindowState.Normal || form.WindowState == FormWindowState.Maximized)
                    {
                        m_DockControl.Activate();
                    }
                }
            }

            // Recorded on every resize, so the next comparison sees the latest state.
            m_lastFloatWindowState = form.WindowState;
        }

        /// <summary>
        /// Raises DocumentActivated at once, then schedules a thumbnail refresh 100 ms later and
        /// starts periodic refreshes when the interval setting is positive.
        /// </summary>
        private void FloatWindow_Activated(object sender, EventArgs e)
        {
            if (DocumentActivated != null)
            {
                DocumentActivated(this);
            }
            m_DocumentActivatedTimer.Interval = 100;
            m_DocumentActivatedTimer.Start();
            

            // A ThumbnailRefreshInterval of zero or less turns periodic refreshing off; the
            // one-shot refresh still runs.
            if (CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ThumbnailRefreshInterval > 0)
            {
                m_RefreshThumbnailTimer.Interval = CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ThumbnailRefreshInterval;
                m_RefreshThumbnailTimer.Start();
            }
        }

        /// <summary>
        /// Stops both timers. It raises one final DocumentRefreshThumbnail only when the control is
        /// visible, floating, has a form that is not minimized, and a handler is set; a minimized
        /// window gets none.
        /// </summary>
        private void FloatWindow_Deactivate(object sender, EventArgs e)
        {
            m_DocumentActivatedTimer.Stop();
            m_RefreshThumbnailTimer.Stop();


            if (m_DockControl.Visible == true &&
                m_DockControl.DockSituation == DockSituation.Floating &&
                m_DockControl.GetFloatingForm() != null &&
                m_DockControl.GetFloatingForm().WindowState != FormWindowState.Minimized &&
                DocumentRefreshThumbnail != null)
            {
                DocumentRefreshThumbnail(this);
            }
        }

        private void OnCloseTimedEvent(Object myObject, EventArgs myEventArgs)
        {
            m_CloseTimer.Stop();
            m_DockControl.Close();
        }
        /// <summary>
        /// Runs on a thread-pool thread. It stops the timer first so the 1 ms timer fires once,
        /// then closes through CloseDockControl.
        /// </summary>
        private void m_CloseTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            m_CloseTimer.Stop();
            CloseDockControl();
        }

        /// <summary>
        /// Called off the UI thread, it re-enters itself on this control's thread through Invoke;
        /// any exception from Invoke, such as when no window handle exists, is ignored. On the UI
        /// thread it closes the dock control directly.
        /// </summary>
        private void CloseDockControl()
        {
            if (m_DockControl.InvokeRequired)
            {
                try
                {
                    this.Invoke(new CloseDockControlCB(CloseDockControl));
                }
                catch (Exception)
                {

                }
            }
            else
            {
                m_DockControl.Close();
            }
        }

        /// <summary>
        /// One-shot: stopping first keeps the 200 ms timer from activating the control again and
        /// again.
        /// </summary>
        private void OnActivateTimedEvent(Object myObject, EventArgs myEventArgs)
        {
            m_ActivateTimer.Stop();
            m_DockControl.Activate();
        }

        /// <summary>
        /// Periodic tick. It refreshes only while the dock control is visible and either docked as
        /// a document in a window that holds focus, or floating with a form that is not minimized.
        /// </summary>
        private void OnRefreshThumbnailTimedEvent(Object myObject, EventArgs myEventArgs)
        {
            if (m_DockControl.Visible == true)
            {
                if (m_DockControl.DockSituation == DockSituation.Document && m_DockControl.TopLevelControl.ContainsFocus == true ||
                    (m_DockControl.DockSituation == DockSituation.Floating && m_DockControl.GetFloatingForm() != null && m_DockControl.GetFloatingForm().WindowState != FormWindowState.Minimized))
                {
                    if (DocumentRefreshThumbnail != null)
                    {
                        DocumentRefreshThumbnail(this);
                    }
                }
            }
        }

        /// <summary>
        /// One-shot counterpart of the periodic tick. Here a docked document does not need focus,
        /// and Application.DoEvents processes pending messages, including paints, before the
        /// refresh handler runs.
        /// </summary>
        private void OnDocumentActivatedTimer(Object myObject, EventArgs myEventArgs)
        {
            m_DocumentActivatedTimer.Stop();

            if (m_DockControl.Visible == true)
            {
                if (m_DockControl.DockSituation == DockSituation.Document ||
                    (m_DockControl.DockSituation == DockSituation.Floating && m_DockControl.GetFloatingForm() != null && m_DockControl.GetFloatingForm().WindowState != FormWindowState.Minimized))
                {
                    Application.DoEvents();
                    if (DocumentRefreshThumbnail != null)
                    {
                        DocumentRefreshThumbnail(this);
                    }
                }
            }
        }

        /// <summary>
        /// Does not close directly: the 1 ms System.Timers timer defers the close, and
        /// CloseDockControl marshals it back to the UI thread.
        /// </summary>
        private void clientCtrl_OnDisconnected()
        {
            m_CloseTimer.Start();
        }

        private string GetICACloseHotkey()
        {
            string filepath = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), @"ICAClient\APPSRV.INI");

            var charbuf = new StringBuilder(255);
            var shiftbuf = new StringBuilder(255);

            GetPrivateProfileString("WFClient", "Hotkey2Char", "", charbuf, (uint)charbuf.Capacity, filepath);
            GetPrivateProfileString("WFClient", "Hotkey2Shift", "", shiftbuf, (uint)shiftbuf.Capacity, filepath);

            return shiftbuf.ToString() + " + " + charbuf.ToString();
        }
        /// <summary>
        /// A fullscreen requested by the client is never spanned; spanning comes only through
        /// SpanAcrossScreens.
        /// </summary>
        private void clientCtrl_OnRequestGoFullScreen()
        {
            MakeFullscreenOrSpan(false);
        }

        private void clientCtrl_OnRequestLeaveFullScreen()
        {
            LeaveFullscreenOrSpan();
        }

        /// <summary>
        /// Raises OnConnected and re-evaluates the toolbar and admin menu. When floating, it sizes
        /// and places the floating form. Finally it clears DoNotSetLocation and triggers one
        /// thumbnail refresh now and another after the activation delay.
        /// </summary>
        private void clientCtrl_OnConnected()
        {
            if (OnConnected != null)
            {
                OnConnected(this);
            }

            FixToolstrip();
            FixAdminMenu();

            if (m_DockControl.DockSituation == DockSituation.Floating)
            {
                // Screen for the configured monitor, used as the anchor for the window position
                // below.
                Screen scr = GetScreen();
                IClientControlMultiMonitor mm = null;
                if (m_clientCtrl is IClientControlMultiMonitor)
                {
                    mm = (IClientControlMultiMonitor)m_clientCtrl;
                }

                // RDP multi-monitor sessions outside Auto placement move their form to the
                // top-left corner of the remote monitor bounds.
                if (m_ConnectionParameter.Protocol == CloudAdminAPI.DataObjects.ConnectionProtocols.RDP &&
                    m_ConnectionParameter.ConnPlace != CloudAdminCommon.DataObjects.ConnectionPlace.Auto &&
                    mm != null &&
                     mm.MultiMonitor == true)
                {
                    m_MultiMonBounds = ((IClientControlMultiMonitor)m_clientCtrl).RemoteMonitorBounds;
                    Form form = mm.FindForm();
                    Point p = new Point(m_MultiMonBounds.Left, m_MultiMonBounds.Top);

                    if (p.Equals(form.Location) == false)
                    {
                        form.Location = p;
                    }
                }


                // A MonitorId of -2 means span across screens; every other value gets an explicit
                // size and position.
                if (m_ConnectionParameter.MonitorId != -2)
                {
                    Size windowSize;
                    Point windowPosition;

                    if (m_ConnectionParameter.Protocol == CloudAdminAPI.DataObjects.ConnectionProtocols.RDP &&
                        m_ConnectionParameter.ConnPlace != CloudAdminCommon.DataObjects.ConnectionPlace.Auto &&
                        mm != null &&
                        mm.MultiMonitor == true)
                    {
                        // The client size adds one pixel to each bounds dimension, plus the
                        // toolbar height unless the toolbar is Off. For example, bounds of
                        // 3840x1080 with a 25-pixel toolbar give 3841x1106.
                        windowSize = new Size(m_MultiMonBounds.Width + 1, (m_MultiMonBounds.Height + 1) + ((CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ToolbarPositionTab == CloudAdminCommon.DataObjects.ToolbarPosition.Off) ? 0 : toolStripMain.Height));
                    }
                    else
                    {
                        // Otherwise the remote desktop size plus the toolbar is used; 1280x1024
                        // with a 25-pixel toolbar gives a client area of 1280x1049.
                        windowSize = new Size(m_clientCtrl.DesktopWidth, m_clientCtrl.DesktopHeight + ((CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.ToolbarPositionTab == CloudAdminCommon.DataObjects.ToolbarPosition.Off) ? 0 : toolStripMain.Height));
                    }

                    // DoNotSetLocation blocks this client resize as well as the move below.
                    if (windowSize.Equals(m_DockControl.GetFloatingForm().ClientSize) == false && this.ConnectionParameter.DoNotSetLocation == false)
                    {
                        m_DockControl.GetFloatingForm().ClientSize = windowSize;
                    }

                    // Fullscreen anchors at the screen's work area, with the taskbar shown, or at
                    // its full bounds. Multi-monitor RDP takes the bounds size, and others clamp
                    // the current outer size to the screen: a 1300x1100 form on a 1920x1040 work
                    // area becomes 1300x1040.
                    if (m_ConnectionParameter.ConnPlace == CloudAdminCommon.DataObjects.ConnectionPlace.FullScreen)
                    {
                        if (CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ShowLocalTaskbarFullscreen == true)
                        {
                            windowPosition = new Point(scr.WorkingArea.X, scr.WorkingArea.Y);
                            if (m_ConnectionParameter.Protocol == CloudAdminAPI.DataObjects.ConnectionProtocols.RDP &&
                                mm != null &&
                                mm.MultiMonitor == true)
                            {
                                windowSize = new Size(m_MultiMonBounds.Width, m_MultiMonBounds.Height);
                            }
                            else
                            {
                                windowSize = new Size(Math.Min(m_DockControl.GetFloatingForm().Size.Width, scr.WorkingArea.Width), Math.Min(m_DockControl.GetFloatingForm().Size.Height, scr.WorkingArea.Height));
                            }
                        }
                        else
                        {
                            windowPosition = new Point(scr.Bounds.X, scr.Bounds.Y);
                            if (m_ConnectionParameter.Protocol == CloudAdminAPI.DataObjects.ConnectionProtocols.RDP &&
                                mm != null &&
                                mm.MultiMonitor == true)
                            {
                                windowSize = new Size(m_MultiMonBounds.Width, m_MultiMonBounds.Height);
                            }
                            else
                            {
                                windowSize = new Size(Math.Min(m_DockControl.GetFloatingForm().Size.Width, scr.Bounds.Width), Math.Min(m_DockControl.GetFloatingForm().Size.Height, scr.Bounds.Height));
                            }
                        }
                    }
                    else
                    {
                        // Other placements anchor to the work area and clamp in the same way.
                        windowPosition = new Point(scr.WorkingArea.X, scr.WorkingArea.Y);
                        windowSize = new Size(Math.Min(m_DockControl.GetFloatingForm().Size.Width, scr.WorkingArea.Width), Math.Min(m_DockControl.GetFloatingForm().Size.Height, scr.WorkingArea.Height));
                    }

                    if (this.ConnectionParameter.DoNotSetLocation == false && windowPosition.Equals(m_DockControl.GetFloatingForm().Location) == false)
                    {
                        m_DockControl.GetFloatingForm().Location = windowPosition;
                    }

                    // The outer size is applied even when DoNotSetLocation is set, and it can
                    // shrink the client area set above so the window fits the screen.
                    if (windowSize.Equals(m_DockControl.GetFloatingForm().Size) == false)
                    {
                        m_DockControl.GetFloatingForm().Size = windowSize;
                    }
                }
                else
                {
                    SpanAcrossScreens(m_ConnectionParameter.MonitorId);
                }
            }


            // The flag covers a single connect; any later connect positions the window again.
            this.ConnectionParameter.DoNotSetLocation = false;


            if (DocumentRefreshThumbnail != null)
            {
                DocumentRefreshThumbnail(this);
            }
            // Uses the timer's default interval as the delay for the second refresh.
            m_DocumentActivatedTimer.Start();
        }

        /// <summary>
        /// Spans only for -2 with a symmetric monitor setup according to MonitorTools. Otherwise
        /// nothing happens and no message is shown.
        /// </summary>
        private void SpanAcrossScreens(int monitorId)
        {
            if (monitorId == -2 && MonitorTools.SymetricMonitorSetup() == true)
            {
                MakeFullscreenOrSpan(true);
            }
        }

        private void clientCtrl_OnRequestContainerMinimize()
        {
            m_DockControl.GetFloatingForm().WindowState = FormWindowState.Minimized;
        }

        /// <summary>
        /// Closes the dock control directly, without the connection-manager path used by the
        /// Disconnect button.
        /// </summary>
        private void clientCtrl_OnConfirmClose()
        {
            m_DockControl.Close();
        }

        /// <summary>
        /// On becoming floating, the new form gets the connection icon, no owner, a Normal sizable
        /// window shown in the taskbar, and the resize and activation handlers. Any other dock
        /// situation re-evaluates the properties entry instead.
        /// </summary>
        private void m_DockControl_DockSituationChanged(object sender, EventArgs e)
        {
            if (m_DockControl.DockSituation == DockSituation.Floating)
            {
                Screen scr = GetScreen();

                Form frm = m_DockControl.GetFloatingForm();
                if (frm == null)
                {
                    return;
                }

                frm.Icon = m_Icon;
                // Without an owner, the floating form is not minimized or kept on top along with
                // the main window.
                frm.Owner = null;
                frm.WindowState = FormWindowState.Normal;
                frm.FormBorderStyle = FormBorderStyle.Sizable;
                frm.ShowInTaskbar = true;
                
                frm.Resize += new EventHandler(FloatWindow_Resize);
                frm.Activated += new EventHandler(FloatWindow_Activated);
                frm.Deactivate += new EventHandler(FloatWindow_Deactivate);
            }
            else
            {
                TogglePropertiesAddConnectionButton();
            }
        }

        /// <summary>
        /// Entering a floating or document dock control schedules a refresh after 100 ms and starts
        /// periodic refreshes when they are configured.
        /// </summary>
        private void m_DockControl_Enter(object sender, EventArgs e)
        {
            if (m_DockControl.DockSituation == DockSituation.Floating || m_DockControl.DockSituation == DockSituation.Document)
            {
                m_DocumentActivatedTimer.Interval = 100;
                m_DocumentActivatedTimer.Start();

                if (CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ThumbnailRefreshInterval > 0)
                {
                    m_RefreshThumbnailTimer.Interval = CloudAdminCommon.Access.ConfigDataAccessor.ConnectionSettings.ThumbnailRefreshInterval;
                    m_RefreshThumbnailTimer.Start();
                }
            }

        }

        /// <summary>
        /// Leaving stops both thumbnail timers, so the last thumbnail stays as it was.
        /// </summary>
        private void m_DockControl_Leave(object sender, EventArgs e)
        {
            m_DocumentActivatedTimer.Stop();
            m_RefreshThumbnailTimer.Stop();
        }

        /// <summary>
        /// When a click activates this control while focus is elsewhere, focus moves into the
        /// client control before the message is handled as usual, so the remote session receives
        /// keyboard input.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            int message = m.Msg;
            if (message == WM_MOUSEACTIVATE && !this.ContainsFocus)
            {
                ((Control)this.m_clientCtrl).Select();
                ((Control)this.m_clientCtrl).Focus();
            }

            base.WndProc(ref m);
        }

        /// <summary>
        /// Signature CloseDockControl uses to invoke itself on the UI thread.
        /// </summary>
        private delegate void CloseDockControlCB();
        #endregion

        #region IConnectionDocument Members

        public void CloseDocument()
        {
            m_DockControl.Close();
        }

        /// <summary>
        /// Un-minimizes a floating form first. Floating controls are then activated 200 ms later
        /// through m_ActivateTimer, and docked ones are activated at once.
        /// </summary>
        public void SelectDocument()
        {
            if (m_DockControl.DockSituation == DockSituation.Floating)
            {
                if (m_DockControl.GetFloatingForm().WindowState == FormWindowState.Minimized)
                {
                    m_DockControl.GetFloatingForm().WindowState = FormWindowState.Normal;
                }
            }

            if (m_DockControl.DockSituation == DockSituation.Floating)
            {
                m_ActivateTimer.Start();
            }
            else
            {
                m_DockControl.Activate();
            }
        }

        /// <summary>
        /// Stores the parameters before connecting, so the connect handling, such as the admin
        /// checks and window sizing, uses the new ones. Returns the client's result.
        /// </summary>
        public bool Connect(CloudAdminCommon.DataObjects.ConnectionParameter connParams)
        {
            m_ConnectionParameter = connParams;
            return m_clientCtrl.Connect(connParams, connParams.CredentialsParameter);
        }

        public void Disconnect()
        {
            m_clientCtrl.Disconnect();
        }

        public int DesktopWidth
        {
            get { return m_clientCtrl.DesktopWidth; }
        }

        public int DesktopHeight
        {
            get { return m_clientCtrl.DesktopHeight; }
        }

        public bool SizeAdjusted
        {
            get { return m_clientCtrl.SizeAdjusted; }
        }

        /// <summary>
        /// Reading Handle creates the client control's window handle if it does not exist yet.
        /// </summary>
        public IntPtr WndHandle
        {
            get { return ((Control)m_clientCtrl).Handle; }
        }

        public void WndSelect()
        {
            ((Control)this.m_clientCtrl).Select();
        }

        public TD.SandDock.DockControl DockControl
        {
            get
            {
                return m_DockControl;
            }
        }

        /// <summary>
        /// Callback delegates set by the owner, each invoked only when not null. Closing clears
        /// DocumentClosing and DocumentRefreshThumbnail.
        /// </summary>
        public CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate DocumentClosing { get; set; }

        public CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate DocumentActivated { get; set; }

        public CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate DocumentRefreshThumbnail { get; set; }

        public CloudAdminCommon.Interfaces.DocumentEventHandlerDelegate OnConnected { get; set; }

        /// <summary>
        /// The setter updates the tab text and, when floating, the form caption too. The getter
        /// reads only the tab text.
        /// </summary>
        public string Title
        {
            get
            {
                return m_DockControl.TabText;
            }
            set
            {
                m_DockControl.TabText = value;

                if (m_DockControl.DockSituation == DockSituation.Floating)
                {
                    m_DockControl.GetFloatingForm().Text = value;
                }
            }
        }

        public string UserName
        {
            get { return m_UserName; }
            set { m_UserName = value; }
        }

        public bool FullscreenActive
        {
            get { return m_FullscreenActive; }
            set { m_FullscreenActive = value; }
        }

        public CloudAdminCommon.DataObjects.ConnectionParameter ConnectionParameter
        {
            get { return m_ConnectionParameter; }
            set { m_ConnectionParameter = value; }
        }

        public IClientControl ClientControl
        {
            get { return m_clientCtrl; }
        }

        #endregion

        #region button Clicks

        /// <summary>
        /// Disconnect goes through the connection manager, with this document as the argument,
        /// rather than calling the client directly.
        /// </summary>
        private void btnDisconnect_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Disconnect(this);
        }

        private void btnReconnect_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Reconnect(this);
        }

        /// <summary>
        /// Leaves fullscreen when a plain, non-spanned fullscreen is active. Otherwise it floats
        /// the control and asks the client to go fullscreen. Clicking while spanned takes this
        /// enter path rather than leaving.
        /// </summary>
        private void btnFullscreen_Click(object sender, EventArgs e)
        {
            Form frm = m_DockControl.GetFloatingForm();

            if (frm != null && m_fsController != null && m_fsController.IsFullscreen == true && m_span == false)
            {
                m_clientCtrl.LeaveFullScreen();
                m_FullscreenActive = false;
            }
            else
            {
                // Floating first, because MakeFullscreenOrSpan returns early without a floating
                // form.
                m_DockControl.OpenFloating(WindowOpenMethod.OnScreenActivate);
                m_clientCtrl.FullScreen();
                m_FullscreenActive = true;
            }
        }

        /// <summary>
        /// Span toggle: leaves only when spanned. Otherwise it floats and spans when there is more
        /// than one monitor and the setup is symmetric, and posts a warning in any other case.
        /// </summary>
        private void btnSpan_Click(object sender, EventArgs e)
        {
            Form frm = m_DockControl.GetFloatingForm();

            if (frm != null && m_fsController != null && m_fsController.IsFullscreen == true && m_span == true)
            {
                LeaveFullscreenOrSpan();
            }
            else
            {
                
                // Both checks are needed; SpanAcrossScreens repeats the symmetry test but not the
                // monitor count.
                if (MonitorTools.GetMonitorCount() > 1 && MonitorTools.SymetricMonitorSetup() == true)
                {
                    m_DockControl.OpenFloating(WindowOpenMethod.OnScreenActivate);
                    SpanAcrossScreens(-2);
                }
                else
                {
                    MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Warning, Properties.Resources.MessageBox_SpanNotPossible);
                }

            }
        }

        private void btnScreenshot_Click(object sender, EventArgs e)
        {
            this.SaveScreenshot();
        }

        /// <summary>
        /// Captures the client control's window. It either copies the image to the clipboard or
        /// saves a PNG into a screens folder beside the settings file (or a custom folder),
        /// creating the folder if needed and optionally showing a confirmation dialog. Any failure
        /// is posted as an error message.
        /// </summary>
        private void SaveScreenshot()
        {
            try
            {
                Image capture = CloudAdminCommon.Helper.ScreenCapture.CaptureWindowNoThumb((Control)m_clientCtrl);
                if (CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.CopyScreenshotToClipboard == true)
                {
                    Clipboard.SetImage(capture);
                }
                else
                {
                    string directoryname = String.Empty;

                    // The default folder is used when it is selected or when the custom path is
                    // null or empty.
                    if (CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.DefaultLocationScreenshot == true || string.IsNullOrEmpty(CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.CustomLocationScreenshot) == true)
                    {
                        directoryname = Path.Combine(CommonHelper.Helper.Files.GetDirectoryFromPath(CloudAdminCommon.Access.ConfigDataAccessor.SettingsFilePath), "screens");
                    }
                    else
                    {
                        directoryname = CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.CustomLocationScreenshot;
                    }

                    // The name joins screen_, the item text and a dd-MM-yy_HH.mm.ss timestamp,
                    // passed through GetSafePath; two shots taken in the same second share one
                    // name.
                    string filename = CommonHelper.Helper.Files.GetSafePath("screen_" + m_ConnectionParameter.BaseItem.Text + "_" + DateTime.Now.ToString("dd-MM-yy_HH.mm.ss") + ".png");

                    if (!Directory.Exists(directoryname))
                    {
                        Directory.CreateDirectory(directoryname);
                    }

                    string path = Path.Combine(directoryname, filename);
                    capture.Save(path, ImageFormat.Png);

                    if (CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.ShowConfirmationDialog == true)
                    {
                        new ScreenshotVideoSaveDialog() { ScreenshotVideoPath = path, ScreenshotImage = capture }.ShowDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.MessageBox_ErrorSavingScreenshot, ex);
            }
        }

        private void btnRecord_Click(object sender, EventArgs e)
        {
            ToggleRecord();
        }

        /// <summary>
        /// Starts when there is no recorder or it is not Running, and stops it otherwise. Starting
        /// resolves the videos folder the same way as screenshots, creates it (aborting with a
        /// message on failure), refuses while any recorder is recording or rendering, then builds a
        /// recorder with the configured resolution, frame rate and the wmv3 codec.
        /// </summary>
        private void ToggleRecord()
        {
            if (m_screenRecorder == null || (m_screenRecorder != null && m_screenRecorder.Status != ScreenRecorder.ScreenRecordingStatus.Running))
            {
                string directoryname = string.Empty;

                if (CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.DefaultLocationVideos == true || string.IsNullOrEmpty(CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.CustomLocationVideos) == true)
                {
                    directoryname = Path.Combine(CommonHelper.Helper.Files.GetDirectoryFromPath(CloudAdminCommon.Access.ConfigDataAccessor.SettingsFilePath), "videos");
                }
                else
                {
                    directoryname = CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.CustomLocationVideos;
                }


                string filename = CommonHelper.Helper.Files.GetSafePath("video_" + m_ConnectionParameter.BaseItem.Text + "_" + DateTime.Now.ToString("dd-MM-yy_HH.mm.ss") + ".wmv");

                if (!Directory.Exists(directoryname))
                {
                    try
                    {
                        Directory.CreateDirectory(directoryname);
                    }
                    catch (Exception ex)
                    {
                        MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.MessageBox_ErrorCreatingDirectory, ex);
                        return;
                    }
                }
                string path = Path.Combine(directoryname, filename);

                // IsRecording and IsRendering are read on the type, so the check spans every
                // connection, and only one recording can run or render at a time.
                if (ScreenRecorder.IsRecording == true || ScreenRecorder.IsRendering == true)
                {
                    MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Warning, Properties.Resources.MessageBox_Video_OnlyOne);
                    return;
                }

                Size recordSize = new Size(CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.VideoRecordingResolutionWidth, CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.VideoRecordingResolutionHeight);
                int fps = CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings.FramesPerSecond;

                m_screenRecorder = new ScreenRecorder(path, (Control)m_clientCtrl, recordSize, fps, "wmv3");
                // StatusChanged drives the button state: Running switches to Stop, and Success and
                // Failed switch back to Start.
                m_screenRecorder.StatusChanged += new ScreenRecorder.StatusChangedEventHandler(ScreenRecorder_StatusChanged);
                m_screenRecorder.Start();
            }
            else
            {
                m_screenRecorder.Stop();
            }
        }

        /// <summary>
        /// Success also opens a non-modal save dialog for the finished file, and Failed posts an
        /// error with the exception.
        /// </summary>
        private void ScreenRecorder_StatusChanged(object sender, ScreenRecorder.ScreenRecordingStatus status, Exception exception)
        {
            switch (status)
            {
                case ScreenRecorder.ScreenRecordingStatus.Running:
                    SwitchVideoRecordItems(true);
                    break;
                case ScreenRecorder.ScreenRecordingStatus.Success:
                    SwitchVideoRecordItems(false);
                    new ScreenshotVideoSaveDialog()
                    {
                        ScreenshotVideoPath = m_screenRecorder.Filename,
                        IsVideo = true,
                        Recorder = (ScreenRecorder)sender,
                        StartPosition = FormStartPosition.CenterScreen
                    }.Show();
                    break;
                case ScreenRecorder.ScreenRecordingStatus.Failed:
                    if (btnRecord != null && this.btnReconnect.IsDisposed == false)
                        SwitchVideoRecordItems(false);

                    MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.MessageBox_Video_RecordFailed, exception);
                    break;
            }
        }

        /// <summary>
        /// For saved items, opens properties for the stored item, or for the in-memory BaseItem
        /// when the store has none. For quick connect, it turns the session into a saved connection
        /// under the selected folder, stores its properties as XML, adds a credentials assignment
        /// and role when credentials exist, refreshes the tree and reports success.
        /// </summary>
        private void btnProperties_Click(object sender, EventArgs e)
        {
            if (m_ConnectionParameter.BaseItem.ItemId != CloudAdminCommon.Access.ConnectionManager.ID_FOR_QUICKCONNECT)
            {
                CloudAdminAPI.Interfaces.IBaseItem curItem = CloudAdminCommon.Access.DataAccessor.BaseItemGet(m_ConnectionParameter.BaseItem.ItemId);

                if (curItem == null)
                {
                    CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.OpenPropertiesDialog(m_ConnectionParameter.BaseItem);
                    return;
                }
                CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.OpenPropertiesDialog(curItem);
            }
            else
            {
                Guid suggestedParentItemId = CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.SelectedNodeId;
                CloudAdminAPI.Interfaces.IBaseItem selBaseItem = CloudAdminCommon.Access.DataAccessor.BaseItemGet(suggestedParentItemId);
                // The selected node must be a connections folder. A null result passes this check,
                // so the item is still saved with that id as its parent.
                if (selBaseItem != null && selBaseItem.NodeTypeId != CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections)
                {
                    CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Warning, "Quick Connect", Properties.Resources.MessageBox_QCConnectionNoFolderSelected);
                    return;
                }

                // The new id changes ItemId, so from here on this control no longer counts as
                // quick connect in later checks.
                m_ConnectionParameter.BaseItem.ItemId = Guid.NewGuid();
                m_ConnectionParameter.BaseItem.ParentItemId = suggestedParentItemId;
                m_ConnectionParameter.BaseItem.ImageId = ImageIds.Connection;
                m_ConnectionParameter.BaseItem.NodeTypeId = NodeTypeIds.Connection;
                CloudAdminCommon.Access.DataAccessor.BaseItemSet(m_ConnectionParameter.BaseItem);

                CloudAdminAPI.DataObjects.PropertiesItemData propItemData = new CloudAdminAPI.DataObjects.PropertiesItemData();
                propItemData.ItemId = m_ConnectionParameter.BaseItem.ItemId;
                propItemData.PropertiesId = NodeRolePropertyIds.BaseDisplay;
                // Display and connection properties are stored as XML under the property ids the
                // properties dialog uses for this item.
                propItemData.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.DisplayProperties), m_ConnectionParameter.DisplayProperties);
                CloudAdminCommon.Access.DataAccessor.PropertiesSet(propItemData);

                propItemData = new CloudAdminAPI.DataObjects.PropertiesItemData();
                propItemData.ItemId = m_ConnectionParameter.BaseItem.ItemId;
                propItemData.PropertiesId = NodeRolePropertyIds.ConnectionProperties;
                propItemData.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.ConnectionProperties), m_ConnectionParameter.ConnectionProperties);
                CloudAdminCommon.Access.DataAccessor.PropertiesSet(propItemData);

                // A credentials assignment is written only when the credentials carry a base item
                // id to point to.
                if (m_ConnectionParameter.CredentialsParameter != null && m_ConnectionParameter.CredentialsParameter.BaseItem != null)
                {
                    CloudAdminCommon.DataObjects.AssignedCredentialsProperties credAssign = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();

                    credAssign.CredentialsId = m_ConnectionParameter.CredentialsParameter.BaseItem.ItemId;

                    propItemData = new CloudAdminAPI.DataObjects.PropertiesItemData();
                    propItemData.ItemId = m_ConnectionParameter.BaseItem.ItemId;
                    propItemData.PropertiesId = NodeRolePropertyIds.CredAssignment;
                    propItemData.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.AssignedCredentialsProperties), credAssign);
                    CloudAdminCommon.Access.DataAccessor.PropertiesSet(propItemData);

                    CloudAdminCommon.Access.DataAccessor.BaseItemRolesAdd(m_ConnectionParameter.BaseItem.ItemId, NodeRoleIds.Credentials);
                }

                CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.RefreshNodeChilds(selBaseItem);

                CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Information, "Quick Connect", Properties.Resources.MessageBox_QCConnectionAdded);
            }

        }

        #endregion

        /// <summary>
        /// A double-click switches between a docked document and a floating window.
        /// </summary>
        private void toolStripMain_DoubleClick(object sender, EventArgs e)
        {
            if (m_DockControl.DockSituation == DockSituation.Floating)
                m_DockControl.OpenDocument(WindowOpenMethod.OnScreenActivate);
            else
                m_DockControl.OpenFloating(WindowOpenMethod.OnScreenActivate);
        }

        #region IDockControl

        /// <summary>
        /// Explicit interface member: the dock framework gets contextMenuStrip1, the same menu the
        /// fullscreen bar uses.
        /// </summary>
        System.Windows.Forms.ContextMenuStrip IDockContextMenu.ContextMenuStrip
        {
            get
            {
                return contextMenuStrip1;
            }
        }

        #endregion

        /// <summary>
        /// Manual tooltip placed 30 pixels above the toolbar and 26 left of the cursor. It hides
        /// after 5 seconds or when the mouse leaves.
        /// </summary>
        private void btnScreenshot_MouseEnter(object sender, EventArgs e)
        {
            m_tooltip.Show(btnScreenshot.Text, toolStripMain, new Point(toolStripMain.PointToClient(Cursor.Position).X - 26, -30), 5000);
        }

        private void btnScreenshot_MouseLeave(object sender, EventArgs e)
        {
            m_tooltip.Hide(toolStripMain);
        }

        /// <summary>
        /// Same placement for the record button, whose text changes with the recording state.
        /// </summary>
        private void btnRecord_MouseEnter(object sender, EventArgs e)
        {
            m_tooltip.Show(btnRecord.Text, toolStripMain, new Point(toolStripMain.PointToClient(Cursor.Position).X - 26, -30), 5000);
        }

        private void btnRecord_MouseLeave(object sender, EventArgs e)
        {
            m_tooltip.Hide(toolStripMain);
        }

        /// <summary>
        /// Toolbar and context-menu restart both call OnShutdownOrRestartServer for this item id.
        /// The last flag selects restart (true) or shutdown (false).
        /// </summary>
        private void toolStripMenuItemRestart_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnShutdownOrRestartServer(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, true, true);
        }

        private void toolStripMenuItemShutdown_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnShutdownOrRestartServer(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, true, false);
        }

        /// <summary>
        /// The toolbar log-off and message items pass the base item to OnLogOffOrSendMessageAll;
        /// the flag picks message (true) or log-off (false).
        /// </summary>
        private void toolStripMenuItemLogOffAllUsers_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnLogOffOrSendMessageAll(new List<CloudAdminAPI.Interfaces.IBaseItem>() { m_ConnectionParameter.BaseItem }, false);
        }

        private void toolStripMenuItemSendMessageAllUsers_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnLogOffOrSendMessageAll(new List<CloudAdminAPI.Interfaces.IBaseItem>() { m_ConnectionParameter.BaseItem }, true);
        }

        private void restartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnShutdownOrRestartServer(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, true, true);
        }

        private void shutdownToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.OnShutdownOrRestartServer(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, true, false);
        }

        /// <summary>
        /// The context-menu log-off and message items use SessionLogOffOrSendMessage with the item
        /// id instead, with the same flag meaning.
        /// </summary>
        private void logOffAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.SessionLogOffOrSendMessage(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, false);
        }

        private void sendMessageAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CloudAdminCommon.Helper.WindowsShutdownRestartHelper.SessionLogOffOrSendMessage(new List<Guid>() { m_ConnectionParameter.BaseItem.ItemId }, true);
        }


        [DllImport("kernel32.dll")]
        private static extern uint GetPrivateProfileString(string lpAppName, string lpKeyName, string lpDefault, StringBuilder lpReturnedString, uint nSize, string lpFileName);

        #region Component Designer generated code

        /// <summary>
        /// Most toolbar buttons below have a context-menu twin wired to the same click handler.
        /// LoadResources and the enable methods keep each pair in step.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Main toolbar. InitializeClientCtrl re-adds it after the client control, and
        /// ChangeToolbarPosition docks, hides or shows it.
        /// </summary>
        private System.Windows.Forms.ToolStrip toolStripMain;
        private System.Windows.Forms.ToolStripButton btnDisconnect;
        private System.Windows.Forms.ToolStripButton btnReconnect;
        private System.Windows.Forms.ToolStripButton btnProperties;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnFullscreen;
        /// <summary>
        /// Shared by the dock framework, the fullscreen bar and the client's extra admin commands.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem disconnectToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reconnectToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem fullscreenToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem propertiesToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripMenuItem sendCtrlAltDelToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sendCtrlEscToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem openChatToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem openFileTransferToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
        private System.Windows.Forms.ToolStripMenuItem autoSizeModeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem switchMonitorToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem viewOnlyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem refreshScreenToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem noAutoSizeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aspectAutoSizeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem freeAutoSizeToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton btnSpan;
        private System.Windows.Forms.ToolStripMenuItem spanAcrossAllMonitorsToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton btnScreenshot;
        private System.Windows.Forms.ToolStripMenuItem screenshotToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton btnRecord;
        private System.Windows.Forms.ToolStripMenuItem startRecordingToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator8;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator11;
        /// <summary>
        /// Drop-down whose items match administrationToolStripMenuItem in the context menu, with
        /// separate click handlers.
        /// </summary>
        private System.Windows.Forms.ToolStripDropDownButton toolStripButtonAdministration;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemRestart;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemShutdown;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemLogOffAllUsers;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemSendMessageAllUsers;
        private System.Windows.Forms.ToolStripMenuItem administrationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem restartToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem shutdownToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator12;
        private System.Windows.Forms.ToolStripMenuItem logOffAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sendMessageAllToolStripMenuItem;

        /// <summary>
        /// Builds the toolbar and context-menu items and hooks their handlers. The images and texts
        /// set here are replaced by LoadResources in the constructor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ConnectionControl));
            this.toolStripMain = new System.Windows.Forms.ToolStrip();
            this.btnDisconnect = new System.Windows.Forms.ToolStripButton();
            this.btnReconnect = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.btnFullscreen = new System.Windows.Forms.ToolStripButton();
            this.btnSpan = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.btnScreenshot = new System.Windows.Forms.ToolStripButton();
            this.btnRecord = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButtonAdministration = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripMenuItemRestart = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemShutdown = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripMenuItemLogOffAllUsers = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemSendMessageAllUsers = new System.Windows.Forms.ToolStripMenuItem();
            this.btnProperties = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.disconnectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reconnectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.fullscreenToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.spanAcrossAllMonitorsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.screenshotToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.startRecordingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.propertiesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.administrationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.restartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.shutdownToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator12 = new System.Windows.Forms.ToolStripSeparator();
            this.logOffAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sendMessageAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sendCtrlAltDelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sendCtrlEscToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.openChatToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openFileTransferToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.autoSizeModeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.noAutoSizeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aspectAutoSizeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.freeAutoSizeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.switchMonitorToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.viewOnlyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.refreshScreenToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMain.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripMain
            // 
            this.toolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStripMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnDisconnect,
            this.btnReconnect,
            this.toolStripSeparator9,
            this.btnFullscreen,
            this.btnSpan,
            this.toolStripSeparator10,
            this.btnScreenshot,
            this.btnRecord,
            this.toolStripSeparator11,
            this.toolStripButtonAdministration,
            this.btnProperties,
            this.toolStripSeparator1});
            this.toolStripMain.Location = new System.Drawing.Point(0, 0);
            this.toolStripMain.Name = "toolStripMain";
            this.toolStripMain.Size = new System.Drawing.Size(996, 25);
            this.toolStripMain.Stretch = true;
            this.toolStripMain.TabIndex = 0;
            this.toolStripMain.Text = "toolStrip1";
            this.toolStripMain.DoubleClick += new System.EventHandler(this.toolStripMain_DoubleClick);
            // 
            // btnDisconnect
            // 
            this.btnDisconnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnDisconnect.Image = ((System.Drawing.Image)(resources.GetObject("btnDisconnect.Image")));
            this.btnDisconnect.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnDisconnect.Name = "btnDisconnect";
            this.btnDisconnect.Size = new System.Drawing.Size(23, 22);
            this.btnDisconnect.Text = "Disconnect";
            this.btnDisconnect.Click += new System.EventHandler(this.btnDisconnect_Click);
            // 
            // btnReconnect
            // 
            this.btnReconnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnReconnect.Image = ((System.Drawing.Image)(resources.GetObject("btnReconnect.Image")));
            this.btnReconnect.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnReconnect.Name = "btnReconnect";
            this.btnReconnect.Size = new System.Drawing.Size(23, 22);
            this.btnReconnect.Text = "Reconnect";
            this.btnReconnect.Click += new System.EventHandler(this.btnReconnect_Click);
            // 
            // toolStripSeparator9
            // 
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            this.toolStripSeparator9.Size = new System.Drawing.Size(6, 25);
            // 
            // btnFullscreen
            // 
            this.btnFullscreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnFullscreen.Image = ((System.Drawing.Image)(resources.GetObject("btnFullscreen.Image")));
            this.btnFullscreen.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnFullscreen.Name = "btnFullscreen";
            this.btnFullscreen.Size = new System.Drawing.Size(23, 22);
            this.btnFullscreen.Text = "Fullscreen";
            this.btnFullscreen.Click += new System.EventHandler(this.btnFullscreen_Click);
            // 
            // btnSpan
            // 
            this.btnSpan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnSpan.Image = ((System.Drawing.Image)(resources.GetObject("btnSpan.Image")));
            this.btnSpan.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnSpan.Name = "btnSpan";
            this.btnSpan.Size = new System.Drawing.Size(23, 22);
            this.btnSpan.Text = "Span across all monitors";
            this.btnSpan.Click += new System.EventHandler(this.btnSpan_Click);
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            this.toolStripSeparator10.Size = new System.Drawing.Size(6, 25);
            // 
            // btnScreenshot
            // 
            this.btnScreenshot.AutoToolTip = false;
            this.btnScreenshot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnScreenshot.Image = ((System.Drawing.Image)(resources.GetObject("btnScreenshot.Image")));
            this.btnScreenshot.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnScreenshot.Name = "btnScreenshot";
            this.btnScreenshot.Size = new System.Drawing.Size(23, 22);
            this.btnScreenshot.Text = "Screenshot";
            this.btnScreenshot.Click += new System.EventHandler(this.btnScreenshot_Click);
            this.btnScreenshot.MouseEnter += new System.EventHandler(this.btnScreenshot_MouseEnter);
            this.btnScreenshot.MouseLeave += new System.EventHandler(this.btnScreenshot_MouseLeave);
            // 
            // btnRecord
            // 
            this.btnRecord.AutoToolTip = false;
            this.btnRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnRecord.Image = ((System.Drawing.Image)(resources.GetObject("btnRecord.Image")));
            this.btnRecord.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnRecord.Name = "btnRecord";
            this.btnRecord.Size = new System.Drawing.Size(23, 22);
            this.btnRecord.Text = "Start Recording";
            this.btnRecord.Click += new System.EventHandler(this.btnRecord_Click);
            this.btnRecord.MouseEnter += new System.EventHandler(this.btnRecord_MouseEnter);
            this.btnRecord.MouseLeave += new System.EventHandler(this.btnRecord_MouseLeave);
            // 
            // toolStripSeparator11
            // 
            this.toolStripSeparator11.Name = "toolStripSeparator11";
            this.toolStripSeparator11.Size = new System.Drawing.Size(6, 25);
            // 
            // toolStripButtonAdministration
            // 
            this.toolStripButtonAdministration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonAdministration.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemRestart,
            this.toolStripMenuItemShutdown,
            this.toolStripSeparator2,
            this.toolStripMenuItemLogOffAllUsers,
            this.toolStripMenuItemSendMessageAllUsers});
            this.toolStripButtonAdministration.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonAdministration.Image")));
            this.toolStripButtonAdministration.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonAdministration.Name = "toolStripButtonAdministration";
            this.toolStripButtonAdministration.Size = new System.Drawing.Size(29, 22);
            this.toolStripButtonAdministration.Text = "Administration";
            // 
            // toolStripMenuItemRestart
            // 
            this.toolStripMenuItemRestart.Name = "toolStripMenuItemRestart";
            this.toolStripMenuItemRestart.Size = new System.Drawing.Size(157, 22);
            this.toolStripMenuItemRestart.Text = "Restart";
            this.toolStripMenuItemRestart.Click += new System.EventHandler(this.toolStripMenuItemRestart_Click);
            // 
            // toolStripMenuItemShutdown
            // 
            this.toolStripMenuItemShutdown.Name = "toolStripMenuItemShutdown";
            this.toolStripMenuItemShutdown.Size = new System.Drawing.Size(157, 22);
            this.toolStripMenuItemShutdown.Text = "Shutdown";
            this.toolStripMenuItemShutdown.Click += new System.EventHandler(this.toolStripMenuItemShutdown_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(154, 6);
            // 
            // toolStripMenuItemLogOffAllUsers
            // 
            this.toolStripMenuItemLogOffAllUsers.Name = "toolStripMenuItemLogOffAllUsers";
            this.toolStripMenuItemLogOffAllUsers.Size = new System.Drawing.Size(157, 22);
            this.toolStripMenuItemLogOffAllUsers.Text = "Log off all users";
            this.toolStripMenuItemLogOffAllUsers.Click += new System.EventHandler(this.toolStripMenuItemLogOffAllUsers_Click);
            // 
            // toolStripMenuItemSendMessageAllUsers
            // 
            this.toolStripMenuItemSendMessageAllUsers.Name = "toolStripMenuItemSendMessageAllUsers";
            this.toolStripMenuItemSendMessageAllUsers.Size = new System.Drawing.Size(157, 22);
            this.toolStripMenuItemSendMessageAllUsers.Text = "Send Message";
            this.toolStripMenuItemSendMessageAllUsers.Click += new System.EventHandler(this.toolStripMenuItemSendMessageAllUsers_Click);
            // 
            // btnProperties
            // 
            this.btnProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnProperties.Image = ((System.Drawing.Image)(resources.GetObject("btnProperties.Image")));
            this.btnProperties.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnProperties.Name = "btnProperties";
            this.btnProperties.Size = new System.Drawing.Size(23, 22);
            this.btnProperties.Text = "Properties";
            this.btnProperties.Click += new System.EventHandler(this.btnProperties_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.disconnectToolStripMenuItem,
            this.reconnectToolStripMenuItem,
            this.toolStripSeparator7,
            this.fullscreenToolStripMenuItem,
            this.spanAcrossAllMonitorsToolStripMenuItem,
            this.toolStripSeparator8,
            this.screenshotToolStripMenuItem,
            this.startRecordingToolStripMenuItem,
            this.toolStripSeparator4,
            this.administrationToolStripMenuItem,
            this.propertiesToolStripMenuItem,
            this.toolStripSeparator3});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(203, 204);
            // 
            // disconnectToolStripMenuItem
            // 
            this.disconnectToolStripMenuItem.Name = "disconnectToolStripMenuItem";
            this.disconnectToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.disconnectToolStripMenuItem.Text = "Disconnect";
            this.disconnectToolStripMenuItem.Click += new System.EventHandler(this.btnDisconnect_Click);
            // 
            // reconnectToolStripMenuItem
            // 
            this.reconnectToolStripMenuItem.Name = "reconnectToolStripMenuItem";
            this.reconnectToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.reconnectToolStripMenuItem.Text = "Reconnect";
            this.reconnectToolStripMenuItem.Click += new System.EventHandler(this.btnReconnect_Click);
            // 
            // toolStripSeparator7
            // 
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            this.toolStripSeparator7.Size = new System.Drawing.Size(199, 6);
            // 
            // fullscreenToolStripMenuItem
            // 
            this.fullscreenToolStripMenuItem.Name = "fullscreenToolStripMenuItem";
            this.fullscreenToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.fullscreenToolStripMenuItem.Text = "Fullscreen";
            this.fullscreenToolStripMenuItem.Click += new System.EventHandler(this.btnFullscreen_Click);
            // 
            // spanAcrossAllMonitorsToolStripMenuItem
            // 
            this.spanAcrossAllMonitorsToolStripMenuItem.Name = "spanAcrossAllMonitorsToolStripMenuItem";
            this.spanAcrossAllMonitorsToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.spanAcrossAllMonitorsToolStripMenuItem.Text = "Span across all monitors";
            this.spanAcrossAllMonitorsToolStripMenuItem.Click += new System.EventHandler(this.btnSpan_Click);
            // 
            // toolStripSeparator8
            // 
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            this.toolStripSeparator8.Size = new System.Drawing.Size(199, 6);
            // 
            // screenshotToolStripMenuItem
            // 
            this.screenshotToolStripMenuItem.Name = "screenshotToolStripMenuItem";
            this.screenshotToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.screenshotToolStripMenuItem.Text = "Screenshot";
            this.screenshotToolStripMenuItem.Click += new System.EventHandler(this.btnScreenshot_Click);
            // 
            // startRecordingToolStripMenuItem
            // 
            this.startRecordingToolStripMenuItem.Name = "startRecordingToolStripMenuItem";
            this.startRecordingToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.startRecordingToolStripMenuItem.Text = "Start recording";
            this.startRecordingToolStripMenuItem.Click += new System.EventHandler(this.btnRecord_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(199, 6);
            // 
            // propertiesToolStripMenuItem
            // 
            this.propertiesToolStripMenuItem.Name = "propertiesToolStripMenuItem";
            this.propertiesToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.propertiesToolStripMenuItem.Text = "Properties";
            this.propertiesToolStripMenuItem.Click += new System.EventHandler(this.btnProperties_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(199, 6);
            // 
            // administrationToolStripMenuItem
            // 
            this.administrationToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.restartToolStripMenuItem,
            this.shutdownToolStripMenuItem,
            this.toolStripSeparator12,
            this.logOffAllToolStripMenuItem,
            this.sendMessageAllToolStripMenuItem});
            this.administrationToolStripMenuItem.Name = "administrationToolStripMenuItem";
            this.administrationToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.administrationToolStripMenuItem.Text = "Administration";
            // 
            // restartToolStripMenuItem
            // 
            this.restartToolStripMenuItem.Name = "restartToolStripMenuItem";
            this.restartToolStripMenuItem.Size = new System.Drawing.Size(164, 22);
            this.restartToolStripMenuItem.Text = "Restart";
            this.restartToolStripMenuItem.Click += new System.EventHandler(this.restartToolStripMenuItem_Click);
            // 
            // shutdownToolStripMenuItem
            // 
            this.shutdownToolStripMenuItem.Name = "shutdownToolStripMenuItem";
            this.shutdownToolStripMenuItem.Size = new System.Drawing.Size(164, 22);
            this.shutdownToolStripMenuItem.Text = "Shutdown";
            this.shutdownToolStripMenuItem.Click += new System.EventHandler(this.shutdownToolStripMenuItem_Click);
            // 
            // toolStripSeparator12
            // 
            this.toolStripSeparator12.Name = "toolStripSeparator12";
            this.toolStripSeparator12.Size = new System.Drawing.Size(161, 6);
            // 
            // logOffAllToolStripMenuItem
            // 
            this.logOffAllToolStripMenuItem.Name = "logOffAllToolStripMenuItem";
            this.logOffAllToolStripMenuItem.Size = new System.Drawing.Size(164, 22);
            this.logOffAllToolStripMenuItem.Text = "Log off all";
            this.logOffAllToolStripMenuItem.Click += new System.EventHandler(this.logOffAllToolStripMenuItem_Click);
            // 
            // sendMessageAllToolStripMenuItem
            // 
            this.sendMessageAllToolStripMenuItem.Name = "sendMessageAllToolStripMenuItem";
            this.sendMessageAllToolStripMenuItem.Size = new System.Drawing.Size(164, 22);
            this.sendMessageAllToolStripMenuItem.Text = "Send Message all";
            this.sendMessageAllToolStripMenuItem.Click += new System.EventHandler(this.sendMessageAllToolStripMenuItem_Click);
            // 
            // sendCtrlAltDelToolStripMenuItem
            // 
            this.sendCtrlAltDelToolStripMenuItem.Name = "sendCtrlAltDelToolStripMenuItem";
            this.sendCtrlAltDelToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.sendCtrlAltDelToolStripMenuItem.Text = "Send Ctrl+Alt+Del";
            // 
            // sendCtrlEscToolStripMenuItem
            // 
            this.sendCtrlEscToolStripMenuItem.Name = "sendCtrlEscToolStripMenuItem";
            this.sendCtrlEscToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.sendCtrlEscToolStripMenuItem.Text = "Send Ctrl+Esc";
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.toolStripSeparator5.Size = new System.Drawing.Size(167, 6);
            // 
            // openChatToolStripMenuItem
            // 
            this.openChatToolStripMenuItem.Name = "openChatToolStripMenuItem";
            this.openChatToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.openChatToolStripMenuItem.Text = "Open Chat";
            // 
            // openFileTransferToolStripMenuItem
            // 
            this.openFileTransferToolStripMenuItem.Name = "openFileTransferToolStripMenuItem";
            this.openFileTransferToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.openFileTransferToolStripMenuItem.Text = "Open File Transfer";
            // 
            // toolStripSeparator6
            // 
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            this.toolStripSeparator6.Size = new System.Drawing.Size(167, 6);
            // 
            // autoSizeModeToolStripMenuItem
            // 
            this.autoSizeModeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.noAutoSizeToolStripMenuItem,
            this.aspectAutoSizeToolStripMenuItem,
            this.freeAutoSizeToolStripMenuItem});
            this.autoSizeModeToolStripMenuItem.Name = "autoSizeModeToolStripMenuItem";
            this.autoSizeModeToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.autoSizeModeToolStripMenuItem.Text = "Auto Size Mode";
            // 
            // noAutoSizeToolStripMenuItem
            // 
            this.noAutoSizeToolStripMenuItem.Name = "noAutoSizeToolStripMenuItem";
            this.noAutoSizeToolStripMenuItem.Size = new System.Drawing.Size(162, 22);
            this.noAutoSizeToolStripMenuItem.Text = "No Auto Size";
            // 
            // aspectAutoSizeToolStripMenuItem
            // 
            this.aspectAutoSizeToolStripMenuItem.Name = "aspectAutoSizeToolStripMenuItem";
            this.aspectAutoSizeToolStripMenuItem.Size = new System.Drawing.Size(162, 22);
            this.aspectAutoSizeToolStripMenuItem.Text = "Aspect Auto Size";
            // 
            // freeAutoSizeToolStripMenuItem
            // 
            this.freeAutoSizeToolStripMenuItem.Name = "freeAutoSizeToolStripMenuItem";
            this.freeAutoSizeToolStripMenuItem.Size = new System.Drawing.Size(162, 22);
            this.freeAutoSizeToolStripMenuItem.Text = "Free Auto Size";
            // 
            // switchMonitorToolStripMenuItem
            // 
            this.switchMonitorToolStripMenuItem.Name = "switchMonitorToolStripMenuItem";
            this.switchMonitorToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.switchMonitorToolStripMenuItem.Text = "Switch Monitor";
            // 
            // viewOnlyToolStripMenuItem
            // 
            this.viewOnlyToolStripMenuItem.Name = "viewOnlyToolStripMenuItem";
            this.viewOnlyToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.viewOnlyToolStripMenuItem.Text = "View Only";
            // 
            // refreshScreenToolStripMenuItem
            // 
            this.refreshScreenToolStripMenuItem.Name = "refreshScreenToolStripMenuItem";
            this.refreshScreenToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.refreshScreenToolStripMenuItem.Text = "Refresh Screen";
            // 
            // ConnectionControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.Controls.Add(this.toolStripMain);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "ConnectionControl";
            this.Size = new System.Drawing.Size(996, 316);
            this.toolStripMain.ResumeLayout(false);
            this.toolStripMain.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
