using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using PlugInSSHTelnet.DataObjects;
using prileno.vSIT2;

namespace PlugInSSHTelnet.Controls
{
    /// <summary>
    /// SSH or Telnet session in PuTTY, started as its own process: putty.exe in the program's
    /// folder on Windows, else the putty found on the PATH. Without PuTTY, Connect reports it and
    /// fails; the session ends when the process ends.
    /// </summary>
    public class SSHTelnetClientControlPutty : UserControl, IClientControl
    {
        private readonly bool m_Telnet;
        private ConnectionParameter m_connParams;

        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;

        public SSHTelnetClientControlPutty(bool telnet)
        {
            m_Telnet = telnet;
        }

        public Process PuttyProcess { get; private set; }

        /// <summary>The PuTTY program to start, or null where none is installed.</summary>
        public static string PuttyPath
        {
            get
            {
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    string local = Path.Combine(Application.StartupPath, "putty.exe");
                    return File.Exists(local) ? local : null;
                }
                foreach (string folder in (Environment.GetEnvironmentVariable("PATH") ?? string.Empty).Split(Path.PathSeparator))
                {
                    if (folder.Length > 0 && File.Exists(Path.Combine(folder, "putty")))
                        return Path.Combine(folder, "putty");
                }
                return null;
            }
        }

        /// <summary>The installed PuTTY's file version, or null where PuTTY is missing.</summary>
        public static string GetVersion()
        {
            string path = PuttyPath;
            if (path == null)
                return null;
            return FileVersionInfo.GetVersionInfo(path).FileVersion ?? string.Empty;
        }

        /// <summary>True when the PuTTY used is the program's own copy, in its folder.</summary>
        public static bool IsPrilenoBuild()
        {
            string path = PuttyPath;
            return path != null && string.Equals(Path.GetDirectoryName(path), Application.StartupPath, StringComparison.OrdinalIgnoreCase);
        }

        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            m_connParams = connParams;
            string putty = PuttyPath;
            if (putty == null)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.Message_Warning_PuTTYNotFound);
                return false;
            }
            SSHConnectionProperties sshProps = PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(SSHConnectionProperties)) as SSHConnectionProperties;
            TelnetConnectionProperties telnetProps = PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(TelnetConnectionProperties)) as TelnetConnectionProperties;

            string host = string.IsNullOrEmpty(connParams.ConnectionProperties.Destination) ? connParams.ConnectionProperties.IpAddress : connParams.ConnectionProperties.Destination;
            string port = m_Telnet ? (telnetProps != null ? telnetProps.Port : "23") : (sshProps != null ? sshProps.Port : "22");
            if (connParams.QuickConnect && connParams.QuickConnectPort > 0)
                port = connParams.QuickConnectPort.ToString();

            List<string> args = new List<string> { m_Telnet ? "-telnet" : "-ssh" };
            if (!m_Telnet && sshProps != null)
            {
                if (!string.IsNullOrEmpty(sshProps.PuTTYSession)) args.AddRange(new[] { "-load", Quote(sshProps.PuTTYSession) });
                if (sshProps.Compression) args.Add("-C");
                if (!string.IsNullOrEmpty(sshProps.Logfile)) args.AddRange(new[] { "-sessionlog", Quote(sshProps.Logfile), sshProps.AppendLogFile ? "-logappend" : "-logoverwrite" });
            }
            if (!m_Telnet && credParams != null && !string.IsNullOrEmpty(credParams.CredentialsProperties.Username))
            {
                args.AddRange(new[] { "-l", Quote(credParams.CredentialsProperties.Username) });
                if (!credParams.CredentialsProperties.AlwaysPromptForPassword && credParams.CredentialsProperties.Password != null)
                    args.AddRange(new[] { "-pw", Quote(vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password)) });
            }
            args.AddRange(new[] { "-P", port, host });

            try
            {
                PuttyProcess = Process.Start(new ProcessStartInfo(putty, string.Join(" ", args)) { UseShellExecute = false });
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.Message_Warning_PuTTYNotFound, ex);
                return false;
            }
            PuttyProcess.EnableRaisingEvents = true;
            PuttyProcess.Exited += PuttyProcess_Exited;
            if (OnConnected != null)
                OnConnected();
            return true;
        }

        private static string Quote(string value)
        {
            return "\"" + value.Replace("\"", "\\\"") + "\"";
        }

        private void PuttyProcess_Exited(object sender, EventArgs e)
        {
            if (OnDisconnected == null || IsDisposed)
                return;
            if (InvokeRequired)
                BeginInvoke(OnDisconnected);
            else
                OnDisconnected();
        }

        public void Disconnect()
        {
            if (PuttyProcess != null && !PuttyProcess.HasExited)
                PuttyProcess.Kill();
        }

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

        public int DesktopWidth
        {
            get { return Width; }
        }

        public int DesktopHeight
        {
            get { return Height; }
        }

        public bool SizeAdjusted
        {
            get { return false; }
        }

        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            get { return new List<ToolStripItem>(); }
        }

        public List<ToolStripItem> AdministrationContextMenuItems
        {
            get { return new List<ToolStripItem>(); }
        }
    }
}
