// Stands in for the Citrix ICA Client Object (the wfica ActiveX control, interop WFICALib), which no registry serves.
// A device: Connect opens a TCP connection to the server's ICA port and raises OnConnect (or OnConnectFailed);
// OnDisconnect follows when the server closes the connection or Disconnect is called. Settings the control has no
// property for are kept by SetProp/GetPropValue, as the client object keeps its ICA file settings.
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Windows.Forms;

// the client generation whose object model the stand-in follows; ClientVersion reports it
[assembly: System.Reflection.AssemblyVersion("14.0.0.0")]

namespace WFICALib
{
    public class ICAClient : Control
    {
        private readonly Dictionary<string, string> m_Props = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private TcpClient m_Tcp;

        public event EventHandler OnConnect;
        public event EventHandler OnConnectFailed;
        public event EventHandler OnDisconnect;

        public string Address { get; set; }
        public int ICAPortNumber { get; set; } = 1494;
        public string Username { get; set; }
        public string Domain { get; set; }
        public int DesiredHRes { get; set; }
        public int DesiredVRes { get; set; }

        /// <summary>Version of the client, "major.minor.build.revision".</summary>
        public string ClientVersion
        {
            get { return typeof(ICAClient).Assembly.GetName().Version.ToString(); }
        }

        public bool IsConnected()
        {
            return m_Tcp != null && m_Tcp.Connected;
        }

        public void SetProp(string name, string value)
        {
            m_Props[name] = value;
        }

        public string GetPropValue(string name)
        {
            string value;
            return m_Props.TryGetValue(name, out value) ? value : string.Empty;
        }

        public void Connect()
        {
            if (!IsHandleCreated) CreateHandle();
            TcpClient tcp = m_Tcp = new TcpClient();
            tcp.BeginConnect(Address, ICAPortNumber, delegate(IAsyncResult ar)
            {
                try
                {
                    tcp.EndConnect(ar);
                }
                catch (Exception)
                {
                    Raise(tcp, true, () => OnConnectFailed);
                    return;
                }
                Raise(tcp, false, () => OnConnect);
                byte[] buffer = new byte[4096];
                try
                {
                    // the session lasts as long as the server keeps the connection open
                    while (tcp.GetStream().Read(buffer, 0, buffer.Length) > 0) { }
                }
                catch (Exception) { }
                tcp.Close();
                Raise(tcp, true, () => OnDisconnect);
            }, null);
        }

        public void Disconnect()
        {
            if (m_Tcp != null) m_Tcp.Close();
        }

        /// <summary>Raises the event on the control's thread; ends: the session is over.</summary>
        private void Raise(TcpClient tcp, bool ends, Func<EventHandler> handler)
        {
            try
            {
                BeginInvoke((MethodInvoker)delegate
                {
                    if (tcp != m_Tcp) return;
                    if (ends) m_Tcp = null;
                    EventHandler h = handler();
                    if (h != null) h(this, EventArgs.Empty);
                });
            }
            catch (Exception) { } // the control is gone
        }
    }
}
