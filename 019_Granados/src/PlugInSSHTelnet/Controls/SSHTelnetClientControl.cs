/*
 * Hosts an embedded SSH or Telnet terminal inside a WinForms user control and exposes it to a host
 * application through IClientControl. The constructor's flag only picks the menu captions and
 * icons. The protocol actually used is read from the connection parameters when Connect runs.
 * Connect works out credentials, host and port, then creates, docks and wires up the
 * TerminalControl field that the copy, paste, select-all and disconnect calls later act on. Two
 * parallel drop-down menus, one for the toolbar and one for the context menu, send their clicks to
 * shared handlers. Disconnect or failure events dispose the terminal and then raise OnDisconnected
 * toward the host.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PlugInSSHTelnet.TerminalControl;
using PlugInSSHTelnet.DataObjects;
using CloudAdminCommon;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.DataObjects;
using prileno.vSIT2;
using CloudAdminCommon.Dialogs;
using CloudAdminCommon.Helper;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Access;
using System.Diagnostics;
using System.IO;

namespace PlugInSSHTelnet.Controls
{
    public class SSHTelnetClientControl : UserControl, IClientControl
    {
        /// <summary>
        /// Set once in the constructor and read only to choose the Telnet or SSH caption and image
        /// of the two root menu items; it does not affect the protocol Connect uses.
        /// </summary>
        bool m_Telnet;

        #region Events

        /// <summary>
        /// Events carry no arguments and each raise is guarded by a null check. OnConnected fires
        /// at the end of a successful Connect, and OnDisconnected fires after the terminal has been
        /// disposed.
        /// </summary>
        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;
        public event UrlChangedEventHandlerDelegate OnUrlChanged;

        #endregion

        #region Members

        /// <summary>
        /// A WinForms ToolStripItem can have only one owner, so every entry exists twice. The
        /// unsuffixed set goes under the toolbar root item and the "2" set under the context-menu
        /// root item.
        /// </summary>
        ToolStripMenuItem btnSshTelnet = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnet2 = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetStartPutty = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetStartPutty2 = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetCopy = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetCopy2 = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetCopyAll = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetCopyAll2 = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetPaste = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetPaste2 = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetSelectAll = new ToolStripMenuItem();
        ToolStripMenuItem btnSshTelnetSelectAll2 = new ToolStripMenuItem();
        
        /// <summary>
        /// Null until Connect runs. Copy, CopyAll, Paste and SelectAll use it directly, so they
        /// expect Connect to have been called first.
        /// </summary>
        TerminalControl.TerminalControl m_termCtrl;

        #endregion

        /// <summary>
        /// Remembered from the last Connect. DesktopWidth and DesktopHeight read its display
        /// properties and fall back to the control's own size while it is still null.
        /// </summary>
        ConnectionParameter m_connParams;


        /// <summary>
        /// The flag must be stored before CreateMenuItems runs, because the root items take their
        /// caption and image from it.
        /// </summary>
        public SSHTelnetClientControl(bool telnet)
        {
            m_Telnet = telnet;
            InitializeSSHTelnetClient();
            CreateMenuItems();
        }
        
        private void CreateMenuItems()
        {
            btnSshTelnet.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            // Magenta pixels in the protocol image are drawn as transparent.
            btnSshTelnet.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnSshTelnet.Name = "btnSshTelnet";
            btnSshTelnet.Image = m_Telnet ? CloudAdminResources.ProtocolImages.Telnet : CloudAdminResources.ProtocolImages.SSH;
            btnSshTelnet.Text = m_Telnet ? "Telnet" : "SSH"; 
            btnSshTelnet.DropDownItems.Add(btnSshTelnetStartPutty);
            btnSshTelnet.DropDownItems.Add(btnSshTelnetCopy);
            btnSshTelnet.DropDownItems.Add(btnSshTelnetCopyAll);
            btnSshTelnet.DropDownItems.Add(btnSshTelnetPaste);
            btnSshTelnet.DropDownItems.Add(btnSshTelnetSelectAll);
            
            btnSshTelnet2.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            btnSshTelnet2.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnSshTelnet2.Name = "btnSshTelnet2";
            btnSshTelnet2.Image = m_Telnet ? CloudAdminResources.ProtocolImages.Telnet : CloudAdminResources.ProtocolImages.SSH;
            btnSshTelnet2.Text = m_Telnet ? "Telnet" : "SSH";
            btnSshTelnet2.DropDownItems.Add(btnSshTelnetStartPutty2);
            btnSshTelnet2.DropDownItems.Add(btnSshTelnetCopy2);
            btnSshTelnet2.DropDownItems.Add(btnSshTelnetCopyAll2);
            btnSshTelnet2.DropDownItems.Add(btnSshTelnetPaste2);
            btnSshTelnet2.DropDownItems.Add(btnSshTelnetSelectAll2);

            btnSshTelnetStartPutty.Name = "btnSshTelnetStartPutty";
            btnSshTelnetStartPutty.Text = Properties.Resources.Connection_MenuExtension_StartPutty;
            // Each pair of toolbar and context-menu entries subscribes to the same handler, so
            // both menus behave the same way.
            btnSshTelnetStartPutty.Click += new EventHandler(btnSshTelnetStartPutty_Click);
            
            btnSshTelnetStartPutty2.Name = "btnSshTelnetStartPutty2";
            btnSshTelnetStartPutty2.Text = Properties.Resources.Connection_MenuExtension_StartPutty;
            btnSshTelnetStartPutty2.Click += new EventHandler(btnSshTelnetStartPutty_Click);

            btnSshTelnetCopy.Name = "btnSshTelnetCopy";
            btnSshTelnetCopy.Text = Properties.Resources.Connection_MenuExtension_Copy;
            btnSshTelnetCopy.Click += new EventHandler(btnSshTelnetCopy_Click);

            btnSshTelnetCopy2.Name = "btnSshTelnetCopy2";
            btnSshTelnetCopy2.Text = Properties.Resources.Connection_MenuExtension_Copy;
            btnSshTelnetCopy2.Click += new EventHandler(btnSshTelnetCopy_Click);

            btnSshTelnetCopyAll.Name = "btnSshTelnetCopyAll";
            btnSshTelnetCopyAll.Text = Properties.Resources.Connection_MenuExtension_CopyAll;
            btnSshTelnetCopyAll.Click += new EventHandler(btnSshTelnetCopyAll_Click);

            btnSshTelnetCopyAll2.Name = "btnSshTelnetCopyAll2";
            btnSshTelnetCopyAll2.Text = Properties.Resources.Connection_MenuExtension_CopyAll;
            btnSshTelnetCopyAll2.Click += new EventHandler(btnSshTelnetCopyAll_Click);

            btnSshTelnetPaste.Name = "btnSshTelnetPaste";
            btnSshTelnetPaste.Text = Properties.Resources.Connection_MenuExtension_Paste;
            btnSshTelnetPaste.Click += new EventHandler(btnSshTelnetPaste_Click);

            btnSshTelnetPaste2.Name = "btnSshTelnetPaste2";
            btnSshTelnetPaste2.Text = Properties.Resources.Connection_MenuExtension_Paste;
            btnSshTelnetPaste2.Click += new EventHandler(btnSshTelnetPaste_Click);

            btnSshTelnetSelectAll.Name = "btnSshTelnetSelectAll";
            btnSshTelnetSelectAll.Text = Properties.Resources.Connection_MenuExtension_SelectAll;
            btnSshTelnetSelectAll.Click += new EventHandler(btnSshTelnetSelectAll_Click);

            btnSshTelnetSelectAll2.Name = "btnSshTelnetSelectAll2";
            btnSshTelnetSelectAll2.Text = Properties.Resources.Connection_MenuExtension_SelectAll;
            btnSshTelnetSelectAll2.Click += new EventHandler(btnSshTelnetSelectAll_Click);
        }

        private void btnSshTelnetSelectAll_Click(object sender, EventArgs e)
        {
            SelectAll();
        }

        private void btnSshTelnetPaste_Click(object sender, EventArgs e)
        {
            Paste();
        }

        private void btnSshTelnetCopyAll_Click(object sender, EventArgs e)
        {
            CopyAll();
        }

        private void btnSshTelnetCopy_Click(object sender, EventArgs e)
        {
            Copy();
        }

        private void btnSshTelnetStartPutty_Click(object sender, EventArgs e)
        {
            StartPutty();
        }

        /// <summary>
        /// Starts putty.exe from the application's startup folder with no arguments, so no host or
        /// credentials are passed on. WaitForExit runs on a thread-pool thread, so the UI thread is
        /// not blocked while the external client runs.
        /// </summary>
        private void StartPutty()
        {
            System.Diagnostics.Process puttyProcess;
            System.Diagnostics.ProcessStartInfo puttyProcessInfo = new System.Diagnostics.ProcessStartInfo();
            puttyProcessInfo.FileName = System.IO.Path.Combine(Application.StartupPath, "putty.exe");
            puttyProcess = System.Diagnostics.Process.Start(puttyProcessInfo);
            // The lambda waits for the external process on a pool thread and then releases the
            // Process object's handle once the process exits.
            System.Threading.ThreadPool.QueueUserWorkItem(state => { puttyProcess.WaitForExit(); puttyProcess.Dispose(); });
        }
       
        #region IRemoteSessionControl Members

        /// <summary>
        /// Builds a new list on each get but always returns the same root item instance, so its
        /// drop-down entries are shared across calls.
        /// </summary>
        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            get
            {
                var tsi = new List<ToolStripItem>();
                tsi.Add(btnSshTelnet);
                return tsi;
            }
        }

        /// <summary>
        /// Works like the toolbar list but returns the second root item, so both menus can be shown
        /// at the same time without taking items from each other.
        /// </summary>
        public List<ToolStripItem> AdministrationContextMenuItems
        {
            get
            {
                var tsi = new List<ToolStripItem>();
                tsi.Add(btnSshTelnet2);
                return tsi;
            }
        }

        #endregion

        #region STATIC METHODS

        private void InitializeSSHTelnetClient()
        {
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            // Font-based auto scaling relative to a 6x13 character cell, the usual WinForms
            // designer baseline.
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        }

        /// <summary>
        /// Any exception thrown while reading the terminal version is swallowed and turned into
        /// null, so callers must handle a null result.
        /// </summary>
        public static string GetVersion()
        {
            try
            {
                return TerminalControl.TerminalControl.Version;
            }
            catch (Exception)
            {
            }
            return null;
        }

        public static bool IsPrilenoBuild()
        {
            // Returns a constant without checking anything.
            return true;
        }

        #endregion

        #region CONNECT-/DISCONNECT-METHODS

        /// <summary>
        /// Resolves the protocol, credentials, host and port, then builds the terminal and starts
        /// it. Returns true, and raises OnConnected, only when the terminal pane and its connection
        /// exist afterwards.
        /// </summary>
        public bool Connect(ConnectionParameter connParams,
                            CredentialsParameter credParams)
        {
            m_connParams = connParams;
            // Both property objects are looked up whatever the protocol is; the one matching the
            // protocol supplies the port.
            var sshProps = (SSHConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties,
                                                                                               typeof (
                                                                                                   SSHConnectionProperties
                                                                                                   ));
            var telnetProps = (TelnetConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(
                connParams.Properties, typeof (TelnetConnectionProperties));

            // Only SSH maps to PLINK, and every other protocol value is treated as Telnet.
            ConnectionMethod conMethod = (connParams.Protocol == ConnectionProtocols.SSH ? ConnectionMethod.PLINK : ConnectionMethod.TELNET);
            string username = string.Empty;
            string password = string.Empty;
            string targethostname = string.Empty;
            Int32 port = -1;

            // Credentials are gathered only for SSH. For Telnet the username and password stay
            // empty.
            if (conMethod == ConnectionMethod.PLINK)
            {
                // Stored credentials are used directly only when they are present, a password
                // prompt is not forced and a username is stored. Otherwise the login dialog is
                // shown.
                if (credParams != null &&
                    credParams != null &&
                    !credParams.CredentialsProperties.AlwaysPromptForPassword &&
                    credParams.CredentialsProperties.Username != string.Empty)
                {
                    username = credParams.CredentialsProperties.Username;
                    // A null stored password becomes an empty string instead of being passed to
                    // vSecureIT2.
                    password = (null != credParams.CredentialsProperties.Password) ? vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password) : string.Empty;
                }
                else
                {
                    // The dialog is prefilled with the stored username whenever parameters exist,
                    // and with the password only when prompting is not forced. For example,
                    // AlwaysPromptForPassword set with username "root" opens the dialog as "root"
                    // with an empty password.
                    string dialogUname   = string.Empty;
                    string dialogPword   = string.Empty;
                    if (null != credParams)
                    {
                        dialogUname = credParams.CredentialsProperties.Username;
                        if (!credParams.CredentialsProperties.AlwaysPromptForPassword)
                            dialogPword = (null != credParams.CredentialsProperties.Password) ? vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password) : string.Empty;
                    }

                    LoginDialog loginForm =
                        new LoginDialog(dialogUname,
                                        dialogPword, string.Empty, LoginDialog.ActiveFields.Username | LoginDialog.ActiveFields.Password);
                    // If the dialog is cancelled, username and password stay empty and the
                    // connection still goes ahead with them.
                    if (loginForm.ShowDialog() == DialogResult.OK)
                    {
                        username = loginForm.Username;
                        password = loginForm.Password;
                    }
                }
            }
            // The destination name takes priority. The IP address is used only when the
            // destination is empty and the IP address is not.
            targethostname = connParams.ConnectionProperties.Destination;
            if (targethostname.Equals(string.Empty) &&
                !connParams.ConnectionProperties.IpAddress.Equals(string.Empty))
            {
                targethostname = connParams.ConnectionProperties.IpAddress;
            }
            // The port comes from the protocol's own properties, and a positive QuickConnect port
            // overrides it. Example: SSH property port 22 with QuickConnect port 2222 gives 2222,
            // while QuickConnect port 0 keeps 22.
            port = (connParams.Protocol == ConnectionProtocols.SSH ? Convert.ToInt32(sshProps.Port) : Convert.ToInt32(telnetProps.Port));
            if (m_connParams.QuickConnect && m_connParams.QuickConnectPort > 0)
                port = m_connParams.QuickConnectPort;
            
            // The port is assigned and both event handlers are attached before Connect is called,
            // so events raised while connecting reach this control.
            m_termCtrl = new TerminalControl.TerminalControl(username, password, targethostname, conMethod);
            m_termCtrl.Port = port;
            this.Controls.Add(m_termCtrl);
            m_termCtrl.Dock = DockStyle.Fill;
            m_termCtrl.Disconnected += new EventHandler(m_termCtrl_Disconnected);
            m_termCtrl.ConnectionFailed +=
                new TerminalControl.TerminalControl.ConnectionFailedEventHandler(
                    m_termCtrl_ConnectionFailed);
            m_termCtrl.Connect();
            // Logging is set up after Connect, using the SSH properties' log file path and append
            // flag.
            if(!string.IsNullOrEmpty(sshProps.Logfile))
                m_termCtrl.SetLog(LogType.Default, sshProps.Logfile, sshProps.AppendLogFile);
            // Success is judged by whether the pane and its connection exist. The mouse handlers
            // and focus are applied only in that case.
            if (m_termCtrl != null &&
                m_termCtrl.TerminalPane != null &&
                m_termCtrl.TerminalPane.Connection != null)
            {
                m_termCtrl.TerminalPane.MouseClick += new MouseEventHandler(TerminalPane_MouseClick);
                m_termCtrl.TerminalPane.MouseUp += new MouseEventHandler(TerminalPane_MouseUp);
                m_termCtrl.Focus();
                if (OnConnected != null)
                    OnConnected();
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Posts the failure text, prefixed with the resource message, to the shared message list,
        /// then disposes the terminal and notifies the host. Unlike the Disconnected handler,
        /// OnDisconnected is raised here without marshalling to the UI thread.
        /// </summary>
        void m_termCtrl_ConnectionFailed(object sender, string message)
        {
            MessagesAccessor.Messages.AddMessage(this,
                                MessageTypes.Error,
                                Properties.Resources.ConnectionFailed + message);
            DisposeTermCtrl();
            if (OnDisconnected != null)
                OnDisconnected();
        }

        /// <summary>
        /// Disconnected may arrive on a non-UI thread, so OnDisconnected is marshalled through
        /// Invoke when required, after the terminal has been disposed.
        /// </summary>
        void m_termCtrl_Disconnected(object sender, EventArgs e)
        {
            DisposeTermCtrl();
            if (this.InvokeRequired)
                this.Invoke(OnDisconnected);
            else
                OnDisconnected();
        }

        /// <summary>
        /// The terminal must be disposed on its own UI thread. A call from another thread re-posts
        /// this method through Invoke, unless the terminal is already disposed; a call on the UI
        /// thread disposes it directly.
        /// </summary>
        private void DisposeTermCtrl()
        {
            if (m_termCtrl.InvokeRequired)
            {
                DisposeTermCtrlCB DisposeTermCtrlCB = new DisposeTermCtrlCB(DisposeTermCtrl);
                if (!m_termCtrl.IsDisposed)
                    this.Invoke(DisposeTermCtrlCB);
            }
            else
            {
                m_termCtrl.Dispose();
            }
        }

    
        /// <summary>
        /// Releasing the left button copies the current selection, so selecting text is enough to
        /// put it on the clipboard.
        /// </summary>
        void TerminalPane_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                m_termCtrl.CopySelectedTextToClipboard();
        }

        /// <summary>
        /// A right click pastes the clipboard contents into the session.
        /// </summary>
        void TerminalPane_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
                m_termCtrl.PasteTextFromClipboard();

        }
        public void Copy()
        {
            m_termCtrl.CopySelectedTextToClipboard();
        }
        public void CopyAll()
        {
            m_termCtrl.CopyAllTextToClipboard();
        }

        public void Paste()
        {
            m_termCtrl.PasteTextFromClipboard();
        }

        public void SelectAll()
        {
            m_termCtrl.SelectAllText();
        }

        /// <summary>
        /// Does nothing before the first Connect, because the terminal field is still null then.
        /// Teardown and notification follow through the Disconnected event handler.
        /// </summary>
        public void Disconnect()
        {
            if (m_termCtrl != null)
                m_termCtrl.Disconnect();
        }

        #endregion

        #region EVENTHANDLER

        /// <summary>
        /// Parameterless delegate that DisposeTermCtrl uses to call itself again on the UI thread.
        /// </summary>
        private delegate void DisposeTermCtrlCB();

        #endregion


        #region IClientControl Members

        /// <summary>
        /// Resizes nothing itself; it only asks the host to switch to full screen through the
        /// event.
        /// </summary>
        public void FullScreen()
        {
            if (OnRequestGoFullScreen != null)
                OnRequestGoFullScreen();
        }

        public void LeaveFullScreen()
        {
            if (OnRequestLeaveFullScreen != null)
                OnRequestLeaveFullScreen();
        }

        /// <summary>
        /// In full-screen placement this reports the configured resolution, and otherwise the
        /// control's current width. Example: ResolutionX 1920 in full screen gives 1920 whatever
        /// Width is.
        /// </summary>
        public int DesktopWidth
        {
            get
            {
                if (m_connParams != null && m_connParams.DisplayProperties.ConnectionPlace == CloudAdminCommon.DataObjects.ConnectionPlace.FullScreen)
                    return m_connParams.DisplayProperties.ResolutionX;
                else return Width;
            }
        }

        /// <summary>
        /// Same rule as DesktopWidth, using ResolutionY or the control's Height.
        /// </summary>
        public int DesktopHeight
        {
            get
            {
                if (m_connParams != null && m_connParams.DisplayProperties.ConnectionPlace == CloudAdminCommon.DataObjects.ConnectionPlace.FullScreen)
                    return m_connParams.DisplayProperties.ResolutionY;
                else return Height;
            }
        }

        public bool SizeAdjusted
        {
            // Always false.
            get { return false; }
        }
        #endregion

    }
}
