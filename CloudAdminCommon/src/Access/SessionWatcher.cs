using System;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Reads the terminal-server sessions of the open connections' servers, at once on request
    /// and every minute while watching, and tells when a server's session list changed.
    /// </summary>
    public class SessionWatcher
    {
        private static SessionWatcher m_Instance = new SessionWatcher();
        private Dictionary<Guid, List<SessionItem>> m_Sessions = new Dictionary<Guid, List<SessionItem>>();
        private SynchronizationContext m_Context;
        private System.Threading.Timer m_Timer;

        public static SessionWatcher Instance
        {
            get { return m_Instance; }
        }

        /// <summary>
        /// Raised on the thread that started the watching, with the connection's item id.
        /// </summary>
        public event Action<Guid> SessionListChanged;

        public void StartWatching()
        {
            if (m_Timer != null) return;
            m_Context = SynchronizationContext.Current ?? new SynchronizationContext();
            m_Timer = new System.Threading.Timer(delegate
            {
                m_Context.Send(s => RefreshMultiple(ConnectionManagerAccessor.ConnectionManager.GetOpenedConnIds(), null, true, null), null);
            }, null, 60000, 60000);
        }

        /// <summary>
        /// The sessions last read for the connection; empty when none were read.
        /// </summary>
        public List<SessionItem> GetSessions(Guid connId)
        {
            lock (m_Sessions)
            {
                List<SessionItem> sessions;
                return m_Sessions.TryGetValue(connId, out sessions) ? new List<SessionItem>(sessions) : new List<SessionItem>();
            }
        }

        /// <summary>
        /// Reads the sessions of the connections (on a worker thread unless synchronous) and then
        /// calls completed with the ids, a table of error texts by id ("" when read) and userParam.
        /// </summary>
        public void RefreshMultiple(List<Guid> connIds, SessionWatcherRefreshCompletedDelegate completed, bool synchronous, object userParam)
        {
            List<Guid> ids = new List<Guid>(connIds);
            List<string> servers = new List<string>();
            foreach (Guid id in ids)
            {
                ConnectionParameter connParams = StandardItemHelper.GetConnection(id);
                servers.Add(connParams != null && connParams.ConnectionProperties != null ? connParams.ConnectionProperties.Destination : string.Empty);
            }
            SynchronizationContext context = SynchronizationContext.Current ?? new SynchronizationContext();
            ThreadStart work = delegate
            {
                Hashtable errors = new Hashtable();
                for (int i = 0; i < ids.Count; i++)
                {
                    try
                    {
                        Update(ids[i], WtsApi.GetSessions(servers[i]), context);
                        errors[ids[i]] = string.Empty;
                    }
                    catch (Exception ex)
                    {
                        errors[ids[i]] = ex.Message;
                    }
                }
                if (completed != null)
                    completed(ids, errors, userParam);
            };
            if (synchronous)
                work();
            else
                new Thread(work) { IsBackground = true }.Start();
        }

        private void Update(Guid connId, List<SessionItem> sessions, SynchronizationContext context)
        {
            bool changed;
            lock (m_Sessions)
            {
                List<SessionItem> old;
                changed = !m_Sessions.TryGetValue(connId, out old) || !SameSessions(old, sessions);
                m_Sessions[connId] = sessions;
            }
            if (changed && SessionListChanged != null)
                context.Post(s => SessionListChanged(connId), null);
        }

        private static bool SameSessions(List<SessionItem> a, List<SessionItem> b)
        {
            if (a.Count != b.Count) return false;
            for (int i = 0; i < a.Count; i++)
                if (a[i].SessionID != b[i].SessionID || a[i].SessionState != b[i].SessionState || a[i].UserName != b[i].UserName)
                    return false;
            return true;
        }
    }
}
