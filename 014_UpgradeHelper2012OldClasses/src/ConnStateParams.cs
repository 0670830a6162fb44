/*
 * Holds the key of one connection's state: the item, place, protocol, credential, monitor and tab.
 * Objects are built either field by field or from a ConnectionParams. Equality and hashing use
 * only ItemId and CredId, while sorting uses ItemId alone.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
    public class ConnStateParams : IComparable
    {
        public int ItemId;
        public ConnectionPlace Place;
        public ConnectionProtocol Protocol;
        public int CredId;
        public int MonId;
        public Guid TabId;

        public ConnStateParams()
        {
        }

        public ConnStateParams(int itemId, ConnectionPlace place, ConnectionProtocol protocol, int credId, int monId, Guid tabId)
        {
            this.ItemId = itemId;
            this.Place = place;
            this.Protocol = protocol;
            this.CredId = credId;
            this.MonId = monId;
            this.TabId = tabId;
        }

        public ConnStateParams(ConnectionParams param)
        {
            this.ItemId = param.Id;
            this.Place = param.ConnPlace;
            this.Protocol = param.ConnProtocol;

            // A connection without credentials gets CredId -1, so in Equals it matches other
            // credential-less states of the same item.
            if (param.Credentials != null)
                this.CredId = param.Credentials.Id;
            else
                this.CredId = -1;

            this.MonId = param.MonitorId;
            this.TabId = param.TabId;
        }

        public override bool Equals(object obj)
        {
            if (!typeof(ConnStateParams).IsInstanceOfType(obj)) return false;
            return (((this.ItemId == ((ConnStateParams)obj).ItemId) && (this.CredId == ((ConnStateParams)obj).CredId)));
        }

        public int CompareTo(object obj)
        {
            // Throws if obj is not a ConnStateParams. Two states with the same ItemId compare as 0
            // even when their CredId differs.
            return this.ItemId.CompareTo(((ConnStateParams)obj).ItemId);
        }

        public override int GetHashCode()
        {
            // Example: ItemId 5 and CredId 2 give 5 ^ 794 = 799.
            return ItemId.GetHashCode() ^ (CredId.GetHashCode() * 397);
        }
    }
}
