using System;
using System.Collections.Generic;
using System.Management;
using WmiOptions = System.Management.ConnectionOptions;
using System.Threading;
using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Holds the program's one shutdown manager.
    /// </summary>
    public static class ShutdownManagerAccessor
    {
        private static ShutdownManager m_ShutdownManager = new ShutdownManager();

        public static ShutdownManager ShutdownManager
        {
            get { return m_ShutdownManager; }
        }
    }

    /// <summary>
    /// Shuts down, restarts, logs off or messages servers and sessions on a worker thread; a
    /// connection stays requested until its job is done. Failures are reported in the messages.
    /// A session id of -1 means all sessions, -2 the sessions of the connection's user.
    /// </summary>
    public class ShutdownManager
    {
        private List<Guid> m_Requested = new List<Guid>();

        /// <summary>
        /// The change-log action of each operation, in the order of SMOperation.
        /// </summary>
        private static readonly string[] ChangeLogActions = { "ShutdownComputer", "RestartComputer", "LogOffSession", "SendMessage" };

        public bool IsAlreadyRequested(Guid connId)
        {
            lock (m_Requested) return m_Requested.Contains(connId);
        }

        public void DoOperation(List<SMConnectionItem> items)
        {
            lock (m_Requested)
                foreach (SMConnectionItem item in items)
                    m_Requested.Add(item.Connection.BaseItem.ItemId);
            SynchronizationContext context = SynchronizationContext.Current ?? new SynchronizationContext();
            new Thread(delegate()
            {
                foreach (SMConnectionItem item in items)
                {
                    try
                    {
                        Execute(item);
                        List<string> changes = new List<string> { item.Connection.ConnectionProperties.Destination };
                        if (item.Operation == SMOperation.SendMessage)
                            changes.Add(item.Message ?? string.Empty);
                        context.Post(s => DataAccessor.AddChangeLogItem(item.Connection.BaseItem.ItemId, item.Connection.BaseItem.Text,
                            ChangeLogActions[(int)item.Operation], changes), null);
                    }
                    catch (Exception ex)
                    {
                        context.Post(s => MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, item.Connection.BaseItem.Text,
                            string.Format("{0} failed.", item.Operation), ex), null);
                    }
                    lock (m_Requested) m_Requested.Remove(item.Connection.BaseItem.ItemId);
                }
            }) { IsBackground = true }.Start();
        }

        private static void Execute(SMConnectionItem item)
        {
            string server = item.Connection.ConnectionProperties.Destination;
            if (item.Operation == SMOperation.Shutdown || item.Operation == SMOperation.Restart)
            {
                WmiOptions options = new WmiOptions();
                if (item.Connection.CredentialsParameter != null)
                {
                    CredentialsProperties creds = item.Connection.CredentialsParameter.CredentialsProperties;
                    options.Username = string.IsNullOrEmpty(creds.Domain) ? creds.Username : creds.Domain + "\\" + creds.Username;
                    options.Password = prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.Password);
                }
                options.EnablePrivileges = true;
                ManagementScope scope = new ManagementScope(@"\\" + server + @"\root\cimv2", options);
                scope.Connect();
                using (ManagementObjectSearcher searcher = new ManagementObjectSearcher(scope, new ObjectQuery("SELECT * FROM Win32_OperatingSystem")))
                {
                    // 1 shutdown, 2 reboot, +4 forced
                    int flags = (item.Operation == SMOperation.Restart ? 2 : 1) | (item.Force ? 4 : 0);
                    foreach (ManagementObject os in searcher.Get())
                        os.InvokeMethod("Win32Shutdown", new object[] { flags, 0 });
                }
                return;
            }

            List<int> sessionIds = new List<int>();
            if (item.SessionId >= 0)
                sessionIds.Add(item.SessionId);
            else
            {
                string user = item.Connection.CredentialsParameter != null ? item.Connection.CredentialsParameter.CredentialsProperties.Username : Environment.UserName;
                foreach (SessionItem session in WtsApi.GetSessions(server))
                    if (item.SessionId == -1 || string.Equals(session.UserName, user, StringComparison.OrdinalIgnoreCase))
                        sessionIds.Add(session.SessionID);
            }
            foreach (int sessionId in sessionIds)
            {
                if (item.Operation == SMOperation.LogOff)
                    WtsApi.LogOff(server, sessionId);
                else
                    WtsApi.SendMessage(server, sessionId, ProgramName.Fullname, item.Message ?? string.Empty);
            }
        }
    }
}
