using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Credentials assigned to an item (NodeRolePropertyIds.CredAssignment): a credential item,
    /// the main credentials, or single sign-on.
    /// </summary>
    [Serializable]
    public class AssignedCredentialsProperties : ICloneable
    {
        public Guid CredentialsId;
        public bool UseMainCredentials;
        public bool SSO;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
