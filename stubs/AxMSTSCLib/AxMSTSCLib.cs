// Stand-in for the Remote Desktop client ActiveX control's interop assemblies (MSTSCLib and AxMSTSCLib), which
// have no COM host under Mono: plain controls with the members that 009's RdpControl reaches directly or by
// reflection on dotted paths. It keeps every setting, opens a TCP connection to Server:RDPPort on Connect and
// raises the control's events (connected, or disconnected with a reason when the connection fails or closes);
// it speaks no RDP and draws no remote screen.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

[assembly: AssemblyVersion("10.0.0.0")]

namespace MSTSCLib
{
    public interface IMsRdpClientNonScriptable
    {
        void NotifyRedirectDeviceChange(uint wParam, int lParam);
    }
    public interface IMsRdpClientNonScriptable2 : IMsRdpClientNonScriptable { }
    public interface IMsRdpClientNonScriptable3 : IMsRdpClientNonScriptable2
    {
        string ConnectionBarText { get; set; }
        bool RedirectDynamicDrives { get; set; }
        bool RedirectDynamicDevices { get; set; }
        bool ShowRedirectionWarningDialog { get; set; }
        bool EnableCredSspSupport { get; set; }
        bool NegotiateSecurityLayer { get; set; }
        bool PromptForCredentials { get; set; }
        IMsRdpDeviceCollection DeviceCollection { get; }
        IMsRdpDriveCollection DriveCollection { get; }
    }
    public interface IMsRdpClientNonScriptable4 : IMsRdpClientNonScriptable3
    {
        bool PromptForCredsOnClient { get; set; }
    }
    public interface IMsRdpClientNonScriptable5 : IMsRdpClientNonScriptable4
    {
        bool DisableConnectionBar { get; set; }
        bool UseMultimon { get; set; }
        void GetRemoteMonitorsBoundingBox(out int pLeft, out int pTop, out int pRight, out int pBottom);
    }
    public interface IMsRdpExtendedSettings
    {
        void set_Property(string bstrPropertyName, ref object pValue);
    }
    public interface IMsRdpDrive
    {
        string Name { get; }
        bool RedirectionState { get; set; }
    }
    public interface IMsRdpDriveCollection
    {
        uint DriveCount { get; }
        IMsRdpDrive get_DriveByIndex(uint index);
        void RescanDrives(bool vbDynRedir);
    }
    public interface IMsRdpDevice
    {
        string DeviceInstanceId { get; }
        string FriendlyName { get; }
        string DeviceDescription { get; }
        bool RedirectionState { get; set; }
    }
    public interface IMsRdpDeviceCollection
    {
        uint DeviceCount { get; }
        IMsRdpDevice get_DeviceByIndex(uint index);
        IMsRdpDevice get_DeviceById(string devInstanceId);
        void RescanDevices(bool vbDynRedir);
    }
}

namespace AxMSTSCLib
{
    using MSTSCLib;

    public class IMsTscAxEvents_OnDisconnectedEvent
    {
        public int discReason;
        public IMsTscAxEvents_OnDisconnectedEvent(int discReason) { this.discReason = discReason; }
    }
    public class IMsTscAxEvents_OnConfirmCloseEvent
    {
        public bool pfAllowClose = true;
    }
    public class IMsTscAxEvents_OnFatalErrorEvent
    {
        public int errorCode;
        public IMsTscAxEvents_OnFatalErrorEvent(int errorCode) { this.errorCode = errorCode; }
    }
    public class IMsTscAxEvents_OnLogonErrorEvent
    {
        public int lError;
        public IMsTscAxEvents_OnLogonErrorEvent(int lError) { this.lError = lError; }
    }
    public class IMsTscAxEvents_OnAutoReconnectingEvent
    {
        public int disconnectReason;
        public int attemptCount;
        public int pArcContinueStatus;
        public IMsTscAxEvents_OnAutoReconnectingEvent(int disconnectReason, int attemptCount) { this.disconnectReason = disconnectReason; this.attemptCount = attemptCount; }
    }
    public delegate void IMsTscAxEvents_OnDisconnectedEventHandler(object sender, IMsTscAxEvents_OnDisconnectedEvent e);
    public delegate void IMsTscAxEvents_OnConfirmCloseEventHandler(object sender, IMsTscAxEvents_OnConfirmCloseEvent e);
    public delegate void IMsTscAxEvents_OnFatalErrorEventHandler(object sender, IMsTscAxEvents_OnFatalErrorEvent e);
    public delegate void IMsTscAxEvents_OnLogonErrorEventHandler(object sender, IMsTscAxEvents_OnLogonErrorEvent e);
    public delegate void IMsTscAxEvents_OnAutoReconnectingEventHandler(object sender, IMsTscAxEvents_OnAutoReconnectingEvent e);

