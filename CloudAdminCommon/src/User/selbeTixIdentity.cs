using System;
using CloudAdminAPI.User;

namespace CloudAdminCommon.User
{
    /// <summary>
    /// The identity of the console user: a Windows account (domain or local) or an internal user
    /// of the environment. FullName is "user@domain" (or the bare name without a domain),
    /// FullNameNT4 is "DOMAIN\user".
    /// </summary>
    public class selbeTixIdentity : IvCCIdentity
    {
        private string m_Name;
        private string m_Domain;
        private bool m_IsAuthenticated;
        private selbeTixAuthType m_AuthType;

        /// <summary>
        /// The Windows account this process runs under.
        /// </summary>
        public selbeTixIdentity(bool integrated)
            : this(integrated ? selbeTixAuthType.SELBETIX_AUTH_WINDOWS : selbeTixAuthType.SELBETIX_AUTH_NONE, integrated,
                   Environment.UserName, Environment.UserDomainName, string.Empty)
        {
        }

        /// <summary>
        /// The password is only needed to authenticate the account and is not kept.
        /// </summary>
        public selbeTixIdentity(selbeTixAuthType authType, bool isAuthenticated, string user, string domain, string password)
        {
            m_AuthType = authType;
            m_IsAuthenticated = isAuthenticated;
            m_Name = user ?? string.Empty;
            m_Domain = domain ?? string.Empty;
        }

        public selbeTixAuthType selbeTixAuthType
        {
            get { return m_AuthType; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        public string AuthenticationType
        {
            get { return m_AuthType.ToString(); }
        }

        public bool IsAuthenticated
        {
            get { return m_IsAuthenticated; }
        }

        public string Domain
        {
            get { return m_Domain; }
        }

        /// <summary>
        /// The first label of the domain name, as NetBIOS names are written.
        /// </summary>
        public string DomainNT4
        {
            get { return m_Domain.Split('.')[0].ToUpperInvariant(); }
        }

        public string FullName
        {
            get { return string.IsNullOrEmpty(m_Domain) ? m_Name : m_Name + "@" + m_Domain; }
        }

        public string FullNameNT4
        {
            get { return string.IsNullOrEmpty(m_Domain) ? m_Name : DomainNT4 + "\\" + m_Name; }
        }
    }
}
