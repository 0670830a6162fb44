using System;
using System.Security.Principal;
using CloudAdminAPI.Security;
using CloudAdminCommon.Access;

namespace CloudAdminCommon.User
{
    /// <summary>
    /// The principal of the console user; its roles are the security groups the user belongs to.
    /// </summary>
    public class selbeTixPrincipal : IPrincipal
    {
        private selbeTixIdentity m_Identity;

        public selbeTixPrincipal(selbeTixIdentity identity)
        {
            m_Identity = identity;
        }

        public IIdentity Identity
        {
            get { return m_Identity; }
        }

        public bool IsInRole(string role)
        {
            foreach (Guid groupId in DataAccessor.AssignedGroups)
            {
                SecurityGroup group = DataAccessor.SecurityGroupGet(groupId);
                if (group != null && string.Equals(group.Groupname, role, StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }
    }
}