    /// <summary>AdvancedSettings, AdvancedSettings2 ... 9: one settings object, as the control hands out one.</summary>
    public class MsRdpClientAdvancedSettings
    {
        public int Compress { get; set; } = 1;
        public string PluginDlls { get; set; } = string.Empty;
        public int RDPPort { get; set; } = 3389;
        public int PerformanceFlags { get; set; }
        public int minInputSendInterval { get; set; }
        public int ContainerHandledFullScreen { get; set; }
        public int DisableRdpdr { get; set; }
        public int BitmapPersistence { get; set; } = 1;
        public bool SmartSizing { get; set; }
        public bool DisplayConnectionBar { get; set; } = true;
        public bool PinConnectionBar { get; set; } = true;
        public bool RedirectPrinters { get; set; }
        public bool RedirectPorts { get; set; }
        public bool RedirectDrives { get; set; }
        public bool RedirectSmartCards { get; set; }
        public bool ConnectToServerConsole { get; set; }
        public string ClearTextPassword { set; internal get; }
        public uint AuthenticationLevel { get; set; }
        public bool RedirectClipboard { get; set; } = true;
        public bool RedirectDevices { get; set; }
        public bool EnableAutoReconnect { get; set; } = true;
        public bool ConnectToAdministerServer { get; set; }
        public bool RelativeMouseMode { get; set; }
        public string AuthenticationServiceClass { get; set; } = string.Empty;
        public bool AudioCaptureRedirectionMode { get; set; }
        public bool EnableSuperPan { get; set; }
        public bool RedirectDirectX { get; set; }
        public uint SuperPanAccelerationFactor { get; set; } = 1;
        public uint NetworkConnectionType { get; set; }
        public uint AudioQualityMode { get; set; }
        public uint VideoPlaybackMode { get; set; }
        public int MaxReconnectAttempts { get; set; } = 20;
        public int ClientProtocolSpec { get; set; }
    }

    /// <summary>SecuredSettings, SecuredSettings2, SecuredSettings3.</summary>
    public class MsRdpClientSecuredSettings
    {
        public string StartProgram { get; set; } = string.Empty;
        public string WorkDir { get; set; } = string.Empty;
        public int AudioRedirectionMode { get; set; }
        public int KeyboardHookMode { get; set; } = 2;
        public string PCB { get; set; } = string.Empty;
    }

    /// <summary>TransportSettings, TransportSettings2 (RD Gateway).</summary>
    public class MsRdpClientTransportSettings
    {
        public uint GatewayUsageMethod { get; set; }
        public uint GatewayProfileUsageMethod { get; set; }
        public string GatewayHostname { get; set; } = string.Empty;
        public uint GatewayCredsSource { get; set; }
        public uint GatewayCredSharing { get; set; }
        public string GatewayUsername { get; set; } = string.Empty;
        public string GatewayDomain { get; set; } = string.Empty;
        public string GatewayPassword { set; internal get; }
    }

    /// <summary>
    /// The object GetOcx() returns: the control's non-scriptable interfaces and its extended settings.
    /// </summary>
    public class MsRdpClientOcx : IMsRdpClientNonScriptable5, IMsRdpExtendedSettings
    {
        private readonly AxMsRdpClientNotSafeForScripting m_owner;
        internal MsRdpClientOcx(AxMsRdpClientNotSafeForScripting owner) { m_owner = owner; }

        /// <summary>Extended settings set by name (set_Property).</summary>
        public Dictionary<string, object> ExtendedProperties { get; } = new Dictionary<string, object>();
        /// <summary>Device changes the host passed on (WM_DEVICECHANGE wParam, lParam).</summary>
        public List<KeyValuePair<uint, int>> DeviceChanges { get; } = new List<KeyValuePair<uint, int>>();

