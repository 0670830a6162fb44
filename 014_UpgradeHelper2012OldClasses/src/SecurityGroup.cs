/*
 * Describes a security group with its id, name, description, built-in flag and member list.
 * Equality and the hash code depend only on GroupId, so two instances with the same id but
 * different names or members are equal. A group used as a dictionary key must not change its
 * GroupId.
 */
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    public class SecurityGroup
    {
        private int m_GroupId;
        private string m_Groupname;
        private string m_Description;
        private bool m_BuiltInGroup;
        /// <summary>
        /// Null until assigned; the class neither creates nor copies the list.
        /// </summary>
        private List<SecurityGroupUser> m_GroupUsers;

        public int GroupId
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

        public List<SecurityGroupUser> GroupUsers
        {
            get { return m_GroupUsers; }
            set { m_GroupUsers = value; }
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SecurityGroup)) return false;
            SecurityGroup dataItem = (SecurityGroup)obj;

            if ((dataItem.GroupId == this.GroupId))
                return true;
            else
                return false;
        }

        public override int GetHashCode()
        {
            return m_GroupId.GetHashCode();
        }
    }
}
