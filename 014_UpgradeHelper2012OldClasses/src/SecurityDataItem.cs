/*
 * Identifies an object for permission handling by Id, ObjectType and ExternalId. All three fields
 * take part in sorting, equality and the hash code, so items sort and act as keys consistently.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Class pre pracu s oprávneniami.
    /// </summary>
    public class SecurityDataItem : IComparable
    {
        public int Id;
        public ObjectTypes ObjectType;
        /// <summary>
        /// Starts empty rather than null, though the three-argument constructor can still store
        /// null.
        /// </summary>
        public string ExternalId = string.Empty;

        public SecurityDataItem() { }

        public SecurityDataItem(int id, ObjectTypes objectType)
        {
            this.Id = id;
            this.ObjectType = objectType;
            this.ExternalId = string.Empty;
        }

        public SecurityDataItem(int id, ObjectTypes objectType, string externalId)
        {
            this.Id = id;
            this.ObjectType = objectType;
            this.ExternalId = externalId;
        }

        public int CompareTo(object obj)
        {
            // obj must be a SecurityDataItem. Sorting is by Id, then ObjectType, then ExternalId
            // with culture-aware string comparison, and 1.CompareTo(1) yields 0 when all match.
            SecurityDataItem item = obj as SecurityDataItem;
            if (this.Id != item.Id)
                return this.Id.CompareTo(item.Id);
            if (this.ObjectType != item.ObjectType)
                return this.ObjectType.CompareTo(item.ObjectType);
            if (this.ExternalId != item.ExternalId)
                return this.ExternalId.CompareTo(item.ExternalId);
            return 1.CompareTo(1);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SecurityDataItem)) return false;

            SecurityDataItem dataItem = (SecurityDataItem)obj;

            if ((dataItem.Id == this.Id) && (dataItem.ObjectType == this.ObjectType) && (dataItem.ExternalId == this.ExternalId))
                return true;
            else
                return false;
        }

        public override int GetHashCode()
        {
            unchecked
            {
                int hash = this.Id;
                hash = (hash * 397) ^ this.ObjectType.GetHashCode();
                // unchecked lets the multiplications wrap. Example: Id 3 gives 1191 ^ ObjectType's
                // hash before ExternalId is mixed in.
                hash = (hash * 397) ^ (this.ExternalId == null ? 0 : this.ExternalId.GetHashCode());
                return hash;
            }
        }
    }
}
