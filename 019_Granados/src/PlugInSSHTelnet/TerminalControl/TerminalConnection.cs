using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using Renci.SshNet;

namespace PlugInSSHTelnet.TerminalControl
{
    /// <summary>
    /// The byte stream of one terminal session: an SSH shell channel (SSH.NET) or a Telnet TCP
    /// connection. Telnet option requests are answered here and left out of the data: the server
    /// may echo and suppress go-ahead, every other option is refused.
    /// </summary>
    public class TerminalConnection : IDisposable
    {
        private const byte IAC = 255, DONT = 254, DO = 253, WONT = 252, WILL = 251, SB = 250, SE = 240;
        private const byte OPT_ECHO = 1, OPT_SGA = 3;

        private readonly SshClient m_Ssh;
        private readonly TcpClient m_Tcp;
        private readonly Stream m_Stream;
        private int m_TelnetState;
        private byte m_TelnetCommand;

        private TerminalConnection(SshClient ssh, TcpClient tcp, Stream stream)
        {
            m_Ssh = ssh;
            m_Tcp = tcp;
            m_Stream = stream;
        }

        public bool IsTelnet { get { return m_Tcp != null; } }

        /// <summary>
        /// Logs on with the password (also answered to keyboard-interactive prompts) and opens a
        /// shell of the given size. Throws when the host cannot be reached or refuses the logon.
        /// </summary>
        public static TerminalConnection OpenSsh(string host, int port, string user, string password, uint columns, uint rows)
        {
            KeyboardInteractiveAuthenticationMethod keyboard = new KeyboardInteractiveAuthenticationMethod(user);
            keyboard.AuthenticationPrompt += (sender, e) =>
            {
                foreach (Renci.SshNet.Common.AuthenticationPrompt prompt in e.Prompts)
                    prompt.Response = password;
            };
            SshClient client = new SshClient(new ConnectionInfo(host, port, user, new PasswordAuthenticationMethod(user, password ?? string.Empty), keyboard));
            try
            {
                client.Connect();
                return new TerminalConnection(client, null, client.CreateShellStream("vt100", columns, rows, 0, 0, 4096));
            }
            catch
            {
                client.Dispose();
                throw;
            }
        }

        public static TerminalConnection OpenTelnet(string host, int port)
        {
            TcpClient client = new TcpClient();
            try
            {
                client.Connect(host, port);
                return new TerminalConnection(null, client, client.GetStream());
            }
            catch
            {
                client.Close();
                throw;
            }
        }

        /// <summary>
        /// Blocks until the host sends something and returns the data bytes (possibly none, when
        /// only Telnet commands came), or null once the session has ended.
        /// </summary>
        public byte[] Read()
        {
            byte[] buffer = new byte[4096];
            int count;
            try
            {
                count = m_Stream.Read(buffer, 0, buffer.Length);
            }
            catch (Exception)
            {
                return null;
            }
            if (count <= 0)
                return null;
            if (!IsTelnet)
            {
                Array.Resize(ref buffer, count);
                return buffer;
            }
            return FilterTelnet(buffer, count);
        }

        private byte[] FilterTelnet(byte[] buffer, int count)
        {
            List<byte> data = new List<byte>(count);
            List<byte> answer = new List<byte>();
            for (int i = 0; i < count; i++)
            {
                byte b = buffer[i];
                switch (m_TelnetState)
                {
                    case 0: // data
                        if (b == IAC) m_TelnetState = 1;
                        else data.Add(b);
                        break;
                    case 1: // after IAC
                        if (b == IAC) { data.Add(b); m_TelnetState = 0; }
                        else if (b == DO || b == DONT || b == WILL || b == WONT) { m_TelnetCommand = b; m_TelnetState = 2; }
                        else if (b == SB) m_TelnetState = 3;
                        else m_TelnetState = 0;
                        break;
                    case 2: // option of DO/DONT/WILL/WONT
                        if (m_TelnetCommand == DO) answer.AddRange(new byte[] { IAC, WONT, b });
                        else if (m_TelnetCommand == WILL) answer.AddRange(new byte[] { IAC, (b == OPT_ECHO || b == OPT_SGA) ? DO : DONT, b });
                        m_TelnetState = 0;
                        break;
                    case 3: // inside a subnegotiation
                        if (b == IAC) m_TelnetState = 4;
                        break;
                    case 4:
                        m_TelnetState = b == SE ? 0 : 3;
                        break;
                }
            }
            if (answer.Count > 0)
                WriteRaw(answer.ToArray());
            return data.ToArray();
        }

        /// <summary>
        /// Sends what the user typed; Telnet doubles the byte 255.
        /// </summary>
        public void Write(byte[] data)
        {
            if (IsTelnet)
            {
                List<byte> escaped = new List<byte>(data.Length);
                foreach (byte b in data)
                {
                    escaped.Add(b);
                    if (b == IAC) escaped.Add(IAC);
                }
                data = escaped.ToArray();
            }
            WriteRaw(data);
        }

        private void WriteRaw(byte[] data)
        {
            lock (m_Stream)
            {
                m_Stream.Write(data, 0, data.Length);
                m_Stream.Flush();
            }
        }

        public void Dispose()
        {
            try { m_Stream.Dispose(); } catch (Exception) { }
            if (m_Ssh != null) m_Ssh.Dispose();
            if (m_Tcp != null) m_Tcp.Close();
        }
    }
}