        public void NotifyRedirectDeviceChange(uint wParam, int lParam) { DeviceChanges.Add(new KeyValuePair<uint, int>(wParam, lParam)); }
        public string ConnectionBarText { get; set; } = string.Empty;
        public bool RedirectDynamicDrives { get; set; }
        public bool RedirectDynamicDevices { get; set; }
        public bool ShowRedirectionWarningDialog { get; set; } = true;
        public bool EnableCredSspSupport { get; set; }
        public bool NegotiateSecurityLayer { get; set; } = true;
        public bool PromptForCredentials { get; set; } = true;
        public bool PromptForCredsOnClient { get; set; }
        public bool DisableConnectionBar { get; set; }
        public bool UseMultimon { get; set; }
        // No local drive or device is offered for redirection by the stand-in.
        public IMsRdpDeviceCollection DeviceCollection { get { return null; } }
        public IMsRdpDriveCollection DriveCollection { get { return null; } }

        /// <summary>The remote session has one monitor of the requested desktop size.</summary>
        public void GetRemoteMonitorsBoundingBox(out int pLeft, out int pTop, out int pRight, out int pBottom)
        {
            pLeft = 0; pTop = 0; pRight = m_owner.DesktopWidth; pBottom = m_owner.DesktopHeight;
        }

        public void set_Property(string bstrPropertyName, ref object pValue) { ExtendedProperties[bstrPropertyName] = pValue; }
    }

    /// <summary>
    /// The unversioned client; the versioned classes below add nothing. A Control, not an AxHost (Mono cannot host one).
    /// </summary>
    public class AxMsRdpClientNotSafeForScripting : Control, ISupportInitialize
    {
        // Disconnect reasons as the control reports them.
        public const int ReasonLocal = 1, ReasonRemoteByServer = 3, ReasonDnsFailed = 260, ReasonTimedOut = 264,
            ReasonConnectFailed = 516, ReasonSocketClosed = 2308;

        public event EventHandler OnConnecting, OnConnected, OnLoginComplete, OnRequestGoFullScreen,
            OnRequestLeaveFullScreen, OnRequestContainerMinimize, OnEnterFullScreenMode;
        public event IMsTscAxEvents_OnDisconnectedEventHandler OnDisconnected;
        public event IMsTscAxEvents_OnConfirmCloseEventHandler OnConfirmClose;
        public event IMsTscAxEvents_OnFatalErrorEventHandler OnFatalError;
        public event IMsTscAxEvents_OnLogonErrorEventHandler OnLogonError;
        public event IMsTscAxEvents_OnAutoReconnectingEventHandler OnAutoReconnecting;

        private readonly MsRdpClientAdvancedSettings m_advanced = new MsRdpClientAdvancedSettings();
        private readonly MsRdpClientSecuredSettings m_secured = new MsRdpClientSecuredSettings();
        private readonly MsRdpClientTransportSettings m_transport = new MsRdpClientTransportSettings();
        private readonly MsRdpClientOcx m_ocx;
        private readonly Dictionary<int, string> m_reasonTexts = new Dictionary<int, string>();
        private TcpClient m_client;
        private bool m_fullScreen;

        public AxMsRdpClientNotSafeForScripting() { m_ocx = new MsRdpClientOcx(this); }

        public string Server { get; set; } = string.Empty;
        public string Domain { get; set; } = string.Empty;
        public string UserName { get; set; } = string.Empty;
        public string ConnectingText { get; set; } = string.Empty;
        public string DisconnectedText { get; set; } = string.Empty;
        public string FullScreenTitle { get; set; } = string.Empty;
        /// <summary>0 = not connected, 1 = connected, 2 = connecting.</summary>
        public short Connected { get; private set; }
        public int DesktopWidth { get; set; }
        public int DesktopHeight { get; set; }
        public int ColorDepth { get; set; } = 16;
        public int ExtendedDisconnectReason { get; private set; }
        public string Version { get { return GetType().Assembly.GetName().Version.ToString(3); } }

