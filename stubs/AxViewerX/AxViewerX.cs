// Stand-in for the VNC viewer ActiveX control's interop assemblies (ViewerX and AxViewerX), which have no COM
// host under Mono: a plain control with the members that 012's VNCClientControl uses. It keeps the settings it
// is given, opens a TCP connection to HostIP:Port on ConnectAsync and raises ConnectedEvent, and Disconnected when
// the connection fails or closes; it records the keys and refresh requests sent. It speaks no VNC beyond reading
// the server's protocol greeting and draws no remote screen.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;

[assembly: AssemblyVersion("3.0.0.0")]

namespace ViewerX
{
    public enum ScreenStretchMode { SSM_NONE, SSM_FREE, SSM_ASPECT }

    public enum ColorDepth { COLOR_FULL, COLOR_256, COLOR_64, COLOR_8 }

    public interface IScVxCapabilities
    {
        bool FileTransfer { get; }
        bool Chat { get; }
        bool SwitchMultiMonitor { get; }
    }
}

namespace AxViewerX
{
    using ViewerX;

    public class AxCSC_ViewerXControl : Control, ISupportInitialize
    {
        /// <summary>The stand-in negotiates no viewer extension with the server.</summary>
        private class NoCapabilities : IScVxCapabilities
        {
            public bool FileTransfer { get { return false; } }
            public bool Chat { get { return false; } }
            public bool SwitchMultiMonitor { get { return false; } }
        }

        public event EventHandler ConnectedEvent;
        public event EventHandler Disconnected;

        private TcpClient m_client;

        public new string ProductVersion { get { return GetType().Assembly.GetName().Version.ToString(3); } }

        // Connection settings
        public string HostIP { get; set; } = string.Empty;
        public int Port { get; set; } = 5900;
        public string Password { get; set; } = string.Empty;
        /// <summary>0 = VNC password, 1 = Windows (MS-Logon) user, domain and password.</summary>
        public int LoginType { get; set; }
        public string MsUser { get; set; } = string.Empty;
        public string MsDomain { get; set; } = string.Empty;
        public string MsPassword { get; set; } = string.Empty;
        /// <summary>Preferred encoding: RAW, RRE, CORRE, HEXTILE, ZLIB, TIGHT, ZLIBHEX, ZRLE, ULTRA, ZYWRLE.</summary>
        public string EncodingType { get; set; } = "HEXTILE";
        public bool CopyRect { get; set; } = true;
        public bool Shared { get; set; }
        /// <summary>0 = none, 1 = SOCKS5, 2 = HTTP, 3 = repeater.</summary>
        public int ProxyType { get; set; }
        public string ProxyIP { get; set; } = string.Empty;
        public int ProxyPort { get; set; }
        public string ProxyUser { get; set; } = string.Empty;
        public string ProxyPassword { get; set; } = string.Empty;
        /// <summary>Encryption plug-in file name, empty for none, and its key file.</summary>
        public string EncryptionPlugin { get; set; } = string.Empty;
        public string EncryptionKeyPath { get; set; } = string.Empty;

        // Display and input settings
        public bool ViewOnly { get; set; }
        public ScreenStretchMode StretchMode { get; set; }
        public ColorDepth ColorDepth { get; set; }
        /// <summary>-1 = the encoding's default.</summary>
        public int CustomCompressionLevel { get; set; } = -1;
        public int JpegCompressionLevel { get; set; } = -1;
        public bool ClipboardTransfer { get; set; } = true;
        public bool Emulate3Buttons { get; set; }
        public bool SwapMouseButtons { get; set; }
        /// <summary>0 = track locally, 1 = let the server draw it, 2 = don't show.</summary>
        public int CursorTracking { get; set; }
        /// <summary>0 = no cursor, 1 = dot, 2 = normal, 3 = small.</summary>
        public int LocalCursorShape { get; set; } = 2;

        /// <summary>The protocol greeting the server sent ("RFB 003.008"), empty before one arrived.</summary>
        public string ServerVersion { get; private set; } = string.Empty;
        public bool Connected { get; private set; }
        public int ScreenWidth { get { return ClientSize.Width; } }
        public int ScreenHeight { get { return ClientSize.Height; } }
        public IScVxCapabilities Capabilities { get; } = new NoCapabilities();
        /// <summary>Key combinations sent to the server, in order.</summary>
        public List<string> SentKeys { get; } = new List<string>();
        public int RefreshRequests { get; private set; }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Opens the connection in the background; ConnectedEvent or Disconnected follows on the control's thread.</summary>
        public void ConnectAsync()
        {
            if (m_client != null)
                throw new InvalidOperationException("The viewer is already connected.");
            var client = new TcpClient();
            m_client = client;
            string host = ProxyType == 0 ? HostIP : ProxyIP;
            int port = ProxyType == 0 ? Port : ProxyPort;
            ThreadPool.QueueUserWorkItem(_ =>
            {
                try
                {
                    client.Connect(host, port);
                }
                catch (Exception)
                {
                    Post(() => Closed(client));
                    return;
                }
                Post(() =>
                {
                    if (m_client != client) return;
                    Connected = true;
                    ConnectedEvent?.Invoke(this, EventArgs.Empty);
                });
                try
                {
                    byte[] buffer = new byte[4096];
                    NetworkStream stream = client.GetStream();
                    int read;
                    while ((read = stream.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        string text = Encoding.ASCII.GetString(buffer, 0, read);
                        if (text.StartsWith("RFB "))
                            Post(() => ServerVersion = text.Trim());
                    }
                }
                catch (Exception) { }
                Post(() => Closed(client));
            });
        }

        public void Disconnect()
        {
            if (m_client != null)
                Closed(m_client);
        }

        public void SendCAD() { Send("Ctrl+Alt+Del"); }
        public void SendCtrlEsq() { Send("Ctrl+Esc"); }
        public void RequestRefresh() { if (Connected) RefreshRequests++; }
        public void OpenChat() { throw new NotSupportedException("The server offers no chat."); }
        public void OpenFileTransfer() { throw new NotSupportedException("The server offers no file transfer."); }
        public void SwitchMultiMonitor() { throw new NotSupportedException("The server offers no monitor switch."); }

        private void Send(string keys)
        {
            if (!Connected)
                throw new InvalidOperationException("The viewer is not connected.");
            SentKeys.Add(keys);
        }

        private void Closed(TcpClient client)
        {
            if (m_client != client) return;
            m_client = null;
            client.Close();
            Connected = false;
            Disconnected?.Invoke(this, EventArgs.Empty);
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
}
