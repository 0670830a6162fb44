/*
 * Holds a group assignment record: data id, group id and name, object type, external id and a list
 * of security ident strings. Clone copies the ident list into a new list, and CompareTo orders by
 * DataId and then GroupId. Equals checks DataId, GroupId, ObjectType and ExternalId before it
 * compares the ident lists. FolderParams.Clone relies on Clone to give folder copies their own
 * assignments.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Collections.Generic;

    public class SecurityGroupAssignments : ICloneable, IComparable
    {
        private int m_DataId;
        private string m_ExternalId = string.Empty;
        private int m_GroupId;
        private string m_GroupName;
        /// <summary>
        /// Starts null; Clone and Equals both handle null as a separate case.
        /// </summary>
        private System.Collections.Generic.List<string> m_SecurityIdents;
        private ObjectTypes m_ObjectType;

        public int DataId
        {
            get
            {
                return this.m_DataId;
            }
            set
            {
                this.m_DataId = value;
            }
        }

        public ObjectTypes ObjectType
        {
            get
            {
                return this.m_ObjectType;
            }
            set
            {
                this.m_ObjectType = value;
            }
        }

        public string ExternalId
        {
            get
            {
                return this.m_ExternalId;
            }
            set
            {
                this.m_ExternalId = value;
            }
        }

        public int GroupId
        {
            get
            {
                return this.m_GroupId;
            }
            set
            {
                this.m_GroupId = value;
            }
        }

        public string GroupName
        {
            get
            {
                return this.m_GroupName;
            }
            set
            {
                this.m_GroupName = value;
            }
        }

        public System.Collections.Generic.List<string> SecurityIdents
        {
            get
            {
                return this.m_SecurityIdents;
            }
            set
            {
                this.m_SecurityIdents = value;
            }
        }

        public object Clone()
        {
            SecurityGroupAssignments assignments = (SecurityGroupAssignments) this.MemberwiseClone();
            if (this.SecurityIdents != null)
            {
                // Strings are immutable, so a new list that holds the same strings is enough to
                // make the copy's list independent.
                assignments.SecurityIdents = new System.Collections.Generic.List<string>();
                foreach (string securityIdent in this.SecurityIdents)
                {
                    assignments.SecurityIdents.Add(securityIdent);
                }
            }
            return assignments;
        }

        public int CompareTo(object obj)
        {
            if (!(obj is SecurityGroupAssignments))
            {
                // For any other type, null included, this returns -1, so this instance sorts
                // before it.
                return -1;
            }
            SecurityGroupAssignments assignments = obj as SecurityGroupAssignments;
            // Example: DataId 3 with GroupId 7 against DataId 3 with GroupId 2 compares 7 with 2
            // and gives a positive result.
            if (this.DataId.Equals(assignments.DataId))
            {
                return this.GroupId.CompareTo(assignments.GroupId);
            }
            return this.DataId.CompareTo(assignments.DataId);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SecurityGroupAssignments))
            {
                return false;
            }
            SecurityGroupAssignments assignments = (SecurityGroupAssignments) obj;
            // GroupName takes no part in equality.
            if ((((assignments.DataId == this.DataId) && (assignments.GroupId == this.GroupId)) && (assignments.ObjectType == this.ObjectType)) && (assignments.ExternalId == this.ExternalId))
            {
                if ((assignments.SecurityIdents == null) && (this.SecurityIdents == null))
                {
                    return true;
                }
                if ((assignments.SecurityIdents != null) && (this.SecurityIdents == null))
                {
                    return false;
                }
                if ((assignments.SecurityIdents == null) && (this.SecurityIdents != null))
                {
                    return false;
                }
                // Order is ignored, and once the counts match so is how often an ident repeats:
                // [a, a, b] and [a, b, b] have equal counts and each ident of the other appears in
                // this list, so they compare equal.
                if (assignments.SecurityIdents.Count != this.SecurityIdents.Count)
                {
                    return false;
                }
                foreach (string securityIdent in assignments.SecurityIdents)
                {
                    if (!this.SecurityIdents.Contains(securityIdent))
                    {
                        return false;
                    }
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Hashes DataId only, so two equal instances hash the same.
        /// </summary>
        public override int GetHashCode()
        {
            return this.DataId.GetHashCode();
        }
    }
}
