/*
 * Represents a user group with an id, name, description, built-in flag and member list, plus
 * static values for the administrators group. Equals and GetHashCode both rest on GroupId alone.
 * Sorting puts the administrators group first and orders the rest by name.
 */
using System;
using System.Collections.Generic;

namespace CloudAdminAPI.Security
{
    [Serializable]
    public class SecurityGroup : IComparable
    {
        private Guid m_GroupId;
        private string m_Groupname;
        private string m_Description;
        private bool m_BuiltInGroup;
        private List<SecurityGroupUsers> m_GroupUsers;

        public static Guid AdminGroupId
        {
            // A new Guid is parsed on each read, but every read yields the same value, so
            // comparisons with == hold.
            get { return new Guid("09ED9A5C-F077-4D24-B8BD-451857654655"); }
        }

        public static string AdminGroupName
        {
            get { return "Administrators"; }
        }

        public static string AdminGroupDescription
        {
            get { return "BuiltIn group for administrators."; }
        }

        public Guid GroupId
        {
            get { return m_GroupId; }
            set { m_GroupId = value; }
        }

        public string Groupname
        {
            get { return m_Groupname; }
            set { m_Groupname = value; }
        }

        public string Description
        {
            get { return m_Description; }
            set { m_Description = value; }
        }

        public bool BuiltInGroup
        {
            get { return m_BuiltInGroup; }
            set { m_BuiltInGroup = value; }
        }

        public List<SecurityGroupUsers> GroupUsers
        {
            get { return m_GroupUsers; }
            set { m_GroupUsers = value; }
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SecurityGroup))
                return false;

            SecurityGroup tmpGroup = (SecurityGroup) obj;
            if (tmpGroup.GroupId == GroupId)
                return true;
            return false;
        }

        public override int GetHashCode()
        {
            return m_GroupId.GetHashCode();
        }

        #region IComparable Members

        public int CompareTo(object obj)
        {
            // Any argument that is not a SecurityGroup, including null, sorts after this group.
            if (!(obj is SecurityGroup))
                return -1;

            var group = obj as SecurityGroup;
            // When this group's id is AdminGroupId, the result is -1 whatever obj is. Otherwise a
            // culture-sensitive comparison of Groupname decides.
            return GroupId == AdminGroupId ? -1 : Groupname.CompareTo(group.Groupname);
        }

        #endregion
    }
}
