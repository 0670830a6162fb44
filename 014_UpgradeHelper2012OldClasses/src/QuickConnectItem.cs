/*
 * Holds a quick-connect entry whose identity is its server, protocol and credential id. CompareTo,
 * Equals and GetHashCode all use these three values and ignore ConnectionPlace, so two entries
 * that differ only in placement count as the same.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;

    [Serializable]
    public class QuickConnectItem : IComparable
    {
        private string m_server;
        private ConnectionProtocol m_protocol;
        private int m_credId;
        private ConnectionPlace m_ConnectionPlace = UpgradeHelper2012.OldClasses.ConnectionPlace.TabView;

        public QuickConnectItem()
        {
        }

        /// <summary>
        /// Sets all four values; the parameterless constructor leaves the server null and the
        /// protocol and credId at their defaults.
        /// </summary>
        public QuickConnectItem(string server, ConnectionProtocol protocol, int credId, ConnectionPlace connectionPlace)
        {
            this.m_server = server;
            this.m_protocol = protocol;
            this.m_credId = credId;
            this.m_ConnectionPlace = connectionPlace;
        }

        /// <summary>
        /// Orders by server string, then by protocol, then by credential id. obj must be a non-null
        /// QuickConnectItem, because anything else leaves item null and the member access throws.
        /// </summary>
        public int CompareTo(object obj)
        {
            QuickConnectItem item = obj as QuickConnectItem;
            if (this.m_server != item.Server)
            {
                return this.m_server.CompareTo(item.Server);
            }
            if (this.m_protocol != item.Protocol)
            {
                return this.m_protocol.CompareTo(item.Protocol);
            }
            if (this.m_credId != item.CredId)
            {
                return this.m_credId.CompareTo(item.CredId);
            }
            return 0;
        }

        public override bool Equals(object obj)
        {
            if (!typeof(QuickConnectItem).IsInstanceOfType(obj))
            {
                return false;
            }
            return ((this.m_server == ((QuickConnectItem) obj).Server) && (this.m_protocol == ((QuickConnectItem) obj).Protocol)) && (this.m_credId == ((QuickConnectItem) obj).CredId);
        }

        public override int GetHashCode()
        {
            // Combines the three key values and counts a null server as 0. Example: a null server,
            // a protocol that hashes to 2 and credId 5 give 0 ^ 62 ^ 5 = 59.
            return ((((this.m_server == null) ? 0 : this.m_server.GetHashCode()) * 397) ^ (this.m_protocol.GetHashCode() * 31)) ^ this.m_credId;
        }

        public int CredId
        {
            get
            {
                return this.m_credId;
            }
            set
            {
                this.m_credId = value;
            }
        }

        /// <summary>
        /// Reads and writes the same field as Server, which has no setter, so changing DisplayText
        /// also changes the entry's ordering, equality and hash.
        /// </summary>
        public string DisplayText
        {
            get
            {
                return this.m_server;
            }
            set
            {
                this.m_server = value;
            }
        }

        public ConnectionPlace ConnectionPlace
        {
            get
            {
                return this.m_ConnectionPlace;
            }
            set
            {
                this.m_ConnectionPlace = value;
            }
        }

        public string Server
        {
            get
            {
                return this.m_server;
            }
        }

        public ConnectionProtocol Protocol
        {
            get
            {
                return this.m_protocol;
            }
            set
            {
                this.m_protocol = value;
            }
        }
    }
}
