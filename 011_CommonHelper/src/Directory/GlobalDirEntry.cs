using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Security;
using System.Security.Principal;

namespace CommonHelper.Directory
{
    public enum DirAuthType
    {
        Anonymous,
        Integrated,
        NamePwd,
        NamePwdSSL
    }

    /// <summary>
    /// One domain of a directory provider: its mapping path, credentials and servers. The servers are tried in
    /// order, the primary ones first (from a random one when load balanced), then the failover ones; a server that
    /// failed is skipped for BadServerTimeOut seconds.
    /// </summary>
    public abstract class GlobalDirEntry
    {
        // Per-domain values read from the directory, shared by all entries of the process.
        internal static readonly Hashtable m_MaximumPasswordAge = new Hashtable();
        internal static readonly Hashtable m_AccountLockedOutDuration = new Hashtable();
        internal static readonly Hashtable m_PrimaryGroupsTable = new Hashtable();
        private static readonly Hashtable s_badServers = new Hashtable();

        protected string m_dirMappingPath;
        protected DirAuthType m_dirAuthType;
        protected string m_dirUser;
        protected SecureString m_dirPassword;
        protected StringCollection m_dirServerCollection;
        protected StringCollection m_dirServerFailoverCollection;
        protected bool m_loadBalanced;
        protected int m_badServerRetryTime;
        protected int m_maxPwdAge;
        protected string m_displayName;
        protected SecurityIdentifier m_domainSid;
        protected string m_netBiosName = string.Empty;
        protected bool m_netBiosNameRead;

        private readonly List<ApplicationException> m_badServerExceptions = new List<ApplicationException>();
        private readonly List<string> m_servers = new List<string>();
        private int m_serverIndex;

        public abstract string InitDirMappingRootPath();
        public abstract int MaxPwdAge { get; }
        public abstract int AccountLockedOutDuration { get; }
        public abstract DateTime CurrentADTimeUTC { get; }
        public abstract SecurityIdentifier DomainSid { get; }
        public abstract string NetBiosName { get; }

        protected void initGlobalDirEntry(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, string displayName, string netbiosName, DirProvInit_Struct initData)
        {
            m_dirAuthType = dirAuthType;
            m_dirUser = dirUser;
            m_dirPassword = dirPwd;
            m_dirServerCollection = dirServerCollection ?? new StringCollection();
            m_dirServerFailoverCollection = dirServerCollectionFailover ?? new StringCollection();
            m_loadBalanced = loadbalanced;
            m_badServerRetryTime = badServerTimeOut;
            m_maxPwdAge = maxPwdAge;
            m_displayName = displayName;
            if (!string.IsNullOrEmpty(netbiosName))
            {
                m_netBiosName = netbiosName;
                m_netBiosNameRead = true;
            }

            foreach (string server in m_dirServerCollection)
                m_servers.Add(server);
            foreach (string server in m_dirServerFailoverCollection)
                m_servers.Add(server);
            if (m_loadBalanced && m_dirServerCollection.Count > 1)
                m_serverIndex = new Random().Next(m_dirServerCollection.Count);
            if (IsBad(CurrentServer))
                SelectServer(0);

            // Without a mapping path the entry maps the whole domain, which the directory names.
            m_dirMappingPath = string.IsNullOrEmpty(dirMappingPath) ? InitDirMappingRootPath() : dirMappingPath;
        }

        public string DirMappingPath { get { return m_dirMappingPath; } }

        /// <summary>
        /// The domain part (the DC= components) of the mapping path; the mapping path itself when it has none.
        /// </summary>
        public string DirRootPath
        {
            get
            {
                int dc = m_dirMappingPath.IndexOf("DC=", StringComparison.OrdinalIgnoreCase);
                return dc > 0 ? m_dirMappingPath.Substring(dc) : m_dirMappingPath;
            }
        }

        public string CurrentServer { get { return m_servers.Count == 0 ? string.Empty : m_servers[m_serverIndex]; } }
        public DirAuthType DirAuthType { get { return m_dirAuthType; } }
        public string DirUser { get { return m_dirUser; } }
        public SecureString DirPassword { get { return m_dirPassword; } }
        public StringCollection DirServerCollection { get { return m_dirServerCollection; } }
        public StringCollection DirServerFailoverCollection { get { return m_dirServerFailoverCollection; } }
        public bool LoadBalanced { get { return m_loadBalanced; } }
        public int BadServerTimeOut { get { return m_badServerRetryTime; } }
        public List<ApplicationException> BadServerExceptions { get { return m_badServerExceptions; } }

        /// <summary>
        /// Records the failure of the current server and moves on to the next server that is not marked bad.
        /// Returns false when no server is left to try.
        /// </summary>
        public bool SetNextBadServer(Exception ex)
        {
            string failed = CurrentServer;
            m_badServerExceptions.Add(new ApplicationException(failed, ex));
            lock (s_badServers.SyncRoot)
                s_badServers[failed.ToUpperInvariant()] = DateTime.UtcNow;
            return SelectServer(m_serverIndex + 1);
        }

        private bool SelectServer(int start)
        {
            for (int i = start; i < m_servers.Count; i++)
            {
                if (!IsBad(m_servers[i]))
                {
                    m_serverIndex = i;
                    return true;
                }
            }
            return false;
        }

        private bool IsBad(string server)
        {
            object failedAt = s_badServers[server.ToUpperInvariant()];
            return failedAt != null && DateTime.UtcNow.Subtract((DateTime)failedAt).TotalSeconds < m_badServerRetryTime;
        }
    }
}
