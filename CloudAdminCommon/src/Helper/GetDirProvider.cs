using System.Security;
using CommonHelper.Directory;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Opens the directory of a domain, as the current user or with the given account.
    /// </summary>
    public static class GetDirProvider
    {
        public static DirProviderLDAP GetProvider(string domain)
        {
            return new DirProviderLDAP(domain);
        }

        public static DirProviderLDAP GetProvider(string domain, string user, string password)
        {
            SecureString securePassword = new SecureString();
            foreach (char c in password ?? string.Empty)
                securePassword.AppendChar(c);
            return new DirProviderLDAP(domain, user, securePassword);
        }
    }
}
