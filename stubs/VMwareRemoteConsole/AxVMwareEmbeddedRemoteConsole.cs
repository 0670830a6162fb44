// Stand-in for the VMware Remote Console ActiveX of the vSphere 4.1 client (the interop assemblies
// Interop.VMwareRemoteConsoleTypeLib and AxInterop.VMwareRemoteConsoleTypeLib), which has no COM host under Mono:
// a plain control with the members that the console control of 004 calls. It keeps the session it is given,
// moves through the connection states and raises the console's events; it draws no guest screen.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace VMwareRemoteConsoleTypeLib
{
    public enum ConsoleFlag { FL_NONE = 0, FL_DISABLE_GRAB = 1 }
    public enum ConnectionState { STATE_UNINITIALIZED = 0, STATE_CONNECTING = 1, STATE_CONNECTED = 2, STATE_DISCONNECTED = 3 }
    public enum GrabState { GRAB = 0, RELEASE = 1, GRAB_VM = 2, RESTORE_FOCUS = 3 }
    public enum WindowState { FULLSCREEN = 0, MAXIMIZED = 1, MINIMIZED = 2, RESTORED = 3 }
    public enum MessageType { BLOCKING_ERROR = 0, NONBLOCKING_ERROR = 1, INFO = 2, WARNING = 3 }
}

namespace AxVMwareRemoteConsoleTypeLib
{
    using VMwareRemoteConsoleTypeLib;

    public class _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent
    {
        public bool connected;
        public _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent(bool connected) { this.connected = connected; }
    }
    public class _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEvent
    {
        public GrabState grabState;
        public _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEvent(GrabState grabState) { this.grabState = grabState; }
    }
    public class _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEvent
    {
        public WindowState windowState;
        public _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEvent(WindowState windowState) { this.windowState = windowState; }
    }
    public class _IVMwareEmbeddedRemoteConsoleEvents_onMessageEvent
    {
        public MessageType msgType;
        public string message;
        public _IVMwareEmbeddedRemoteConsoleEvents_onMessageEvent(MessageType msgType, string message) { this.msgType = msgType; this.message = message; }
    }

    public delegate void _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEventHandler(object sender, _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent e);
    public delegate void _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEventHandler(object sender, _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEvent e);
    public delegate void _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEventHandler(object sender, _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEvent e);
    public delegate void _IVMwareEmbeddedRemoteConsoleEvents_onMessageEventHandler(object sender, _IVMwareEmbeddedRemoteConsoleEvents_onMessageEvent e);

    public class AxVMwareEmbeddedRemoteConsole : Control, ISupportInitialize
    {
        public event EventHandler onSizeChange;
        public event _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEventHandler onConnectionStateChange;
        public event _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEventHandler onGrabStateChange;
        public event _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEventHandler onWindowStatechange;
        public event _IVMwareEmbeddedRemoteConsoleEvents_onMessageEventHandler onMessage;

        public ConnectionState ConnectionState { get; private set; }
        public string Host { get; private set; }
        public string VmId { get; private set; }
        public bool isConnected { get { return ConnectionState == ConnectionState.STATE_CONNECTED; } }
        public int screenHeight { get { return ClientSize.Height; } }
        public int screenWidth { get { return ClientSize.Width; } }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>A session needs a host, a ticket and a machine; without them the console reports an error.</summary>
        public bool connectWithSession(string host, string ticket, string vmId, ConsoleFlag flags)
        {
            ConnectionState = ConnectionState.STATE_CONNECTING;
            onConnectionStateChange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent(false));
            if (string.IsNullOrEmpty(host) || string.IsNullOrEmpty(ticket) || string.IsNullOrEmpty(vmId))
            {
                ConnectionState = ConnectionState.STATE_DISCONNECTED;
                onMessage?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onMessageEvent(MessageType.BLOCKING_ERROR, "No session to connect with."));
                onConnectionStateChange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent(false));
                return false;
            }
            Host = host; VmId = vmId;
            ConnectionState = ConnectionState.STATE_CONNECTED;
            onConnectionStateChange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent(true));
            if ((flags & ConsoleFlag.FL_DISABLE_GRAB) == 0)
                onGrabStateChange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEvent(GrabState.GRAB));
            return true;
        }

        public bool disconnect()
        {
            if (!isConnected) return false;
            ConnectionState = ConnectionState.STATE_DISCONNECTED;
            onConnectionStateChange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent(false));
            return true;
        }

        public void setFullscreen(bool fullscreen)
        {
            onWindowStatechange?.Invoke(this, new _IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEvent(fullscreen ? WindowState.FULLSCREEN : WindowState.RESTORED));
        }

        /// <summary>Ctrl-Alt-Del reaches a guest only over an open session.</summary>
        public bool sendCAD() { return isConnected; }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            onSizeChange?.Invoke(this, EventArgs.Empty);
        }
    }
}
