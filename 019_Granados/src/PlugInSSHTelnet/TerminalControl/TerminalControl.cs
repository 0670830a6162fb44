using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Renci.SshNet;

namespace PlugInSSHTelnet.TerminalControl
{
    /// <summary>How the terminal reaches the host: SSH (the plink way) or Telnet.</summary>
    public enum ConnectionMethod
    {
        PLINK,
        TELNET
    }

    public enum LogType
    {
        Default
    }

    /// <summary>
    /// The plug-in's terminal: connects to a host over SSH (SSH.NET, password logon) or Telnet,
    /// shows the session in its TerminalPane and can write it to a log file. Connect raises
    /// ConnectionFailed when the host can't be reached or refuses the logon; Disconnected is raised
    /// (on the reading thread) when an open session ends.
    /// </summary>
    public class TerminalControl : UserControl
    {
        public delegate void ConnectionFailedEventHandler(object sender, string message);

        public event EventHandler Disconnected;
        public event ConnectionFailedEventHandler ConnectionFailed;

        private readonly string m_User, m_Password, m_Host;
        private readonly ConnectionMethod m_Method;
        private readonly TerminalPane m_Pane = new TerminalPane();
        private StreamWriter m_Log;
        private bool m_Disposing;

        public TerminalControl(string user, string pwd, string host, ConnectionMethod method)
        {
            m_User = user;
            m_Password = pwd;
            m_Host = host;
            m_Method = method;
            Port = method == ConnectionMethod.PLINK ? 22 : 23;
            m_Pane.Dock = DockStyle.Fill;
            m_Pane.NewLine = method == ConnectionMethod.TELNET ? "\r\n" : "\r";
            Controls.Add(m_Pane);
        }

        public int Port { get; set; }

        public TerminalPane TerminalPane { get { return m_Pane; } }

        public static string Version
        {
            get { return "SSH.NET " + typeof(SshClient).Assembly.GetName().Version; }
        }

        public void Connect()
        {
            TerminalConnection connection;
            try
            {
                connection = m_Method == ConnectionMethod.PLINK
                    ? TerminalConnection.OpenSsh(m_Host, Port, m_User, m_Password, (uint)m_Pane.Columns, (uint)m_Pane.Rows)
                    : TerminalConnection.OpenTelnet(m_Host, Port);
            }
            catch (Exception ex)
            {
                if (ConnectionFailed != null)
                    ConnectionFailed(this, ex.Message);
                return;
            }
            m_Pane.Connection = connection;
            Thread reader = new Thread(() => ReadLoop(connection));
            reader.IsBackground = true;
            reader.Start();
        }

        private void ReadLoop(TerminalConnection connection)
        {
            Decoder decoder = Encoding.UTF8.GetDecoder();
            byte[] data;
            while ((data = connection.Read()) != null)
            {
                char[] chars = new char[decoder.GetCharCount(data, 0, data.Length)];
                decoder.GetChars(data, 0, data.Length, chars, 0);
                string text = new string(chars);
                m_Pane.Write(text);
                lock (this)
                {
                    if (m_Log != null) m_Log.Write(text);
                }
            }
            connection.Dispose();
            m_Pane.Connection = null;
            SetLog(LogType.Default, null, false);
            if (!m_Disposing && Disconnected != null)
                Disconnected(this, EventArgs.Empty);
        }

        public void Disconnect()
        {
            TerminalConnection connection = m_Pane.Connection;
            if (connection != null)
                connection.Dispose();
        }

        /// <summary>
        /// Writes what the host sends from now on to the file (appended or replacing it); a null
        /// path ends the log.
        /// </summary>
        public void SetLog(LogType type, string path, bool append)
        {
            lock (this)
            {
                if (m_Log != null) m_Log.Dispose();
                m_Log = string.IsNullOrEmpty(path) ? null : new StreamWriter(path, append) { AutoFlush = true };
            }
        }

        public void CopySelectedTextToClipboard()
        {
            string text = m_Pane.SelectedText;
            if (text.Length > 0)
                Clipboard.SetText(text);
        }

        public void CopyAllTextToClipboard()
        {
            string text = m_Pane.Text;
            if (text.Length > 0)
                Clipboard.SetText(text);
        }

        public void PasteTextFromClipboard()
        {
            if (Clipboard.ContainsText())
                m_Pane.SendText(Clipboard.GetText());
        }

        public void SelectAllText()
        {
            m_Pane.SelectAll();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            m_Pane.Focus();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_Disposing = true;
                Disconnect();
            }
            base.Dispose(disposing);
        }
    }
}