        public MsRdpClientAdvancedSettings AdvancedSettings { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings2 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings3 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings4 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings5 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings6 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings7 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings8 { get { return m_advanced; } }
        public MsRdpClientAdvancedSettings AdvancedSettings9 { get { return m_advanced; } }
        public MsRdpClientSecuredSettings SecuredSettings { get { return m_secured; } }
        public MsRdpClientSecuredSettings SecuredSettings2 { get { return m_secured; } }
        public MsRdpClientSecuredSettings SecuredSettings3 { get { return m_secured; } }
        public MsRdpClientTransportSettings TransportSettings { get { return m_transport; } }
        public MsRdpClientTransportSettings TransportSettings2 { get { return m_transport; } }

        /// <summary>When the container handles full screen, a change is asked of it through the request events.</summary>
        public bool FullScreen
        {
            get { return m_fullScreen; }
            set
            {
                if (m_fullScreen == value) return;
                m_fullScreen = value;
                if (m_advanced.ContainerHandledFullScreen == 1)
                    (value ? OnRequestGoFullScreen : OnRequestLeaveFullScreen)?.Invoke(this, EventArgs.Empty);
            }
        }

        public object GetOcx() { return m_ocx; }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>On Mono a child gets no window while its parent has none: give the parent one first.</summary>
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (Parent != null && !Parent.IsHandleCreated)
                Parent.CreateControl();
        }

        /// <summary>Opens the connection in the background; the outcome arrives as events on the control's thread.</summary>
        public void Connect()
        {
            if (Connected != 0)
                throw new InvalidOperationException("The control is already connected.");
            var client = new TcpClient();
            m_client = client;
            Connected = 2;
            OnConnecting?.Invoke(this, EventArgs.Empty);
            string server = Server;
            int port = m_advanced.RDPPort;
            ThreadPool.QueueUserWorkItem(_ =>
            {
                try
                {
                    client.Connect(server, port);
                }
                catch (Exception ex)
                {
                    SocketException se = ex as SocketException;
                    int reason = se == null ? ReasonConnectFailed
                        : se.SocketErrorCode == SocketError.HostNotFound || se.SocketErrorCode == SocketError.NoData ? ReasonDnsFailed
                        : se.SocketErrorCode == SocketError.TimedOut ? ReasonTimedOut : ReasonConnectFailed;
                    Post(() => Closed(client, reason, ex.Message));
                    return;
                }
                Post(() =>
                {
                    if (m_client != client) return;
                    Connected = 1;
                    OnConnected?.Invoke(this, EventArgs.Empty);
                    OnLoginComplete?.Invoke(this, EventArgs.Empty);
                });
                // Waits until the server ends the connection (orderly: remote disconnect; reset: socket closed).
                int reasonClosed = ReasonRemoteByServer;
                string text = null;
                try
                {
                    byte[] buffer = new byte[4096];
                    NetworkStream stream = client.GetStream();
                    while (stream.Read(buffer, 0, buffer.Length) > 0) { }
                }
                catch (Exception ex)
                {
                    reasonClosed = ReasonSocketClosed;
                    text = ex.Message;
                }
                Post(() => Closed(client, reasonClosed, text));
            });
        }

        /// <summary>Closes the connection; raises OnDisconnected with the local-disconnect reason.</summary>
        public void Disconnect()
        {
            TcpClient client = m_client;
            if (client == null) return;
            Closed(client, ReasonLocal, null);
        }

        /// <summary>Text for a disconnect reason met by this control (the socket error); empty when there is none.</summary>
        public string GetErrorDescription(uint disconnectReason, uint extendedDisconnectReason)
        {
            string text;
            return m_reasonTexts.TryGetValue((int)disconnectReason, out text) ? text : string.Empty;
        }

        private void Closed(TcpClient client, int reason, string text)
        {
            if (m_client != client) return;
            m_client = null;
            client.Close();
            Connected = 0;
            if (text != null)
                m_reasonTexts[reason] = text;
            OnDisconnected?.Invoke(this, new IMsTscAxEvents_OnDisconnectedEvent(reason));
        }

        private void Post(Action action)
        {
            if (IsHandleCreated && !IsDisposed)
                BeginInvoke(action);
            else
                action();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && m_client != null)
            {
                m_client.Close();
                m_client = null;
            }
            base.Dispose(disposing);
        }
    }

    public class AxMsRdpClient2NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient3NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient4NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient5NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient6NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient7NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient8NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
    public class AxMsRdpClient9NotSafeForScripting : AxMsRdpClientNotSafeForScripting { }
}
