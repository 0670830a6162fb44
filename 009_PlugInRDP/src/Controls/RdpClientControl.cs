/*
 * Hosts a child RdpControl that fills this control, copies a ConnectionParameter and optional
 * CredentialsParameter onto its settings, and passes its events on as the IClientControl events.
 * The constructor builds the hosted control and two copies of the RDP menu, one for the toolbar
 * and one for the context menu. Connect calls SetParams and then starts the session. When the
 * session ends, the disconnect handler sorts the reason code into a warning, no action, or a retry
 * path. A retry happens at once after the user picks Retry in a dialog, or later when TryReconnect
 * starts the timer and its Tick calls Reconnect. m_connParams and the retry counter carry state
 * between these calls, so the log-off item only works after Connect has run.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.User;
using CloudAdminCommon;
using CloudAdminResources;

using CloudAdminAPI.Interfaces;

using CloudAdminAPI.Access;

using PlugInRDP.DataObjects;
using PlugInRDP.RDPControl;

using prileno.vSIT2;

namespace PlugInRDP.Controls
{
    public partial class RdpClientControl : UserControl, IClientControl, IClientControlSpan, IClientControlMultiMonitor
    {
        #region Variables

        /// <summary>
        /// Created once in InitRdpControl. Nearly every property and method below passes straight
        /// through to it.
        /// </summary>
        private RdpControl m_rdpControl;
        /// <summary>
        /// Set at the start of SetParams. The log-off handler reads its BaseItem, so it stays null
        /// until Connect has been called.
        /// </summary>
        private ConnectionParameter m_connParams;
        private bool m_sizeAdjusted;

        #endregion

        #region IClientControl2 implementation

        /// <summary>
        /// Gives callers direct access to the hosted control for members this wrapper does not pass
        /// through.
        /// </summary>
        public RdpControl RdpControl
        {
            get { return m_rdpControl; }
        }

        /// <summary>
        /// These delegates take no arguments. The handlers below check each one for null before
        /// raising it, so no subscriber is required.
        /// </summary>
        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;
        public event UrlChangedEventHandlerDelegate OnUrlChanged;

        #endregion

        #region Automatic Connection Retry

        /// <summary>
        /// Because this is a Windows Forms timer, Tick runs on the UI thread, and
        /// AutomaticConnectRetry can call into the hosted control directly. TryReconnect sets
        /// Interval before every start.
        /// </summary>
        System.Windows.Forms.Timer m_Timer = new System.Windows.Forms.Timer();
        /// <summary>
        /// Goes up by one for each retry that TryReconnect schedules and is compared with
        /// RetryMaxAttempts. No shown code resets it.
        /// </summary>
        private int m_ReconnectAttempts = 0;

        #endregion
        
        #region Button CreationZone

        /// <summary>
        /// A ToolStripItem has only one owner, so the toolbar (btnRDP) and the context menu
        /// (btnRDP2) each need their own item tree with the same contents.
        /// </summary>
        ToolStripMenuItem btnRDP = new ToolStripMenuItem();
        ToolStripMenuItem btnRDP2 = new ToolStripMenuItem();



        /// <summary>
        /// RDP extension Menu item (for tool strip)
        /// </summary>
        ToolStripMenuItem btnRdpSmartSizing = new ToolStripMenuItem();
        /// <summary>
        /// Context-menu copy of the smart-sizing item. It shares the click handler with the toolbar
        /// item, and both check marks are updated together.
        /// </summary>
        ToolStripMenuItem btnRdpSmartSizing2 = new ToolStripMenuItem();

        /// <summary>
        /// Toolbar and context-menu copies of the log-off item. Both call
        /// btnRdpLogOffUserSession_Click.
        /// </summary>
        ToolStripMenuItem btnRdpLogOffUserSession = new ToolStripMenuItem();
        ToolStripMenuItem btnRdpLogOffUserSession2 = new ToolStripMenuItem();

        private IBaseItem m_BaseItem;

        #endregion

        #region Constructors/Destructors

        /// <summary>
        /// Only builds the hosted control and the menus. No connection is made until Connect is
        /// called.
        /// </summary>
        public RdpClientControl()
        {

            InitRdpControl();
            CreateMenuItems();
        }

        /// <summary>
        /// Creates the menu item for RDP access
        /// </summary>
        private void CreateMenuItems()
        {
            //Connection extendet Buttons
            this.btnRDP.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            // Magenta pixels in the protocol image are drawn as transparent.
            this.btnRDP.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnRDP.Name = "btnRDP";
            this.btnRDP.Size = new System.Drawing.Size(60, 22);
            this.btnRDP.Image = ProtocolImages.RDP;
            this.btnRDP.Text = "RDP";
            // The drop-down holds smart sizing, a separator, then log-off. btnRDP2 gets the same
            // layout below.
            this.btnRDP.DropDownItems.Add(btnRdpSmartSizing);
            this.btnRDP.DropDownItems.Add(new ToolStripSeparator());
            this.btnRDP.DropDownItems.Add(btnRdpLogOffUserSession);

            // Same setup as btnRDP, for the copy the context menu receives.
            this.btnRDP2.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            this.btnRDP2.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnRDP2.Name = "btnRDP2";
            this.btnRDP2.Size = new System.Drawing.Size(60, 22);
            this.btnRDP2.Image = ProtocolImages.RDP;
            this.btnRDP2.Text = "RDP";
            this.btnRDP2.DropDownItems.Add(btnRdpSmartSizing2);
            this.btnRDP2.DropDownItems.Add(new ToolStripSeparator());
            this.btnRDP2.DropDownItems.Add(btnRdpLogOffUserSession2);

            // RDP Client extension functions
            this.btnRdpSmartSizing.Name = "btnRdpSmartSizing";
            this.btnRdpSmartSizing.Text = Properties.Resources.Connection_MenuExtension_SmartSizing;
            // Both smart-sizing items are wired to one handler, so clicking either one toggles the
            // same hosted-control setting.
            this.btnRdpSmartSizing.Click += new EventHandler(btnRdpSmartSizing_Click);


            this.btnRdpSmartSizing2.Name = "btnRdpSmartSizing2";
            this.btnRdpSmartSizing2.Text = Properties.Resources.Connection_MenuExtension_SmartSizing;
            this.btnRdpSmartSizing2.Click += new EventHandler(btnRdpSmartSizing_Click);

            this.btnRdpLogOffUserSession.Name = "btnRdpLogOffUserSession";
            this.btnRdpLogOffUserSession.Text = Properties.Resources.Connection_MenuExtension_LogOffCurrentUser;
            this.btnRdpLogOffUserSession.Click += btnRdpLogOffUserSession_Click;

            this.btnRdpLogOffUserSession2.Name = "btnRdpLogOffUserSession";
            this.btnRdpLogOffUserSession2.Text = Properties.Resources.Connection_MenuExtension_LogOffCurrentUser;
            this.btnRdpLogOffUserSession2.Click += btnRdpLogOffUserSession_Click;
        }

        /// <summary>
        /// Needs m_connParams, which only SetParams assigns. Clicking before any Connect
        /// dereferences null and throws.
        /// </summary>
        void btnRdpLogOffUserSession_Click(object sender, EventArgs e)
        {
            WindowsShutdownRestartHelper.UserSessionLogOff(m_connParams.BaseItem.ItemId, m_connParams);
        }

        /// <summary>
        /// Flips SmartSize on the hosted control, then reads the value back into both check marks,
        /// so the toolbar and context menu always show the same state.
        /// </summary>
        private void btnRdpSmartSizing_Click(object sender, EventArgs e)
        {
            this.SmartSize = !this.SmartSize;
            btnRdpSmartSizing.Checked = this.SmartSize;
            btnRdpSmartSizing2.Checked = btnRdpSmartSizing.Checked;
        }

        #endregion

        #region RDP Control
        /// <summary>
        /// Initializes the RDP Client Control
        /// </summary>
        private void InitRdpControl()
        {
            // 
            // RdpControl
            // 
            m_rdpControl = new PlugInRDP.RDPControl.RdpControl();
            // Fill docking makes the remote desktop area follow this control's size.
            m_rdpControl.Dock = DockStyle.Fill;
            m_rdpControl.TabIndex = 0;
            // Hooks the hosted control's events to the handlers in the event region. These
            // subscriptions last as long as the hosted control.
            m_rdpControl.OnConnected += new EventHandler(rdpControl_OnConnected);
            m_rdpControl.OnDisconnected += new PlugInRDP.RDPControl.RdpControl.OnDisconnectedEventHandler(rdpControl_OnDisconnected);
            m_rdpControl.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
            m_rdpControl.OnConfirmClose += new RdpControl.OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
            m_rdpControl.OnFatalError += new PlugInRDP.RDPControl.RdpControl.OnFatalErrorEventHandler(rdpControl_OnFatalError);

            //Add EventHandler to Reconnection Timer
            m_Timer.Tick += new EventHandler(AutomaticConnectRetry);

            // Adding it as a child control puts it in this control's Controls collection, so it is
            // laid out and disposed with this control.
            this.Controls.Add(m_rdpControl);
        }


        /// <summary>
        /// The message is passed by reference, so anything the hosted control writes into it, such
        /// as a result, is seen by the caller.
        /// </summary>
        public void _WndProc(ref Message m)
        {
            if (m_rdpControl != null)
            {
                m_rdpControl.HandleWindowMessages(ref m);
            }
        }

        /// <summary>
        /// Static, so it reads the version without an instance and without a connection.
        /// </summary>
        public static string GetVersion()
        {
            return RdpControl.Version.ToString();
        }

        /// <summary>
        /// Static pass-through. The disconnect handler uses it to choose between the two NLA
        /// warnings.
        /// </summary>
        public static bool SupportsNLA
        {
            get
            {
                return RdpControl.SupportsNLA;
            }
        }

        /// <summary>
        /// Not stored here. Setting it outside the click handler and SetParams leaves the menu
        /// check marks unchanged.
        /// </summary>
        public bool SmartSize
        {
            get
            {
                return m_rdpControl.SmartSize;
            }
            set
            {
                m_rdpControl.SmartSize = value;
            }
        }

        /// <summary>
        /// Connect RDP control
        /// </summary>
        /// <returns></returns>
        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            // Only an exception from the hosted Connect call makes this false. Exceptions thrown
            // inside SetParams are not caught here and reach the caller.
            bool returnValue = true;

            m_BaseItem = connParams.BaseItem;

            // Must run first, because Connect uses whatever settings are on the hosted control. If
            // SetParams returns early after its host-name warning, Connect still goes ahead.
            SetParams(connParams, credParams);

            try
            {
                // The flag is set around the call and reset only if the call returns normally. The
                // catch turns any exception into a false result.
                m_rdpControl.ThrowReflectionErrors = true;
                m_rdpControl.Connect();
                m_rdpControl.ThrowReflectionErrors = false;
            }
            catch (Exception)
            {
                returnValue = false;
            }

            return returnValue;
        }

        /// <summary>
        /// Disconnect RDP control 
        /// </summary>
        public void Disconnect()
        {
            // Exceptions are swallowed, so disconnecting an unconnected control or one that fails
            // to disconnect does nothing visible.
            try
            {
                m_rdpControl.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// end connection and reconnect RDP control with current settings
        /// </summary>
        public void Reconnect()
        {
            // Reuses the settings already on the hosted control from the last SetParams and reads
            // no configuration again. Any failure is swallowed, and the caller gets no result.
            try
            {
                // Disconnects only an active session, so a retry after a dropped connection goes
                // straight to Connect.
                if (m_rdpControl.IsConnected)
                    m_rdpControl.Disconnect();
                
                m_rdpControl.ThrowReflectionErrors = true;
                m_rdpControl.Connect();
                m_rdpControl.ThrowReflectionErrors = false;
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Display the RDP control full screen on all monitors
        /// </summary>
        public void Span()
        {
            // Sets the same flag as FullScreen but raises no event. Whether more than one monitor
            // is used depends on UseMultiMon, which SetParams sets.
            SetRdpFullscreen(true);
        }

        /// <summary>
        /// Display the RDP control full screen on the current monitor
        /// </summary>
        public void FullScreen()
        {
            // The flag is set before the event fires, so subscribers already see the control in
            // full screen.
            SetRdpFullscreen(true);

            if (OnRequestGoFullScreen != null)
                OnRequestGoFullScreen();
        }

        /// <summary>
        /// Display the RDP control within the standard application window
        /// </summary>
        public void LeaveFullScreen()
        {
            // Full screen is switched off before OnRequestLeaveFullScreen fires, for the same
            // reason as in FullScreen.
            SetRdpFullscreen(false);

            if (OnRequestLeaveFullScreen != null)
                OnRequestLeaveFullScreen();
        }

        /// <summary>
        /// Set full screen property of the RDP control
        /// </summary>
        /// <param name="fullscreen"></param>
        private void SetRdpFullscreen(bool fullscreen)
        {
            m_rdpControl.Fullscreen = fullscreen;
        }

        /// <summary>
        /// Passed through from the hosted control. SetParams writes both sizes from the display
        /// properties or from this control's size.
        /// </summary>
        public int DesktopWidth
        {
            get
            {
                return m_rdpControl.DesktopWidth;
            }
        }

        public int DesktopHeight
        {
            get
            {
                return m_rdpControl.DesktopHeight;
            }
        }

        public bool SizeAdjusted
        {
            get
            {
                return m_sizeAdjusted;
            }
        }

        #endregion

        #region Event Handling Zone
        /// <summary>
        /// User has requested to disconnect whilst using full screen
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        bool rdpControl_OnConfirmClose(object sender, EventArgs e)
        {
            // Subscribers run synchronously here. Their delegate returns nothing, so they cannot
            // change the value returned to the hosted control.
            if (OnConfirmClose != null)
                OnConfirmClose();

            return true; //Always return true to indicate that the event was handled
        }

        /// <summary>
        /// request to minimize container that is hosting this control
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnRequestContainerMinimize(object sender, EventArgs e)
        {
            // Passes the hosted control's minimize request on to the container's subscribers.
            if (OnRequestContainerMinimize != null)
                OnRequestContainerMinimize();
        }

        /// <summary>
        /// rdp control disconnected automatically
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnDisconnected(object sender, RdpControl.OnDisconnectedEventArgs e)
        {
            // Read once and used in every message below.
            var host = m_rdpControl.Hostname;

            // The cases are checked in this order. The first two show a warning and then raise
            // OnDisconnected. The listed codes and any reason of 3 or less do nothing extra. Every
            // other code goes to the retry policy. For example, 0x0B09 with SupportsNLA false
            // shows the not-supported warning, and with it true shows the not-enabled warning.
            if (e.DisconnectReason == 0x0B09)
            {
                // NLA Error
                if (!SupportsNLA)
                    MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_NLANotSupported, host));
                else
                    MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_NLANotEnabled, host));
            }
            else if (e.DisconnectReason == 0x0904)
            {
                // Socket Closed Error
                var description = m_rdpControl.GetDisconnectErrorDescription(e.DisconnectReason);

				// A warning appears only when the description is not empty. With an empty
				// description only OnDisconnected is raised.
				if (description != "")
					MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning,
						 String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_Error, e.DisconnectReason, host),
						description + Environment.NewLine + Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_SocketClosedError);
            }
            else if (e.DisconnectReason == 7943 ||
                e.DisconnectReason == 2824 ||
                e.DisconnectReason == 1289 ||
                e.DisconnectReason == 263 ||
                e.DisconnectReason <= 3)
            {
                // No Error -> don't do anything here
            }
            else
            {
                // The same non-empty-description rule holds here. An empty description also means
                // no retry dialog and no automatic retry.
                var description = m_rdpControl.GetDisconnectErrorDescription(e.DisconnectReason);

				if (description != "") 
				{
					// ShowMessage asks the user to choose Retry or Cancel. AutomaticRetry hands
					// the code to TryReconnect. Any other setting shows a plain warning.
					if (ConfigDataAccessor.ConnectionSettings.RetryConnectFails == ConnectionSettings.RetryConnectFailedTypes.ShowMessage)
					{
						// Retry reconnects at once and returns, so OnDisconnected is not raised
						// for this disconnect. Cancel falls through and raises it.
						if (MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning,
							 String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_Error, e.DisconnectReason, host), description, false,
							 DevComponents.DotNetBar.eTaskDialogButton.Cancel | DevComponents.DotNetBar.eTaskDialogButton.Retry) == DevComponents.DotNetBar.eTaskDialogResult.Retry)
						{
							Reconnect();
							return;
						}
					}
					else if (ConfigDataAccessor.ConnectionSettings.RetryConnectFails == ConnectionSettings.RetryConnectFailedTypes.AutomaticRetry)
					{
						// True means a timed retry is pending, so OnDisconnected is skipped. False
						// means the code is not listed, the attempts are used up, or the settings
						// were bad, and the handler falls through without a disconnect warning.
						if (TryReconnect(e))
							return;
					}
					else
					{
						// Gives a warning with no retry option.
						MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning,
							 String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Disconnect_Error, e.DisconnectReason, host), description);
					}
				}   
            }

            // Reached on every path except the two early returns after a retry.
            if (OnDisconnected != null)
                OnDisconnected();

        }

		/// <summary>
		/// Reconnects RDP Client if given ErrorCode is in properties
		/// </summary>
		/// <param name="e"></param>
		/// <returns></returns>
		private bool TryReconnect(RdpControl.OnDisconnectedEventArgs e)
        {
            // The settings are read again on each call, so changes apply from the next disconnect
            // onward.
            try
            {
                // Codes may be separated by semicolons, commas or spaces, and empty entries are
                // dropped. For example, "12, 34;56" gives "12", "34" and "56".
                string[] ReturnCodeList = ConfigDataAccessor.ConnectionSettings.RetryReturnCodes.Split(new char[] { ';', ',', ' ' }, StringSplitOptions.RemoveEmptyEntries);
                // Seconds. It is multiplied by 1000 below to get the timer interval in
                // milliseconds.
                int WaitTime = ConfigDataAccessor.ConnectionSettings.RetryWaitTime;

                //Try to reach hostname again
                if (m_ReconnectAttempts < ConfigDataAccessor.ConnectionSettings.RetryMaxAttempts)
                {
                    //Check ErrorCode from RDP
                    foreach (string ErrorCode in ReturnCodeList)
                    {
                        // Proper error code found
                        if (Convert.ToInt32(ErrorCode) == e.DisconnectReason)
                        {
                            // if last attempt failed , try again
                            m_ReconnectAttempts++;

                            //Start Countdown
                            m_Timer.Interval = WaitTime * 1000;

                            // Stopping first means Start begins a fresh countdown with the new
                            // interval, even if an earlier retry was still pending.
                            if (m_Timer.Enabled)
                                m_Timer.Stop();

                            // For example, a wait time of 5 gives a 5000 ms interval before
                            // AutomaticConnectRetry runs. With RetryMaxAttempts 3, three retries
                            // are scheduled. At the next call the counter equals the maximum, so
                            // the timer is stopped and false is returned.
                            m_Timer.Start();

                            return true;
                        }
                    }
                }
                else
                {
                    // Connection attempts are finished, stop countdown
                    m_Timer.Stop();
                }
            }
            catch (Exception ex)
            {
                // A non-numeric entry makes Convert.ToInt32 throw. A wait time that gives an
                // interval below 1 ms makes the Interval assignment throw. Either way an error is
                // shown and the method returns false.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.MessageBox_Warning_AutomaticReconnect_WrongInput, ex);
            }

            // Also reached when no listed code matches the disconnect reason.
            return false;
        }

        /// <summary>
        /// Receives notification, that countdown timer is done
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void AutomaticConnectRetry(object sender, EventArgs args)
        {
            // Stopping first makes each scheduled retry fire only once. Otherwise the timer would
            // call Reconnect again every interval.
            m_Timer.Stop();
            Reconnect();
        }

        /// <summary>
        /// rdp control (re)connected automatically
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnConnected(object sender, EventArgs e)
        {
            // Passes the hosted control's connect notification on, whether it came from Connect,
            // Reconnect or a timed retry.
            if (OnConnected != null)
                OnConnected();
        }

        /// <summary>
        /// RDP Client Errors
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnFatalError(object sender, RdpControl.OnFatalErrorEventArgs e)
        {
            // A fatal error only produces a message. No event is raised and no retry is scheduled.
            var description = m_rdpControl.GetFatalErrorDescription(e.ErrorCode);
            var host = m_rdpControl.Hostname;

            // A null or empty description suppresses the message completely.
            if (!String.IsNullOrEmpty(description))
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning,
                    String.Format(Properties.Resources.MessageBox_Warning_RDPClient_Fatal_Error, host, e.ErrorCode.ToString()), description);
        }

        /// <summary>
        /// Event Handler For Leaving Fullscreen
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnRequestLeaveFullScreen(object sender, EventArgs e)
        {
            if (OnRequestLeaveFullScreen != null)
                OnRequestLeaveFullScreen();
        }

        /// <summary>
        /// Event Handler for going Fullscreen
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void rdpControl_OnRequestGoFullScreen(object sender, EventArgs e)
        {
            if (OnRequestGoFullScreen != null)
                OnRequestGoFullScreen();
        }

        #endregion

        /// <summary>
        /// Copies every setting onto the hosted control. Order matters: later steps override
        /// earlier ones, for example the Hyper-V host and port replace the values chosen before
        /// them. If the host name is rejected, it returns early and leaves all later settings as an
        /// earlier call left them.
        /// </summary>
        private void SetParams(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            m_connParams = connParams;

            // Each call picks the property object of the given type out of connParams.Properties.
            // The rest of the method reads all five objects without null checks.
            RDPConnectionProperties rDPConnectionProperties = (RDPConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(RDPConnectionProperties));
            RDPExperienceProperties rDPExperienceProperties = (RDPExperienceProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(RDPExperienceProperties));
            RDPGatewayProperties rDPGatewayProperties = (RDPGatewayProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(RDPGatewayProperties));
            RDPLocalResourcesProperties rDPLocalResourcesProperties = (RDPLocalResourcesProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(RDPLocalResourcesProperties));
            RDPStartProgramProperties rDPStartProgramProperties = (RDPStartProgramProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(RDPStartProgramProperties));


            // Localized texts that the hosted control shows while it connects and after it
            // disconnects.
            m_rdpControl.ConnectingText = Properties.Resources.RdpClient_Connecting_Text;
            m_rdpControl.DisconnectedText = Properties.Resources.RdpClient_Disconnected_Text;

            // Set Extendet Settings
            m_rdpControl.SmartSize = rDPExperienceProperties.SmartSizing;
            // Sets both menu check marks to the configured smart-sizing value, so they match the
            // control when the session starts.
            btnRdpSmartSizing.Checked = rDPExperienceProperties.SmartSizing;
            btnRdpSmartSizing2.Checked = rDPExperienceProperties.SmartSizing;

            // desktop size, set to screen size
            m_rdpControl.Fullscreen = false;
            
            // Width and height stay 0 if ConnectionPlace is none of the three places handled
            // below.
            int width = 0;
            int height = 0;

            // Tab and Application both use the configured resolution. Only FullScreen with
            // AutoSize takes this control's current size instead.
            if (connParams.DisplayProperties.ConnectionPlace == ConnectionPlace.Tab)
            {
                width = connParams.DisplayProperties.ResolutionX;
                height = connParams.DisplayProperties.ResolutionY;
            }
            else if (connParams.DisplayProperties.ConnectionPlace == ConnectionPlace.Application)
            {
                width = connParams.DisplayProperties.ResolutionX;
                height = connParams.DisplayProperties.ResolutionY;
            }
            else if (connParams.DisplayProperties.ConnectionPlace == ConnectionPlace.FullScreen)
            {
                if (connParams.DisplayProperties.AutoSize)
                {
                    width = this.Size.Width;
                    // For example, a control of 1280 by 800 requests a 1280 by 798 desktop.
                    height = this.Size.Height -2; // -2 to remove black border that appears all the way to the right, even if +2 to the right is missing - funny and temporarily circumnavigated (bug in Microsoft RDP!?)
                }
                else
                {
                    width = connParams.DisplayProperties.ResolutionX;
                    height = connParams.DisplayProperties.ResolutionY;
                }                                
            }                    

            m_rdpControl.DesktopWidth = width;
            m_rdpControl.DesktopHeight = height;

            m_rdpControl.HandleAsFullscreen = true;

            // The connection bar is turned off in all three forms: not pinned, not shown, and
            // disabled.
            m_rdpControl.PinConnectionBar = false;
            m_rdpControl.DisplayConnectionBar = false;
            m_rdpControl.DisableConnectionBar = true;



            try
            {
                // The first non-empty value wins: Destination, then IpAddress, then the base
                // item's text.
                m_rdpControl.ThrowReflectionErrors = true;
                if (!String.IsNullOrEmpty(connParams.ConnectionProperties.Destination))
                    m_rdpControl.Hostname = connParams.ConnectionProperties.Destination;
                else if (!String.IsNullOrEmpty(connParams.ConnectionProperties.IpAddress))
                    m_rdpControl.Hostname = connParams.ConnectionProperties.IpAddress;
                else
                    m_rdpControl.Hostname = connParams.BaseItem.Text;

                m_rdpControl.ThrowReflectionErrors = false;
            }
            catch(Exception)
            {
                // Any exception while setting the host name is reported as illegal characters. The
                // return skips every setting below.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.MessageBox_Warning_RDPClient_IllegalCharactersServerName);
                return;
            }

            m_rdpControl.PluginsEnabled = rDPConnectionProperties.PluginsEnabled;
            
            try
            {
                m_rdpControl.ThrowReflectionErrors = true;

                // The quick-connect port is used only when it is greater than 0. Otherwise the
                // port from the connection properties is used.
                if (m_connParams.QuickConnect && m_connParams.QuickConnectPort > 0)
                    m_rdpControl.Port = m_connParams.QuickConnectPort;
                else
                    m_rdpControl.Port = rDPConnectionProperties.Port;

                m_rdpControl.ThrowReflectionErrors = false;
            }
            catch(Exception)
            {
                // Falls back to the standard RDP port if setting the chosen port throws.
                m_rdpControl.Port = 3389;
            }

            // Casts by numeric value, so the stored authentication value must match a member of
            // AuthenticationLevelMode.
            m_rdpControl.AuthenticationLevel = (RdpControl.AuthenticationLevelMode)rDPConnectionProperties.Authentication;
            // NLA is on unless CredSSP is disabled in the connection properties.
            m_rdpControl.NLAEnabled = !rDPConnectionProperties.DisableCredSSP;
            m_rdpControl.ConnectToConsole = rDPConnectionProperties.ConnectToConsole;

            // Special parameters override what was set above. "Console" forces a console session.
            // "HyperVConsole" applies a fixed set of values, including host, authentication and
            // port.
            if (connParams.SpecialParameters != null)
            {
                if (connParams.SpecialParameters.ContainsKey("Console"))
                {
                    m_rdpControl.ConnectToConsole = true;
                }

                if (connParams.SpecialParameters.ContainsKey("HyperVConsole"))
                {
                    if (connParams.SpecialParameters.ContainsKey("HyperV-Host"))
                    {
                        // The real host for HyperV is this instead of the one from connParams
                        m_rdpControl.Hostname = connParams.SpecialParameters["HyperV-Host"].ToString();
                    }

                    //Special inputs that are needed when connecting to hyperv
                    m_rdpControl.RelativeMouseMode = true;
                    // The values in this block replace the smart sizing, authentication, NLA and
                    // port chosen earlier in this method.
                    m_rdpControl.SmartSize = true;
                    m_rdpControl.AuthenticationLevel = RdpControl.AuthenticationLevelMode.RequireAuth;
                    m_rdpControl.AuthenticationServiceClass = "Microsoft Virtual Console Service";
                    m_rdpControl.NLAEnabled = true;
                    m_rdpControl.NegotiateSecurityLayer = false;
                    if (connParams.SpecialParameters.ContainsKey("HyperV-ConsoleIdentifier"))
                    {
                        // PCB is set only when a console identifier is supplied. Otherwise the
                        // hosted control keeps its current value.
                        m_rdpControl.PCB = connParams.SpecialParameters["HyperV-ConsoleIdentifier"].ToString();
                    }
                    // This fixed port replaces both the configured port and any quick-connect
                    // port.
                    m_rdpControl.Port = 2179;
                    object o = true;
                    // set_Property takes its value by ref as an object, so the boolean is boxed
                    // into a local first.
                    m_rdpControl.ExtendedSettings.set_Property("DisableCredentialsDelegation", ref o);
                    m_rdpControl.MaxReconnectAttempts = 10;
                    m_rdpControl.MinInputSendInterval = 10;


                }
            }

            // The boolean is turned into the integer the control expects: 1 when compression is
            // on, 0 when off.
            m_rdpControl.Compress = rDPConnectionProperties.Compression ? 1 : 0;
            m_rdpControl.UseMultiMon = rDPConnectionProperties.UseMultiMonitor;

            // Local-resource redirection is copied one to one from the local-resources properties.
            m_rdpControl.RedirectClipboard = rDPLocalResourcesProperties.ClipBoard;
            m_rdpControl.RedirectPrinters = rDPLocalResourcesProperties.Printer;
            m_rdpControl.RedirectPorts = rDPLocalResourcesProperties.Serial;
            m_rdpControl.RedirectSmartCards = rDPLocalResourcesProperties.SmartCard;
            m_rdpControl.RedirectDrives = rDPLocalResourcesProperties.LocalDrives;
            m_rdpControl.RedirectDrivesDynamically = m_rdpControl.RedirectDrives;
            m_rdpControl.RedirectPnpDevices = rDPLocalResourcesProperties.PlugAndPlayDevices;
            m_rdpControl.RedirectDrivesDynamically = m_rdpControl.RedirectPnpDevices;

            // These casts go by numeric value, so each stored mode must line up with the hosted
            // control's enum.
            m_rdpControl.RedirectKeys = (RdpControl.KeyboardMode)rDPLocalResourcesProperties.KeyboardMode;
            m_rdpControl.RedirectAudio = (RdpControl.RemoteAudioPlaybackMode)rDPLocalResourcesProperties.RemoteAudioPlayback;
            m_rdpControl.RedirectAudioRecording = (RdpControl.RemoteAudioRecordingMode)rDPLocalResourcesProperties.RemoteAudioRecording;
            m_rdpControl.RedirectDirectX = rDPExperienceProperties.DirectX;
            
            m_rdpControl.StartProgramPath = rDPStartProgramProperties.ExecutablePath;
            m_rdpControl.StartProgramWorkingDirectory = rDPStartProgramProperties.StartFolder;
            m_rdpControl.StartProgramEnabled = rDPStartProgramProperties.StartProgram;
            
            m_rdpControl.ColorDepth = (RdpControl.ColorDepthBit)rDPExperienceProperties.ColorDepth;

            m_rdpControl.DisplayDesktopBackground = rDPExperienceProperties.DesktopBackground;
            m_rdpControl.DisplayWindowDrag = rDPExperienceProperties.ShowContentsWhileDraging;
            m_rdpControl.DisplayThemes = rDPExperienceProperties.VisualStyles;
            m_rdpControl.FontSmoothingEnabled = rDPExperienceProperties.FontSmoothing;
            m_rdpControl.DisplayDesktopComposition = rDPExperienceProperties.DesktopComposition;
            m_rdpControl.UseBitmapCaching = rDPExperienceProperties.BitmapCaching;

            // Single sign-on is used only when credential properties exist, SSO is on, and
            // DoNotUseSSO is not set. Otherwise credParams is used, and if that is null the user
            // is prompted.
            if (connParams.ConnectionCredentialsProperties != null && connParams.ConnectionCredentialsProperties.SSO && !connParams.DoNotUseSSO)
            {
                selbeTixIdentity impersonateId = null;
                // This is an exact type match, so an identity derived from selbeTixIdentity does not
                // qualify.
                if (Thread.CurrentPrincipal.Identity.GetType().Equals(typeof(selbeTixIdentity)))
                {
                    impersonateId = (selbeTixIdentity)Thread.CurrentPrincipal.Identity;

                    m_rdpControl.Username = impersonateId.Name;
                    m_rdpControl.Domain = impersonateId.Domain;
                    // Only name and domain are set, and no password. If the identity type does not
                    // match exactly, nothing is set here and PromptForCredentials keeps its
                    // current value.
                    m_rdpControl.PromptForCredentials = false;
                }
            }
            else if (credParams != null)
            {
                // The domain below comes either from the credentials or, for a local-computer
                // account, from the destination rule.
                m_rdpControl.Username = credParams.CredentialsProperties.Username;
                if (!credParams.CredentialsProperties.UseLocalComputer)
                    m_rdpControl.Domain = credParams.CredentialsProperties.Domain;
                else
                {
                    // For a local-computer account the domain is the destination name when it is
                    // set and has no dot, else ".". "srv01" gives domain "srv01", while
                    // "srv01.corp.local" gives ".". This reads Destination directly, even when the
                    // host name came from IpAddress or the item text.
                    if (!String.IsNullOrEmpty(connParams.ConnectionProperties.Destination) && !connParams.ConnectionProperties.Destination.Contains("."))
                        m_rdpControl.Domain = connParams.ConnectionProperties.Destination; 
                    else
                        m_rdpControl.Domain = ".";
                }

                // When the password must always be asked for, it is left unset, so the client
                // prompts for it.
                if (!credParams.CredentialsProperties.AlwaysPromptForPassword)
                {
                    // The stored password is turned into clear text only at this point, right
                    // before it is handed to the hosted control.
                    m_rdpControl.Password = vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password);
                }
            }
            else
            {
                // Reached when SSO does not apply and no credentials were passed.
                m_rdpControl.PromptForCredentials = true;
            }

            // Automatic reconnection inside the hosted control is separate from the retry timer in
            // this class.
            m_rdpControl.AutoReconnectEnabled = rDPConnectionProperties.ReconnectIfConnectionDroped;
            m_rdpControl.ClientProtocolSpec = (RdpControl.ClientSpec)rDPConnectionProperties.ClientProtocolSpec;

            // RDP Gateway

            m_rdpControl.TSGatewayUsageMethod = (RdpControl.TSGUsageMethod)Enum.Parse(typeof(RdpControl.TSGUsageMethod), rDPGatewayProperties.UsageType.ToString());
            // The usage method above is mapped from UsageType by member name, so both enums must
            // share names. A name missing from TSGUsageMethod makes Enum.Parse throw out of
            // SetParams. Gateway settings are applied only for UseThese.
            if (m_rdpControl.TSGatewayUsageMethod == RdpControl.TSGUsageMethod.UseThese)
            {
                // Changes the method to the variant that bypasses the gateway for local addresses.
                if (rDPGatewayProperties.BypassRDG)
                {
                    m_rdpControl.TSGatewayUsageMethod = RdpControl.TSGUsageMethod.UseTheseBypassLocal;
                }

                m_rdpControl.TSGatewayProfileUsageMethod = RdpControl.TSGProfileUsageMethod.Explicit;
                m_rdpControl.TSGatewayHostname = rDPGatewayProperties.Servername;

                //RDPGatewayLogonTypes

                switch (rDPGatewayProperties.LogonType)
                {
                    // Logon types not listed here leave TSGatewayCredentialMode unchanged.
                    case PlugInRDP.DataObjects.RDGatewayLogonTypes.Auto:
                        m_rdpControl.TSGatewayCredentialMode = RdpControl.TSGCredMode.Auto;
                        break;
                    case PlugInRDP.DataObjects.RDGatewayLogonTypes.UsernamePassword:
                        m_rdpControl.TSGatewayCredentialMode = RdpControl.TSGCredMode.UserPass;
                        break;
                    case PlugInRDP.DataObjects.RDGatewayLogonTypes.SmartCard:
                        m_rdpControl.TSGatewayCredentialMode = RdpControl.TSGCredMode.SmartCard;
                        break;
                    default:
                        break;
                }

                // By default the connection's own credentials are shared with the gateway.
                // Connection credentials from connParams, or stored credentials looked up by
                // CredentialsId, turn sharing off. A CredentialsId equal to new Guid() clears
                // credParams, so no gateway credentials are set.
                bool useSameLoginForRdpg = true;
                if (rDPGatewayProperties.UseConnectionCredentials)
                {
                    if (connParams.CredentialsParameter != null)
                    {
                        credParams = connParams.CredentialsParameter;
                        useSameLoginForRdpg = false;
                    }
                }
                else
                {
                    if (!(new Guid()).Equals(rDPGatewayProperties.CredentialsId))
                    {
						credParams = StandardItemHelper.GetCredentials(rDPGatewayProperties.CredentialsId);
						useSameLoginForRdpg = false;
                    }
                    if ((new Guid()).Equals(rDPGatewayProperties.CredentialsId))
                    {
                        credParams = null;
						useSameLoginForRdpg = false;
                    }
                }

                // With no credentials, the gateway user name, domain and password keep whatever
                // values they already had.
                if (credParams != null)
                {
                    m_rdpControl.TSGatewayCredentialSharing = useSameLoginForRdpg;
                    m_rdpControl.TSGatewayUsername = credParams.CredentialsProperties.Username;
                    m_rdpControl.TSGatewayDomain = credParams.CredentialsProperties.Domain;

                    // The same rule as for the session: the password is set only when it is not
                    // always prompted for.
                    if (!credParams.CredentialsProperties.AlwaysPromptForPassword)
                    {
                        m_rdpControl.TSGatewayPassword = vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password);
                    }
                }
            }
        }

        /// <summary>
        /// get the menu items to be added to the Administration tool bar
        /// </summary>
        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            // Returns a new list on each call, holding the same btnRDP instance every time.
            get
            {
                List<ToolStripItem> retVal = new List<ToolStripItem>();
                
                retVal.Add(this.btnRDP);

                return retVal;
            }
        }

        /// <summary>
        /// get the menu items to be added to the Context Menu
        /// </summary>
        public List<ToolStripItem> AdministrationContextMenuItems
        {
            // The context menu gets btnRDP2, because btnRDP already belongs to the toolbar.
            get
            {
                List<ToolStripItem> retVal = new List<ToolStripItem>();

                retVal.Add(this.btnRDP2);

                return retVal;
            }
        }

        /// <summary>
        /// Reflects UseMultiMon as SetParams set it from the connection properties.
        /// </summary>
        public bool MultiMonitor
        {
            get
            {
                return m_rdpControl.UseMultiMon;
            }
        }

        public Rectangle RemoteMonitorBounds
        {
            get
            {
                // Passed through from the hosted control.
                return m_rdpControl.GetRemoteMonitorBounds();
            }
        }


        #region IClientControlMultiMonitor Members

        /// <summary>
        /// Explicit interface implementation that calls Control.FindForm, which returns null when
        /// this control is not on a form.
        /// </summary>
        Form IClientControlMultiMonitor.FindForm()
        {
            return this.FindForm();
        }

        #endregion
    }
}
